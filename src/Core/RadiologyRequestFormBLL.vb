Imports System.Globalization
Imports System.Reflection

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Patient details used by the request forms (PATIENT).</summary>
    Public Class RadiologyRequestFormBLL
        ''' <summary>The patient's date of birth as dd/MM/yyyy; "" when unknown.</summary>
        Public Function GetPatientDOB(ByVal ptNo As String) As String
            Try
                ' The raw PTD_DOB value goes straight to ParseIso. A missing patient row or an
                ' unreadable value leaves dob without a value.
                Dim dob As Date? = DataAccess.ParseIso(DataAccess.Scalar(
                    "SELECT PTD_DOB FROM PATIENT WHERE PT_NO = @PtNo",
                    DataAccess.P("@PtNo", DataAccess.Text(ptNo))))
                If Not dob.HasValue Then Return ""
                ' The invariant culture keeps the dd/MM/yyyy slashes fixed whatever the server
                ' culture.
                Return dob.Value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            Catch ex As Exception
                Dim genFun As New GenFunction
                genFun.AddToLogFile("RadiologyRequestFormBLL " & MethodBase.GetCurrentMethod().Name & " : " & ex.Message, "", "", Nothing)
                ' Errors are logged and then answered with "", the same as an unknown date, so
                ' callers cannot tell the two apart.
                Return ""
            End Try
        End Function
    End Class
End Namespace
