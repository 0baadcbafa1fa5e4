''' <summary>The ICD search and the favourite mark served to the page's script.</summary>
<Collection("Site")>
Public Class ServiceTests
    Private ReadOnly _site As SiteFixture

    ''' <summary>
    ''' xUnit passes in the one SiteFixture shared by the "Site" collection, so these tests run
    ''' against the same running site and the same database.
    ''' </summary>
    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    <Fact>
    Public Sub SearchFindsAStoredIcdByPartOfItsDescription()
        Dim page As PageClient = _site.NewClient()
        page.SignIn()
        ' The query decodes to "essential (primary)", only part of the stored description, so a
        ' match shows the search finds text inside descriptions and returns both the code and desc
        ' fields.
        Dim json As String = page.Open("/EMR/DiagnosisService.ashx?op=search&q=essential%20(primary)")
        Assert.Contains("""code"":""I10""", json)
        Assert.Contains("""desc"":""Essential (primary) hypertension""", json)
    End Sub

    <Fact>
    Public Sub AFavouriteToggledThroughTheServiceShowsOnTheNextLoad()
        ' Seeds patient P800 with an I10 diagnosis under D80 straight into the database, so the
        ' page loaded below has an I10 row to show the mark on.
        _site.Sql("INSERT INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('P800','Fav Patient','1970-06-15');" &
                  "INSERT INTO CONSULT_DIAGNOSIS (PT_NO, DO_CODE, ICD_CODE, CDC_ICDVERSION) VALUES ('P800','D80','I10','10');")
        Dim page As PageClient = _site.NewClient()
        page.SignIn()
        Assert.Equal("{""fav"":1}", page.Open("/EMR/DiagnosisService.ashx?op=fav&DoCode=D80&ICD=I10&fav=1"))
        page.Open("/EMR/ConsultDiagnosis.aspx?Cmodule=WE&Pt_No=P800&DoCode=D80&VisitNo=V800&VisitDate=10/05/2024")
        ' Because [^>]* cannot pass a tag's end, data-fav="1" must sit in the same tag as
        ' data-icdcode="I10" and come after it.
        Assert.Matches("data-icdcode=""I10""[^>]*data-fav=""1""", page.Html)
    End Sub
End Class
