Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One free-text (uncoded) diagnosis of the patient (OTHER_DIAGNOSIS) as the page saves it.
    ''' DO_SLNO 0 is a new row; Removed asks for the row to be deleted.
    ''' </summary>
    Public Class OtherDiagnosisDetails
        Public Property DO_SLNO As Integer
        Public Property PT_NO As String
        Public Property DO_CODE As String
        Public Property DOC_DIAGNOSISNAME As String
        Public Property DON_LEVEL As Integer
        Public Property DON_TYPE As Integer
        Public Property DON_ATAGE As Integer?
        Public Property DOC_ATAGETYPE As String
        Public Property DOD_ONSETDATE As Date?
        Public Property DON_RANK As Integer?
        Public Property DOC_STATUS As String
        Public Property DOC_CURCONSULT As String
        Public Property DOD_RESOLVEDDATE As Date?
        Public Property DON_RESOLVEDATAGE As Integer?
        Public Property DOC_RESOLVEDATAGETYPE As String
        Public Property DOC_RESOLVEDDOCODE As String
        Public Property DOC_USCODE As String
        Public Property DOC_MHCODE As String
        Public Property Removed As Boolean
    End Class
End Namespace
