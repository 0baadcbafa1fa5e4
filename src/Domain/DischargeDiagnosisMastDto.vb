Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' A discharge summary (DISCHARGE_SUMMARY) with its coded diagnoses. IPD_disc Date.MinValue
    ''' means the patient is not discharged yet.
    ''' </summary>
    Public Class DischargeDiagnosisMastDto
        Public Property DSSlNo As Integer
        Public Property IPNO As String
        Public Property PT_NO As String
        Public Property DO_CODE As String
        Public Property US_CODE As String
        Public Property IPD_date As Date
        Public Property IPD_disc As Date
        Public Property OtherDiagnosis As String = ""
        Public Property DayAge As Integer
        Public Property MonthAge As Integer
        Public Property YearAge As Integer
        Public Property DischargeDiagList As New List(Of DischargeDiagnosisDto)
    End Class
End Namespace
