''' <summary>Other diagnoses as a table, and adding them from the template list.</summary>
<Collection("Site")>
Public Class OtherDiagnosisTests
    ''' <summary>
    ''' This is the collection-wide fixture. OpenTable inserts its patient with a plain INSERT, so
    ''' every test here needs its own patient number.
    ''' </summary>
    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    ''' <summary>
    ''' Each patient gets one current-consult free-text row, "Old complaint", and by default one
    ''' coded I10 row. TabularOtherAdv=Y opens the page with the other diagnoses as a table, which
    ''' supplies the hidothDiagname fields read below.
    ''' </summary>
    Private Function OpenTable(ByVal ptNo As String, Optional ByVal withCodedDiagnosis As Boolean = True) As PageClient
        _site.Sql("INSERT INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('" & ptNo & "','Other Patient','1970-06-15');" &
                  If(withCodedDiagnosis, "INSERT INTO CONSULT_DIAGNOSIS (PT_NO, DO_CODE, ICD_CODE, CDC_ICDVERSION) VALUES ('" & ptNo & "','D60','I10','10');", "") &
                  "INSERT INTO OTHER_DIAGNOSIS (PT_NO, DO_CODE, DOC_DIAGNOSISNAME, DOC_CURCONSULT) VALUES ('" & ptNo & "','D60','Old complaint','Y');")
        Dim page As PageClient = _site.NewClient()
        page.SignIn()
        page.Open("/EMR/ConsultDiagnosis.aspx?Cmodule=WE&TabularOtherAdv=Y&Pt_No=" & ptNo & "&DoCode=D60&VisitNo=V600&VisitDate=10/05/2024")
        Return page
    End Function

    <Fact>
    Public Sub OtherDiagnosesAreAddedDeletedAndSaved()
        Dim page As PageClient = OpenTable("P600")
        ' There is one hidothDiagname per row of the other-diagnosis table, in page order.
        Assert.Equal({"Old complaint"}, page.Values("hidothDiagname"))
        ' The add button is posted with only the footer's name field filled in, so the new row is
        ' appended after the stored one.
        page.PostBack(page.Name("imgAddOth"), "image", page.Footer("txtFooterOthDiagName", "Chronic back pain"))
        Assert.Equal({"Old complaint", "Chronic back pain"}, page.Values("hidothDiagname"))
        ' Name without last takes the first delete button, which belongs to the "Old complaint"
        ' row.
        page.PostBack(page.Name("imgOthAdvDelete"), "image")
        Assert.Equal({"Chronic back pain"}, page.Values("hidothDiagname"))
        page.PostBack("btSave")
        ' After the save only the new row is left in OTHER_DIAGNOSIS, so a delete on the page
        ' becomes a delete in the table.
        Assert.Equal("Chronic back pain", _site.Sql("SELECT group_concat(DOC_DIAGNOSISNAME) FROM OTHER_DIAGNOSIS WHERE PT_NO = 'P600';"))
    End Sub

    <Fact>
    Public Sub SavingTwiceStoresEachOtherDiagnosisOnce()
        Dim page As PageClient = OpenTable("P603")
        page.PostBack(page.Name("imgAddOth"), "image", page.Footer("txtFooterOthDiagName", "Chronic back pain"))
        ' AsyncPostBack takes in the fields that the partial answer updates. The second save
        ' therefore posts whatever state the first save left on the page.
        page.AsyncPostBack("updPanel1", "btSave")
        page.AsyncPostBack("updPanel1", "btSave")
        ' Both names appear once after two saves, so the second save stored no copies. The inner
        ' ORDER BY fixes the order that group_concat joins them in.
        Assert.Equal("Chronic back pain,Old complaint", _site.Sql("SELECT group_concat(DOC_DIAGNOSISNAME) FROM (SELECT DOC_DIAGNOSISNAME FROM OTHER_DIAGNOSIS WHERE PT_NO = 'P603' ORDER BY 1);"))
    End Sub

    <Fact>
    Public Sub OtherDiagnosesAreSavedWithoutACodedDiagnosis()
        ' Passing False leaves the patient without any coded diagnosis, so only other diagnoses
        ' are there to save.
        Dim page As PageClient = OpenTable("P604", False)
        page.PostBack(page.Name("imgAddOth"), "image", page.Footer("txtFooterOthDiagName", "Chronic back pain"))
        Assert.Contains("ShowSuccess();NextPage();", page.PostBack("btSave"))
        Assert.Equal("Chronic back pain,Old complaint", _site.Sql("SELECT group_concat(DOC_DIAGNOSISNAME) FROM (SELECT DOC_DIAGNOSISNAME FROM OTHER_DIAGNOSIS WHERE PT_NO = 'P604' ORDER BY 1);"))
    End Sub

    <Fact>
    Public Sub AnEmptyOtherDiagnosisNameIsRefused()
        Dim page As PageClient = OpenTable("P601")
        ' No footer value is posted here, so the name field is empty and no row is added.
        Assert.Contains("Diagnosis name should be entered", page.PostBack(page.Name("imgAddOth"), "image"))
        Assert.Equal({"Old complaint"}, page.Values("hidothDiagname"))
    End Sub

    <Fact>
    Public Sub ChosenTemplatesAddOneRowEach()
        Dim page As PageClient = OpenTable("P602")
        ' hdnRptSrc holds the chosen template names joined by "|". "Asthma|Back pain" gives two
        ' rows, appended after the stored one in the same order.
        page.PostBack("btAddTemp", changes:=New Dictionary(Of String, String) From {{"hdnRptSrc", "Asthma|Back pain"}})
        Assert.Equal({"Old complaint", "Asthma", "Back pain"}, page.Values("hidothDiagname"))
    End Sub
End Class
