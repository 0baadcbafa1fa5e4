Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One coded diagnosis of a discharge summary (DISCHARGE_DIAGNOSIS).
    ''' DDC_VERIFYDATE Date.MinValue means not verified by medical records.
    ''' </summary>
    Public Class DischargeDiagnosisDto
        Public Property IPNO As String
        Public Property PT_NO As String
        Public Property DO_CODE As String
        Public Property ICD_CODE As String
        Public Property ICD_Version As String
        ''' <summary>1 provisional, 2 final.</summary>
        Public Property [type] As Integer
        ''' <summary>1 principal, 2 secondary.</summary>
        Public Property level As Integer
        Public Property DGCAT_CODE As String
        Public Property ICD_Verify As String
        Public Property DDC_VERIFYUSCODE As String
        Public Property DDC_VERIFYDATE As Date
        ''' <summary>E from the EMR, W from medical records.</summary>
        Public Property DATAFROM As String
        Public Property US_CODE As String
    End Class
End Namespace
