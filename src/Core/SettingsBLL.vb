Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Doctor settings (DOCTOR_SETTINGS).</summary>
    Public Class SettingsBLL
        ''' <summary>The doctor's settings; with no row every flag is False and DoctorDiagMandatory "N".</summary>
        Public Function GetDoctorSettings(ByVal doCode As String) As DoctorSettingsDto
            ' A new DTO carries the defaults that are returned when the doctor has no settings
            ' row.
            Dim settings As New DoctorSettingsDto
            ' Unlike the other classes here, this method has no Try, so a database error reaches
            ' the caller.
            Dim dt As DataTable = DataAccess.GetDataTable(
                "SELECT DSC_SHOWALLDIAGNOSIS, DSC_HIDEDIAGNOSISMSG, DSC_HIDEPRESCRIPTIONCOLUMNS, DSC_SHOWDIAGLEVELTYPE, DSC_DIAGMANDATORY " &
                "FROM DOCTOR_SETTINGS WHERE DO_CODE = @DoCode",
                DataAccess.P("@DoCode", DataAccess.Text(doCode)))
            ' If several rows match the doctor, only the first is read.
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                settings.ShowAllDiagnosis = IsYes(row("DSC_SHOWALLDIAGNOSIS"))
                settings.HideDiagnosisMessage = IsYes(row("DSC_HIDEDIAGNOSISMSG"))
                settings.HidePrescriptionColumns = IsYes(row("DSC_HIDEPRESCRIPTIONCOLUMNS"))
                settings.ShowDiagLevelType = IsYes(row("DSC_SHOWDIAGLEVELTYPE"))
                ' This flag stays a "Y"/"N" string rather than a Boolean. It is normalised, so a
                ' lower-case "y" gives "Y" and anything else gives "N".
                settings.DoctorDiagMandatory = If(IsYes(row("DSC_DIAGMANDATORY")), "Y", "N")
            End If
            Return settings
        End Function

        Private Shared Function IsYes(ByVal value As Object) As Boolean
            ' Upper-casing makes "y" count as yes; any other text, including "", is no.
            Return DataAccess.Text(value).ToUpperInvariant() = "Y"
        End Function
    End Class
End Namespace
