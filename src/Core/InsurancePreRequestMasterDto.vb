Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Carries one request to SaveInsurencePreRequest, which binds the properties in their declared
    ''' order as p0 to p16.
    ''' </summary>
    Public Class InsurancePreRequestMasterDto
        Public Property PatientNo As String
        Public Property InsuranceCode As String
        Public Property TpaCode As String
        Public Property PolicyCode As String
        Public Property PolicyNo As String
        Public Property PolicyType As String
        Public Property PreReqAmount As Decimal
        Public Property PreReqRemarks As String
        Public Property PreReqUser As String
        Public Property PreReqStatus As String
        Public Property PreReqDate As Date
        Public Property Reason As String
        Public Property DoctorCode As String
        ''' <summary>
        ''' Kept as text: the INSERT stores an empty string as NULL and casts any other text to
        ''' integer.
        ''' </summary>
        Public Property NoOfDays As String
        Public Property BedCode As String
        Public Property Type As String
        ''' <summary>
        ''' Treated like NoOfDays: an empty string is stored as NULL, and other text is cast to
        ''' integer.
        ''' </summary>
        Public Property Ins_slno As String
    End Class

End Namespace
