Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One coded diagnosis of an outpatient visit (OP_DIAGNOSIS) or an inpatient consultation
    ''' (IP_DIAGNOSIS). verifydate Date.MinValue means not verified by medical records.
    ''' </summary>
    Public Class DiagnosisDto
        Public Property ICD_Code As String
        Public Property ICD_Version As String
        ''' <summary>1 provisional, 2 final.</summary>
        Public Property [Type] As Integer
        ''' <summary>1 principal, 2 secondary.</summary>
        Public Property Level As Integer
        Public Property CatCode As String
        Public Property Do_Code As String
        Public Property UserCode As String
        Public Property MultiHospitalCode As String
        Public Property ICD_Verify As String
        Public Property verifyuscode As String
        Public Property verifydate As Date
        Public Property IsSaved As Boolean
        Public Property Removed As Boolean
    End Class
End Namespace
