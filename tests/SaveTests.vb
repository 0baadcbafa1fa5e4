''' <summary>Saving per module with its checks, and resolving a diagnosis.</summary>
<Collection("Site")>
Public Class SaveTests
    ''' <summary>
    ''' This is the collection-wide fixture, so each test uses its own patient, visit and IP
    ''' numbers.
    ''' </summary>
    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    ''' <summary>
    ''' Signing in first puts the session cookie into the client's cookie container, which the page
    ''' request then carries. The user code is a parameter so the menu-right test can open the same
    ''' page as two different users.
    ''' </summary>
    Private Function Open(ByVal query As String, Optional ByVal userCode As String = "U1") As PageClient
        Dim page As PageClient = _site.NewClient()
        page.SignIn(userCode)
        page.Open("/EMR/ConsultDiagnosis.aspx?" & query)
        Return page
    End Function

    ''' <summary>
    ''' Inserts the patient and then one current-consult CONSULT_DIAGNOSIS row under D30 for each
    ''' pair of ICD code and level. The level goes into the SQL unquoted, so it must be a number,
    ''' and the list must have an even length. For example, Patient("P303", "J45.9", "2") gives one
    ''' secondary J45.9 row.
    ''' </summary>
    Private Sub Patient(ByVal ptNo As String, ByVal ParamArray icdAndLevel As String())
        Dim sql As String = "INSERT INTO PATIENT (PT_NO, PTN_NAME, PTD_DOB) VALUES ('" & ptNo & "','Save Patient','1970-06-15');"
        For i As Integer = 0 To icdAndLevel.Length - 1 Step 2
            sql &= "INSERT INTO CONSULT_DIAGNOSIS (PT_NO, DO_CODE, ICD_CODE, CDC_ICDVERSION, CDN_LEVEL, CDC_CURCONSULT) VALUES ('" & ptNo & "','D30','" & icdAndLevel(i) & "','10'," & icdAndLevel(i + 1) & ",'Y');"
        Next
        _site.Sql(sql)
    End Sub

    <Fact>
    Public Sub SavingAnOutpatientVisitStoresItsDiagnosesTextAndReopensAReconsultedVisit()
        Patient("P300")
        ' The visit starts closed (status 'C') and marked for reconsult. The last assert checks
        ' that saving turns these into 'D' and 'N'.
        _site.Sql("INSERT INTO OP_VISIT (VS_SLNO, DO_CODE, PT_NO, VSD_VISITDATE, VSC_STATUS, RECONSULT) VALUES ('V300','D30','P300','2024-05-10','C','Y');")
        Dim page As PageClient = Open("Cmodule=WE&Pt_No=P300&DoCode=D30&VisitNo=V300&VisitDate=10/05/2024")
        ' The footer is filled but its add button is never pressed, and the save still stores I10.
        ' txtOtherDiagnosis is keyed by its plain name because that is how it appears among the
        ' form's fields.
        Dim changes = page.Footer("txtICD", "I10", "txtDiagnosis", "Essential (primary) hypertension", "txtIcdVersion", "10")
        changes("txtOtherDiagnosis") = "Mild anaemia"
        Assert.Contains("ShowSuccess();NextPage();", page.PostBack("btSave", changes:=changes))
        Assert.Equal("I10", _site.Sql("SELECT group_concat(ICD_CODE) FROM CONSULT_DIAGNOSIS WHERE PT_NO = 'P300';"))
        Assert.Equal("I10", _site.Sql("SELECT group_concat(ICD_CODE) FROM OP_DIAGNOSIS WHERE VS_SLNO = 'V300' AND DO_CODE = 'D30';"))
        Assert.Equal("Mild anaemia", _site.Sql("SELECT OPC_OTHERDIAGNOSIS FROM OP_CONSULT WHERE VS_SLNO = 'V300';"))
        ' Sql joins the columns of the row with "|", so "D|N" is the status followed by RECONSULT.
        Assert.Equal("D|N", _site.Sql("SELECT VSC_STATUS, RECONSULT FROM OP_VISIT WHERE VS_SLNO = 'V300';"))
    End Sub

    <Fact>
    Public Sub APrincipalIsMandatoryByDoctorSettingsExceptForInsuranceCallers()
        ' The patient's only diagnosis is I10 at level 2 (secondary), so no principal exists.
        Patient("P301", "I10", "2")
        _site.Sql("INSERT INTO DOCTOR_SETTINGS (DO_CODE, DSC_SHOWDIAGLEVELTYPE, DSC_DIAGMANDATORY) VALUES ('D31','Y','Y');" &
                  "INSERT INTO OP_VISIT (VS_SLNO, DO_CODE, PT_NO, VSD_VISITDATE) VALUES ('V301','D31','P301','2024-05-10');")
        Const query As String = "Cmodule=WE&Pt_No=P301&DoCode=D31&VisitNo=V301&VisitDate=10/05/2024"
        Dim page As PageClient = Open(query)
        ' D31 requires a principal diagnosis, so the save is refused and nothing reaches
        ' OP_DIAGNOSIS.
        Assert.Contains("Cannot save without a principal diagnosis selected", page.PostBack("btSave"))
        Assert.Equal("0", _site.Sql("SELECT count(*) FROM OP_DIAGNOSIS WHERE VS_SLNO = 'V301';"))
        page = Open(query & "&CallFrom=InsuranceDL")
        Assert.DoesNotContain("Cannot save without a principal diagnosis selected", page.PostBack("btSave"))
        ' Opened with CallFrom=InsuranceDL, the same save is accepted and stores the one secondary
        ' row.
        Assert.Equal("1", _site.Sql("SELECT count(*) FROM OP_DIAGNOSIS WHERE VS_SLNO = 'V301';"))
    End Sub

    <Fact>
    Public Sub SavingNothingIsRefused()
        Patient("P302")
        Dim page As PageClient = Open("Cmodule=WE&Pt_No=P302&DoCode=D30&VisitNo=V302&VisitDate=10/05/2024")
        ' The patient has no diagnosis and none is added, so the save has nothing to store.
        Assert.Contains("No Diagnosis Selected.", page.PostBack("btSave"))
    End Sub

    <Fact>
    Public Sub ResolvingADiagnosisStoresItsDateAndAge()
        Patient("P303", "J45.9", "2")
        Dim page As PageClient = Open("Cmodule=WE&Pt_No=P303&DoCode=D30&VisitNo=V303&VisitDate=10/05/2024")
        ' The row's status is set to R (resolved) together with the hidden resolved fields. A date
        ' posted as 01/02/2024 is day/month/year, which is why it is stored as 2024-02-01, with
        ' the age given as 53 years.
        Dim changes As New Dictionary(Of String, String) From {{page.Name("cmbStatus"), "R"}, {page.Name("hdnResolvedDate"), "01/02/2024"}, {page.Name("hdnResolvedAtAge"), "53"}, {page.Name("hdnResolvedAtAgeType"), "Y"}}
        page.PostBack("btSave", changes:=changes)
        Assert.Equal("R|2024-02-01|53|Y", _site.Sql("SELECT CDC_STATUS, CDD_RESOLVEDDATE, CDN_RESOLVEDATAGE, CDC_RESOLVEDATAGETYPE FROM CONSULT_DIAGNOSIS WHERE PT_NO = 'P303';"))
    End Sub

    <Fact>
    Public Sub SavingAnInpatientConsultStoresItsDiagnosesWithCategoryAndTheTextAsTyped()
        Patient("P304", "J45.9", "2")
        _site.Sql("INSERT INTO IP_ADMISSION (IP_NO, PT_NO, IPD_ADMITDATE) VALUES ('IP304','P304','2024-05-01 14:30:00');")
        Dim page As PageClient = Open("Cmodule=WI&Pt_No=P304&IPNo=IP304&DoCode=D30&Admitdate=01/05/2024&CvSlno=1&TrSlno=0")
        ' The stored J45.9 row shows category "J" in its category field on the inpatient page, and
        ' the same category is stored with it below.
        Assert.Equal({"J"}, page.Values("TxtCatCode"))
        Assert.Contains("ShowSuccess();", page.PostBack("btSave", changes:=New Dictionary(Of String, String) From {{"txtOtherDiagnosis", "heart's murmur"}}))
        ' The text is stored exactly as typed, apostrophe included.
        Assert.Equal("heart's murmur", _site.Sql("SELECT IPC_OTHERDIAGNOSIS FROM IP_CONSULT WHERE IP_NO = 'IP304';"))
        Assert.Equal("J45.9|J", _site.Sql("SELECT ICD_CODE, DGCAT_CODE FROM IP_DIAGNOSIS WHERE IP_NO = 'IP304';"))
    End Sub

    <Fact>
    Public Sub ADischargedPatientIsNotSavedAndSaveIsDisabled()
        Patient("P305", "J45.9", "2")
        ' A discharge date on the admission makes the inpatient consult refuse to save. The answer
        ' also carries a script that disables the save button, and no IP_DIAGNOSIS row is written.
        _site.Sql("INSERT INTO IP_ADMISSION (IP_NO, PT_NO, IPD_ADMITDATE, IPD_DISCHARGEDATE) VALUES ('IP305','P305','2024-05-01 14:30:00','2024-05-05 10:00:00');")
        Dim page As PageClient = Open("Cmodule=WI&Pt_No=P305&IPNo=IP305&DoCode=D30&Admitdate=01/05/2024&CvSlno=1&TrSlno=0")
        Dim html As String = page.PostBack("btSave")
        Assert.Contains("Patient Already Discharged", html)
        Assert.Contains("$('#btSave').attr('disabled', 'disabled')", html)
        Assert.Equal("0", _site.Sql("SELECT count(*) FROM IP_DIAGNOSIS WHERE IP_NO = 'IP305';"))
    End Sub

    <Fact>
    Public Sub ADischargeSummaryIsCreatedThenEdited()
        Patient("P306", "J45.9", "2")
        _site.Sql("INSERT INTO IP_ADMISSION (IP_NO, PT_NO, IPD_ADMITDATE) VALUES ('IP306','P306','2024-05-01 14:30:00');")
        Const query As String = "Cmodule=DS&Pt_No=P306&IPNo=IP306&DoCode=D30&Admitdate=01/05/2024&CvSlno=1&TRSLNo=0"
        ' The first save creates the summary, holding both the free text and the patient's J45.9
        ' as its coded diagnosis.
        Open(query).PostBack("btSave", changes:=New Dictionary(Of String, String) From {{"txtOtherDiagnosis", "heart's murmur"}})
        Assert.Equal("heart's murmur|J45.9", _site.Sql("SELECT DSC_DIAGNOSIS, (SELECT group_concat(ICD_CODE) FROM DISCHARGE_DIAGNOSIS D WHERE D.DS_SLNO = S.DS_SLNO) FROM DISCHARGE_SUMMARY S WHERE IP_NO = 'IP306';"))
        Dim page As PageClient = Open(query)
        ' Reopening the page reads the stored text back into the field.
        Assert.Equal("heart's murmur", page.Fields("txtOtherDiagnosis"))
        Assert.Contains("ShowSuccess();", page.PostBack("btSave", changes:=New Dictionary(Of String, String) From {{"txtOtherDiagnosis", "edited"}}))
        ' group_concat across every summary row for IP306 reads only "edited". The second save
        ' therefore changed the existing summary instead of adding a second one.
        Assert.Equal("edited", _site.Sql("SELECT group_concat(DSC_DIAGNOSIS) FROM DISCHARGE_SUMMARY WHERE IP_NO = 'IP306';"))
    End Sub

    <Fact>
    Public Sub ADiagnosisVerifiedByMedicalRecordsDoesNotStopTheDoctorsSave()
        Patient("P308", "I10", "2")
        ' The visit already has an OP_DIAGNOSIS row for I10 that medical records marked as
        ' verified ('Y').
        _site.Sql("INSERT INTO OP_VISIT (VS_SLNO, DO_CODE, PT_NO, VSD_VISITDATE) VALUES ('V308','D30','P308','2024-05-10');" &
                  "INSERT INTO OP_DIAGNOSIS (OPN_KEY, VS_SLNO, PT_NO, DO_CODE, ICD_CODE, ODC_VERIFY) VALUES (1,'V308','P308','D30','I10','Y');")
        Dim page As PageClient = Open("Cmodule=WE&Pt_No=P308&DoCode=D30&VisitNo=V308&VisitDate=10/05/2024")
        page.PostBack(page.Name("imgAdd", True), "image", page.Footer("txtICD", "J45.9", "txtDiagnosis", "Asthma, unspecified", "txtIcdVersion", "10"))
        Assert.Contains("ShowSuccess();NextPage();", page.PostBack("btSave"))
        ' The doctor's added J45.9 is still saved, so the verified row does not block a save of
        ' the visit.
        Assert.Equal("1", _site.Sql("SELECT count(*) FROM OP_DIAGNOSIS WHERE VS_SLNO = 'V308' AND ICD_CODE = 'J45.9';"))
    End Sub

    <Fact>
    Public Sub ADiagnosisRemovedOnTheDischargeSummaryLeavesTheSummary()
        Patient("P309", "J45.9", "2", "I10", "2")
        _site.Sql("INSERT INTO IP_ADMISSION (IP_NO, PT_NO, IPD_ADMITDATE) VALUES ('IP309','P309','2024-05-01 14:30:00');")
        Const query As String = "Cmodule=DS&Pt_No=P309&IPNo=IP309&DoCode=D30&Admitdate=01/05/2024&CvSlno=1&TRSLNo=0"
        ' The first save creates the summary with both J45.9 and I10.
        Open(query).PostBack("btSave")
        Dim page As PageClient = Open(query)
        ' The first delete button belongs to J45.9, the first stored row.
        page.PostBack(page.Name("imgDelete"), "image")
        Assert.Contains("ShowSuccess();", page.PostBack("btSave"))
        ' Only I10 remains in DISCHARGE_DIAGNOSIS after the second save, and the save succeeds
        ' without the removed row.
        Assert.Equal("I10", _site.Sql("SELECT group_concat(ICD_CODE) FROM DISCHARGE_DIAGNOSIS WHERE IP_NO = 'IP309';"))
    End Sub

    <Fact>
    Public Sub TheVerifyColumnShowsOnlyWithTheUsersMenuRight()
        Patient("P307", "J45.9", "2")
        ' The USER_MENU row gives U7 the MRDVF right for hospital 1, which is the hospital code
        ' that SignIn always posts. U8 has no such row.
        _site.Sql("INSERT INTO IP_ADMISSION (IP_NO, PT_NO, IPD_ADMITDATE) VALUES ('IP307','P307','2024-05-01 14:30:00');" &
                  "INSERT INTO USER_MENU (MH_CODE, US_CODE, CMODULE, CMENU_TYPE, CMENU_GROUP, CMENU_UNIQUEID, CMENU_NAME) VALUES ('1','U7','MD','S','MM','MRDVF','MRD Verify');")
        Const query As String = "CallFrom=MRDDiagnosis&MenuId=M1&Showall=Y&Pt_No=P307&IPNo=IP307&DoCode=D30&Admitdate=01/05/2024"
        Assert.Contains("id=""thverify""", Open(query, "U7").Html)
        ' The same page opened as U8 has no verify column head, so the column depends only on the
        ' user's menu right.
        Assert.DoesNotContain("id=""thverify""", Open(query, "U8").Html)
    End Sub
End Class
