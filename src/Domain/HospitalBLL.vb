Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain

    Public Class HospitalBLL

        ''' <summary>
        ''' The hospital's settings.
        ''' </summary>
        Public Function Retrieve(ByVal criteria As Criteria) As List(Of HospitalDto)
            Dim list As New List(Of HospitalDto)
            ' Runs with no parameters, so every row of hospital becomes one entry, in the order
            ' the database returns them. Convert.ToInt32 throws if hospital_decimal is NULL.
            For Each row As DataRow In New ClassDbFunctions().GetDataTable("SELECT hospital_decimal FROM hospital").Rows
                list.Add(New HospitalDto With {.HospitalDecimal = Convert.ToInt32(row("hospital_decimal"))})
            Next
            Return list
        End Function

    End Class

End Namespace
