Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' One row of the patient's problem list (CONSULT_DIAGNOSIS) as the diagnosis page saves it.
    ''' CD_SLNO 0 is a new row; Removed asks for the row to be deleted.
    ''' </summary>
    Public Class ConsultDiagnosisDto
        Public Property CD_SLNO As Integer
        Public Property PT_NO As String
        Public Property DO_CODE As String
        Public Property ICD_CODE As String
        Public Property CDC_ICDVERSION As String
        ''' <summary>1 principal, 2 secondary.</summary>
        Public Property CDN_LEVEL As Integer
        ''' <summary>1 provisional, 2 final.</summary>
        Public Property CDN_TYPE As Integer
        ''' <summary>A active, R resolved, I inactive, C cancelled.</summary>
        Public Property CDC_STATUS As String
        Public Property CDN_RANK As Integer?
        Public Property CDN_ATAGE As Integer?
        ''' <summary>D days, M months, Y years.</summary>
        Public Property CDC_ATAGETYPE As String
        Public Property CDD_ONSETDATE As Date?
        Public Property CDC_CURCONSULT As String
        Public Property CDD_RESOLVEDDATE As Date?
        Public Property CDN_RESOLVEDATAGE As Integer?
        Public Property CDC_RESOLVEDATAGETYPE As String
        Public Property CDC_RESOLVEDDOCODE As String
        ''' <summary>E from the EMR, W from medical records.</summary>
        Public Property CDC_DATAFROM As String
        Public Property CDC_USCODE As String
        Public Property CDC_MHCODE As String
        Public Property Removed As Boolean
    End Class
End Namespace
