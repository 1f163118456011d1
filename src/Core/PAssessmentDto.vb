Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Declares no members, so an instance carries no data.
    ''' </summary>
    Public Class PAssessmentDto
    End Class

End Namespace
