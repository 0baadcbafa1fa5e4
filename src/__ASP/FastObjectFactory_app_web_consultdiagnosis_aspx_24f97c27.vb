' Creates new ASP.emr_consultdiagnosis_aspx instances through a shared method that returns them
' typed as Object.
Option Strict On
Option Explicit On

Namespace __ASP
Friend Class FastObjectFactory_app_web_consultdiagnosis_aspx_24f97c27

    ''' <summary>
    ''' The private constructor stops callers from making instances of this factory class.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function Create_ASP_emr_consultdiagnosis_aspx() As Object
        Return New ASP.emr_consultdiagnosis_aspx()
    End Function
End Class
End Namespace
