''' <summary>A discharge summary held open by one user.</summary>
<Collection("Site")>
Public Class DischargeHoldTests
    ''' <summary>
    ''' This is the same collection-wide fixture, so the IP numbers here must not be reused by other
    ''' tests.
    ''' </summary>
    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    Private Function OpenSummary(ByVal ipNo As String, ByVal userCode As String) As PageClient
        ' INSERT OR IGNORE is needed because OpenSummary runs more than once for the same patient,
        ' both within a test and across tests.
        _site.Sql("INSERT OR IGNORE INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('P700','Hold Patient','1970-06-15');" &
                  "INSERT OR IGNORE INTO IP_ADMISSION (IP_NO, PT_NO, IPD_ADMITDATE) VALUES ('" & ipNo & "','P700','2024-05-01 14:30:00');")
        Dim page As PageClient = _site.NewClient()
        ' The user code decides who holds the summary. The name "User " plus the code is what
        ' another user sees, as the check for "User U1" below relies on.
        page.SignIn(userCode, "User " & userCode)
        page.Open("/EMR/ConsultDiagnosis.aspx?Cmodule=DS&Pt_No=P700&IPNo=" & ipNo & "&DoCode=D70&Admitdate=01/05/2024&CvSlno=1&TRSLNo=0")
        Return page
    End Function

    <Fact>
    Public Sub ASummaryHeldByAnotherUserIsReadOnly()
        ' The summary is already marked open by U2, shown as "Other User". U1 therefore gets the
        ' message and a script that disables the inputs and the navigation and save buttons.
        _site.Sql("INSERT INTO DISCHARGE_SUMMARY (IP_NO, PT_NO, CV_SLNO, USER_OPEN, USER_OPENNAME) VALUES ('IP700','P700','1','U2','Other User');")
        Dim html As String = OpenSummary("IP700", "U1").Html
        Assert.Contains("This Discharge Summary is already opened by Other User", html)
        Assert.Contains("$('input, select,  textarea,#btnPrev,#btnSkip,#btSave').attr('disabled','disabled')", html)
    End Sub

    <Fact>
    Public Sub OpeningHoldsTheSummaryAndLeavingReleasesIt()
        _site.Sql("INSERT INTO DISCHARGE_SUMMARY (IP_NO, PT_NO, CV_SLNO) VALUES ('IP701','P700','1');")
        Dim page As PageClient = OpenSummary("IP701", "U1")
        ' Opening alone writes the opening user into USER_OPEN, before any save.
        Assert.Equal("U1", _site.Sql("SELECT USER_OPEN FROM DISCHARGE_SUMMARY WHERE IP_NO = 'IP701';"))
        ' A second client signed in as U2 now gets the held-by message naming U1.
        Assert.Contains("already opened by User U1", OpenSummary("IP701", "U2").Html)
        page.PostBack("btnDSUser")
        ' The btnDSUser postback from U1's page clears the hold, and the column reads back as
        ' empty.
        Assert.Equal("", _site.Sql("SELECT USER_OPEN FROM DISCHARGE_SUMMARY WHERE IP_NO = 'IP701';"))
    End Sub
End Class
