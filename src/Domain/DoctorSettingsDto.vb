Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>A doctor's settings of the diagnosis page (DOCTOR_SETTINGS).</summary>
    Public Class DoctorSettingsDto
        Public Property ShowAllDiagnosis As Boolean
        Public Property HideDiagnosisMessage As Boolean
        Public Property HidePrescriptionColumns As Boolean
        Public Property ShowDiagLevelType As Boolean
        ''' <summary>"Y" when a principal diagnosis is mandatory, else "N".</summary>
        Public Property DoctorDiagMandatory As String = "N"
    End Class
End Namespace
