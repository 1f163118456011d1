Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    Public Class PatientBLL

        ''' <summary>
        ''' The patient number as it is stored: trimmed, upper case.
        ''' </summary>
        Public Function PatientNumberConvert(ByVal patientNo As String) As String
            Return Convert.ToString(patientNo).Trim().ToUpper()
        End Function

        ''' <summary>
        ''' The patient's details. Only the patient number is used here.
        ''' </summary>
        Public Function GetPatientById(ByVal patientNo As String, ByVal ipNo As String, ByVal opNo As String, ByVal mobileNo As String, ByVal patientName As String) As DataTable
            Return New ClassDbFunctions().GetDataTable("SELECT pt_no, ptc_ptname, ptc_sex, ptn_yearage, ptn_monthage, ptn_dayage, ptc_mobile FROM patient WHERE pt_no = @p0", patientNo)
        End Function

        Public Function LoadInsuranceDetails(ByVal patientNo As String, ByVal ipNo As String, ByVal opNo As String) As DataTable
            Return New InsuranceBLL().LoadInsuranceDetails(patientNo, ipNo)
        End Function

    End Class

End Namespace
