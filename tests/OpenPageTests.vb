''' <summary>Opening the page lists the patient's diagnoses, and sets the show-all switch.</summary>
<Collection("Site")>
Public Class OpenPageTests
    ''' <summary>
    ''' This is the collection-wide fixture. Each test inserts its own patient with a plain INSERT,
    ''' so the patient numbers must stay unique across the collection.
    ''' </summary>
    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    ''' <summary>
    ''' extra is appended to the query unchanged, so it must begin with "&amp;".
    ''' </summary>
    Private Function OpenVisit(ByVal ptNo As String, ByVal visitNo As String, Optional ByVal extra As String = "") As PageClient
        Dim page As PageClient = _site.NewClient()
        page.SignIn()
        page.Open("/EMR/ConsultDiagnosis.aspx?Cmodule=WE&Pt_No=" & ptNo & "&DoCode=D10&VisitNo=" & visitNo & "&VisitDate=10/05/2024" & extra)
        Return page
    End Function

    <Fact>
    Public Sub OpeningAnOutpatientVisitShowsTheFormAndTheFooterRow()
        _site.Sql("INSERT INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('P100','First Patient','1980-03-05');")
        Dim page As PageClient = OpenVisit("P100", "V100")
        Assert.Contains("<form", page.Html)
        ' The "$" comes from the naming container in the field name, so this finds the footer's
        ' add button as a posted field name.
        Assert.Contains("$imgAdd", page.Html)
        Assert.DoesNotContain("Failed to Load Diagnosis", page.Html)
    End Sub

    <Fact>
    Public Sub StoredDiagnosesShowTheirDescriptionFavouriteExcludedMarkAndTheDob()
        ' Two current-consult rows, a favourite for J45.9 and an exclusion of K59.0 for this
        ' patient let one page load show both the favourite mark and the excluded mark.
        _site.Sql("INSERT INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('P101','Second Patient','1975-11-23');" &
                  "INSERT INTO CONSULT_DIAGNOSIS (PT_NO, DO_CODE, ICD_CODE, CDC_ICDVERSION, CDC_CURCONSULT) VALUES ('P101','D10','J45.9','10','Y'), ('P101','D10','K59.0','10','Y');" &
                  "INSERT INTO DOC_FAVOURITE_DIAGNOSIS (DO_CODE, ICD_CODE) VALUES ('D10','J45.9');" &
                  "INSERT INTO ICD_EXCLUSION (ICD_CODE, PT_NO) VALUES ('K59.0','P101');")
        Dim page As PageClient = OpenVisit("P101", "V101")
        ' The inserted rows hold no description, so this text must be looked up by the page from
        ' the code J45.9.
        Assert.Contains("Asthma, unspecified", page.Html)
        ' The trailing "" is the footer row's empty txtICD.
        Assert.Equal({"J45.9", "K59.0", ""}, page.Values("txtICD"))
        ' [^>]* keeps the match inside one tag, so data-fav must belong to the same element as the
        ' code.
        Assert.Matches("data-icdcode=""J45.9""[^>]*data-fav=""1""", page.Html)
        Assert.Matches("data-icdcode=""K59.0""[^>]*data-fav=""0""", page.Html)
        ' There is one value per stored row in page order, and the footer row has no
        ' hdnICDExcluded field.
        Assert.Equal({"N", "Y"}, page.Values("hdnICDExcluded"))
        ' The birth date stored as 1975-11-23 reaches hdnDOB as 23-11-1975, that is day-month-year
        ' with dashes.
        Assert.Equal("23-11-1975", page.Fields("hdnDOB"))
    End Sub

    <Fact>
    Public Sub APatientWithoutDateOfBirthIsReported()
        _site.Sql("INSERT INTO PATIENT (PT_NO, PTN_NAME) VALUES ('P102','No Birth Date');")
        Dim page As PageClient = OpenVisit("P102", "V102")
        Assert.Contains("Patient date of birth not available.", page.Html)
    End Sub

    <Fact>
    Public Sub AClosedVisitIsReadOnlyAndAnOpenOneIsNot()
        _site.Sql("INSERT INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('P103','Closed Visit','1990-01-01');" &
                  "INSERT INTO OP_VISIT (VS_SLNO, DO_CODE, PT_NO, VSD_VISITDATE, VSC_STATUS) VALUES ('V103','D10','P103','2024-05-10','C'), ('V104','D10','P103','2024-05-10','W');")
        ' The constant must match the page's script text exactly, including the double space after
        ' "select,".
        Const disable As String = "$('input, select,  textarea, #btnRepeatSelected, #btnRepeatAll').attr('disabled','disabled')"
        Assert.Contains(disable, OpenVisit("P103", "V103").Html)
        ' Visit V103 has status 'C' and gets the disabling script, while V104 with status 'W' does
        ' not.
        Assert.DoesNotContain(disable, OpenVisit("P103", "V104").Html)
    End Sub

    <Fact>
    Public Sub ShowAllFollowsTheDoctorSettingsAndTheMedicalRecordsSwitch()
        _site.Sql("INSERT INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('P104','Show All','1990-01-01');" &
                  "INSERT INTO DOCTOR_SETTINGS (DO_CODE, DSC_SHOWALLDIAGNOSIS) VALUES ('D10','Y');")
        ' ContainsKey is only true when chkDispAll is rendered checked, because unchecked boxes
        ' are never read into Fields. D10's show-all setting therefore checks it.
        Assert.True(OpenVisit("P104", "V105").Fields.ContainsKey("chkDispAll"))
        ' The medical-records caller with Showall=N overrides the doctor setting. The box is
        ' either unchecked or absent, and this check passes in both cases.
        Assert.False(OpenVisit("P104", "V105", "&CallFrom=MRDDiagnosis&Showall=N").Fields.ContainsKey("chkDispAll"))
    End Sub

    <Fact>
    Public Sub ThePageHoldsItsScriptFunctionsAndBothTableHeads()
        _site.Sql("INSERT INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('P105','Markup','1990-01-01');")
        Dim html As String = OpenVisit("P105", "V106", "&TabularOtherAdv=Y").Html
        For Each name As String In {"ShowError", "ShowSuccess", "NextPage", "CloseWindow", "SetDOB", "ShowExcludedICDValidate", "ApplyMRDRights", "numOnly", "pageLoad"}
            ' \s*\( accepts the function name with or without a space before its parenthesis.
            Assert.Matches("function " & name & "\s*\(", html)
        Next
        ' [^<]* makes the thead follow the table's opening tag directly. The lazy [\s\S]*? then
        ' finds the header cells in order across line breaks.
        Assert.Matches("id=""tblDiagnosis""[^<]*<thead>[\s\S]*?<th[^>]*>Diagnosis</th>[\s\S]*?<th[^>]*>Onset Date</th>", html)
        Assert.Matches("id=""tblOtherDiagnosis""[^<]*<thead>[\s\S]*?<th[^>]*>Other Diagnosis</th>[\s\S]*?<th[^>]*>Onset Date</th>", html)
    End Sub
End Class
