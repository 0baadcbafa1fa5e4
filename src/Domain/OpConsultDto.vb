Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' The outpatient consultation record of a visit and doctor (OP_CONSULT). OpnKey 0: none yet.
    ''' </summary>
    Public Class OpConsultDto
        Public Property OpnKey As Integer
        Public Property VisitSlNo As String
        Public Property PatientNo As String
        Public Property DoctorCode As String
        Public Property VisitDate As Date
        Public Property OtherDiagnosis As String = ""
        Public Property DayAge As Integer
        Public Property MonthAge As Integer
        Public Property YearAge As Integer
        Public Property UserCode As String
        Public Property MultiHospitalCode As String
    End Class
End Namespace
