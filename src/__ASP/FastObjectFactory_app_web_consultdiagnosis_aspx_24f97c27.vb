Option Strict On
Option Explicit On

Namespace __ASP
Friend Class FastObjectFactory_app_web_consultdiagnosis_aspx_24f97c27

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds a new page object on every call; nothing is cached.
    ''' </summary>
    Public Shared Function Create_ASP_emr_consultdiagnosis_aspx() As Object
        Dim o As ASP.emr_consultdiagnosis_aspx
        o = New ASP.emr_consultdiagnosis_aspx()
        Return o
    End Function
End Class
End Namespace
