Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.Reflection
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Class EMR_ConsultDiagnosis
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Flags filled only by MandatoryVeriableSet from the doctor's settings, and only for the WI
    ''' module. Page_Load reads _IsHideColumns at its end to hide the show-all checkbox. Both start
    ''' False on every request because ASP.NET builds a new page object per request.
    ''' MandatoryVeriableSet only ever sets them to True, so that default is what turns them off.
    ''' </summary>
    Private _IsHideDiagnosisMsg As Boolean = False, _IsHideColumns As Boolean = False
    ''' <summary>
    ''' Shared GenFunction instance that the catch blocks of several handlers use to write to the
    ''' log. Other methods create their own local GenFunction instead.
    ''' </summary>
    Dim _genFun As New GenFunction
    'D/Visit report
    Dim _OthAdvTab As Boolean = False

    ''' <summary>
    ''' Runs on every request. It checks the session first. On the first GET it chooses the show-all
    ''' default, binds the diagnosis list once through LoadDiagnosis, and picks between the
    ''' free-text and tabular "other diagnosis" layouts. On postbacks it only marks the form as
    ''' changed. After that, on every request, it adjusts the verify column for the WE, DS and MRD
    ''' entry paths and locks the form when a discharge summary is approved or held by another user.
    ''' Any exception is logged and swallowed, so the page still renders.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim genfunObj As New GenFunction
            Dim objConsultDiagnosisBLL As New ConsultDiagnosisBLL
            Dim ObjDischargeSummary As New DischargeSummaryBLL
            Dim Chartdt As New DataTable
            ' The session check runs before any query value or session key is used below.
            genfunObj.CheckSession()
            ' For WI the hide flags are loaded on every request, postbacks included. They must be
            ' set before the WI check at the end of this method reads _IsHideColumns.
            If Request("Cmodule") = "WI" Then
                MandatoryVeriableSet()
            End If
            If Not IsPostBack Then
                Dim DrSettings As New DoctorSettingsDto
                Dim bllSettings As New SettingsBLL
                ' The doctor is identified by the DoCode query value. The ShowAllDiagnosis setting
                ' is only the default, because the MRD branches below can override it.
                DrSettings = bllSettings.GetDoctorSettings(Request("DoCode"))
                chkDispAll.Checked = DrSettings.ShowAllDiagnosis
                ' In the WE module the form is conditionally locked through DisableControls,
                ' except when the call comes from MRDDiagnosis, InsuranceDL or EclaimDL. The empty
                ' Then branch exists only to exempt those two insurance callers.
                If Request("Cmodule") = "WE" Then
                    If Request("CallFrom") <> "MRDDiagnosis" Then
                        If Request("CallFrom") = "InsuranceDL" Or Request("CallFrom") = "EclaimDL" Then
                        Else
                            DisableControls()
                        End If
                    End If
                    ' When called from MRDDiagnosis, the Showall query value overrides the doctor
                    ' setting. "Y" checks the box, and any other value, missing included, clears
                    ' it.
                    If Request("CallFrom") = "MRDDiagnosis" Then
                        If Request("Showall") = "Y" Then
                            chkDispAll.Checked = True
                        Else
                            chkDispAll.Checked = False
                        End If
                    End If
                End If
                ' This repeats the MRDDiagnosis override for the DS module. A DS request from
                ' another caller never enters the inner If, so the doctor's own setting stays.
                If Request("Cmodule") = "DS" Or Request("CallFrom") = "MRDDiagnosis" Then
                    If Request("CallFrom") = "MRDDiagnosis" Then
                        If Request("Showall") = "Y" Then
                            chkDispAll.Checked = True
                        Else
                            chkDispAll.Checked = False
                        End If
                    End If
                End If
                ' The repeater is bound from the database only here, on the first request. On
                ' postbacks its items come back from view state, and the ItemCommand handlers
                ' rebuild its data from the posted controls.
                LoadDiagnosis()
                ' Resets the excluded-ICD confirmation flag, so the first attempt to add an
                ' excluded code always asks the user. btnAddExcludedMeds_ServerClick sets it to
                ' "Y" for the replayed add.
                hdnExclueICDVerified.Value = "N"
                'D/Visit Report
                If Request("TabularOtherAdv") = "Y" Then
                    ' In tabular mode the free-text box is hidden and the rptOtherAdv section is
                    ' shown. The saved "other" diagnoses for the patient are then loaded into that
                    ' repeater.
                    genfunObj.RunScript(Me, "$('#txtOtherDiagnosis').hide();", True)
                    genfunObj.RunScript(Me, "$('#dvRptOthr').show();", True)
                    genfunObj.RunScript(Me, "$('.CsTxtOadv').hide();", True)
                    Dim OthersDt As New DataTable
                    OthersDt = objConsultDiagnosisBLL.LoadOtherDiagnosis(Request("Pt_No"), False)
                    If Not IsNothing(OthersDt) Then
                        If OthersDt.Rows.Count > 0 Then
                            ' The loaded table gets an extra IsRemoved column. Its value is empty
                            ' for every loaded row, and rptOtherAdv_ItemDataBound hides only rows
                            ' whose marker is "True", so all loaded rows show.
                            OthersDt.Columns.Add("IsRemoved")
                            FillOthDiagRepeater(OthersDt)
                            ' Records that the tabular section holds saved rows. The flag lives
                            ' only for this request.
                            _OthAdvTab = True
                        Else
                            ' With no saved rows, an empty table with the full column set is
                            ' bound. This lets the repeater still render its header and footer,
                            ' where new rows are typed.
                            FillOthDiagRepeater()
                        End If
                    Else
                        ' The same empty binding is used when the business layer returns Nothing
                        ' instead of a table.
                        FillOthDiagRepeater()
                    End If
                Else
                    ' Outside tabular mode, the free-text textarea is the only way to enter other
                    ' diagnoses.
                    genfunObj.RunScript(Me, "$('#txtOtherDiagnosis').show();", True)
                    genfunObj.RunScript(Me, "$('#dvRptOthr').hide();", True)
                End If
            Else
                ' Any postback marks the form as changed. The successful save paths in
                ' SaveDiagnosis set this back to "0".
                hdnChanged.Value = "1"
            End If
            ' WE module. The verify column is made visible by removing the MRDVF class, unless the
            ' call is from MRDDiagnosis and Session MRDVerify is "Y". Because of the Or, only that
            ' exact combination keeps the class.
            If Request("Cmodule") = "WE" Then
                If Request("CallFrom") <> "MRDDiagnosis" Or Session("MRDVerify") <> "Y" Then
                    RunScript("$('#tdverify,#thverify').removeClass('MRDVF');", True)
                End If
                ' For MRD calls the class is put back on the verify column and on the navigation
                ' and bottom save controls. Checkrightsverify runs last, so its script can reveal
                ' the verify column again for users holding the MRDVF menu right.
                If Request("CallFrom") = "MRDDiagnosis" Then
                    btSave.Text = "Save[Alt+S]"
                    RunScript("$('#btnPrev,#btnSkip,#DivBottomSave').addClass('MRDVF');", True)
                    RunScript("$('#tdverify,#thverify').addClass('MRDVF');", True)
                    Checkrightsverify()
                End If
            End If
            ' The same verify-column handling for the DS module and for MRD calls in general. It
            ' also hides the senior row and relabels the title.
            If Request("Cmodule") = "DS" Or Request("CallFrom") = "MRDDiagnosis" Then
                If Request("CallFrom") <> "MRDDiagnosis" Or Session("MRDVerify") <> "Y" Then
                    RunScript("$('#tdverify,#thverify').removeClass('MRDVF');", True)
                End If
                If Request("CallFrom") = "MRDDiagnosis" Then
                    btSave.Text = "Save[Alt+S]"
                    RunScript("$('#btnPrev,#btnSkip,#trsenior').addClass('MRDVF');", True)
                    RunScript("$('#divtitle').html('Diagnosis');", True)
                    RunScript("$('#tdverify,#thverify').addClass('MRDVF');", True)
                    Checkrightsverify()
                Else
                    ' DS opened from outside MRD. The discharge summary is loaded for the IP
                    ' number, consultation and transfer serials and the doctor. A missing TRSLNo
                    ' is passed as an empty string.
                    Chartdt = ObjDischargeSummary.GetDischargeSummary(Request("IPNO"), Request("CVSLNO"), IIf(Not Request("TRSLNo") Is Nothing, Request("TRSLNo"), ""), Request("DoCode"))
                    If Not Chartdt Is Nothing Then
                        ' The row count is checked before reading row 0. An approved summary
                        ' (DSC_APPROVAL "Y") disables every input, select and textarea plus the
                        ' navigation and save buttons on the client.
                        If Chartdt.Rows.Count > 0 Then If Chartdt.Rows(0)("DSC_APPROVAL") = "Y" Then genfunObj.RunScript(Me, "$('input, select,  textarea,#btnPrev,#btnSkip,#btSave').attr('disabled','disabled');", True)
                    End If
                    Dim obj As New IPDischargeBLL
                    Dim dt As New DataTable
                    ' Checks who currently holds this discharge summary open. The empty last
                    ' argument is the lookup mode; btnDSUser_ServerClick passes "C" instead.
                    dt = obj.CheckDSOpenUser(Request("Pt_No"), Request("IPNO"), Request("CvSlno"), "")
                    If dt.Rows.Count > 0 Then
                        If Not IsDBNull(dt.Rows(0)("USER_OPEN")) Then
                            ' When another user, compared by UserCode, holds the summary, a
                            ' warning is shown and the whole form is disabled. The holder's name
                            ' is JavaScript-encoded so quotes in it cannot break the script
                            ' string.
                            If dt.Rows(0)("USER_OPEN") <> HttpContext.Current.Session("UserCode") Then
                                genfunObj.RunScript(Me, "ShowError('Warning','This Discharge Summary is already opened by " & HttpUtility.JavaScriptStringEncode(Convert.ToString(dt.Rows(0)("USERName"))) & " Cannot change until that user closed.');", True)
                                genfunObj.RunScript(Me, "$('input, select,  textarea,#btnPrev,#btnSkip,#btSave').attr('disabled','disabled');", True)
                            End If
                        End If
                    End If
                End If
            End If
            If Request("Cmodule") = "WI" Then
                ' _IsHideColumns comes from the doctor's HidePrescriptionColumns setting, loaded
                ' by MandatoryVeriableSet at the top of this method. When it is set, the show-all
                ' checkbox is hidden with inline CSS.
                If _IsHideColumns = True Then chkDispAll.Style("display") = "none"
            End If
        Catch ex As Exception
            ' The method name, message and source are logged. The exception is not rethrown, so
            ' the page renders in whatever state it reached.
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' D/Visit report
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FillOthDiagRepeater(Optional ByVal dt As DataTable = Nothing) As Boolean

        ' A table with at least one row is bound as given. Nothing or an empty table falls to the
        ' Else branch. Both branches return True.
        If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then
            rptOtherAdv.DataSource = dt
            rptOtherAdv.DataBind()
            Return True
        Else
            'Nothing assigned as a param so, create a new datasource and bind to repeater
            Dim dtrptOtherAdv As New DataTable
            ' An empty table is built with the "other diagnosis" column names, so the repeater's
            ' template has the fields it binds against.
            dtrptOtherAdv.Columns.Add("DO_SLNO")
            dtrptOtherAdv.Columns.Add("DOC_DIAGNOSISNAME")
            dtrptOtherAdv.Columns.Add("DON_LEVEL")
            dtrptOtherAdv.Columns.Add("DON_TYPE")
            dtrptOtherAdv.Columns.Add("DON_ATAGE")
            dtrptOtherAdv.Columns.Add("DON_ATAGETYPE")
            dtrptOtherAdv.Columns.Add("OthAtAgeTypeDesc")
            dtrptOtherAdv.Columns.Add("DOD_ONSETDATE")
            dtrptOtherAdv.Columns.Add("DON_RANK")
            dtrptOtherAdv.Columns.Add("DOC_STATUS")
            dtrptOtherAdv.Columns.Add("DOC_CURCONSULT")
            dtrptOtherAdv.Columns.Add("DOC_RESOLVEDDOCODE")
            dtrptOtherAdv.Columns.Add("DOC_RESOLVEDATAGETYPE")
            dtrptOtherAdv.Columns.Add("DON_RESOLVEDATAGE")
            dtrptOtherAdv.Columns.Add("DOD_RESOLVEDDATE")
            dtrptOtherAdv.Columns.Add("IsRemoved")
            rptOtherAdv.DataSource = dtrptOtherAdv
            rptOtherAdv.DataBind()
            Return True
        End If

    End Function

    ''' <summary>
    ''' Fills the page's diagnosis area on first load and again after a WI save. The module decides
    ''' where the free-text "other diagnosis" comes from: the OP consult for WE, the IP consult (or
    ''' an earlier one) for WI, the discharge summary for DS and MRD. It then loads the doctor's
    ''' consult diagnoses for the patient, keeps one row per ICD code, numbers the rows and counts
    ''' principal (level 1) rows. Binding feeds rptItemSelection_ItemDataBound. Returns True on
    ''' success and False after logging and showing a generic error.
    ''' </summary>
    Private Function LoadDiagnosis() As Boolean
        Dim objDiagnosisBLL As New DiagnosisBLL
        Dim objDischargeDiagnosisBLL As New DischargeDiagnosisBLL
        Dim objDischargeBLL As New DischargeDiagnosisBLL
        Dim chartdt As New DataTable
        Dim dtIpDiagnosis As New DataTable
        Dim dtDischargeDiagnosis As New DataTable
        Dim dtConsultDiagnosis As New DataTable
        Dim rowCnt As Integer = 0
        Dim radioCnt As Integer = 0
        Dim message As String = ""
        Dim Level As String = ""
        Dim AdmitDate As DateTime
        Dim genFunObj As New GenFunction
        Dim dtAllDiag As New DataTable
        Dim objIpDiag As New IpDiagnosisBLL
        Dim ObjOpConsult As New OpConsultDto
        Dim objOpConsultBll As New OpConsultBLL
        Dim ObjIpConsult As New IPConsultDto
        Dim objIpConsultBll As New IPConsultBLL
        Dim objRadioDiaBll As New RadiologyRequestFormBLL
        Dim objConsultDiaBll As New ConsultDiagnosisBLL
        Dim PreConcount As Integer = 0
        Try
            If Request("Cmodule") = "WE" Then
                ' WE needs a VisitDate in dd/MM/yyyy format. A bad value throws into the catch,
                ' which shows "Failed to Load Diagnosis".
                If Not genFunObj.ConvertToDate(Request("VisitDate"), AdmitDate, "dd/MM/yyyy") Then Throw New Exception("Invalid Visit Date")
                ' The current OP consultation is looked up with an empty first argument. Its
                ' OpnKey is kept in PreConcount and its free text fills the other-diagnosis box.
                ObjOpConsult = objOpConsultBll.GetOpConsultation("", Request("pt_no"), Request("DoCode"))
                PreConcount = ObjOpConsult.OpnKey
                txtOtherDiagnosis.Value = ObjOpConsult.OtherDiagnosis
            ElseIf Request("Cmodule") = "WI" Then
                ' WI needs an Admitdate in dd/MM/yyyy format. The parsed date is passed to the IP
                ' consultation lookup together with the consultation and transfer serials;
                ' Date.MinValue is the last argument.
                If Not genFunObj.ConvertToDate(Request("Admitdate"), AdmitDate, "dd/MM/yyyy") Then Throw New Exception("Invalid Admit Date")
                ObjIpConsult = objIpConsultBll.GetIPConsultation(Request("IPno"), Request("pt_no"), Request("DoCode"), AdmitDate, Request("CvSlno"), Request("TrSlno"), Date.MinValue)
                PreConcount = ObjIpConsult.OpnKey
                txtOtherDiagnosis.Value = ObjIpConsult.IPOthrDiagnosis
                ' When the current IP consult has no other-diagnosis text, the text of the latest
                ' other consult is shown instead.
                If txtOtherDiagnosis.Value.Length = 0 Then
                    dtAllDiag = objIpDiag.GetAllDiagnosis(Request("IPno"), Request("pt_no"))
                    If dtAllDiag IsNot Nothing AndAlso dtAllDiag.Rows.Count > 0 Then
                        ' Takes rows whose OPN_KEY differs from the current consult and whose
                        ' diagnosis is not null, newest key first. Example: current key 7 and keys
                        ' 3, 5 and 7 with text gives the text of key 5. OpnKey is concatenated
                        ' into the filter, so it must stay numeric.
                        Dim dr As DataRow() = dtAllDiag.Select("OPN_KEY<>" & ObjIpConsult.OpnKey & " and diagnosis is not null ", "OPN_KEY desc")
                        If dr.Length > 0 Then
                            txtOtherDiagnosis.Value = dr(0)("Diagnosis")
                        End If
                    End If
                End If
            ElseIf Request("Cmodule") = "DS" Or Request("CallFrom") = "MRDDiagnosis" Then
                ' This ElseIf runs only when neither WE nor WI matched. A WE request with CallFrom
                ' MRDDiagnosis therefore takes the WE branch. The first conversion's result is not
                ' checked; only the second, on the date re-formatted as invariant dd/MM/yyyy, can
                ' raise "Invalid Admit Date".
                genFunObj.ConvertToDate(Request("Admitdate"), AdmitDate, "dd/MM/yyyy")
                If Not genFunObj.ConvertToDate(AdmitDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture), AdmitDate, "dd/MM/yyyy") Then Throw New Exception("Invalid Admit Date")
                ' The other-diagnosis text comes from DSC_DIAGNOSIS of the first discharge summary
                ' row for the IP number. A DBNull value is shown as an empty string.
                dtDischargeDiagnosis = objDischargeBLL.GetDischargeSummary(Request("IpNo"))
                If dtDischargeDiagnosis.Rows.Count > 0 Then
                    txtOtherDiagnosis.Value = IIf(IsDBNull(dtDischargeDiagnosis.Rows(0)("DSC_DIAGNOSIS")), "", dtDischargeDiagnosis.Rows(0)("DSC_DIAGNOSIS"))
                End If
            End If

            'CONSULT
            dtConsultDiagnosis = objConsultDiaBll.LoadConsultDiagnosis(Request("pt_no"), Request("DoCode"), False)
            ' Collapses rows with the same ICD_CODE to the first one met, keeping first-appearance
            ' order. Example: A01, B02, A01 becomes A01, B02. The row-count guard matters because
            ' CopyToDataTable throws when the sequence is empty.
            If dtConsultDiagnosis.Rows.Count > 0 Then
                dtConsultDiagnosis = ((From row In dtConsultDiagnosis Group row By Groupby = row.Field(Of String)("ICD_CODE") Into Group Select Group.First)).CopyToDataTable
            End If
            ' Slno is renumbered 1..n in row order every load. With no rows the loop has nothing
            ' to number, so PreConcount only decides whether an empty loop runs.
            dtConsultDiagnosis.Columns.Add("Slno")
            If PreConcount > 0 OrElse dtConsultDiagnosis.Rows.Count > 0 Then
                For Each row In dtConsultDiagnosis.Select()
                    rowCnt = rowCnt + 1
                    row("Slno") = rowCnt
                    ' Level 1 is the principal diagnosis, as the warnings elsewhere in this class
                    ' name it. radioCnt counts those rows so the footer default can be set below.
                    If row("ICD_LEVEL") = 1 Then
                        radioCnt = radioCnt + 1
                    End If
                Next
            End If
            ' Binding raises rptItemSelection_ItemDataBound per item. That handler copies the
            ' hidden level, type and status values into the dropdowns and hides soft-deleted rows.
            rptItemSelection.DataSource = dtConsultDiagnosis
            rptItemSelection.DataBind()

            If dtConsultDiagnosis.Rows.Count > 0 Then
                ' The date of birth is taken from the first consult row when present. Otherwise a
                ' client-side SetDOB call is registered with the stored year, month and day ages;
                ' all three stay 0 when GetPatAge returns no row.
                If Not IsDBNull(dtConsultDiagnosis.Rows(0)("DOB")) Then
                    hdnDOB.Value = dtConsultDiagnosis.Rows(0)("DOB")
                Else
                    Dim GetPtAge As New DataTable
                    Dim Year, month, day As Integer
                    Year = 0 : month = 0 : day = 0
                    GetPtAge = objDischargeDiagnosisBLL.GetPatAge(Request("pt_no"))
                    If GetPtAge.Rows.Count > 0 Then
                        day = GetPtAge.Rows(0)("PTN_DAYAGE")
                        month = GetPtAge.Rows(0)("PTN_MONTHAGE")
                        Year = GetPtAge.Rows(0)("PTN_YEARAGE")
                    End If
                    Me.Page.ClientScript.RegisterStartupScript(Me.GetType(), "DobFromAge", "SetDOB('" & Year & "','" & month & "','" & day & "');", True)
                End If
            Else
                ' With no consult rows, the DOB comes from GetPatientDOB with slashes turned into
                ' hyphens. Example: 05/03/1990 becomes 05-03-1990.
                hdnDOB.Value = objRadioDiaBll.GetPatientDOB(Request("pt_no")).Replace("/", "-")
            End If
            ' Val reads only the leading number. A value such as 05-03-1990 gives 5 and passes,
            ' while an empty value or one starting with a non-digit gives 0 and shows the error.
            If String.IsNullOrEmpty(hdnDOB.Value) OrElse Val(hdnDOB.Value) = 0 Then
                RunScript("ShowError('Error','Patient date of birth not available.');")
            End If
            ' hidDiagCount feeds the save checks in SaveDiagnosis. When only free-text other
            ' diagnosis exists, it is raised to 1 so a save is not refused as empty.
            hidDiagCount.Value = rptItemSelection.Items.Count
            If txtOtherDiagnosis.Value <> "" And Val(hidDiagCount.Value) = 0 Then hidDiagCount.Value = 1
            If radioCnt >= 1 Then
                ' The footer is the repeater's last control and its Controls(0) holds the footer
                ' fields. Once a principal exists, the footer's level dropdown is set to index 1.
                ' The add handler stores SelectedIndex + 1, so a new row defaults to level 2
                ' rather than a second principal.
                CType(rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("cmbLevel"), HtmlSelect).SelectedIndex = 1
            End If
            Return True
        Catch ex1 As Exception
            genFunObj.AddToLogFile("Diagnosis LoadDiagnosis :" & ex1.Message, "", "", Nothing)
            RunScript("ShowError('Error','Failed to Load Diagnosis.');")
            Return False
        Finally
            ' The table is disposed after DataBind has already read its values into the repeater
            ' items.
            dtConsultDiagnosis.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The repeater keeps no data source across postbacks, so each command rebuilds a full table
    ''' from the posted item controls and rebinds it. AddRow copies every existing row and enforces
    ''' a single principal. It asks for confirmation of an excluded ICD code, rejects duplicates and
    ''' empty codes, then appends the footer entry and refocuses the footer. DeleteRow copies every
    ''' row and marks rows with the given ICD code as Removed "True". Such rows stay in the table,
    ''' are hidden at bind time and are sent to the save as removed. btnSave_ServerClick and
    ''' btnAddExcludedMeds_ServerClick also call this handler directly.
    ''' </summary>
    Protected Sub rptItemSelection_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles rptItemSelection.ItemCommand
        Try
            Dim Chartdt As New DataTable
            Dim rowCnt As Integer = 0, radioCnt As Integer = 0
            Dim chartrow1 As DataRow
            Dim genfunObj As New GenFunction
            Dim objIpDiagnosisBll As New IpDiagnosisBLL
            Dim objDiagnosisBll As New DiagnosisBLL

            ' "Added" is cleared first and set to "Y" only at the end of a completed AddRow.
            ' btnSave_ServerClick reads it to decide whether to save, so every early exit counts
            ' as a failed add.
            ViewState("Added") = ""

            Select Case e.CommandName
                Case "AddRow" ' Add a row to the repeater and bind it
                    ' The column set for rows shown in rptItemSelection. Rows copied from posted
                    ' items and the new footer row both fill it.
                    Chartdt.Columns.Add("SlNo")
                    Chartdt.Columns.Add("CD_SLNO")
                    Chartdt.Columns.Add("ICD_DESC")
                    Chartdt.Columns.Add("ICD_CODE")
                    Chartdt.Columns.Add("ICD_VERSION")
                    Chartdt.Columns.Add("ICD_LEVEL")
                    Chartdt.Columns.Add("ICD_TYPE")
                    Chartdt.Columns.Add("Favourite")
                    Chartdt.Columns.Add("IcdExcluded")
                    Chartdt.Columns.Add("Atage")
                    Chartdt.Columns.Add("Atagetype")
                    Chartdt.Columns.Add("AtAgeTypeDesc")
                    Chartdt.Columns.Add("Onsetdate")
                    Chartdt.Columns.Add("Rank")
                    Chartdt.Columns.Add("Status")
                    Chartdt.Columns.Add("CURCONSULT")
                    Chartdt.Columns.Add("RESOLVEDDATE")
                    Chartdt.Columns.Add("RESOLVEDATAGE")
                    Chartdt.Columns.Add("RESOLVEDATAGETYPE")
                    Chartdt.Columns.Add("RESOLVEDDOCODE")
                    Chartdt.Columns.Add("OPC_VERIFY")
                    Chartdt.Columns.Add("DGCAT_CODE")
                    Chartdt.Columns.Add("Removed")
                    Chartdt.Columns.Add("Saved")
                    Dim i As Integer = 0
                    ' Existing rows are read back from the item controls. In items txtDiagnosis
                    ' and txtICD are hidden inputs, while in the footer the same IDs are text
                    ' inputs.
                    For i = 0 To rptItemSelection.Items.Count - 1
                        chartrow1 = Chartdt.NewRow()
                        rowCnt = rowCnt + 1
                        chartrow1("SlNo") = rowCnt
                        chartrow1("CD_SLNO") = CType(rptItemSelection.Items(i).FindControl("hdnCdSlno"), HtmlInputHidden).Value
                        chartrow1("ICD_DESC") = CType(rptItemSelection.Items(i).FindControl("txtDiagnosis"), HtmlInputHidden).Value
                        chartrow1("ICD_CODE") = CType(rptItemSelection.Items(i).FindControl("txtICD"), HtmlInputHidden).Value
                        ' When the doctor hides the level and type columns, every row is forced to
                        ' level 2, type 1. That leaves the list without a principal.
                        If IsShowDiagTypeLevel() Then
                            chartrow1("ICD_LEVEL") = CType(rptItemSelection.Items(i).FindControl("cmbLevel"), HtmlSelect).Value
                            chartrow1("ICD_TYPE") = CType(rptItemSelection.Items(i).FindControl("cmbType"), HtmlSelect).Value
                        Else
                            chartrow1("ICD_LEVEL") = 2
                            chartrow1("ICD_TYPE") = 1
                        End If
                        ' Principals are counted across the copied rows. A second level-1 row
                        ' aborts the whole add with a warning before any rebind, so the posted
                        ' items stay on screen unchanged.
                        If chartrow1("ICD_LEVEL") = 1 Then
                            radioCnt = radioCnt + 1
                        End If
                        If radioCnt > 1 Then
                            RunScript("ShowError('Warning','You can choose only one diagnosis as Principal');")
                            CType(rptItemSelection.Items(i).FindControl("cmbLevel"), HtmlSelect).Focus()
                            Exit Sub
                        End If
                        chartrow1("ICD_VERSION") = CType(rptItemSelection.Items(i).FindControl("txtIcdVersion"), HtmlInputHidden).Value
                        chartrow1("IcdExcluded") = CType(rptItemSelection.Items(i).FindControl("hdnICDExcluded"), HtmlInputHidden).Value
                        chartrow1("Atage") = CType(rptItemSelection.Items(i).FindControl("txtAtage"), HtmlInputHidden).Value
                        ' The at-age type and its description are copied only when an at-age value
                        ' exists; otherwise they stay DBNull.
                        If Not String.IsNullOrEmpty(CType(rptItemSelection.Items(i).FindControl("txtAtage"), HtmlInputHidden).Value) Then
                            chartrow1("Atagetype") = CType(rptItemSelection.Items(i).FindControl("txtAtageType"), HtmlInputHidden).Value
                            chartrow1("AtAgeTypeDesc") = CType(rptItemSelection.Items(i).FindControl("txtAtageTypeDesc"), HtmlInputHidden).Value
                        End If
                        chartrow1("Onsetdate") = CType(rptItemSelection.Items(i).FindControl("txtOnsetdate"), HtmlInputHidden).Value
                        chartrow1("Rank") = CType(rptItemSelection.Items(i).FindControl("textRank"), HtmlInputText).Value
                        chartrow1("Status") = CType(rptItemSelection.Items(i).FindControl("cmbStatus"), HtmlSelect).Value
                        chartrow1("RESOLVEDDATE") = CType(rptItemSelection.Items(i).FindControl("hdnResolvedDate"), HtmlInputHidden).Value
                        ' Val turns a blank resolved age into 0.
                        chartrow1("RESOLVEDATAGE") = Val(CType(rptItemSelection.Items(i).FindControl("hdnResolvedAtAge"), HtmlInputHidden).Value)
                        chartrow1("RESOLVEDATAGETYPE") = CType(rptItemSelection.Items(i).FindControl("hdnResolvedAtAgeType"), HtmlInputHidden).Value
                        ' Every rebuilt row takes the current request's DoCode as its resolving
                        ' doctor, whatever was posted.
                        chartrow1("RESOLVEDDOCODE") = Request("DoCode")
                        If CType(rptItemSelection.Items(i).FindControl("chkCurrent"), HtmlInputCheckBox).Checked Then
                            chartrow1("CURCONSULT") = "Y"
                        Else
                            chartrow1("CURCONSULT") = "N"
                        End If
                        Dim Img As HtmlImage = CType(rptItemSelection.Items(i).FindControl("imgFav"), HtmlImage)
                        ' The favourite state is read from the data-fav attribute of the row's
                        ' star image. Only a trimmed "1" means favourite.
                        If Not IsNothing(Img.Attributes("data-fav")) AndAlso Img.Attributes("data-fav").Trim = "1" Then
                            chartrow1("Favourite") = "Y"
                        Else
                            chartrow1("Favourite") = "N"
                        End If
                        ' The verify checkbox is read only for WE, DS and MRD calls. For WI the
                        ' category code is carried and verify is forced to "N". For any other
                        ' module OPC_VERIFY stays DBNull.
                        If Request("Cmodule") = "WE" Or Request("Cmodule") = "DS" Or Request("CallFrom") = "MRDDiagnosis" Then
                            If CType(rptItemSelection.Items(i).FindControl("Chkverify"), HtmlInputCheckBox).Checked = True Then
                                chartrow1("OPC_VERIFY") = "Y"
                            Else
                                chartrow1("OPC_VERIFY") = "N"

                            End If
                        End If
                        If Request("Cmodule") = "WI" Then
                            chartrow1("DGCAT_CODE") = CType(rptItemSelection.Items(i).FindControl("TxtCatCode"), HtmlInputHidden).Value
                            chartrow1("OPC_VERIFY") = "N"
                        End If
                        ' The soft-delete marker and the saved marker are carried through the
                        ' rebind. Without them, deleted rows would reappear and SaveDiagnosis
                        ' would treat saved rows as new.
                        chartrow1("Removed") = CType(rptItemSelection.Items(i).FindControl("hdnRemoved"), HtmlInputHidden).Value
                        chartrow1("Saved") = CType(rptItemSelection.Items(i).FindControl("hidSaved"), HtmlInputHidden).Value
                        Chartdt.Rows.Add(chartrow1)
                    Next
                    ' The footer container is the repeater's last control, and its first child
                    ' holds the footer inputs.
                    Dim footH As Control = rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0)
                    'Show validation incase if the ICD code selected is an excluded one
                    If objDiagnosisBll.CheckIfExcludedICD(CType(footH.FindControl("txtICD"), HtmlInputText).Value, Request("pt_no"), Request("VisitNo"), Request("DoCode"), "OP") Then
                        If hdnExclueICDVerified.Value = "N" Then
                            Session("RptrItemSel_ExcICDAdd_Source") = source
                            Session("RptrItemSel_ExcICDAdd_EventArg") = e
                            genfunObj.RunScript(Me, "ShowExcludedICDValidate('" & HttpUtility.JavaScriptStringEncode(CType(footH.FindControl("txtICD"), HtmlInputText).Value & " : " & _
                                              CType(footH.FindControl("txtDiagnosis"), HtmlInputText).Value) & "')", False)
                            Return
                        Else
                            ' This branch is reached when btnAddExcludedMeds_ServerClick replays
                            ' the add with the flag set to "Y". The flag is cleared again, so the
                            ' next excluded code needs its own confirmation.
                            hdnExclueICDVerified.Value = "N"
                        End If
                    End If
                    ' Duplicates are matched on ICD code across all copied rows, soft-deleted ones
                    ' included. A code removed earlier in the same session is therefore reported
                    ' as already added.
                    If Chartdt.Select("ICD_CODE='" & CType(footH.FindControl("txtICD"), HtmlInputText).Value & "'").Count = 0 Then
                        chartrow1 = Chartdt.NewRow()
                        rowCnt = rowCnt + 1
                        chartrow1("SlNo") = rowCnt
                        chartrow1("ICD_DESC") = CType(footH.FindControl("txtDiagnosis"), HtmlInputText).Value
                        chartrow1("ICD_CODE") = CType(footH.FindControl("txtICD"), HtmlInputText).Value
                        If IsShowDiagTypeLevel() Then
                            ' The footer dropdowns are mapped by position, not value:
                            ' SelectedIndex 0 becomes level 1 (principal) and index 1 becomes
                            ' level 2.
                            chartrow1("ICD_LEVEL") = CType(footH.FindControl("cmbLevel"), HtmlSelect).SelectedIndex + 1
                            chartrow1("ICD_TYPE") = CType(footH.FindControl("cmbType"), HtmlSelect).SelectedIndex + 1
                        Else
                            chartrow1("ICD_LEVEL") = 2
                            chartrow1("ICD_TYPE") = 1
                        End If
                        chartrow1("ICD_VERSION") = CType(footH.FindControl("txtIcdVersion"), HtmlInputHidden).Value
                        chartrow1("Atage") = CType(footH.FindControl("txtAtage"), HtmlInputText).Value
                        ' As for existing rows, the at-age type and the visible text of the
                        ' selected option are stored only when an at-age value was typed.
                        If Not String.IsNullOrEmpty(CType(footH.FindControl("txtAtage"), HtmlInputText).Value) Then
                            chartrow1("Atagetype") = CType(footH.FindControl("cmbAtageType"), HtmlSelect).Value
                            chartrow1("AtagetypeDesc") = CType(footH.FindControl("cmbAtageType"), HtmlSelect).Items(CType(footH.FindControl("cmbAtageType"), HtmlSelect).SelectedIndex).Text
                        End If
                        chartrow1("Onsetdate") = CType(footH.FindControl("txtOnsetdate"), HtmlInputText).Value
                        chartrow1("Rank") = CType(footH.FindControl("txtRank"), HtmlInputText).Value
                        chartrow1("Status") = CType(footH.FindControl("cmbStatus"), HtmlSelect).Value
                        chartrow1("RESOLVEDDATE") = CType(footH.FindControl("txtResolvedDate"), HtmlInputHidden).Value
                        chartrow1("RESOLVEDATAGE") = Val(CType(footH.FindControl("txtResolvedAtAge"), HtmlInputHidden).Value)
                        chartrow1("RESOLVEDATAGETYPE") = CType(footH.FindControl("txtResolvedAtAgeType"), HtmlInputHidden).Value
                        chartrow1("RESOLVEDDOCODE") = Request("DoCode")
                        If CType(footH.FindControl("chkCurrent"), HtmlInputCheckBox).Checked Then
                            chartrow1("CURCONSULT") = "Y"
                        Else
                            chartrow1("CURCONSULT") = "N"
                        End If
                        'Find favorite diagnosis in chartrow1
                        chartrow1("Saved") = 0
                        ' A new row is marked unsaved (Saved 0) and is a favourite only if
                        ' GetDocFavoriteDiagnosis returns a row for this doctor and code.
                        Dim dt As DataTable = objIpDiagnosisBll.GetDocFavoriteDiagnosis(Request("DoCode").Trim, _
                                      CType(footH.FindControl("txtICD"), HtmlInputText).Value, "")
                        If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then
                            chartrow1("Favourite") = "Y"
                        Else
                            chartrow1("Favourite") = "N"
                        End If
                        ' Adds the footer entry to the principal count. Example: one existing
                        ' level-1 row gives a count of 1, and a footer level of 1 makes it 2,
                        ' which triggers the warning and aborts.
                        If chartrow1("ICD_LEVEL") = 1 Then
                            radioCnt = radioCnt + 1
                        End If
                        If radioCnt > 1 Then
                            RunScript("ShowError('Warning','You can choose only one diagnosis as Principal');")
                            CType(footH.FindControl("cmbLevel"), HtmlSelect).Focus()
                            Exit Sub
                        End If
                        If Request("Cmodule") = "WE" Or Request("Cmodule") = "DS" Or Request("CallFrom") = "MRDDiagnosis" Then
                            If CType(footH.FindControl("Chkverify"), HtmlInputCheckBox).Checked = True Then
                                chartrow1("OPC_VERIFY") = "Y"
                            Else
                                chartrow1("OPC_VERIFY") = "N"

                            End If
                        End If

                        If Request("Cmodule") = "WI" Then
                            chartrow1("DGCAT_CODE") = CType(footH.FindControl("hidcatCode"), HtmlInputHidden).Value
                            chartrow1("OPC_VERIFY") = "N"
                        End If
                        ' A freshly added row is never soft-deleted.
                        chartrow1("Removed") = "False"
                        ' Both description and code must be non-empty, which rejects free text
                        ' typed without picking an ICD. Otherwise a warning is shown, focus
                        ' returns to the footer and the method exits before rebinding.
                        If Not ((chartrow1("ICD_DESC").ToString = String.Empty) Or (chartrow1("ICD_CODE").ToString = String.Empty)) Then
                            Chartdt.Rows.Add(chartrow1)
                        Else
                            RunScript("ShowError('Warning','Invalid ICD. Please enter valid ICD.');")
                            ' For WE calls from ER, focus goes to the footer container instead of
                            ' the description box. The same rule is repeated after each outcome
                            ' below.
                            If Request("Cmodule") = "WE" Then
                                If Request("CallFrom") <> "ER" Then
                                    CType(footH.FindControl("txtDiagnosis"), HtmlInputText).Focus()
                                Else
                                    rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Focus()
                                End If
                            Else
                                CType(footH.FindControl("txtDiagnosis"), HtmlInputText).Focus()
                            End If
                            Exit Sub
                        End If
                        ' The row has already been added to the table, but DataRow is a reference
                        ' type, so setting IcdExcluded now still changes the row that will be
                        ' bound.
                        If objDiagnosisBll.CheckIfExcludedICD(CType(footH.FindControl("txtICD"), HtmlInputText).Value, Request("pt_no"), Request("VisitNo"), Request("DoCode"), "OP") Then
                            chartrow1("IcdExcluded") = "Y"
                        Else
                            chartrow1("IcdExcluded") = "N"
                        End If
                    Else
                        ' Duplicate code: the warning is shown, focus is set and the method exits
                        ' without rebinding, so "Added" stays empty.
                        RunScript("ShowError('Warning','Diagnosis already added');")
                        If Request("Cmodule") = "WE" Then
                            If Request("CallFrom") <> "ER" Then
                                CType(footH.FindControl("txtDiagnosis"), HtmlInputText).Focus()
                            Else
                                rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Focus()
                            End If
                        Else
                            CType(footH.FindControl("txtDiagnosis"), HtmlInputText).Focus()
                        End If
                        Exit Sub
                    End If
                    footH = Nothing

                    ' The new table replaces the repeater's items. Items are re-created, and the
                    ' footer template is rebuilt with it.
                    Chartdt.AcceptChanges()
                    rptItemSelection.DataSource = Chartdt
                    rptItemSelection.DataBind()
                    ' Focus goes back to the new footer's description box for the next entry, or
                    ' to the footer container for WE calls from ER.
                    If Request("Cmodule") = "WE" Then
                        If Request("CallFrom") <> "ER" Then
                            rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("txtDiagnosis").Focus()
                        Else
                            rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Focus()
                        End If
                    Else
                        rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("txtDiagnosis").Focus()
                    End If

                    ' The same rule as in LoadDiagnosis: once a principal exists, the fresh footer
                    ' defaults to level 2.
                    If radioCnt >= 1 Then
                        CType(rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("cmbLevel"), HtmlSelect).SelectedIndex = 1
                    End If
                    ' This is the only place "Added" becomes "Y". hidDiagCount counts all items,
                    ' including hidden soft-deleted ones.
                    ViewState("Added") = "Y"
                    hidDiagCount.Value = rptItemSelection.Items.Count()
                ' DeleteRow rebuilds the same column set. It reads level, type and status from the
                ' hidden txtLevel, txtType and txtStatus fields rather than from the dropdowns
                ' AddRow reads.
                Case "DeleteRow" ' Delete a row from the repeater and bind it
                    Chartdt.Columns.Add("SlNo")
                    Chartdt.Columns.Add("CD_SLNO")
                    Chartdt.Columns.Add("ICD_DESC")
                    Chartdt.Columns.Add("ICD_CODE")
                    Chartdt.Columns.Add("ICD_VERSION")
                    Chartdt.Columns.Add("ICD_LEVEL")
                    Chartdt.Columns.Add("ICD_TYPE")
                    Chartdt.Columns.Add("Favourite")
                    Chartdt.Columns.Add("IcdExcluded")
                    Chartdt.Columns.Add("Atage")
                    Chartdt.Columns.Add("Atagetype")
                    Chartdt.Columns.Add("AtagetypeDesc")
                    Chartdt.Columns.Add("Onsetdate")
                    Chartdt.Columns.Add("Rank")
                    Chartdt.Columns.Add("Status")
                    Chartdt.Columns.Add("CURCONSULT")
                    Chartdt.Columns.Add("RESOLVEDDATE")
                    Chartdt.Columns.Add("RESOLVEDATAGE")
                    Chartdt.Columns.Add("RESOLVEDATAGETYPE")
                    Chartdt.Columns.Add("RESOLVEDDOCODE")
                    Chartdt.Columns.Add("OPC_VERIFY")
                    Chartdt.Columns.Add("DGCAT_CODE")
                    Chartdt.Columns.Add("Removed")
                    Chartdt.Columns.Add("Saved")
                    Dim k As Integer = 0
                    For k = 0 To rptItemSelection.Items.Count - 1
                        chartrow1 = Chartdt.NewRow()
                        rowCnt = rowCnt + 1
                        ' The saved marker is carried so SaveDiagnosis can still tell stored rows
                        ' from new ones after the rebind.
                        chartrow1("Saved") = CType(rptItemSelection.Items(k).FindControl("hidSaved"), HtmlInputHidden).Value
                        chartrow1("SlNo") = rowCnt
                        chartrow1("CD_SLNO") = CType(rptItemSelection.Items(k).FindControl("hdnCdSlno"), HtmlInputHidden).Value
                        chartrow1("ICD_DESC") = CType(rptItemSelection.Items(k).FindControl("txtDiagnosis"), HtmlInputHidden).Value
                        chartrow1("ICD_CODE") = CType(rptItemSelection.Items(k).FindControl("txtICD"), HtmlInputHidden).Value
                        If IsShowDiagTypeLevel() Then
                            chartrow1("ICD_LEVEL") = CType(rptItemSelection.Items(k).FindControl("txtLevel"), HtmlInputHidden).Value
                            ' Principals are only counted here, for the footer default below; no
                            ' warning is raised on delete.
                            If chartrow1("ICD_LEVEL") = 1 Then
                                radioCnt = radioCnt + 1
                            End If
                            chartrow1("ICD_TYPE") = CType(rptItemSelection.Items(k).FindControl("txtType"), HtmlInputHidden).Value
                        Else
                            chartrow1("ICD_LEVEL") = 2
                            chartrow1("ICD_TYPE") = 1
                        End If
                        chartrow1("ICD_VERSION") = CType(rptItemSelection.Items(k).FindControl("txtIcdVersion"), HtmlInputHidden).Value
                        chartrow1("Atage") = CType(rptItemSelection.Items(k).FindControl("txtAtage"), HtmlInputHidden).Value
                        If Not String.IsNullOrEmpty(CType(rptItemSelection.Items(k).FindControl("txtAtage"), HtmlInputHidden).Value) Then
                            chartrow1("Atagetype") = CType(rptItemSelection.Items(k).FindControl("txtAtageType"), HtmlInputHidden).Value
                            chartrow1("AtAgeTypeDesc") = CType(rptItemSelection.Items(k).FindControl("txtAtageTypeDesc"), HtmlInputHidden).Value
                        End If
                        chartrow1("Onsetdate") = CType(rptItemSelection.Items(k).FindControl("txtOnsetdate"), HtmlInputHidden).Value
                        chartrow1("Rank") = CType(rptItemSelection.Items(k).FindControl("textRank"), HtmlInputText).Value
                        chartrow1("Status") = CType(rptItemSelection.Items(k).FindControl("txtStatus"), HtmlInputHidden).Value
                        chartrow1("RESOLVEDDATE") = CType(rptItemSelection.Items(k).FindControl("hdnResolvedDate"), HtmlInputHidden).Value
                        chartrow1("RESOLVEDATAGE") = Val(CType(rptItemSelection.Items(k).FindControl("hdnResolvedAtAge"), HtmlInputHidden).Value)
                        chartrow1("RESOLVEDATAGETYPE") = CType(rptItemSelection.Items(k).FindControl("hdnResolvedAtAgeType"), HtmlInputHidden).Value
                        chartrow1("RESOLVEDDOCODE") = Request("DoCode")
                        If CType(rptItemSelection.Items(k).FindControl("chkCurrent"), HtmlInputCheckBox).Checked Then
                            chartrow1("CURCONSULT") = "Y"
                        Else
                            chartrow1("CURCONSULT") = "N"
                        End If
                        Dim imgO As HtmlImage = CType(rptItemSelection.Items(k).FindControl("imgFav"), HtmlImage)
                        If Not IsNothing(imgO.Attributes("data-fav")) AndAlso imgO.Attributes("data-fav").Trim = "1" Then
                            chartrow1("Favourite") = "Y"
                        Else
                            chartrow1("Favourite") = "N"
                        End If
                        chartrow1("IcdExcluded") = CType(rptItemSelection.Items(k).FindControl("hdnICDExcluded"), HtmlInputHidden).Value
                        If Request("Cmodule") = "WE" Or Request("Cmodule") = "DS" Or Request("CallFrom") = "MRDDiagnosis" Then
                            If CType(rptItemSelection.Items(k).FindControl("Chkverify"), HtmlInputCheckBox).Checked = True Then
                                chartrow1("OPC_VERIFY") = "Y"
                            Else
                                chartrow1("OPC_VERIFY") = "N"
                            End If
                        End If
                        If Request("Cmodule") = "WI" Then
                            chartrow1("DGCAT_CODE") = CType(rptItemSelection.Items(k).FindControl("TxtCatCode"), HtmlInputHidden).Value
                            chartrow1("OPC_VERIFY") = "N"
                        End If
                        ' Every item whose ICD code equals the command argument is marked removed.
                        ' Other items keep their posted marker, so earlier deletions persist. Rows
                        ' are kept rather than dropped, so the save can pass them as removed.
                        If e.CommandArgument = CType(rptItemSelection.Items(k).FindControl("txtICD"), HtmlInputHidden).Value Then
                            chartrow1("Removed") = "True"
                        Else
                            chartrow1("Removed") = CType(rptItemSelection.Items(k).FindControl("hdnRemoved"), HtmlInputHidden).Value
                        End If
                        Chartdt.Rows.Add(chartrow1)
                    Next
                    Chartdt.AcceptChanges()
                    rptItemSelection.DataSource = Chartdt
                    rptItemSelection.DataBind()

                    ' After the rebind the footer again defaults to level 2 when a principal
                    ' remains in the list, hidden rows included.
                    If radioCnt >= 1 Then
                        CType(rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("cmbLevel"), HtmlSelect).SelectedIndex = 1
                    End If
                    ' Focus goes to the new footer, with the same ER exception as AddRow.
                    If Request("Cmodule") = "WE" Then
                        If Request("CallFrom") <> "ER" Then
                            rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("txtDiagnosis").Focus()
                        Else
                            rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Focus()
                        End If
                    Else
                        rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0).FindControl("txtDiagnosis").Focus()
                    End If
            End Select
        Catch ex As Exception
            ' Any failure, including a missing control or an empty event argument, is logged and
            ' reported with one generic add/remove message.
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Diagnosis rptItemSelection_ItemCommand :" & ex.Message, "", "", Nothing)
            RunScript("ShowError('Error','Failed to Add/Remove Diagnosis.');")
        End Try
    End Sub

    ''' <summary>
    ''' Runs once per repeater item during every bind. It reads the level/type setting once per
    ''' item, which is one settings lookup each. For data items it copies hidden status, level and
    ''' type into the dropdowns and hides soft-deleted rows. For the header, data items and footer
    ''' it shows the level and type cells only when the doctor's setting allows them.
    ''' </summary>
    Protected Sub rptItemSelection_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rptItemSelection.ItemDataBound
        Try
            Dim blnShowLevelType As Boolean = False

            blnShowLevelType = IsShowDiagTypeLevel()
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

                ' Server-side HtmlSelect values are not carried in the bound data, so each
                ' dropdown is set from the hidden field the template fills.
                CType(e.Item.FindControl("cmbStatus"), HtmlSelect).Value = CType(e.Item.FindControl("txtStatus"), HtmlInputHidden).Value

                ' *** Toggle visibility for level & type columns in the item template
                Dim itemLevel As Control = e.Item.FindControl("tdLevel")
                Dim itemType As Control = e.Item.FindControl("tdType")

                ' FindControl returns Nothing when a template lacks the cell, so each toggle is
                ' guarded.
                If itemLevel IsNot Nothing Then itemLevel.Visible = blnShowLevelType
                If itemType IsNot Nothing Then itemType.Visible = blnShowLevelType

                If blnShowLevelType = True Then
                    ' The level and type dropdowns are synced only when their cells are visible.
                    CType(e.Item.FindControl("cmbLevel"), HtmlSelect).Value = CType(e.Item.FindControl("txtLevel"), HtmlInputHidden).Value
                    CType(e.Item.FindControl("cmbType"), HtmlSelect).Value = CType(e.Item.FindControl("txtType"), HtmlInputHidden).Value
                End If


                ' A soft-deleted row is hidden but stays in the Items collection. That is why
                ' every loop over Items in this class still sees it and carries its marker
                ' forward.
                If CType(e.Item.FindControl("hdnRemoved"), HtmlInputHidden).Value = "True" Then
                    e.Item.Visible = False
                End If
            End If

            If e.Item.ItemType = ListItemType.Header Then

                ' *** Toggle visibility for level & type columns in the header template
                Dim headerLevel As Control = e.Item.FindControl("thLevel")
                Dim headerType As Control = e.Item.FindControl("thType")

                If headerLevel IsNot Nothing Then headerLevel.Visible = blnShowLevelType
                If headerType IsNot Nothing Then headerType.Visible = blnShowLevelType

            End If

            If e.Item.ItemType = ListItemType.Footer Then

                ' *** Toggle visibility for level & type columns in the footer template
                Dim footerLevel As Control = e.Item.FindControl("tdFooterLevel")
                Dim footerType As Control = e.Item.FindControl("tdFooterType")

                If footerLevel IsNot Nothing Then footerLevel.Visible = blnShowLevelType
                If footerType IsNot Nothing Then footerType.Visible = blnShowLevelType

            End If

        Catch ex As Exception
            ' Bind errors are logged and the remaining items still bind.
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the doctor's settings by the DoCode query value on every call, so callers inside
    ''' loops pay one lookup per call. It returns the ShowDiagLevelType flag. On an exception it
    ''' logs and falls out of the function, which returns the Boolean default, False, so level and
    ''' type are treated as hidden.
    ''' </summary>
    Public Function IsShowDiagTypeLevel() As Boolean

        Dim bllSettings As New SettingsBLL
        Dim drSettings As New DoctorSettingsDto

        Try

            drSettings = bllSettings.GetDoctorSettings(Request("DoCode"))


            If drSettings.ShowDiagLevelType = True Then

                Return True

            Else
                Return False

            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Saves the diagnosis list in two stages. First it validates and saves every consult row,
    ''' removed ones included with their flag, plus the tabular "other" rows, through
    ''' ConsultDiagnosisBLL.Save. Only when that succeeds does it save the module-specific record:
    ''' the OP consult for WE, the IP consult for WI, and the discharge diagnosis for DS and MRD.
    ''' Those saves receive only rows not marked removed. Warnings and errors go to the client via
    ''' RunScript, and the outer Finally always re-enables the save button.
    ''' </summary>
    Private Function SaveDiagnosis() As Boolean
        Dim IPAdmitDate As DateTime
        Dim AdmitDate As DateTime
        Dim OnsetDate As DateTime
        Dim ReSolveDate As DateTime
        Try
            Try
                'D/Visit Report
                Dim lstConsultDto As New List(Of ConsultDiagnosisDto)
                Dim Obj As New ConsultDiagnosisBLL
                Dim objReturnSingle As New List(Of DiagnosisDto)
                Dim objDiagnosisBll As New DiagnosisBLL
                Dim ObjOpConsult As New OpConsultDto
                Dim objOpConsultBll As New OpConsultBLL
                Dim listDischargeDiagnosis As New List(Of DischargeDiagnosisDto)
                Dim objDischargeDiagnosisBll As New DischargeDiagnosisBLL
                Dim objDischargeDiagnosisMastDto As New DischargeDiagnosisMastDto
                Dim objGenFun As New GenFunction
                Dim dtGetPatAge As New DataTable
                Dim dtIPStatus As New DataTable
                Dim ValID As String = "" : Dim level1 As String = "" : Dim princiCnt As Integer = 0
                Dim Regphoneno As String = "" : Dim AtageType As String = ""
                Dim Atagetyp As String = "" : Dim Valname As String = ""
                Dim msg As String = "" : Dim Aage As String = ""
                Dim OtherDetailsList As New List(Of OtherDiagnosisDetails)
                Dim objReturnSingleAll As New List(Of DiagnosisDto)
                Dim objIpDischargeBll As New IPDischargeBLL
                Dim objIpDiagnosisBll As New IpDiagnosisBLL
                Dim objIPConsult As New IPConsultDto
                Dim objIPConsultBll As New IPConsultBLL
                Dim DischargeDate As DateTime
                ' For WI a non-empty status from CheckDischarge means the patient is discharged,
                ' and saving is refused.
                If Request("Cmodule") = "WI" Then
                    Dim status = objIpDischargeBll.CheckDischarge(Request("IPNo"))
                    If status <> "" Then
                        RunScript("ShowError('Warning','Patient Already Discharged');")
                        'IP Discharged restricted process
                        SaveDiagnosis = False
                        Exit Function
                    End If
                End If
                ' For WE, DS and MRD with at least one row and visible level/type columns, a
                ' principal is required when the doctor setting demands it. InsuranceDL and
                ' EclaimDL callers are exempt inside that check.
                If Request("Cmodule") = "WE" Or Request("Cmodule") = "DS" Or Request("CallFrom") = "MRDDiagnosis" Then
                    If rptItemSelection.Items.Count <> 0 Then
                        If IsShowDiagTypeLevel() Then
                            If PrincipleDiagnosisIfDoctorSettingsDiagnosisMandatory() Then
                            Else
                                RunScript("ShowError('Warning','Cannot save without a principal diagnosis selected');")
                                SaveDiagnosis = False
                                Exit Function
                            End If
                        End If
                    End If
                End If
                ' AndAlso binds tighter than OrElse. The save is refused when there are no rows
                ' and either tabular mode has no "other" rows or text mode has an empty box. Items
                ' counts hidden removed rows, so a list of only removed rows passes this check.
                If rptItemSelection.Items.Count = 0 AndAlso (Request("TabularOtherAdv") = "Y" AndAlso rptOtherAdv.Items.Count = 0 OrElse Request("TabularOtherAdv") <> "Y" AndAlso txtOtherDiagnosis.Value = "") Then
                    RunScript("ShowError('Warning','No Diagnosis Selected.');")
                    SaveDiagnosis = False
                    Exit Function
                End If
                For i As Integer = 0 To rptItemSelection.Items.Count - 1
                    Dim objLConsultDiagnosisDto As New ConsultDiagnosisDto
                    ' New rows have no serial, so Val turns the blank value into 0.
                    objLConsultDiagnosisDto.CD_SLNO = Val(CType(rptItemSelection.Items(i).FindControl("hdnCdSlno"), HtmlInputHidden).Value)
                    objLConsultDiagnosisDto.PT_NO = Request("Pt_No")
                    objLConsultDiagnosisDto.ICD_CODE = CType(rptItemSelection.Items(i).FindControl("txtICD"), HtmlInputHidden).Value
                    objLConsultDiagnosisDto.DO_CODE = Request("DoCode")
                    ' The dropdown values are used only when the level and type columns are
                    ' visible; otherwise the same type 1, level 2 defaults as the add handler
                    ' apply.
                    If IsShowDiagTypeLevel() Then
                        objLConsultDiagnosisDto.CDN_TYPE = CType(rptItemSelection.Items(i).FindControl("cmbType"), HtmlSelect).Value
                        objLConsultDiagnosisDto.CDN_LEVEL = CType(rptItemSelection.Items(i).FindControl("cmbLevel"), HtmlSelect).Value
                    Else
                        objLConsultDiagnosisDto.CDN_TYPE = 1
                        objLConsultDiagnosisDto.CDN_LEVEL = 2
                    End If
                    objLConsultDiagnosisDto.CDC_STATUS = CType(rptItemSelection.Items(i).FindControl("cmbStatus"), HtmlSelect).Value
                    ' A blank rank or at-age is sent as Nothing rather than 0.
                    If Not String.IsNullOrEmpty(CType(rptItemSelection.Items(i).FindControl("textRank"), HtmlInputText).Value) Then
                        objLConsultDiagnosisDto.CDN_RANK = Val(CType(rptItemSelection.Items(i).FindControl("textRank"), HtmlInputText).Value)
                    Else
                        objLConsultDiagnosisDto.CDN_RANK = Nothing
                    End If
                    If Not String.IsNullOrEmpty(CType(rptItemSelection.Items(i).FindControl("txtAtage"), HtmlInputHidden).Value) Then
                        objLConsultDiagnosisDto.CDN_ATAGE = Val(CType(rptItemSelection.Items(i).FindControl("txtAtage"), HtmlInputHidden).Value)
                    Else
                        objLConsultDiagnosisDto.CDN_ATAGE = Nothing
                    End If
                    objLConsultDiagnosisDto.CDC_ATAGETYPE = CType(rptItemSelection.Items(i).FindControl("txtAtageType"), HtmlInputHidden).Value
                    If CType(rptItemSelection.Items(i).FindControl("hdnRemoved"), HtmlInputHidden).Value = "True" Then
                        objLConsultDiagnosisDto.Removed = True
                    Else
                        objLConsultDiagnosisDto.Removed = False
                    End If
                    ' The onset date is set only when it parses as dd/MM/yyyy; otherwise the DTO
                    ' keeps its own default.
                    If objGenFun.ConvertToDate(CType(rptItemSelection.Items(i).FindControl("txtOnsetdate"), HtmlInputHidden).Value, OnsetDate, "dd/MM/yyyy") Then objLConsultDiagnosisDto.CDD_ONSETDATE = OnsetDate
                    If CType(rptItemSelection.Items(i).FindControl("chkCurrent"), HtmlInputCheckBox).Checked Then
                        objLConsultDiagnosisDto.CDC_CURCONSULT = "Y"
                    Else
                        objLConsultDiagnosisDto.CDC_CURCONSULT = "N"
                    End If
                    ' The resolved date, age, age type and resolving doctor are filled only for
                    ' status "R". For other statuses they stay unset.
                    If CType(rptItemSelection.Items(i).FindControl("cmbStatus"), HtmlSelect).Value = "R" Then
                        If objGenFun.ConvertToDate(CType(rptItemSelection.Items(i).FindControl("hdnResolvedDate"), HtmlInputHidden).Value, ReSolveDate, "dd/MM/yyyy") Then objLConsultDiagnosisDto.CDD_RESOLVEDDATE = ReSolveDate
                        objLConsultDiagnosisDto.CDN_RESOLVEDATAGE = Val(CType(rptItemSelection.Items(i).FindControl("hdnResolvedAtAge"), HtmlInputHidden).Value)
                        objLConsultDiagnosisDto.CDC_RESOLVEDATAGETYPE = CType(rptItemSelection.Items(i).FindControl("hdnResolvedAtAgeType"), HtmlInputHidden).Value
                        objLConsultDiagnosisDto.CDC_RESOLVEDDOCODE = Request("DoCode")
                    End If
                    objLConsultDiagnosisDto.CDC_ICDVERSION = CType(rptItemSelection.Items(i).FindControl("txtIcdVersion"), HtmlInputHidden).Value
                    ' Every consult row saved from this page is tagged with data source "E" and
                    ' the session's user and hospital codes.
                    objLConsultDiagnosisDto.CDC_DATAFROM = "E"
                    objLConsultDiagnosisDto.CDC_USCODE = Session("UserCode")
                    objLConsultDiagnosisDto.CDC_MHCODE = Session("HoCode")
                    ' Removed rows are also added here, so the business layer receives their
                    ' Removed flag.
                    lstConsultDto.Add(objLConsultDiagnosisDto)

                Next

                ' In tabular mode every rptOtherAdv item, removed ones included, becomes an
                ' OtherDiagnosisDetails entry with the same rules for level, type, rank, at-age
                ' and resolution.
                If Request("TabularOtherAdv") = "Y" Then
                    With rptOtherAdv
                        For itm As Integer = 0 To rptOtherAdv.Items.Count - 1
                            Dim objOtherDtls As New OtherDiagnosisDetails
                            objOtherDtls.DO_SLNO = Val(CType(.Items(itm).FindControl("hidOthItemSlno"), HtmlInputHidden).Value)
                            objOtherDtls.DOC_DIAGNOSISNAME = CType(.Items(itm).FindControl("hidothDiagname"), HtmlInputHidden).Value
                            objOtherDtls.PT_NO = Request("Pt_No")
                            objOtherDtls.DO_CODE = Request("DoCode")
                            If IsShowDiagTypeLevel() Then
                                objOtherDtls.DON_LEVEL = Val(CType(.Items(itm).FindControl("cmbOthLevel"), HtmlSelect).Value)
                                objOtherDtls.DON_TYPE = CType(.Items(itm).FindControl("cmbOthType"), HtmlSelect).Value
                            Else
                                objOtherDtls.DON_LEVEL = 2
                                objOtherDtls.DON_TYPE = 1
                            End If
                            If Not String.IsNullOrEmpty(CType(.Items(itm).FindControl("hidOthAtAge"), HtmlInputHidden).Value) Then
                                objOtherDtls.DON_ATAGE = Val(CType(.Items(itm).FindControl("hidOthAtAge"), HtmlInputHidden).Value)
                            Else
                                objOtherDtls.DON_ATAGE = Nothing
                            End If
                            objOtherDtls.DOC_ATAGETYPE = CType(.Items(itm).FindControl("hidOthAtAgeType"), HtmlInputHidden).Value
                            If objGenFun.ConvertToDate(CType(.Items(itm).FindControl("hidOthOnsetDate"), HtmlInputHidden).Value, OnsetDate, "dd/MM/yyyy") Then objOtherDtls.DOD_ONSETDATE = OnsetDate
                            If CType(.Items(itm).FindControl("hidOthIsRemoved"), HtmlInputHidden).Value = "True" Then
                                objOtherDtls.Removed = True
                            Else
                                objOtherDtls.Removed = False
                            End If
                            If Not String.IsNullOrEmpty(CType(.Items(itm).FindControl("textOthRank"), HtmlInputText).Value) Then
                                objOtherDtls.DON_RANK = Val(CType(.Items(itm).FindControl("textOthRank"), HtmlInputText).Value)
                            Else
                                objOtherDtls.DON_RANK = Nothing
                            End If
                            objOtherDtls.DOC_STATUS = CType(.Items(itm).FindControl("cmbOthStatus"), HtmlSelect).Value
                            If CType(.Items(itm).FindControl("cmbOthStatus"), HtmlSelect).Value = "R" Then
                                If objGenFun.ConvertToDate(CType(.Items(itm).FindControl("hidOthResolvedDate"), HtmlInputHidden).Value, ReSolveDate, "dd/MM/yyyy") Then objOtherDtls.DOD_RESOLVEDDATE = ReSolveDate
                                objOtherDtls.DON_RESOLVEDATAGE = Val(CType(.Items(itm).FindControl("hidOthResolvedAtAge"), HtmlInputHidden).Value)
                                objOtherDtls.DOC_RESOLVEDATAGETYPE = CType(.Items(itm).FindControl("hidOthResolvedAtAgeType"), HtmlInputHidden).Value
                                objOtherDtls.DOC_RESOLVEDDOCODE = Request("DoCode")
                            End If
                            If CType(.Items(itm).FindControl("chkOthCurrent"), HtmlInputCheckBox).Checked Then
                                objOtherDtls.DOC_CURCONSULT = "Y"
                            Else
                                objOtherDtls.DOC_CURCONSULT = "N"
                            End If
                            objOtherDtls.DOC_USCODE = Session("UserCode")
                            objOtherDtls.DOC_MHCODE = Session("HoCode")
                            OtherDetailsList.Add(objOtherDtls)
                            _OthAdvTab = True
                        Next
                    End With
                    ' _OthAdvTab is set only while processing rows. When no row was processed and
                    ' the flag was not already set earlier in this request, Nothing is passed
                    ' instead of an empty list.
                    If Not _OthAdvTab Then OtherDetailsList = Nothing
                Else
                    OtherDetailsList = Nothing
                End If

                'D/Visit Report
                If Obj.Save(lstConsultDto, OtherDetailsList) Then
                    ' Reached only when the consult-level save succeeded; a failure shows "Unable
                    ' to save data" at the end. WE and WI then build a DiagnosisDto per item for
                    ' the module save.
                    If Request("Cmodule") = "WE" Or Request("Cmodule") = "WI" Then
                        For itmcdto As Integer = 0 To rptItemSelection.Items.Count - 1
                            Dim objDiagDtoLConsult As New DiagnosisDto
                            objDiagDtoLConsult.ICD_Code = CType(rptItemSelection.Items(itmcdto).FindControl("txtICD"), HtmlInputHidden).Value
                            objDiagDtoLConsult.ICD_Version = CType(rptItemSelection.Items(itmcdto).FindControl("txtIcdVersion"), HtmlInputHidden).Value
                            If IsShowDiagTypeLevel() Then
                                objDiagDtoLConsult.Type = CType(rptItemSelection.Items(itmcdto).FindControl("cmbType"), HtmlSelect).Value
                                objDiagDtoLConsult.Level = CType(rptItemSelection.Items(itmcdto).FindControl("cmbLevel"), HtmlSelect).Value
                            Else
                                objDiagDtoLConsult.Type = 1
                                objDiagDtoLConsult.Level = 2
                            End If
                            objDiagDtoLConsult.Do_Code = Request("DoCode")
                            objDiagDtoLConsult.UserCode = Session("UserCode")
                            objDiagDtoLConsult.MultiHospitalCode = Session("HoCode").ToString
                            ' The principal count is checked again here. A second level-1 row
                            ' stops the method after ConsultDiagnosisBLL.Save has already run.
                            If objDiagDtoLConsult.Level = 1 Then
                                princiCnt = princiCnt + 1
                            End If
                            If princiCnt > 1 Then
                                RunScript("ShowError('Warning','You can choose only one diagnosis as principal');")
                                CType(rptItemSelection.Items(itmcdto).FindControl("cmbLevel"), HtmlSelect).Focus()
                                SaveDiagnosis = False
                                Exit Function
                            End If
                            If Request("Cmodule") = "WI" Then objDiagDtoLConsult.CatCode = CType(rptItemSelection.Items(itmcdto).FindControl("TxtCatCode"), HtmlInputHidden).Value
                            If CType(rptItemSelection.Items(itmcdto).FindControl("hdnRemoved"), HtmlInputHidden).Value = "True" Then
                                objDiagDtoLConsult.Removed = True
                            Else
                                objDiagDtoLConsult.Removed = False
                            End If
                            ' Verification is recorded only for WE. MRD calls also stamp the
                            ' verifying user and today's date, formatted as dd/MM/yyyy before
                            ' conversion so only the day is passed.
                            If Request("Cmodule") = "WE" Then
                                If CType(rptItemSelection.Items(itmcdto).FindControl("Chkverify"), HtmlInputCheckBox).Checked = True Then
                                    objDiagDtoLConsult.ICD_Verify = "Y"
                                    If Request("CallFrom") = "MRDDiagnosis" Then
                                        objDiagDtoLConsult.verifyuscode = Session("UserCode")
                                        objGenFun.ConvertToDate(DateTime.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture), objDiagDtoLConsult.verifydate, "dd/MM/yyyy")
                                    End If
                                Else
                                    objDiagDtoLConsult.ICD_Verify = "N"
                                    objDiagDtoLConsult.verifydate = Nothing
                                End If
                            End If
                            ' hidSaved holds 0 for rows added on this page, as set by the add
                            ' handler. Any other value marks the row as previously saved.
                            objDiagDtoLConsult.IsSaved = IIf(CType(rptItemSelection.Items(itmcdto).FindControl("hidSaved"), HtmlInputHidden).Value = 0, False, True)
                            ' Unlike the consult list, this list leaves removed rows out.
                            If objDiagDtoLConsult.Removed = False Then
                                objReturnSingle.Add(objDiagDtoLConsult)
                            End If
                        Next
                    End If
                    If Request("Cmodule") = "WE" Then
                        ' WE needs a valid VisitDate; otherwise the exception reaches the catch
                        ' and reports a save failure.
                        If Not objGenFun.ConvertToDate(Request("VisitDate"), AdmitDate, "dd/MM/yyyy") Then Throw New Exception("Invalid Visit Date")
                        ObjOpConsult.DoctorCode = Request("DoCode")
                        ObjOpConsult.VisitSlNo = Request("VisitNo")
                        ObjOpConsult.PatientNo = Request("pt_no")
                        ObjOpConsult.VisitDate = AdmitDate
                        ObjOpConsult.UserCode = Session("UserCode")
                        ObjOpConsult.OtherDiagnosis = txtOtherDiagnosis.Value
                        ObjOpConsult.MultiHospitalCode = Session("HoCode").ToString
                        ' The patient's stored day, month and year ages go into the consult; they
                        ' stay unset when GetPatAge returns no row.
                        dtGetPatAge = objDiagnosisBll.GetPatAge(Request("pt_no"))
                        If dtGetPatAge.Rows.Count > 0 Then
                            ObjOpConsult.DayAge = dtGetPatAge.Rows(0)("PTN_DAYAGE")
                            ObjOpConsult.MonthAge = dtGetPatAge.Rows(0)("PTN_MONTHAGE")
                            ObjOpConsult.YearAge = dtGetPatAge.Rows(0)("PTN_YEARAGE")
                        End If
                        ' The OP save runs when there is any kept row, a positive diagnosis count,
                        ' free text, or tabular rows. hidDiagCount is a string compared
                        ' numerically by VB conversion.
                        If objReturnSingle.Count > 0 Or hidDiagCount.Value > 0 Or txtOtherDiagnosis.Value <> "" Or (Request("TabularOtherAdv") = "Y" AndAlso rptOtherAdv.Items.Count <> 0) Then
                            If Request("CallFrom") = "MRDDiagnosis" Then
                                ' level1 "W" marks a save coming from MRD; otherwise it stays
                                ' empty.
                                level1 = "W"
                            End If
                            If objDiagnosisBll.Save(objReturnSingle, ObjOpConsult, level1, Regphoneno, AtageType, Atagetyp, Aage, 0) Then
                                If Request("CallFrom") = "MRDDiagnosis" Then
                                    hdnChanged.Value = "0"
                                    RunScript("ShowSuccess();")
                                Else
                                    ' After success MRD stays on the page. A single-page call
                                    ' closes the window, and any other call moves to the next
                                    ' page.
                                    If Request("SinglePage") = "Y" Then
                                        RunScript("ShowSuccess();CloseWindow();")
                                    Else
                                        RunScript("ShowSuccess();NextPage();")
                                    End If
                                End If
                                hidDiagCount.Value = rptItemSelection.Items.Count()
                                Dim objConsult As New OpConsultBLL
                                Dim dtConsult As New DataTable
                                ' After a successful OP save the visit's result-ready status is
                                ' updated. If the visit status is "C" with RECONSULT "Y", the
                                ' reconsult status is changed too, and a failure there only shows
                                ' an error.
                                objConsult.UpdateRsltReadyStatus(Request("VisitNo"), Request("DoCode"))
                                dtConsult = objConsult.GetReconsultstatus(Request("VisitNo"), Request("DoCode"))
                                If (Not dtConsult Is Nothing) AndAlso dtConsult.Rows.Count > 0 Then
                                    If (Not IsDBNull(dtConsult.Rows(0)("VSC_STATUS")) And Not IsDBNull(dtConsult.Rows(0)("RECONSULT"))) AndAlso (dtConsult.Rows(0)("VSC_STATUS") = "C" And dtConsult.Rows(0)("RECONSULT") = "Y") Then
                                        If objConsult.ChangeReconsultStatus(Request("VisitNo"), Request("Docode")) = False Then RunScript("ShowError('Error','Unable to update visit status');")
                                    End If
                                End If
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            RunScript("ShowError('Warning','No Data to Save')")
                        End If
                    End If
                    If Request("Cmodule") = "WI" Then
                        ' WI needs a valid AdmitDate in dd/MM/yyyy format; the IP consult is keyed
                        ' by IP number plus the consultation and transfer serials.
                        If Not objGenFun.ConvertToDate(Request("AdmitDate"), AdmitDate, "dd/MM/yyyy") Then Throw New Exception("Invalid Admit Date")
                        objIPConsult.DoctorCode = Request("DoCode")
                        objIPConsult.VisitSlNo = Request("IpNo")
                        objIPConsult.PatientNo = Request("pt_no")
                        objIPConsult.CVSlno = Request("CvSlno")
                        objIPConsult.TRSlno = Request("TrSlno")
                        objIPConsult.VisitDate = AdmitDate
                        objIPConsult.UserCode = Session("UserCode")
                        objIPConsult.IPOthrDiagnosis = txtOtherDiagnosis.Value
                        If objReturnSingle.Count > 0 Or hidDiagCount.Value > 0 Or txtOtherDiagnosis.Value <> "" Or objReturnSingleAll.Count > 0 Or (Request("TabularOtherAdv") = "Y" AndAlso rptOtherAdv.Items.Count <> 0) Then
                            If objIpDiagnosisBll.Save(objReturnSingle, objIPConsult, objReturnSingleAll) Then
                                RunScript("ShowSuccess();")
                                hdnChanged.Value = "0"
                                ' After a WI save the count becomes 1 when kept rows exist, or
                                ' when only free text exists. LoadDiagnosis then rebinds from the
                                ' database so saved rows show their stored values.
                                If objReturnSingle.Count > 0 Then
                                    hidDiagCount.Value = 1
                                Else
                                    hidDiagCount.Value = 0
                                End If
                                If txtOtherDiagnosis.Value <> "" And Val(hidDiagCount.Value) = 0 Then
                                    hidDiagCount.Value = 1
                                End If
                                LoadDiagnosis()
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            RunScript("ShowError('Warning','No Data to Save')")
                        End If
                    End If
                    ' DS and MRD read the admission date (parsed as dd/MM/yyyy hh:mm:ss tt) and
                    ' the discharge date into the master DTO. This happens only when
                    ' GetIPadmissDischarge returns a row.
                    If Request("Cmodule") = "DS" Or Request("CallFrom") = "MRDDiagnosis" Then
                        dtIPStatus = objDischargeDiagnosisBll.GetIPadmissDischarge(Request("IPNo"))
                        If dtIPStatus.Rows.Count > 0 Then
                            objGenFun.ConvertToDate(dtIPStatus.Rows(0)("Admitdate"), IPAdmitDate, "dd/MM/yyyy hh:mm:ss tt")
                            DischargeDate = dtIPStatus.Rows(0)("Ipd_disc")
                            With objDischargeDiagnosisMastDto
                                .DO_CODE = Request("DoCode")
                                .IPD_date = IPAdmitDate
                                .IPNO = Request("IPNo")
                                .OtherDiagnosis = txtOtherDiagnosis.Value
                                .PT_NO = Request("Pt_No")
                                .US_CODE = Session("UserCode")
                                .OtherDiagnosis = txtOtherDiagnosis.Value
                                .IPD_disc = DischargeDate
                                dtGetPatAge = objDischargeDiagnosisBll.GetPatAge(Request("pt_no"))
                                If dtGetPatAge.Rows.Count > 0 Then
                                    .DayAge = dtGetPatAge.Rows(0)("PTN_DAYAGE")
                                    .MonthAge = dtGetPatAge.Rows(0)("PTN_MONTHAGE")
                                    .YearAge = dtGetPatAge.Rows(0)("PTN_YEARAGE")
                                End If
                            End With
                        End If
                        ' dtIPStatus is reused to hold the discharge summary. Its presence decides
                        ' below between creating one and editing the existing DS_SLNO.
                        dtIPStatus = objDischargeDiagnosisBll.GetDischargeSummary(Request("IPNo"))
                        For i As Integer = 0 To rptItemSelection.Items.Count - 1
                            Dim objDischargeDiagnosisDto As New DischargeDiagnosisDto
                            objDischargeDiagnosisDto.ICD_CODE = CType(rptItemSelection.Items(i).FindControl("txtICD"), HtmlInputHidden).Value
                            objDischargeDiagnosisDto.ICD_Version = CType(rptItemSelection.Items(i).FindControl("txtIcdVersion"), HtmlInputHidden).Value
                            If IsShowDiagTypeLevel() Then
                                objDischargeDiagnosisDto.type = CType(rptItemSelection.Items(i).FindControl("cmbType"), HtmlSelect).Value
                                objDischargeDiagnosisDto.level = CType(rptItemSelection.Items(i).FindControl("cmbLevel"), HtmlSelect).Value
                            Else
                                objDischargeDiagnosisDto.type = 1
                                objDischargeDiagnosisDto.level = 2
                            End If
                            ' The category code is read for every row in this path, whatever the
                            ' module.
                            objDischargeDiagnosisDto.DGCAT_CODE = CType(rptItemSelection.Items(i).FindControl("TxtCatCode"), HtmlInputHidden).Value
                            objDischargeDiagnosisDto.DO_CODE = Request("DoCode")
                            objDischargeDiagnosisDto.US_CODE = Session("UserCode")
                            ' Rows saved from MRD are tagged "W", all others "E".
                            If Request("CallFrom") = "MRDDiagnosis" Then
                                objDischargeDiagnosisDto.DATAFROM = "W"
                            Else
                                objDischargeDiagnosisDto.DATAFROM = "E"
                            End If
                            objDischargeDiagnosisDto.IPNO = Request("IPNo")
                            objDischargeDiagnosisDto.PT_NO = Request("Pt_No")
                            If objDischargeDiagnosisDto.level = 1 Then
                                princiCnt = princiCnt + 1
                            End If

                            If CType(rptItemSelection.Items(i).FindControl("Chkverify"), HtmlInputCheckBox).Checked = True Then
                                objDischargeDiagnosisDto.ICD_Verify = "Y"
                                If Request("CallFrom") = "MRDDiagnosis" Then
                                    objDischargeDiagnosisDto.DDC_VERIFYUSCODE = Session("UserCode")
                                    objGenFun.ConvertToDate(DateTime.Now.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture), objDischargeDiagnosisDto.DDC_VERIFYDATE, "dd/MM/yyyy")
                                End If
                            Else
                                objDischargeDiagnosisDto.ICD_Verify = "N"
                            End If
                            ' A second principal stops the method with the function's default
                            ' result, False. The outer Finally still re-enables the save button.
                            If princiCnt > 1 Then
                                RunScript("ShowError('Warning','You can choose only one diagnosis as principal');")
                                CType(rptItemSelection.Items(i).FindControl("cmbLevel"), HtmlSelect).Focus()
                                Exit Function
                            End If
                            ' Removed rows are left out of the discharge list.
                            If CType(rptItemSelection.Items(i).FindControl("hdnRemoved"), HtmlInputHidden).Value <> "True" Then listDischargeDiagnosis.Add(objDischargeDiagnosisDto)
                        Next
                        objDischargeDiagnosisMastDto.DischargeDiagList = listDischargeDiagnosis
                        If listDischargeDiagnosis.Count > 0 Or hidDiagCount.Value > 0 Or txtOtherDiagnosis.Value <> "" Then
                            If Request("CallFrom") = "MRDDiagnosis" Then
                                level1 = "W"
                            End If
                            ' With no discharge summary yet, mode "" creates one. Otherwise the
                            ' existing DS_SLNO is set and mode "E" edits it.
                            If dtIPStatus Is Nothing Or dtIPStatus.Rows.Count <= 0 Then
                                ValID = objDischargeDiagnosisBll.SaveEditDischargeDiagnosis(objDischargeDiagnosisMastDto, "", level1, AtageType, Atagetyp, Aage, 0)
                            Else
                                objDischargeDiagnosisMastDto.DSSlNo = dtIPStatus.Rows(0)("DS_SLNO")
                                ValID = objDischargeDiagnosisBll.SaveEditDischargeDiagnosis(objDischargeDiagnosisMastDto, "E", level1, AtageType, Atagetyp, Aage, 0)
                            End If

                            ' ValID is a String. Comparing it with True relies on VB converting it
                            ' to a Boolean, so the save must return text such as "True" or
                            ' "False".
                            If ValID = True Then
                                RunScript("ShowSuccess();")
                            Else
                                RunScript("ShowError('Error','Failed to save diagnosis.');")
                                objGenFun.AddToLogFile("Failed to save diagnosis.", "", "", Nothing)
                            End If
                            hdnChanged.Value = "0"
                            hidDiagCount.Value = rptItemSelection.Items.Count()
                        Else
                            RunScript("ShowError('Warning','No data to save')")
                        End If
                    End If
                Else
                    RunScript("ShowError('Error','Unable to save data');")
                End If
                ' Paths that only showed a "No Data to Save" warning, or finished the DS save with
                ' either message, also end here and return True.
                Return True
            Catch ex1 As Exception
                Dim ObjGenFun As New GenFunction
                ObjGenFun.AddToLogFile("ConsultDiagnosis SaveDiagnosis :" & ex1.Message, "", "", Nothing)
                RunScript("ShowError('Error','Failed to save diagnosis.');")
                Return False
            End Try
        Finally
            ' Runs after every outcome, early exits included, so the save button is usable again.
            RunScript("$('#btSave').removeAttr('disabled');")
        End Try
    End Function
    ''' <summary>
    ''' When the footer still holds a typed description and code, the click first runs the AddRow
    ''' command, and the save runs only if that add completed. An empty footer saves straight away.
    ''' In tabular mode the "other" rows are then reloaded from the database so they show stored
    ''' serials, and their update panel is refreshed.
    ''' </summary>
    Protected Sub btnSave_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSave.Click
        Try
            If Request("Cmodule") = "WI" Then
                Dim objIpDischargeBll As New IPDischargeBLL
                ' Discharged IP patients are refused before anything else, and the save button is
                ' left disabled.
                Dim status = objIpDischargeBll.CheckDischarge(Request("IPNo"))
                If status <> "" Then
                    RunScript("ShowError('Warning','Patient Already Discharged');")
                    RunScript("$('#btSave').attr('disabled', 'disabled'); ", True)
                    Exit Sub
                End If
            End If

            ' The footer container is the repeater's last control; its first child holds the entry
            ' fields.
            Dim hdIc As Control = rptItemSelection.Controls(rptItemSelection.Controls.Count - 1).Controls(0)
            If Not CType(hdIc.FindControl("txtDiagnosis"), HtmlInputText).Value = "" And Not CType(hdIc.FindControl("txtICD"), HtmlInputText).Value = "" Then
                Dim imgBtn As ImageButton = hdIc.FindControl("imgAdd")

                ' The command is built from imgAdd's own name and argument, with the footer as the
                ' item. rptItemSelection_ItemCommand sees it exactly like a click on the add
                ' image.
                Dim cmde As New CommandEventArgs(imgBtn.CommandName, imgBtn.CommandArgument)
                Dim cmdref As New RepeaterCommandEventArgs(rptItemSelection.Controls(rptItemSelection.Controls.Count - 1), imgBtn, cmde)

                rptItemSelection_ItemCommand(imgBtn, cmdref)

                'Bypass with the current value if another save request is sent at the time of add
                If ViewState("Added") = "Y" Then
                    SaveDiagnosis()
                    If Request("TabularOtherAdv") = "Y" Then
                        Dim Obj As New ConsultDiagnosisBLL
                        Dim OthersDt As DataTable
                        OthersDt = Obj.LoadOtherDiagnosis(Request("Pt_No"), False)
                        ' The reloaded table receives the IsRemoved column as in Page_Load; with
                        ' no rows the empty schema is bound instead.
                        If OthersDt.Rows.Count > 0 Then
                            OthersDt.Columns.Add("IsRemoved")
                            FillOthDiagRepeater(OthersDt)
                            _OthAdvTab = True
                        Else
                            FillOthDiagRepeater()
                        End If
                    End If

                    ' Cleared so a later request does not see a stale flag.
                    ViewState("Added") = ""
                End If
            Else
                SaveDiagnosis()
                'D/Visit Report
                If Request("TabularOtherAdv") = "Y" Then
                    Dim ObjN As New ConsultDiagnosisBLL
                    Dim dtN As DataTable
                    dtN = ObjN.LoadOtherDiagnosis(Request("Pt_No"), False)
                    If dtN.Rows.Count > 0 Then
                        dtN.Columns.Add("IsRemoved")
                        FillOthDiagRepeater(dtN)
                        _OthAdvTab = True
                    Else
                        FillOthDiagRepeater()
                    End If
                End If
            End If
            ' The "other" repeater is rebound above, so its update panel is refreshed to send the
            ' new rows to the browser in a partial postback.
            If Request("TabularOtherAdv") = "Y" Then UpdatePanel5.Update()
            hdIc = Nothing
            RunScript("$('#btSave').removeAttr('disabled');")
        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
        End Try
    End Sub
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        ' With addScriptTag the script is wrapped in a jQuery document-ready handler so it runs
        ' after the DOM is built.
        If addScriptTag Then Script = "$(document).ready(function() {   " & Script & "});"
        ' Registration goes through ScriptManager, so the script also reaches the browser on
        ' partial postbacks. The key joins the current second to a Rnd value, so several scripts
        ' registered in one request get different keys and are not dropped as duplicates.
        ScriptManager.RegisterClientScriptBlock(Me, _
                    Me.GetType, _
                    DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(1500)), _
                    Script, True)
    End Sub
    ''' <summary>
    ''' Disables every input, select and textarea plus the repeat buttons when OpConsultBLL reports
    ''' the visit is not editable for this patient and doctor. The script carries its own
    ''' document-ready wrapper, so RunScript is called without adding one. Errors are only logged.
    ''' </summary>
    Private Sub DisableControls()
        Try
            Dim objOpConsultBll As New OpConsultBLL
            If Not objOpConsultBll.IsEditable(Request("VisitNo"), Request("pt_no"), Request("DoCode")) Then
                RunScript("$(document).ready(function() {    $('input, select,  textarea, #btnRepeatSelected, #btnRepeatAll').attr('disabled','disabled'); });")
            End If
        Catch ex1 As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Diagnosis DisableControls :" & ex1.Message, "", "", Nothing)

        End Try
    End Sub

    ' Checks if the diagnosis table has a principle selected if doctorsettings diagnosis mandatory is set to Y.
    Private Function PrincipleDiagnosisIfDoctorSettingsDiagnosisMandatory() As Boolean
        ' Callers InsuranceDL and EclaimDL always pass. Otherwise, when the doctor's
        ' DoctorDiagMandatory is "Y", at least one item must have level dropdown value "1"; hidden
        ' removed items count too. Any other setting passes, and an exception returns False, which
        ' blocks the save.
        Dim bllSettings As New SettingsBLL
        Dim objDiagnoLinkBll As New DiagnoLinkBLL
        Dim dtDisLinked As New DataTable
        Dim drSettings As New DoctorSettingsDto
        Dim boolSave As Boolean = False
        Dim i As Integer
        Try
            drSettings = bllSettings.GetDoctorSettings(Request("DoCode"))
            If Request("CallFrom") = "InsuranceDL" Or Request("CallFrom") = "EclaimDL" Then
                Return True
            Else
                If drSettings.DoctorDiagMandatory = "Y" Then
                    For i = 0 To rptItemSelection.Items.Count - 1
                        If CType(rptItemSelection.Items(i).FindControl("cmbLevel"), HtmlSelect).Value = "1" Then
                            boolSave = True : Return boolSave
                        End If
                    Next
                    Return boolSave
                Else
                    Return True
                End If
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads the user's add, edit and delete rights for the MD module and the MenuId query value.
    ''' When any of them is 0, the client ApplyMRDRights function is called with all three. Example:
    ''' 1, 0, 1 gives ApplyMRDRights(1,0,1); all 1 registers nothing.
    ''' </summary>
    Private Sub CheckMRDRights()
        Dim ntable As New DataTable
        Dim bllportal As New MRDBLL
        Dim JSstring As String = ""
        Dim iAdd As Integer = 0
        Dim iDel As Integer = 0
        Dim iEdit As Integer = 0
        Try
            ntable = bllportal.CheckMRDRights(Session("HoCode"), Session("UserCode"), "MD", Request("MenuId"))

            If ntable.Rows.Count > 0 Then
                iAdd = Convert.ToInt32(ntable.Rows(0)("NADD"))
                iEdit = Convert.ToInt32(ntable.Rows(0)("NEDIT"))
                iDel = Convert.ToInt32(ntable.Rows(0)("NDELETE"))
                If iAdd = 0 Or iEdit = 0 Or iDel = 0 Then
                    JSstring = "ApplyMRDRights(" & iAdd & "," & iEdit & "," & iDel & ")"
                    RunScript(JSstring, True)
                End If
            End If

        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the user's menu entries for the MD module. When any entry has the unique ID MRDVF, the
    ''' verify column is revealed and hdnverify is set to "1" for client code. Page_Load calls this
    ''' after adding the MRDVF class, so this later script can undo it.
    ''' </summary>
    Private Sub Checkrightsverify()

        Dim dtMenu As New DataTable
        Dim bllportal As New MRDBLL
        Dim MenuUniqueId As String = ""
        Dim iAdd As Integer = 0
        Dim iDel As Integer = 0
        Dim iEdit As Integer = 0
        Dim JSstring As String = ""
        Dim objMenuBll As New MenuBLL
        Dim genfuncObj As New GenFunction

        Try
            dtMenu = objMenuBll.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), _
                "MD", "S", "MM")
            If dtMenu.Rows.Count > 0 Then
                Dim DR() As DataRow = dtMenu.Select()
                For Each dr1 As DataRow In DR
                    If dr1.Item("CMENU_UNIQUEID") = "MRDVF" Then

                        genfuncObj.RunScript(Me, "$('#tdverify,#thverify').removeClass('MRDVF');", True)
                        hdnverify.Value = "1"
                    End If
                Next
            End If

        Catch ex As Exception
            genfuncObj.AddToLogFile("LoadSpecificMenu: " + ex.Message, "", "", Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Second half of the excluded-ICD confirmation. It replays the add that
    ''' rptItemSelection_ItemCommand stored in Session, with the flag set to "Y" so the check passes
    ''' this time. The footer values are read from the current postback, not from the request that
    ''' stored the arguments. If the session holds no event arguments, the replay fails inside the
    ''' add handler and shows its generic error.
    ''' </summary>
    Protected Sub btnAddExcludedMeds_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddExcludedMeds.ServerClick
        Try
            Dim sourceR As Object = Session("RptrItemSel_ExcICDAdd_Source")
            Dim eventR As RepeaterCommandEventArgs = Session("RptrItemSel_ExcICDAdd_EventArg")
            hdnExclueICDVerified.Value = "Y"
            rptItemSelection_ItemCommand(sourceR, eventR)
        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same editability check as DisableControls and registers a script for the same set
    ''' of controls only when the visit is not editable. Errors are only logged.
    ''' </summary>
    Private Sub EnableControls()
        Try
            Dim objOpConsultBll As New OpConsultBLL
            If Not objOpConsultBll.IsEditable(Request("VisitNo"), Request("pt_no"), Request("DoCode")) Then
                RunScript("$(document).ready(function() {    $('input, select,  textarea, #btnRepeatSelected, #btnRepeatAll').attr('enabled','enabled'); });")
            End If
        Catch ex1 As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Diagnosis EnableControls :" & ex1.Message, "", "", Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Calls CheckDSOpenUser with the "C" mode, where Page_Load passes an empty mode for the same
    ''' patient, IP number and consultation serial.
    ''' </summary>
    Protected Sub btnDSUser_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDSUser.ServerClick
        Dim objIPDischargeBLL As New IPDischargeBLL
        Dim dtIPStatus As New DataTable
        dtIPStatus = objIPDischargeBLL.CheckDSOpenUser(Request("Pt_No"), Request("IPNO"), Request("CvSlno"), "C")
    End Sub

    ''' <summary>
    ''' Rebuilds the tabular "other diagnosis" list from the posted item controls, as the main
    ''' repeater's handler does, then rebinds. AddRow requires a footer name, copies every row and
    ''' appends the footer entry. DeleteRow copies every row and marks the one whose serial matches
    ''' the command argument as IsRemoved "True". rptOtherAdv_ItemDataBound then hides it, and
    ''' SaveDiagnosis still sends it. Errors are logged without a message to the user.
    ''' </summary>
    Protected Sub rptOtherAdv_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.RepeaterCommandEventArgs) Handles rptOtherAdv.ItemCommand
        Dim genfunObj As New GenFunction
        Dim rowCnt As Integer = 0
        Dim othAdvTable As New DataTable
        Dim chartrow1 As DataRow
        Try
            ' The column set shared with btAddTemp_ServerClick. SlNo is the display number and
            ' DO_SLNO the stored serial.
            othAdvTable.Columns.Add("SlNo")
            othAdvTable.Columns.Add("DO_SLNO")
            othAdvTable.Columns.Add("DOC_DIAGNOSISNAME")
            othAdvTable.Columns.Add("DON_LEVEL")
            othAdvTable.Columns.Add("DON_TYPE")
            othAdvTable.Columns.Add("DON_ATAGE")
            othAdvTable.Columns.Add("DOC_ATAGETYPE")
            othAdvTable.Columns.Add("OthAtAgeTypeDesc")
            othAdvTable.Columns.Add("DOD_ONSETDATE")
            othAdvTable.Columns.Add("DON_RANK")
            othAdvTable.Columns.Add("DOC_STATUS")
            othAdvTable.Columns.Add("DOC_CURCONSULT")
            othAdvTable.Columns.Add("DOC_RESOLVEDDOCODE")
            othAdvTable.Columns.Add("DOC_RESOLVEDATAGETYPE")
            othAdvTable.Columns.Add("DON_RESOLVEDATAGE")
            othAdvTable.Columns.Add("DOD_RESOLVEDDATE")
            othAdvTable.Columns.Add("IsRemoved")

            Select Case e.CommandName
                Case "AddRow" ' Add a row to the repeater and bind it
                    Dim footerRow As Control = rptOtherAdv.Controls(rptOtherAdv.Controls.Count - 1).Controls(0)
                    ' A blank or whitespace-only name stops the add with an error and focus on the
                    ' footer name box.
                    If String.IsNullOrEmpty(CType(footerRow.FindControl("txtFooterOthDiagName"), HtmlInputText).Value.Trim) Then
                        genfunObj.RunScript(Me, "ShowError('Error','Diagnosis name should be entered')", False) : CType(footerRow.FindControl("txtFooterOthDiagName"), HtmlInputText).Focus() : Exit Sub
                    End If
                    footerRow = Nothing

                    With rptOtherAdv
                        othAdvTable.Clear()
                        For i As Integer = 0 To rptOtherAdv.Items.Count - 1
                            chartrow1 = othAdvTable.NewRow()
                            rowCnt = rowCnt + 1
                            chartrow1("SlNo") = rowCnt
                            ' Val turns the blank serial of an unsaved row into 0.
                            chartrow1("DO_SLNO") = Val(CType(.Items(i).FindControl("hidOthItemSlno"), HtmlInputHidden).Value)
                            chartrow1("DOC_DIAGNOSISNAME") = CType(.Items(i).FindControl("hidothDiagname"), HtmlInputHidden).Value
                            ' Existing rows take level and type from hidden fields, or the fixed
                            ' type 1, level 2 defaults when the doctor hides those columns.
                            If IsShowDiagTypeLevel() Then
                                chartrow1("DON_LEVEL") = CType(.Items(i).FindControl("hidOthLevel"), HtmlInputHidden).Value
                                chartrow1("DON_TYPE") = CType(.Items(i).FindControl("hidOthType"), HtmlInputHidden).Value
                            Else
                                chartrow1("DON_LEVEL") = 2
                                chartrow1("DON_TYPE") = 1
                            End If
                            chartrow1("DON_ATAGE") = CType(.Items(i).FindControl("hidOthAtAge"), HtmlInputHidden).Value
                            If Not String.IsNullOrEmpty(CType(.Items(i).FindControl("hidOthAtAge"), HtmlInputHidden).Value) Then
                                chartrow1("DOC_ATAGETYPE") = CType(.Items(i).FindControl("hidOthAtAgeType"), HtmlInputHidden).Value
                                chartrow1("OthAtAgeTypeDesc") = CType(.Items(i).FindControl("hidOthAtAgeTypeDesc"), HtmlInputHidden).Value
                            End If
                            chartrow1("DOD_ONSETDATE") = CType(.Items(i).FindControl("hidOthOnsetDate"), HtmlInputHidden).Value
                            chartrow1("DON_RANK") = CType(.Items(i).FindControl("textOthRank"), HtmlInputText).Value
                            chartrow1("DOC_STATUS") = CType(.Items(i).FindControl("cmbOthStatus"), HtmlSelect).Value
                            chartrow1("IsRemoved") = CType(.Items(i).FindControl("hidOthIsRemoved"), HtmlInputHidden).Value
                            'D/Visit Report/Resolve
                            chartrow1("DOC_RESOLVEDDOCODE") = CType(.Items(i).FindControl("hidOthResolvedDr"), HtmlInputHidden).Value
                            chartrow1("DON_RESOLVEDATAGE") = Val(CType(.Items(i).FindControl("hidOthResolvedAtAge"), HtmlInputHidden).Value)
                            chartrow1("DOC_RESOLVEDATAGETYPE") = CType(.Items(i).FindControl("hidOthResolvedAtAgeType"), HtmlInputHidden).Value
                            chartrow1("DOD_RESOLVEDDATE") = CType(.Items(i).FindControl("hidOthResolvedDate"), HtmlInputHidden).Value
                            If CType(.Items(i).FindControl("chkOthCurrent"), HtmlInputCheckBox).Checked Then
                                chartrow1("DOC_CURCONSULT") = "Y"
                            Else
                                chartrow1("DOC_CURCONSULT") = "N"
                            End If
                            ' rowCnt is overwritten with the row's stored serial, so the new row's
                            ' SlNo continues from the last row's DO_SLNO. Example: serials 4 then
                            ' 9 give SlNo 10; a last unsaved row (0) gives 1.
                            rowCnt = chartrow1("DO_SLNO")
                            othAdvTable.Rows.Add(chartrow1)
                        Next
                    End With

                    Dim footH As Control = rptOtherAdv.Controls(rptOtherAdv.Controls.Count - 1).Controls(0)
                    chartrow1 = othAdvTable.NewRow()
                    chartrow1("SlNo") = rowCnt + 1
                    chartrow1("DOC_DIAGNOSISNAME") = CType(footH.FindControl("txtFooterOthDiagName"), HtmlInputText).Value
                    If IsShowDiagTypeLevel() Then
                        ' As in the main list, the footer dropdowns map by position: index 0
                        ' becomes 1.
                        chartrow1("DON_LEVEL") = CType(footH.FindControl("cmbFooterOthLevel"), HtmlSelect).SelectedIndex + 1
                        chartrow1("DON_TYPE") = CType(footH.FindControl("cmbFooterOthType"), HtmlSelect).SelectedIndex + 1
                    Else
                        chartrow1("DON_LEVEL") = 2
                        chartrow1("DON_TYPE") = 1
                    End If
                    chartrow1("DON_ATAGE") = CType(footH.FindControl("txtFooterOthAtage"), HtmlInputText).Value
                    ' The at-age type value and the visible text of the selected option are stored
                    ' only when an at-age was typed.
                    If Not String.IsNullOrEmpty(CType(footH.FindControl("txtFooterOthAtage"), HtmlInputText).Value) Then
                        chartrow1("DOC_ATAGETYPE") = CType(footH.FindControl("cmbFooterOthAtagetype"), HtmlSelect).Value
                        chartrow1("OthAtAgeTypeDesc") = CType(footH.FindControl("cmbFooterOthAtagetype"), HtmlSelect).Items(CType(footH.FindControl("cmbFooterOthAtagetype"), HtmlSelect).SelectedIndex).Text
                    End If
                    chartrow1("DOD_ONSETDATE") = CType(footH.FindControl("txtFooterOthOnsetdate"), HtmlInputText).Value
                    chartrow1("DON_RANK") = CType(footH.FindControl("txtFooterOthRank"), HtmlInputText).Value
                    chartrow1("DOC_STATUS") = CType(footH.FindControl("cmbFooterOthStatus"), HtmlSelect).Value
                    'D/Visit Report/Resolve
                    chartrow1("DOD_RESOLVEDDATE") = CType(footH.FindControl("txtFooterResolvedDate"), HtmlInputHidden).Value
                    chartrow1("DON_RESOLVEDATAGE") = Val(CType(footH.FindControl("txtFooterResolvedAtAge"), HtmlInputHidden).Value)
                    chartrow1("DOC_RESOLVEDATAGETYPE") = CType(footH.FindControl("txtFooterResolvedAtAgeType"), HtmlInputHidden).Value
                    ' The new row's resolving doctor is the current DoCode. Copied rows keep their
                    ' posted hidOthResolvedDr in AddRow, while DeleteRow overwrites them all with
                    ' DoCode.
                    chartrow1("DOC_RESOLVEDDOCODE") = Request("DoCode")
                    If CType(footH.FindControl("chkFooterOthCurrent"), HtmlInputCheckBox).Checked Then
                        chartrow1("DOC_CURCONSULT") = "Y"
                    Else
                        chartrow1("DOC_CURCONSULT") = "N"
                    End If
                    chartrow1("IsRemoved") = "False"

                    othAdvTable.Rows.Add(chartrow1)
                    footH = Nothing

                    othAdvTable.AcceptChanges()
                    rptOtherAdv.DataSource = othAdvTable
                    rptOtherAdv.DataBind()
                ' DeleteRow reads status from the hidden hidOthStatus field, where AddRow reads
                ' the status dropdown, and copies DO_SLNO without Val.
                Case "DeleteRow" ' Delete a row from the repeater and bind it
                    With rptOtherAdv
                        othAdvTable.Clear()
                        For i As Integer = 0 To rptOtherAdv.Items.Count - 1
                            chartrow1 = othAdvTable.NewRow()
                            rowCnt = rowCnt + 1
                            chartrow1("SlNo") = rowCnt
                            chartrow1("DO_SLNO") = CType(.Items(i).FindControl("hidOthItemSlno"), HtmlInputHidden).Value
                            chartrow1("DOC_DIAGNOSISNAME") = CType(.Items(i).FindControl("hidothDiagname"), HtmlInputHidden).Value
                            If IsShowDiagTypeLevel() Then
                                chartrow1("DON_LEVEL") = CType(.Items(i).FindControl("hidOthLevel"), HtmlInputHidden).Value
                                chartrow1("DON_TYPE") = CType(.Items(i).FindControl("hidOthType"), HtmlInputHidden).Value
                            Else
                                chartrow1("DON_LEVEL") = 2
                                chartrow1("DON_TYPE") = 1
                            End If
                            chartrow1("DON_ATAGE") = CType(.Items(i).FindControl("hidOthAtAge"), HtmlInputHidden).Value
                            If Not String.IsNullOrEmpty(CType(.Items(i).FindControl("hidOthAtAge"), HtmlInputHidden).Value) Then
                                chartrow1("DOC_ATAGETYPE") = CType(.Items(i).FindControl("hidOthAtAgeType"), HtmlInputHidden).Value
                                chartrow1("OthAtAgeTypeDesc") = CType(.Items(i).FindControl("hidOthAtAgeTypeDesc"), HtmlInputHidden).Value
                            End If
                            chartrow1("DOD_ONSETDATE") = CType(.Items(i).FindControl("hidOthOnsetDate"), HtmlInputHidden).Value
                            chartrow1("DON_RANK") = CType(.Items(i).FindControl("textOthRank"), HtmlInputText).Value
                            chartrow1("DOC_STATUS") = CType(.Items(i).FindControl("hidOthStatus"), HtmlInputHidden).Value
                            'D/Visit Report/Resolve
                            chartrow1("DOD_RESOLVEDDATE") = CType(.Items(i).FindControl("hidOthResolvedDate"), HtmlInputHidden).Value
                            chartrow1("DON_RESOLVEDATAGE") = Val(CType(.Items(i).FindControl("hidOthResolvedAtAge"), HtmlInputHidden).Value)
                            chartrow1("DOC_RESOLVEDATAGETYPE") = CType(.Items(i).FindControl("hidOthResolvedAtAgeType"), HtmlInputHidden).Value
                            chartrow1("DOC_RESOLVEDDOCODE") = Request("DoCode")
                            If CType(.Items(i).FindControl("chkOthCurrent"), HtmlInputCheckBox).Checked Then
                                chartrow1("DOC_CURCONSULT") = "Y"
                            Else
                                chartrow1("DOC_CURCONSULT") = "N"
                            End If
                            chartrow1("IsRemoved") = CType(.Items(i).FindControl("hidOthIsRemoved"), HtmlInputHidden).Value
                            ' The match is a comparison of the command argument with each row's
                            ' hidden serial; the matched row is kept and only flagged removed.
                            If e.CommandArgument = CType(.Items(i).FindControl("hidOthItemSlno"), HtmlInputHidden).Value Then
                                chartrow1("IsRemoved") = "True"
                            End If
                            othAdvTable.Rows.Add(chartrow1)
                        Next
                    End With

                    othAdvTable.AcceptChanges()
                    rptOtherAdv.DataSource = othAdvTable
                    rptOtherAdv.DataBind()

            End Select
        Catch ex1 As Exception
            genfunObj.AddToLogFile("ConsultDiagnosis rptOtherAdv_ItemCommand :" & ex1.Message, "", "", Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Per-item bind logic for the "other diagnosis" repeater. It hides soft-deleted rows, restores
    ''' the status, level and type dropdowns from hidden fields, and toggles the level and type
    ''' cells in items, header and footer. IsShowDiagTypeLevel is called up to four times per item,
    ''' one settings lookup each.
    ''' </summary>
    Protected Sub rptOtherAdv_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles rptOtherAdv.ItemDataBound
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then

            ' Hidden rows stay in Items, so every handler that loops over the repeater still
            ' carries them and their IsRemoved marker.
            If CType(e.Item.FindControl("hidOthIsRemoved"), HtmlInputHidden).Value = "True" Then
                e.Item.Visible = False
            End If

            CType(e.Item.FindControl("cmbOthStatus"), HtmlSelect).Value = CType(e.Item.FindControl("hidOthStatus"), HtmlInputHidden).Value

            ' *** Toggle visibility for level & type columns in the item template
            Dim itemLevel As Control = e.Item.FindControl("tdOthLevel")
            Dim itemType As Control = e.Item.FindControl("tdOthType")
            If itemLevel IsNot Nothing Then itemLevel.Visible = IsShowDiagTypeLevel()
            If itemType IsNot Nothing Then itemType.Visible = IsShowDiagTypeLevel()

            ' The level and type dropdowns are filled only when their cells are shown.
            If IsShowDiagTypeLevel() = True Then
                CType(e.Item.FindControl("cmbOthLevel"), HtmlSelect).Value = CType(e.Item.FindControl("hidOthLevel"), HtmlInputHidden).Value
                CType(e.Item.FindControl("cmbOthType"), HtmlSelect).Value = CType(e.Item.FindControl("hidOthType"), HtmlInputHidden).Value

            End If


        End If

        If e.Item.ItemType = ListItemType.Header Then

            ' *** Toggle visibility for level & type columns in the header template
            Dim headerLevel As Control = e.Item.FindControl("thOthLevel")
            Dim headerType As Control = e.Item.FindControl("thOthType")
            If headerLevel IsNot Nothing Then headerLevel.Visible = IsShowDiagTypeLevel()
            If headerType IsNot Nothing Then headerType.Visible = IsShowDiagTypeLevel()

        End If

        If e.Item.ItemType = ListItemType.Footer Then

            ' *** Toggle visibility for level & type columns in the footer template
            Dim footerLevel As Control = e.Item.FindControl("tdFootOthLevel")
            Dim footerType As Control = e.Item.FindControl("tdFootOthType")
            If footerLevel IsNot Nothing Then footerLevel.Visible = IsShowDiagTypeLevel()
            If footerType IsNot Nothing Then footerType.Visible = IsShowDiagTypeLevel()

        End If
    End Sub
    ''' <summary>
    ''' Loads the doctor's settings for WI. It only ever sets the hide flags to True and relies on
    ''' their per-request False defaults otherwise. Errors are logged and leave both flags False.
    ''' </summary>
    Private Sub MandatoryVeriableSet()
        Try
            Dim drSettings As New DoctorSettingsDto
            Dim bllSettings As New SettingsBLL
            drSettings = bllSettings.GetDoctorSettings(Request("DoCode"))
            If drSettings.HideDiagnosisMessage = True Then
                _IsHideDiagnosisMsg = True
            End If
            If drSettings.HidePrescriptionColumns = True Then
                _IsHideColumns = True
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
        End Try
    End Sub

    '''<summary>
    ''' Others Advisory
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub btAddTemp_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAddTemp.ServerClick
        ' Bulk-adds "other diagnosis" rows from the pipe-separated names in hdnRptSrc. The
        ' existing rows are copied first, exactly as the AddRow command does, so their posted
        ' edits are kept. Each name becomes a current, not-removed row with only its name and SlNo
        ' filled. The tabular section is then shown in place of the free-text box. Errors are only
        ' logged.
        Dim genfunObj As New GenFunction
        Dim rowCnt As Integer = 0
        Dim othAdvTable As New DataTable
        Dim chartrow1 As DataRow
        Try
            othAdvTable.Columns.Add("SlNo")
            othAdvTable.Columns.Add("DO_SLNO")
            othAdvTable.Columns.Add("DOC_DIAGNOSISNAME")
            othAdvTable.Columns.Add("DON_LEVEL")
            othAdvTable.Columns.Add("DON_TYPE")
            othAdvTable.Columns.Add("DON_ATAGE")
            othAdvTable.Columns.Add("DOC_ATAGETYPE")
            othAdvTable.Columns.Add("OthAtAgeTypeDesc")
            othAdvTable.Columns.Add("DOD_ONSETDATE")
            othAdvTable.Columns.Add("DON_RANK")
            othAdvTable.Columns.Add("DOC_STATUS")
            othAdvTable.Columns.Add("DOC_CURCONSULT")
            othAdvTable.Columns.Add("DOC_RESOLVEDDOCODE")
            othAdvTable.Columns.Add("DOC_RESOLVEDATAGETYPE")
            othAdvTable.Columns.Add("DON_RESOLVEDATAGE")
            othAdvTable.Columns.Add("DOD_RESOLVEDDATE")
            othAdvTable.Columns.Add("IsRemoved")

            With rptOtherAdv
                othAdvTable.Clear()
                For i As Integer = 0 To rptOtherAdv.Items.Count - 1
                    chartrow1 = othAdvTable.NewRow()
                    rowCnt = rowCnt + 1
                    chartrow1("SlNo") = rowCnt
                    chartrow1("DO_SLNO") = Val(CType(.Items(i).FindControl("hidOthItemSlno"), HtmlInputHidden).Value)
                    chartrow1("DOC_DIAGNOSISNAME") = CType(.Items(i).FindControl("hidothDiagname"), HtmlInputHidden).Value
                    If IsShowDiagTypeLevel() Then
                        chartrow1("DON_LEVEL") = CType(.Items(i).FindControl("hidOthLevel"), HtmlInputHidden).Value
                        chartrow1("DON_TYPE") = CType(.Items(i).FindControl("hidOthType"), HtmlInputHidden).Value
                    Else
                        chartrow1("DON_LEVEL") = 2
                        chartrow1("DON_TYPE") = 1
                    End If
                    chartrow1("DON_ATAGE") = CType(.Items(i).FindControl("hidOthAtAge"), HtmlInputHidden).Value
                    If Not String.IsNullOrEmpty(CType(.Items(i).FindControl("hidOthAtAge"), HtmlInputHidden).Value) Then
                        chartrow1("DOC_ATAGETYPE") = CType(.Items(i).FindControl("hidOthAtAgeType"), HtmlInputHidden).Value
                        chartrow1("OthAtAgeTypeDesc") = CType(.Items(i).FindControl("hidOthAtAgeTypeDesc"), HtmlInputHidden).Value
                    End If
                    chartrow1("DOD_ONSETDATE") = CType(.Items(i).FindControl("hidOthOnsetDate"), HtmlInputHidden).Value
                    chartrow1("DON_RANK") = CType(.Items(i).FindControl("textOthRank"), HtmlInputText).Value
                    chartrow1("DOC_STATUS") = CType(.Items(i).FindControl("cmbOthStatus"), HtmlSelect).Value
                    chartrow1("IsRemoved") = CType(.Items(i).FindControl("hidOthIsRemoved"), HtmlInputHidden).Value
                    'D/Visit Report
                    chartrow1("DOC_RESOLVEDDOCODE") = CType(.Items(i).FindControl("hidOthResolvedDr"), HtmlInputHidden).Value
                    chartrow1("DON_RESOLVEDATAGE") = Val(CType(.Items(i).FindControl("hidOthResolvedAtAge"), HtmlInputHidden).Value)
                    chartrow1("DOC_RESOLVEDATAGETYPE") = CType(.Items(i).FindControl("hidOthResolvedAtAgeType"), HtmlInputHidden).Value
                    chartrow1("DOD_RESOLVEDDATE") = CType(.Items(i).FindControl("hidOthResolvedDate"), HtmlInputHidden).Value
                    If CType(.Items(i).FindControl("chkOthCurrent"), HtmlInputCheckBox).Checked Then
                        chartrow1("DOC_CURCONSULT") = "Y"
                    Else
                        chartrow1("DOC_CURCONSULT") = "N"
                    End If
                    ' As in the AddRow command, the display counter continues from the last copied
                    ' row's stored serial.
                    rowCnt = chartrow1("DO_SLNO")
                    othAdvTable.Rows.Add(chartrow1)
                Next
            End With

            ' Empty pieces are skipped, so a trailing or doubled separator adds nothing. Example:
            ' "Asthma|Diabetes|" adds two rows.
            Dim allent As String() = hdnRptSrc.Value.Split("|")
            For Each str As String In allent
                If Not String.IsNullOrEmpty(str) Then

                    chartrow1 = othAdvTable.NewRow()
                    rowCnt = rowCnt + 1
                    chartrow1("SlNo") = rowCnt
                    chartrow1("DOC_DIAGNOSISNAME") = str
                    chartrow1("DOC_CURCONSULT") = "Y"
                    chartrow1("IsRemoved") = "False"
                    othAdvTable.Rows.Add(chartrow1)
                End If
            Next

            othAdvTable.AcceptChanges()
            rptOtherAdv.DataSource = othAdvTable
            rptOtherAdv.DataBind()

            ' After a bulk add, the tabular section replaces the free-text box on the client
            ' whatever mode the page opened in.
            genfunObj.RunScript(Me, "$('#txtOtherDiagnosis').hide();", True)
            genfunObj.RunScript(Me, "$('#dvRptOthr').show();", True)


        Catch ex As Exception
            genfunObj.AddToLogFile("Method Name : " & MethodBase.GetCurrentMethod().Name & ", Exception Name: " & ex.Message & " Exception Source : " & ex.Source, "", "", Nothing)
        End Try
    End Sub
End Class
