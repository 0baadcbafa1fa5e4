Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' An inpatient consultation (IP_CONSULT). VisitSlNo is the IP number; OpnKey 0: none yet.
    ''' </summary>
    Public Class IPConsultDto
        Public Property OpnKey As Integer
        Public Property VisitSlNo As String
        Public Property PatientNo As String
        Public Property DoctorCode As String
        Public Property CVSlno As String
        Public Property TRSlno As String
        Public Property VisitDate As Date
        Public Property IPOthrDiagnosis As String = ""
        Public Property UserCode As String
    End Class
End Namespace
