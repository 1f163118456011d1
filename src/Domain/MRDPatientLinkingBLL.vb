Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    Public Class MRDPatientLinkingBLL

        ''' <summary>
        ''' The patient's messages; a DESCR that is not empty blocks the patient.
        ''' </summary>
        Public Function CheckPatientMessage(ByVal patientNo As String) As DataTable
            Return New ClassDbFunctions().GetDataTable("SELECT descr FROM patient_message WHERE pt_no = @p0", patientNo)
        End Function

    End Class

End Namespace
