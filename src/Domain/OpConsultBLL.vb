Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Declares no members; it offers only what Object provides.
    ''' </summary>
    Public Class OpConsultBLL
    End Class

End Namespace
