Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Links between diagnoses. The diagnosis page only creates an instance of it and calls no
    ''' member, so it has none.
    ''' </summary>
    Public Class DiagnoLinkBLL
    End Class
End Namespace
