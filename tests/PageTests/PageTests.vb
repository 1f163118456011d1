<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The page's jobs through the running site, on the data of tests/data.sql (3 decimal places).
Public Class PageTests
    ''' <summary>
    ''' xUnit creates a new PageTests instance for each Fact, so each test gets its own Site, with
    ''' its own cookies and session.
    ''' </summary>
    Private ReadOnly site As New Site

    ''' <summary>
    ''' Posting the button's name and value is how WebForms knows which button was pressed. The
    ''' extra pairs in changes are applied after these, so a pair in changes overrides a field of
    ''' the same name.
    ''' </summary>
    Private Function SearchPatient(patientNo As String, ParamArray changes() As String) As String
        Return site.Post(site.SignIn(), {"txt_patientId", patientNo, "btnSearch", "Search[Alt+R]"}.Concat(changes).ToArray())
    End Function

    ''' <summary>
    ''' Selects Assessment No through a postback whose __EVENTTARGET names the second radio item, as
    ''' the radio list itself would.
    ''' </summary>
    Private Function AssessmentMode() As String
        Return site.Post(site.SignIn(), "rblSeach", "Assessment No", "__EVENTTARGET", "rblSeach_1")
    End Function

    ''' <summary>
    ''' Compares the five policy fields in one assertion, so a failure shows all of them. codes
    ''' joins four hidden codes with single spaces, in the order TPA, insurance, policy, policy
    ''' type. "   " means all four are empty; " IC1 PO1 F" means only the TPA code is empty.
    ''' </summary>
    Private Shared Sub AssertPolicy(html As String, tpa As String, insurance As String, policy As String, cardNo As String, codes As String)
        Assert.Equal({tpa, insurance, policy, cardNo, codes},
                     {Site.Value(html, "Div_TPAName"), Site.Value(html, "txtInsurance"), Site.Value(html, "txtPolicyName"), Site.Value(html, "txtPolicyNo"),
                      String.Join(" ", {"hidTPACode", "hidInsCode", "hdnPolicyCode", "hdnPolicyType"}.Select(Function(id) Site.Value(html, id)))})
    End Sub

    <Fact>
    Public Sub OpenPage_SendsVisitorToSignInThenShapesAmountByDecimals()
        ' This client has no session cookie, so the page redirects it to sign-in. HttpClient
        ' follows the redirect, so RequestMessage holds the final URL.
        Using anonymous As New HttpClient
            Dim response = anonymous.GetAsync(Site.PageUrl).Result
            Assert.Equal("/Login.aspx", response.RequestMessage.RequestUri.AbsolutePath)
            Assert.Contains("ReturnUrl=%2fInsurance%2fAddInsPreRequest.aspx", response.RequestMessage.RequestUri.Query)
        End Using
        ' After sign-in the amount is zero with as many decimals as hidDecimal (3 here), and the
        ' patient-number radio is selected by default.
        Dim html = site.SignIn()
        Assert.Equal("0.000", Site.Value(html, "txtAmount"))
        Assert.Equal("3", Site.Value(html, "hidDecimal"))
        Assert.Matches("id=""rblSeach_0""[^>]*checked", html)
    End Sub

    <Fact>
    Public Sub SwitchToAssessmentMode_ShowsAssessmentBoxAndClearsForm()
        ' Searches first so the form has something to clear. Value returning Nothing shows that
        ' the patient box is no longer rendered.
        Dim html = site.Post(SearchPatient("P001"), "rblSeach", "Assessment No", "__EVENTTARGET", "rblSeach_1")
        Assert.NotNull(Site.Value(html, "txt_AssessId"))
        Assert.Null(Site.Value(html, "txt_patientId"))
        Assert.Contains("id=""lblAssNo""", html)
        Assert.DoesNotContain("id=""lblPatientId""", html)
        Assert.Equal("", Site.Text(html, "divLbl_PatientName"))
        AssertPolicy(html, "", "", "", "", "   ")
    End Sub

    <Fact>
    Public Sub SearchByPatientId_ShowsPatientLatestPolicyAndBed()
        ' The padded, lower-case number checks that the page trims and upper-cases before the
        ' lookup.
        Dim html = SearchPatient(" p001 ")
        Assert.Equal({"P001", "Male/40Y 2M 5D", "Ravi Kumar", "9876543210"},
                     {"divLbl_pId", "divLbl_GenderAge", "divLbl_PatientName", "divLbl_AdmitDate"}.Select(Function(id) Site.Text(html, id)))
        ' P001 has policies 1 and 2; the search fills policy 2, in upper case.
        AssertPolicy(html, "VIDAL HEALTH", "UNITED INSURANCE", "GOLD PLAN", "CARD-NEW", "TP2 IC2 PO2 G")
        Assert.Equal({"WARD-12", "B02"}, {Site.Value(html, "txtBedNo"), Site.Value(html, "hiddenBedNo")})
        ' With type O the bed box shows OP-CHAIR-1 instead of the admission's ward bed.
        Assert.Equal("OP-CHAIR-1", Site.Value(SearchPatient("P001", "cmbType", "O"), "txtBedNo"))
        ' The angle brackets in this name show up as entities, so the page encodes the name it
        ' outputs.
        Assert.Contains(">Anita Rao &lt;Ani&gt;<", SearchPatient("P002"))
    End Sub

    <Fact>
    Public Sub SearchByPatientId_WarnsForEmptyUnknownAndBlockedPatient()
        Assert.Equal({"Enter patient number."}, Site.Messages(SearchPatient("")))
        Assert.Equal({"Invalid patient ID"}, Site.Messages(SearchPatient("NOSUCH")))
        ' P003 has a patient message, so the search warns with that text and fills no patient.
        Dim blocked = SearchPatient("P003")
        Assert.Equal({"Patient has pending dues"}, Site.Messages(blocked))
        Assert.Equal("", Site.Text(blocked, "divLbl_PatientName"))
    End Sub

    <Fact>
    Public Sub PolicyList_ShowsEachPolicyOrNoData()
        ' hdn_button is posted with its leading space. The list arrives as HTML inside
        ' divViewVisitDate: one block per policy, each with its serial in a hidden hdnPolicy
        ' input. A script then shows the div.
        Dim html = site.Post(SearchPatient("P001"), "hdn_button", " Search")
        Dim list = Site.Text(html, "divViewVisitDate")
        Assert.Matches("Medi Assist <input type='hidden' id='hdnPolicy' value='1'/>.*Star Health.*Family Floater.*Card-Old.*31/03/2027", list)
        Assert.Matches("Vidal Health <input type='hidden' id='hdnPolicy' value='2'/>.*United Insurance.*Gold Plan.*Card-New.*30/06/2028", list)
        Assert.Contains("$('#divViewVisitDate').show();", html)
        ' P002 has no policy, so the list holds the no-data text.
        Assert.Contains("No Data Found..", Site.Text(site.Post(SearchPatient("P002"), "hdn_button", " Search"), "divViewVisitDate"))
    End Sub

    <Fact>
    Public Sub PickPolicy_FillsThatPolicy()
        ' Setting hdnInsSlNo and posting btnClick replaces the policy the search filled with
        ' policy 1.
        Dim html = site.Post(SearchPatient("P001"), "hdnInsSlNo", "1", "btnClick", "Button")
        AssertPolicy(html, "MEDI ASSIST", "STAR HEALTH", "FAMILY FLOATER", "CARD-OLD", "TP1 IC1 PO1 F")
    End Sub

    <Fact>
    Public Sub OpenForPatientAndPolicy_SearchesAndPicksIt()
        ' pt_no and ins_slno travel through sign-in inside ReturnUrl. The lower-case p001 still
        ' finds the patient.
        Dim html = site.SignIn("?pt_no=p001&ins_slno=1")
        Assert.Equal("Ravi Kumar", Site.Text(html, "divLbl_PatientName"))
        AssertPolicy(html, "MEDI ASSIST", "STAR HEALTH", "FAMILY FLOATER", "CARD-OLD", "TP1 IC1 PO1 F")
    End Sub

    <Fact>
    Public Sub Clear_EmptiesTheForm()
        ' Clear resets the amount to zero with the hospital's decimals, not to an empty box.
        Dim html = site.Post(SearchPatient("P001"), "btnClear", "Clear[Alt+C]")
        Assert.Equal("", Site.Text(html, "divLbl_PatientName"))
        AssertPolicy(html, "", "", "", "", "   ")
        Assert.Equal({"", "0.000"}, {Site.Value(html, "txtBedNo"), Site.Value(html, "txtAmount")})
    End Sub

    <Fact>
    Public Sub SearchByAssessment_FillsPatientAmountPolicyAndInsurance()
        ' Both search buttons must give the same result for the same assessment.
        For Each button In {"btnSearch", "btnAssSearch"}
            Dim html = site.Post(AssessmentMode(), "txt_AssessId", "A100", button, "Search")
            Assert.Equal("Anita Rao <Ani>", Site.Text(html, "divLbl_PatientName"))
            ' The estimate shows grouped thousands and three decimals.
            Assert.Equal("2,500.500", Site.Value(html, "txtAmount"))
            AssertPolicy(html, "", "STAR HEALTH", "FAMILY FLOATER", "ASS-CARD-9", " IC1 PO1 F")
        Next
        ' A103 has no amount, and its code is a TPA code. So the amount falls back to zero, the
        ' TPA fills and the insurance stays empty.
        Dim forTpaWithoutAmount = site.Post(AssessmentMode(), "txt_AssessId", "A103", "btnSearch", "Search")
        Assert.Equal("0.000", Site.Value(forTpaWithoutAmount, "txtAmount"))
        AssertPolicy(forTpaWithoutAmount, "MEDI ASSIST", "", "CASHLESS", "ASS-CARD-7", "TP1  PO3 T")
    End Sub

    <Fact>
    Public Sub SearchByAssessment_WarnsForEmptyAndUnknownNumber()
        ' The two buttons report an empty box with different messages, and btnAssSearch reports an
        ' unknown number with a third.
        Dim page = AssessmentMode()
        Assert.Equal({"Please enter assessment."}, Site.Messages(site.Post(page, "txt_AssessId", "", "btnSearch", "Search")))
        Assert.Equal({"Please enter assessment number."}, Site.Messages(site.Post(page, "txt_AssessId", "", "btnAssSearch", "Search")))
        Assert.Equal({"Invalid assessment number"}, Site.Messages(site.Post(page, "txt_AssessId", "A999", "btnAssSearch", "Search")))
    End Sub

    ''' <summary>
    ''' Posts the save through __EVENTTARGET with a fixed reason and date. The remarks value tags
    ''' the row, so Stored finds only this test's rows. Pairs in changes override any field.
    ''' </summary>
    Private Function Save(page As String, remarks As String, ParamArray changes() As String) As String
        Return site.Post(page, {"__EVENTTARGET", "SaveButton", "txtRemarks", remarks, "txtReason", "Knee surgery", "hidSelectedDate", "20/12/2026"}.Concat(changes).ToArray())
    End Function

    Private Shared Function Stored(remarks As String) As List(Of Object())
        ' Npgsql binds unnamed parameters to $1, $2 in order. Column indexes used by the tests: 11
        ' no_of_days, 12 bd_code, 13 pt_type, 14 ins_slno.
        Return Site.Query("SELECT pt_no, in_code, tp_code, po_code, ins_policyno, poc_type, req_amount, user_code, status, to_char(req_date, 'YYYY-MM-DD'), reason, no_of_days, bd_code, pt_type, ins_slno FROM ins_prerequest WHERE remarks = $1", remarks)
    End Function

    <Fact>
    Public Sub SaveInPatientRequest_StoresItAndClears()
        ' Picks policy 1 first so that the stored codes are IC1, TP1 and PO1.
        Dim picked = site.Post(SearchPatient("P001"), "hdnInsSlNo", "1", "btnClick", "Button")
        Dim html = Save(picked, "ip save", "txtAmount", "1,500.000", "txtNoOfDyas", "4")
        Assert.Equal({"Data saved successfully."}, Site.Messages(html))
        ' After a save the form is emptied, so the patient box and the policy number come back
        ' blank.
        Assert.Equal("", Site.Value(html, "txt_patientId"))
        Assert.Equal("", Site.Value(html, "txtPolicyNo"))
        Assert.Equal({"P001", "IC1", "TP1", "PO1", "CARD-OLD", "F", 1500D, "TESTER", "N", "2026-12-20", "Knee surgery", 4, "B02", "I", 1}, Stored("ip save").Single())
    End Sub

    <Fact>
    Public Sub SaveOutPatientRequest_StoresNoDaysAndNoBed()
        ' cmbType O goes with both posts, so the request is saved as an out-patient one. The
        ' stored row then has pt_type O and NULL for no_of_days and bd_code.
        Dim html = Save(SearchPatient("P001", "cmbType", "O"), "op save", "cmbType", "O", "txtAmount", "700")
        Assert.Equal({"Data saved successfully."}, Site.Messages(html))
        Dim row = Stored("op save").Single()
        Assert.Equal({"O", DBNull.Value, DBNull.Value}, {row(13), row(11), row(12)})
    End Sub

    <Fact>
    Public Sub Save_EachCheckWarnsAndStoresNothing()
        ' Each save breaks one check and expects only that check's message.
        Dim found = SearchPatient("P001")
        Assert.Equal({"Please enter patient ID."}, Site.Messages(Save(found, "check", "txt_patientId", "")))
        ' Clearing first leaves no insurance or TPA, so that check warns even though an amount is
        ' given.
        Assert.Equal({"Please enter insurance/ TPA."}, Site.Messages(Save(site.Post(found, "btnClear", "Clear"), "check", "txtAmount", "10")))
        Assert.Equal({"Please enter amount."}, Site.Messages(Save(found, "check", "txtAmount", "0")))
        ' With an amount given and the days box emptied, the days check warns.
        Assert.Equal({"Please enter number of days."}, Site.Messages(Save(found, "check", "txtAmount", "10", "txtNoOfDyas", "")))
        Assert.Equal({"Please enter assessment number."}, Site.Messages(Save(AssessmentMode(), "check")))
        ' In the test data A101 has no policy name and A102 no policy number. Days are filled in
        ' so that only the policy check can warn.
        Dim withoutPolicyName = site.Post(AssessmentMode(), "txt_AssessId", "A101", "btnSearch", "Search")
        Assert.Equal({"Please enter policy name."}, Site.Messages(Save(withoutPolicyName, "check", "txtNoOfDyas", "2")))
        Dim withoutPolicyNo = site.Post(AssessmentMode(), "txt_AssessId", "A102", "btnSearch", "Search")
        Assert.Equal({"Please enter policy number."}, Site.Messages(Save(withoutPolicyNo, "check", "txtNoOfDyas", "2")))
        ' None of the failed saves wrote a row.
        Assert.Empty(Stored("check"))
    End Sub
End Class
