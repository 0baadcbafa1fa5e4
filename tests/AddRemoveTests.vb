''' <summary>Adding a diagnosis from the footer, and removing one.</summary>
<Collection("Site")>
Public Class AddRemoveTests
    ''' <summary>
    ''' The fixture is shared by every class in the "Site" collection, so all tests here use one
    ''' running site and one database. Each test therefore opens its own patient number to keep its
    ''' rows apart from the others.
    ''' </summary>
    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
        ' xUnit builds a new instance of this class for each test, so this constructor runs once
        ' per test. INSERT OR IGNORE lets the P200 patient and the D20 settings row be inserted
        ' again without failing. The D20 row turns on the doctor's level-and-type setting, which
        ' the Principal and Secondary tests below post against.
        _site.Sql("INSERT OR IGNORE INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('P200','Add Patient','1970-06-15');" &
                  "INSERT OR IGNORE INTO DOCTOR_SETTINGS (DO_CODE, DSC_SHOWDIAGLEVELTYPE) VALUES ('D20','Y');")
    End Sub

    ''' <summary>
    ''' Every visit is opened under doctor D20, visit V200 and the same visit date. Only the patient
    ''' number changes, which keeps each test's diagnosis list separate.
    ''' </summary>
    Private Function OpenVisit(ByVal ptNo As String) As PageClient
        Dim page As PageClient = _site.NewClient()
        page.SignIn()
        page.Open("/EMR/ConsultDiagnosis.aspx?Cmodule=WE&Pt_No=" & ptNo & "&DoCode=D20&VisitNo=V200&VisitDate=10/05/2024")
        Return page
    End Function

    ''' <summary>
    ''' Name("imgAdd", True) picks the last add button on the page, which is the footer row's
    ''' button. Footer fills the footer's ICD, description, version and level fields. The returned
    ''' HTML lets a test look for the page's message.
    ''' </summary>
    Private Shared Function Add(ByVal page As PageClient, ByVal icd As String, ByVal description As String, Optional ByVal level As String = "Secondary") As String
        Return page.PostBack(page.Name("imgAdd", True), "image", page.Footer("txtICD", icd, "txtDiagnosis", description, "txtIcdVersion", "10", "cmbLevel", level))
    End Function

    <Fact>
    Public Sub AnAddedDiagnosisAppearsAsARow()
        Dim page As PageClient = OpenVisit("P201")
        Add(page, "E11.9", "Type 2 diabetes mellitus without complications")
        ' Added rows come before the footer's still empty txtICD, so one added row reads {"E11.9",
        ' ""}.
        Assert.Equal({"E11.9", ""}, page.Values("txtICD"))
        ' Only the added row carries hidSaved, and its "0" shows that the row is held by the page
        ' but not yet stored.
        Assert.Equal({"0"}, page.Values("hidSaved"))
    End Sub

    <Fact>
    Public Sub AnEmptyIcdIsRefused()
        Dim page As PageClient = OpenVisit("P202")
        Assert.Contains("Invalid ICD. Please enter valid ICD.", Add(page, "", ""))
        ' The refused add left no row at all, so there is no hidSaved value to read.
        Assert.Empty(page.Values("hidSaved"))
    End Sub

    <Fact>
    Public Sub TheSameIcdTwiceIsRefused()
        Dim page As PageClient = OpenVisit("P203")
        Add(page, "I10", "Essential (primary) hypertension")
        Assert.Contains("Diagnosis already added", Add(page, "I10", "Essential (primary) hypertension"))
        ' A single hidSaved means the duplicate I10 was not added a second time.
        Assert.Single(page.Values("hidSaved"))
    End Sub

    <Fact>
    Public Sub ASecondPrincipalIsRefused()
        Dim page As PageClient = OpenVisit("P204")
        Add(page, "I10", "Essential (primary) hypertension", "Principal")
        Assert.Contains("You can choose only one diagnosis as Principal", Add(page, "J45.9", "Asthma, unspecified", "Principal"))
        ' The refused second Principal adds no row, so only the first one is left.
        Assert.Single(page.Values("hidSaved"))
    End Sub

    <Fact>
    Public Sub AnExcludedIcdIsAddedMarkedOnlyAfterConfirmation()
        _site.Sql("INSERT INTO ICD_EXCLUSION (ICD_CODE, PT_NO) VALUES ('K59.0','P205');")
        Dim page As PageClient = OpenVisit("P205")
        ' For a code excluded for this patient, the first add returns a confirmation script
        ' instead of adding a row. The code stays in the footer, so the footer's txtICD is the
        ' only one and reads K59.0.
        Assert.Contains("ShowExcludedICDValidate('K59.0 : Constipation')", Add(page, "K59.0", "Constipation"))
        Assert.Equal({"K59.0"}, page.Values("txtICD"))
        ' Posting the confirmation button completes the add, and the new row comes back with
        ' hdnICDExcluded "Y".
        page.PostBack("btnAddExcludedMeds")
        Assert.Equal({"K59.0", ""}, page.Values("txtICD"))
        Assert.Equal({"Y"}, page.Values("hdnICDExcluded"))
    End Sub

    <Fact>
    Public Sub ARemovedDiagnosisIsDeletedOnSave()
        ' Two stored rows: J45.9 is principal (level 1) and I10 is secondary (level 2). The
        ' remaining I10 shows that the first delete button, which Name picks without last, belongs
        ' to J45.9.
        _site.Sql("INSERT INTO CONSULT_DIAGNOSIS (PT_NO, DO_CODE, ICD_CODE, CDC_ICDVERSION, CDN_LEVEL) VALUES ('P200','D20','J45.9','10',1), ('P200','D20','I10','10',2);")
        Dim page As PageClient = OpenVisit("P200")
        page.PostBack(page.Name("imgDelete"), "image")
        Assert.Equal({"I10", ""}, page.Values("txtICD"))
        Assert.Contains("ShowSuccess();NextPage();", page.PostBack("btSave"))
        ' group_concat over the patient's rows reads just "I10", so the removed row was deleted
        ' from the table on save, not only hidden on the page.
        Assert.Equal("I10", _site.Sql("SELECT group_concat(ICD_CODE) FROM CONSULT_DIAGNOSIS WHERE PT_NO = 'P200';"))
    End Sub
End Class
