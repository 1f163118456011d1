Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Net.WebRequestMethods
Imports System.Data
Imports System.Data.SqlClient
Imports System.Exception
Imports System.Drawing
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.Page
Imports System.IO
Imports System.Math

Partial Public Class AddInsPreRequest
    Inherits System.Web.UI.Page
    Dim InsuranceSlNo As String
    ''' <summary>
    ''' Set by Selectpolicy from the matched policy row. A new page instance is built for each
    ''' request, so the value lasts only for the rest of that request.
    ''' </summary>
    Dim in_slno As String
    ''' <summary>
    ''' Shared PatientBLL that btnSearch_Click uses to normalise the typed patient number. The other
    ''' methods create their own PatientBLL instances.
    ''' </summary>
    Dim ptBll As New PatientBLL
    ''' <summary>
    ''' Decimal places taken from the hospital record. Page_Load sets it on every request before any
    ''' control event runs, so the FormatNumber calls in clearAll and LoadAssesmentdetails always
    ''' see the current value.
    ''' </summary>
    Private decimalCount As Integer

#Region "PageLoad"
    ''' <summary>
    ''' Page_Load
    ''' </summary>
    ''' <param name="sender">
    ''' Parameter of type object sender
    ''' </param>
    ''' <param name="e">
    ''' Parameter of type system e Event args 
    ''' </param>
    ''' <remarks>
    ''' Call this procedure to FillControls
    ''' </remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any failure in the load logic is only written to the log file and the page still
        ' renders. A failed hospital lookup therefore leaves decimalCount at 0.
        Try
            Dim GenFun As New GenFunction
            GenFun.CheckSession()
            Dim hosp As New HospitalDto

            Dim hospBLL As New HospitalBLL

            Dim criteria As New Criteria
            ' Takes the first hospital returned for an empty Criteria. An empty result throws here
            ' and is caught below.
            hosp = hospBLL.Retrieve(criteria)(0)

            decimalCount = Convert.ToInt32(hosp.HospitalDecimal)

            ' The client side gets 2 when the setting is 0, but decimalCount itself stays 0. In
            ' that case server-side formatting uses no decimals: FormatNumber(0, 0) gives "0"
            ' while hidDecimal holds 2.
            hidDecimal.Value = IIf(decimalCount = 0, 2, decimalCount)

            ' Defaults are applied only on the first request. On postbacks the controls keep their
            ' state from view state.
            If IsPostBack = False Then
                txtAmount.Value = FormatNumber(0, decimalCount)
                txt_patientId.Focus()
                ' Insurance, policy and TPA boxes start disabled. They are filled by the server
                ' lookups (patient search, assessment load, policy selection) rather than typed.
                txtInsurance.Disabled = True
                txtPolicyName.Disabled = True
                txtPolicyNo.Disabled = True
                Div_TPAName.Disabled = True
                rblSeach.SelectedIndex = 0


                ' The bed and days boxes are disabled when cmbType is "O". SaveButton_Click and
                ' Selectpolicy reapply the same rule on later requests.
                If cmbType.Value = "O" Then
                    txtBedNo.Disabled = True
                    txtNoOfDyas.Disabled = True
                End If
                ' Called directly to apply the layout for search mode 0. It also empties both
                ' search boxes and calls clearAll, which is why pt_no is written into the box only
                ' after this call.
                RadioButtonList1_SelectedIndexChanged(sender, e)
                ''If selected patient id is there
                If Request("pt_no") <> Nothing Then
                    txt_patientId.Value = Request("pt_no")
                    btnSearch_Click(sender, e)
                    hdnPatientNo.Value = Request("pt_no")
                    hdnInsSlNo.Value = Request("ins_slno")
                    Selectpolicy()
                End If
            End If

            ' Registered on every request, postbacks included, so the date picker and Enter-key
            ' navigation are bound again after each round trip.
            RunScript("DatePicker();")
            GenFun.RunScript(Me, "keyCodeEnterFocusNext()", False)
        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

#End Region

#Region "Events"
    Protected Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        clearAll()
    End Sub

    ''' <summary>
    ''' Each check below shows one warning and exits, so only the first problem is reported. The bed
    ''' and days enable state is reapplied from cmbType before any check, so it holds even when
    ''' validation stops the save.
    ''' </summary>
    Protected Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.ServerClick
        Dim gen As New GenFunction
        Try

            If cmbType.Value = "O" Then
                txtNoOfDyas.Disabled = True
                txtBedNo.Disabled = True
            Else
                txtNoOfDyas.Disabled = False
                txtBedNo.Disabled = False
            End If
            ' Search mode 0 needs a patient ID and the other mode needs an assessment number. Only
            ' the box for the active mode is checked.
            If rblSeach.SelectedIndex = 0 Then
                If txt_patientId.Value.Trim.Length = 0 Then
                    RunScript("ShowError('Warning','Please enter patient ID.');")
                    txt_patientId.Focus()
                    Exit Sub
                End If

            Else

                If txt_AssessId.Value.Trim.Length = 0 Then
                    RunScript("ShowError('Warning','Please enter assessment number.');")
                    txt_AssessId.Focus()
                    Exit Sub
                End If
            End If
            ' Passes when either the insurance name plus hidInsCode are both present, or the TPA
            ' name plus hidTPACode are both present. Example: insurance name filled but hidInsCode
            ' empty, with TPA blank, fails. LoadAssesmentdetails fills only one of the two pairs,
            ' which is enough here.
            If (txtInsurance.Value.Trim.Length = 0 Or hidInsCode.Value.Trim.Length = 0) And (Div_TPAName.Value.Trim.Length = 0 Or hidTPACode.Value.Trim.Length = 0) Then
                RunScript("ShowError('Warning','Please enter insurance/ TPA.');")
                txtInsurance.Focus()
                Exit Sub
            End If


            ' OrElse stops the numeric comparison from running on text that is not a number.
            ' "0.00" passes IsNumeric, then compares equal to 0 and is rejected.
            If Not IsNumeric(txtAmount.Value) OrElse txtAmount.Value = 0 Then
                RunScript("ShowError('Warning','Please enter amount.'); $('#txtAmount').select();")
                Exit Sub
            End If

            ' Number of days is required only when cmbType is "I". The bed number is not checked.
            If cmbType.Value = "I" Then
                If txtNoOfDyas.Value.Trim.Length = 0 Then
                    RunScript("ShowError('Warning','Please enter number of days.');")
                    txtNoOfDyas.Focus()
                    Exit Sub
                End If

            End If



            ' The policy name must come with hdnPolicyCode. A name typed without a lookup having
            ' set the code fails.
            If txtPolicyName.Value.Trim.Length = 0 Or hdnPolicyCode.Value.Trim.Length = 0 Then
                RunScript("ShowError('Warning','Please enter policy name.');")
                txtPolicyName.Focus()
                Exit Sub
            End If
            If txtPolicyNo.Value.Trim.Length = 0 Then
                RunScript("ShowError('Warning','Please enter policy number.');")
                txtPolicyNo.Focus()
                Exit Sub
            End If

            ' A False result covers both a False from the business layer and an exception caught
            ' inside SavePreApprovalRequest. On success both search boxes are emptied and the bed
            ' and days boxes are re-enabled whatever cmbType holds.
            If SavePreApprovalRequest() Then
                RunScript("ShowError('Success','Data saved successfully.');")
                txt_AssessId.Value = ""
                txt_patientId.Value = ""
                txtNoOfDyas.Disabled = False
                txtBedNo.Disabled = False
                clearAll()
            Else
                RunScript("ShowError('Error','Error while saving');")
            End If
        Catch ex As Exception
            gen.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub


    Protected Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' Clearing first means nothing from a previous patient stays on screen when the new lookup
        ' finds nothing.
        clearAll()
        Try
            ' load based on selection

            If rblSeach.SelectedIndex = 0 Then
                If txt_patientId.Value <> "" Then
                    ' LoadInPatientInfo normalises the number itself. The box is then replaced
                    ' with the normalised form so the bed lookup and later postbacks, such as
                    ' hdn_button_Click, use it.
                    LoadInPatientInfo(txt_patientId.Value)
                    txt_patientId.Value = ptBll.PatientNumberConvert(txt_patientId.Value.Trim)
                    If cmbType.Value = "I" Then
                        selectRespectiveBedNo(txt_patientId.Value)
                    ElseIf cmbType.Value = "O" Then
                        selectBedNo()
                    End If

                    ' Passing True wraps the focus call in $(document).ready so it runs once the
                    ' page has loaded.
                    RunScript("$('#divSelectPolicy').focus();", True)
                Else
                    RunScript("ShowError('Warning','Enter patient number.');")
                    txt_patientId.Focus()
                End If
            Else
                If txt_AssessId.Value <> "" Then
                    ' LoadAssesmentdetails reads txt_AssessId directly. The argument passed here
                    ' is not what it uses.
                    LoadAssesmentdetails(txt_AssessId.Value)
                    RunScript("$('#divSelectPolicy').focus();", True)
                Else
                    RunScript("ShowError('Warning','Please enter assessment.');")

                    txt_patientId.Focus()
                End If
            End If
        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Searches by assessment number only. Clearing first means an invalid number leaves an empty
    ''' form.
    ''' </summary>
    Protected Sub btnAssSearch_Click(sender As Object, e As EventArgs) Handles btnAssSearch.Click
        clearAll()
        If txt_AssessId.Value <> "" Then
            LoadAssesmentdetails(txt_AssessId.Value)
        Else
            RunScript("ShowError('Warning','Please enter assessment number.');")

            txt_patientId.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Switches between search modes. Index 0 shows the patient-ID controls and fades PolicyDiv in;
    ''' the other index shows the assessment controls and fades PolicyDiv out over 1000 ms. Both
    ''' search boxes and all fields are then cleared.
    ''' </summary>
    Protected Sub RadioButtonList1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rblSeach.SelectedIndexChanged

        If rblSeach.SelectedIndex = 0 Then
            txt_patientId.Visible = True
            lblPatientId.Visible = True
            txt_AssessId.Visible = False
            lblAssNo.Visible = False
            btnAssSearch.Visible = False
            RunScript("$('#PolicyDiv').animate({      opacity: 1  }, 1000, function() {  });")
        Else
            txt_patientId.Visible = False
            lblPatientId.Visible = False
            txt_AssessId.Visible = True
            lblAssNo.Visible = True
            btnAssSearch.Visible = True
            RunScript("$('#PolicyDiv').animate({      opacity: 0  }, 1000, function() {  });")
        End If
        txt_patientId.Value = ""
        txt_AssessId.Value = ""
        clearAll()
    End Sub

    Protected Sub btnClick_Click(sender As Object, e As EventArgs) Handles btnClick.Click
        ' Selectpolicy reads hdnPatientNo and hdnInsSlNo. Those hidden fields must already hold
        ' the patient and the INS_SLNO to select when this postback arrives.
        Selectpolicy()
        RunScript("$('#txtAmount').select();", True)
    End Sub

    Protected Sub hdn_button_Click(sender As Object, e As EventArgs) Handles hdn_button.Click
        ' Rebuilds the policy table for the number currently in txt_patientId, then shows its
        ' container.
        LoadPolicies()
        RunScript("$('#divViewVisitDate').show();")
    End Sub

#End Region


#Region "Procedures"


    ''' <summary>
    ''' LoadPatientinfo
    ''' </summary>
    ''' <param name="patientNo"></param>
    ''' <remarks>
    ''' call this procedure To  load patient info
    ''' </remarks>
    Private Sub LoadInPatientInfo(patientNo As String)
        ' Steps: fetch the patient, normalise the number, run the block check, then fill the
        ' labels and session values. Only in search mode 0 does it also pre-fill the newest policy
        ' and render the policy table. A blocked patient gets only the warning from
        ' CheckBlockPatient. An empty patientNo does nothing.
        Try
            Dim obj As New PatientBLL
            Dim dt As New DataTable
            If Not patientNo = "" Then
                ' The patient row is fetched before the block check. It is used only if the check
                ' returns True.
                dt = obj.GetPatientById(obj.PatientNumberConvert(patientNo), "", "", "", "")
                patientNo = obj.PatientNumberConvert(patientNo)
                If CheckBlockPatient(patientNo) Then
                    ' "Invalid patient ID" appears only for a patient that passed the block check
                    ' but has no row.
                    If dt.Rows.Count > 0 Then
                        divLbl_pId.InnerText = obj.PatientNumberConvert(patientNo)
                        If Not IsDBNull(dt.Rows(0)("PTC_MOBILE")) Then
                            ' The mobile number is shown in the admit-date label and is kept in
                            ' session.
                            divLbl_AdmitDate.InnerText = Convert.ToString(dt.Rows(0)("PTC_MOBILE"))
                            Session("MobPat") = dt.Rows(0)("PTC_MOBILE")
                        End If

                        Dim genderAge As String = ""

                        ' Builds gender, then whichever age parts are not null. Example: sex "F",
                        ' 34 years, 2 months, null days gives "Female/34Y 2M ".
                        genderAge = genderAge & GetGender(Convert.ToString(dt.Rows(0)("PTC_SEX"))) & "/"

                        If Not IsDBNull(dt.Rows(0)("PTN_YEARAGE")) Then
                            genderAge = genderAge & dt.Rows(0)("PTN_YEARAGE").ToString & "Y "
                        End If
                        If Not IsDBNull(dt.Rows(0)("PTN_MONTHAGE")) Then
                            genderAge = genderAge & dt.Rows(0)("PTN_MONTHAGE").ToString & "M "
                        End If
                        If Not IsDBNull(dt.Rows(0)("PTN_DAYAGE")) Then
                            genderAge = genderAge & dt.Rows(0)("PTN_DAYAGE").ToString & "D"
                        End If
                        divLbl_GenderAge.InnerText = genderAge
                        Session("genderAge") = genderAge

                        divLbl_PatientName.InnerText = Convert.ToString(dt.Rows(0)("PTC_PTNAME"))
                        Session("PatName") = dt.Rows(0)("PTC_PTNAME")

                        Div_TPAName.Focus()

                        ' hdnPatientNo takes PT_NO from the database row. Selectpolicy later reads
                        ' it.
                        hdnPatientNo.Value = Convert.ToString(dt.Rows(0)("PT_NO"))

                        Dim instable As New DataTable

                        ' Only search mode 0 pre-fills policy fields here. When called from
                        ' LoadAssesmentdetails, the fields come from the assessment row instead.
                        If rblSeach.SelectedIndex = 0 Then
                            instable = obj.LoadInsuranceDetails(obj.PatientNumberConvert(patientNo), "", "")
                            If instable.Rows.Count > 0 Then
                                Dim dataView As DataView = New DataView(instable)
                                ' A descending sort on INS_SLNO puts the highest serial first.
                                ' Example: serials 3, 7 and 5 give the row with 7, which then
                                ' fills all insurance, policy and TPA fields and codes.
                                dataView.Sort = "INS_SLNO desc"
                                Dim sortedPolicies As DataTable = dataView.ToTable()

                                txtInsurance.Value = sortedPolicies.Rows(0)("INSCOMPANY").ToString
                                txtPolicyName.Value = sortedPolicies.Rows(0)("POLICYNAME").ToString
                                txtPolicyNo.Value = sortedPolicies.Rows(0)("INS_POLICYNO").ToString
                                Div_TPAName.Value = sortedPolicies.Rows(0)("TPANAME").ToString


                                hdnPolicyCode.Value = sortedPolicies.Rows(0)("PO_CODE").ToString
                                hidInsCode.Value = sortedPolicies.Rows(0)("IN_CODE").ToString
                                hidTPACode.Value = sortedPolicies.Rows(0)("TP_CODE").ToString
                                hdnPolicyType.Value = sortedPolicies.Rows(0)("POC_TYPE").ToString

                                RunScript("$('#txtAmount').select();", True)
                            End If
                            ' Runs even when the patient has no policies, so the table area then
                            ' shows the no-data row.
                            LoadPolicies()
                        End If


                    Else
                        RunScript("ShowError('Warning','Invalid patient ID');")

                    End If

                End If
            End If

        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Maps the sex code to a word. Empty input, which is what Convert.ToString gives for a null,
    ''' and any unknown code fall to "Other".
    ''' </summary>
    Private Function GetGender(GenderCode As String) As String

        Select Case GenderCode
            Case "M"
                Return "Male"
            Case "F"
                Return "Female"
            Case "T"
                Return "Transgender"
            Case "O"
                Return "Other"
            Case Else
                Return "Other"
        End Select

    End Function


    ''' <summary>
    ''' Builds the policy table as an HTML string for divViewVisitDate. Each data row's first cell
    ''' carries a hidden input with id hdnPolicy holding that row's INS_SLNO. The header carries one
    ''' with value 0. The patient number comes from txt_patientId after normalising.
    ''' </summary>
    Private Sub LoadPolicies()
        Dim OpConsultBLL As New OpConsultBLL
        Dim GenFun As New ClassDbFunctions
        Dim dt As New DataTable
        Dim obj As New PatientBLL
        Dim oInsbll As New InsuranceBLL
        Dim result As String = ""
        Dim i As Integer
        Try
            dt = oInsbll.LoadInsuranceDetails(obj.PatientNumberConvert(txt_patientId.Value), "")
            If dt.Rows.Count > 0 Then

                result = result + "<div style='max-height: 200px;overflow:auto;width: 100%;'><table style='width:100%;padding:0px;margin-top:0px; border:none;' class='CommonTable' cellspacing='0' cellpadding='0'>"
                result = result + "<tr>"
                result = result + "<th>TPA<input type='hidden' id='hdnPolicy' value='0'></th>"
                result = result + "<th>INSURANCE COMPANY</th>"
                result = result + "<th>POLICY NAME</th>"
                result = result + "<th>POLICY/CARD NO </th>"
                result = result + "<th>EXPIRY DATE</th>"
                result = result + "</tr>"
                ' One table row per policy. Every null column still emits an empty cell, so
                ' columns stay aligned with the five headers.
                For i = 0 To dt.Rows.Count - 1
                    result = result + "<tr>"
                    If Not IsDBNull(dt.Rows(i)("TPANAME")) Then
                        ' StrConv with vbProperCase capitalises each word, e.g. "GOLD PLAN"
                        ' becomes "Gold Plan". Text inside names is lowercased the same way.
                        result = result + "<td style='white-space: nowrap;'>" + StrConv(dt.Rows(i)("TPANAME"), vbProperCase) + " <input type='hidden' id='hdnPolicy' value='" & dt.Rows(i)("INS_SLNO") & "'/> </td>"
                    Else
                        result = result + "<td><input type='hidden' id='hdnPolicy' value='" & dt.Rows(i)("INS_SLNO") & "'/> </td>"
                    End If
                    If Not IsDBNull(dt.Rows(i)("INSCOMPANY")) Then
                        result = result + "<td >" + StrConv(dt.Rows(i)("INSCOMPANY"), vbProperCase) + "</td>"
                    Else
                        result = result + "<td></td>"
                    End If

                    If Not IsDBNull(dt.Rows(i)("POLICYNAME")) Then
                        result = result + "<td>" + StrConv(dt.Rows(i)("POLICYNAME"), vbProperCase) + "</td>"
                    Else
                        result = result + "<td></td>"
                    End If

                    If Not IsDBNull(dt.Rows(i)("INS_POLICYNO")) Then
                        ' The policy number is also proper-cased, so "ab12cd" is shown as
                        ' "Ab12cd".
                        result = result + "<td>" + StrConv(dt.Rows(i)("INS_POLICYNO"), vbProperCase) + "</td>"
                    Else
                        result = result + "<td></td>"
                    End If


                    If Not IsDBNull(dt.Rows(i)("IND_PTO")) Then
                        ' The expiry column IND_PTO is inserted as the raw value without case
                        ' conversion.
                        result = result + "<td>" & dt.Rows(i)("IND_PTO") & "</td>"
                    Else
                        result = result + "<td></td>"
                    End If
                    result = result + "</tr>"
                Next
                result = result + "</table></div>"


            Else
                ' With no policies, a single placeholder row replaces the table.
                result = "<table style='width:100%; border:none;' cellpadding='5'>"
                result = result + "<tr >"
                result = result + "<td > &nbsp;&nbsp;&nbsp;&nbsp;</td>"
                result = result + "<td > &nbsp;&nbsp;&nbsp;&nbsp;</td>"
                result = result + "<td colspan='4'>No Data Found..</td>"
                result = result + "<td > &nbsp;&nbsp;&nbsp;&nbsp;</td>"
                result = result + "<td > &nbsp;&nbsp;&nbsp;&nbsp;</td>"
                result = result + "</tr>"
                result = result + "</table>"
            End If
            ' Replaces whatever table was shown before.
            divViewVisitDate.InnerHtml = result

        Catch ex As Exception
            Dim GenFun1 As New GenFunction
            GenFun1.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Fills the form from an assessment looked up by txt_AssessId. Patient labels come through
    ''' LoadInPatientInfo, then amount and policy fields. Either the TPA pair or the insurance pair
    ''' is filled, depending on POC_TYPE.
    ''' </summary>
    Private Sub LoadAssesmentdetails(assessmentNo As String)
        Try
            Dim obj As New PatientBLL


            Dim dtPatient As New DataTable
            Dim oInsbll As New InsuranceBLL
            Dim paBll As New PAssessmentBLL
            Dim pa_dto As New PAssessmentDto
            Dim criteria As New Criteria
            Dim dtIns As New DataTable

            dtIns = oInsbll.GetAssessmentDetails(txt_AssessId.Value.Trim())
            If dtIns.Rows.Count > 0 Then
                ' A null PT_NO becomes "". LoadInPatientInfo then does nothing, and the labels
                ' stay as clearAll left them.
                LoadInPatientInfo(IIf(IsDBNull(dtIns.Rows(0)("PT_NO")) = True, "", dtIns.Rows(0)("PT_NO")))


                ' A null estimate shows 0. Otherwise the estimate is formatted with the hospital
                ' decimals, e.g. 12500 with decimalCount 2 gives "12,500.00" under a culture that
                ' groups digits.
                txtAmount.Value = If(IsDBNull(dtIns.Rows(0)("PAN_ESTAMOUNT")) = True, FormatNumber(0, decimalCount), FormatNumber(dtIns.Rows(0)("PAN_ESTAMOUNT"), decimalCount))

                txtPolicyName.Value = IIf(IsDBNull(dtIns.Rows(0)("POC_NAME")) = True, "", dtIns.Rows(0)("POC_NAME"))
                hdnPolicyCode.Value = IIf(IsDBNull(dtIns.Rows(0)("PO_CODE")) = True, "", dtIns.Rows(0)("PO_CODE"))
                txtPolicyNo.Value = IIf(IsDBNull(dtIns.Rows(0)("INS_POLICYNO")) = True, "", dtIns.Rows(0)("INS_POLICYNO"))
                hdnPolicyType.Value = IIf(IsDBNull(dtIns.Rows(0)("POC_TYPE")) = True, "", dtIns.Rows(0)("POC_TYPE"))
                ' POC_TYPE "T" fills only the TPA name and code. Any other value fills only the
                ' insurance name and code. PAC_ASSTPAINSCODE supplies the code in both cases.
                If hdnPolicyType.Value = "T" Then
                    Div_TPAName.Value = IIf(IsDBNull(dtIns.Rows(0)("TPA_NAME")) = True, "", dtIns.Rows(0)("TPA_NAME"))
                    hidTPACode.Value = IIf(IsDBNull(dtIns.Rows(0)("PAC_ASSTPAINSCODE")) = True, "", dtIns.Rows(0)("PAC_ASSTPAINSCODE"))
                Else
                    txtInsurance.Value = IIf(IsDBNull(dtIns.Rows(0)("INC_DESC")) = True, "", dtIns.Rows(0)("INC_DESC"))
                    hidInsCode.Value = IIf(IsDBNull(dtIns.Rows(0)("PAC_ASSTPAINSCODE")) = True, "", dtIns.Rows(0)("PAC_ASSTPAINSCODE"))
                End If


                Div_TPAName.Focus()


            Else
                RunScript("ShowError('Warning','Invalid assessment number');")

            End If

        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Resets every entry box, label and hidden code, and sets amount to 0 in the hospital format.
    ''' It then runs client validation(). The search boxes, hdnPatientNo, hdnInsSlNo and
    ''' hidSelectedDate are left untouched. It always returns True.
    ''' </summary>
    Private Function clearAll() As Boolean

        txtAmount.Value = FormatNumber(0, decimalCount)
        txtInsurance.Value = ""
        txtInsurance.Value = ""
        txtPolicyName.Value = ""
        txtPolicyNo.Value = ""
        Div_TPAName.Value = ""
        txtRemarks.Text = ""
        hdnPolicyCode.Value = ""
        hdnPolicyType.Value = ""
        hidInsCode.Value = ""
        hidTPACode.Value = ""
        divLbl_AdmitDate.InnerHtml = ""
        divLbl_GenderAge.InnerHtml = ""
        divLbl_PatientName.InnerHtml = ""
        divLbl_pId.InnerHtml = ""
        txtNoOfDyas.Value = ""
        txtReason.Text = ""
        txtReqDate.Value = ""
        hdnDoCode.Value = ""
        txtDoctor.Value = ""
        txtBedNo.Value = ""
        hiddenBedNo.Value = ""
        RunScript("validation();")
        Return True
    End Function

    ''' <summary>
    ''' Copies the form into an InsurancePreRequestMasterDto and passes it to the business layer.
    ''' Any exception is logged and yields False.
    ''' </summary>
    Private Function SavePreApprovalRequest() As Boolean
        Try
            Dim gen As New GenFunction
            Dim objPreapprovaldto As New InsurancePreRequestMasterDto
            Dim Insobj As New InsuranceBLL
            Dim classPreApp As New PatientBLL
            Dim genfun As New GenFunction
            objPreapprovaldto.InsuranceCode = hidInsCode.Value
            ' The patient number comes from the label set by LoadInPatientInfo, not from the
            ' search box, so a save needs a successful lookup first.
            objPreapprovaldto.PatientNo = classPreApp.PatientNumberConvert(divLbl_pId.InnerText)
            objPreapprovaldto.PolicyCode = hdnPolicyCode.Value
            objPreapprovaldto.PolicyNo = txtPolicyNo.Value
            objPreapprovaldto.PolicyType = hdnPolicyType.Value
            objPreapprovaldto.PreReqAmount = txtAmount.Value
            objPreapprovaldto.PreReqRemarks = txtRemarks.Text
            objPreapprovaldto.TpaCode = hidTPACode.Value
            objPreapprovaldto.PreReqUser = Session("UserCode")
            ' Every new request is stored with status "N".
            objPreapprovaldto.PreReqStatus = "N"
            objPreapprovaldto.Reason = txtReason.Text
            objPreapprovaldto.DoctorCode = hdnDoCode.Value
            ' The selected date in hidSelectedDate is handed over with the pattern dd/MM/yyyy to
            ' fill PreReqDate.
            gen.ConvertToDate(hidSelectedDate.Value, objPreapprovaldto.PreReqDate, "dd/MM/yyyy")
            ' Days and bed are copied only when cmbType is "I". For other types those DTO members
            ' keep their defaults.
            If cmbType.Value = "I" Then
                objPreapprovaldto.NoOfDays = txtNoOfDyas.Value
                objPreapprovaldto.BedCode = hiddenBedNo.Value
            End If
            objPreapprovaldto.Type = cmbType.Value

            ' hdnInsSlNo is set only from the ins_slno query string on first load. clearAll does
            ' not reset it, so it stays the same across saves on that page.
            objPreapprovaldto.Ins_slno = hdnInsSlNo.Value
            Return Insobj.SaveInsurencePreRequest(objPreapprovaldto)
        Catch ex As Exception
            Dim genfun As New GenFunction()
            genfun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try


    End Function
#End Region

#Region "Common Functions"
    ''' <summary>
    ''' With addScriptTag set, the script is wrapped in $(document).ready. The registration key is
    ''' the current time to the second plus a Rnd value. This gives calls within the same second
    ''' different keys, since a repeated key would not register its script.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        Try
            If addScriptTag Then
                Script = "$(document).ready(function() {   " & Script & "});"
            End If
            ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' An empty message clears and hides divMessage. Otherwise the text is placed inside a
    ''' single-quoted script string and shown. With bAutoHide it fades out after 4000 ms.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim sScript As String
        Try
            If sMessage = "" Then
                sScript = "$('#divMessage').html('').hide();"
            Else
                sScript = "$('#divMessage').html('" & sMessage & "');"
                sScript &= "$('#divMessage').show();"
                If bAutoHide = True Then
                    sScript &= "$('#divMessage').delay(4000).fadeOut('slow');"
                End If
            End If
            ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)
        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Fills the policy fields from the patient's insurance row whose INS_SLNO matches hdnInsSlNo.
    ''' The match trims whitespace and ignores case. With no match, the fields keep whatever the
    ''' previous search pre-filled.
    ''' </summary>
    Sub Selectpolicy()
        Dim dt As New DataTable
        Dim obj As Cylaza.Mediware.CAS.Domain.PatientBLL = New Cylaza.Mediware.CAS.Domain.PatientBLL()
        Try
            ' Apostrophes in the normalised patient number are doubled before the lookup.
            dt = obj.LoadInsuranceDetails(Replace(obj.PatientNumberConvert(hdnPatientNo.Value), "'", "''"), "", "")
            Dim selectedRow As DataRow = Nothing
            Dim requestedSlNo As String = hdnInsSlNo.Value.Trim()
            For Each row As DataRow In dt.Rows
                If String.Equals(Convert.ToString(row("INS_SLNO")).Trim(), requestedSlNo, StringComparison.OrdinalIgnoreCase) Then
                    selectedRow = row
                    Exit For
                End If
            Next
            If selectedRow IsNot Nothing Then
                txtInsurance.Value = selectedRow("INSCOMPANY").ToString
                txtPolicyName.Value = selectedRow("POLICYNAME").ToString
                txtPolicyNo.Value = selectedRow("INS_POLICYNO").ToString
                Div_TPAName.Value = selectedRow("TPANAME").ToString


                hdnPolicyCode.Value = selectedRow("PO_CODE").ToString
                hidInsCode.Value = selectedRow("IN_CODE").ToString
                hidTPACode.Value = selectedRow("TP_CODE").ToString
                hdnPolicyType.Value = selectedRow("POC_TYPE").ToString

                in_slno = selectedRow("INS_SLNO")

                ' For cmbType "O" the hidden bed code is disabled as well as the bed and days
                ' boxes.
                If cmbType.Value = "O" Then
                    txtBedNo.Disabled = True
                    hiddenBedNo.Disabled = True
                    txtNoOfDyas.Disabled = True
                End If
            End If

        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub


    ''' <summary>
    ''' Fills the bed fields from the first row of GetBedDetails with an empty argument. The result
    ''' does not depend on the patient.
    ''' </summary>
    Sub selectBedNo()
        Dim dt As New DataTable
        Dim obj As New InsuranceBLL
        Try
            dt = obj.GetBedDetails("")
            If dt.Rows.Count > 0 Then
                txtBedNo.Value = dt.Rows(0)("bdc_no").ToString
                hiddenBedNo.Value = dt.Rows(0)("bd_code").ToString
            End If
        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the bed fields from the first bed row returned for the patient. With no row, both the
    ''' display and the code are emptied, so no earlier bed is left.
    ''' </summary>
    Sub selectRespectiveBedNo(patientNo As String)
        Dim dt As New DataTable
        Dim obj As New InsuranceBLL
        Try
            dt = obj.GetRespectiveBedDetails(patientNo)
            If dt.Rows.Count > 0 Then
                txtBedNo.Value = dt.Rows(0)("bdc_no").ToString
                hiddenBedNo.Value = dt.Rows(0)("bd_code").ToString
            Else
                txtBedNo.Value = ""
                hiddenBedNo.Value = ""
            End If
        Catch ex As Exception
            Dim GenFun As New GenFunction
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns False and shows DESCR as a warning when the patient has a non-empty message, and
    ''' also clears and refocuses the patient box. It returns True when there is no row or DESCR is
    ''' empty, and False on any exception. The btSave script calls run in order: disable first,
    ''' re-enable when the assessment box has text, then disable again if a message is found.
    ''' </summary>
    Private Function CheckBlockPatient(PatientNo As String) As Boolean
        Dim obj As New MRDPatientLinkingBLL
        Dim dt As New DataTable
        Dim Descr As String = ""
        Dim GenFun As New GenFunction

        Try
            GenFun.RunScript(Me, "$('#btSave').attr('disabled',true);", False)
            If txt_AssessId.Value <> "" Then
                GenFun.RunScript(Me, "$('#btSave').removeAttr('disabled');", True)
            End If
            dt = obj.CheckPatientMessage(PatientNo)
            If dt.Rows.Count > 0 Then
                Descr = dt.Rows(0)("DESCR").ToString

                If Descr <> "" Then
                    ' DESCR is placed directly inside the single-quoted script string.
                    GenFun.RunScript(Me, "ShowError('Warning() ','" + Descr + "');", False)
                    GenFun.RunScript(Me, "$('#btSave').attr('disabled',true);", True)
                    txt_patientId.Value = ""
                    txt_patientId.Focus()
                    Return False
                End If
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            GenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function
End Class
