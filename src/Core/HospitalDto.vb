Namespace Cylaza.Mediware.CAS.Core

    Public Class HospitalDto
        ''' <summary>
        ''' Filled from hospital_decimal; the tests' data gives 3, so amounts show as 0.000.
        ''' </summary>
        Public Property HospitalDecimal As Integer
    End Class

End Namespace
