Imports System.Globalization
Imports System.Reflection
Imports Cylaza.Mediware.CAS.Domain
Imports Mono.Data.Sqlite

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Discharge diagnoses: the admission's discharge summary (DISCHARGE_SUMMARY) with its coded
    ''' diagnoses (DISCHARGE_DIAGNOSIS), and the admission's dates (IP_ADMISSION).
    ''' </summary>
    Public Class DischargeDiagnosisBLL
        ''' <summary>The admission's discharge summary (DS_SLNO, DSC_DIAGNOSIS, ...), latest first; no row when none.</summary>
        Public Function GetDischargeSummary(ByVal ipNo As String) As DataTable
            ' DSC_APPROVAL is read through COALESCE, so a summary whose approval was never set
            ' reads as 'N' and callers need not handle NULL.
            Return DataAccess.GetDataTable(
                "SELECT DS_SLNO, IP_NO, PT_NO, DO_CODE, DSC_DIAGNOSIS, COALESCE(DSC_APPROVAL, 'N') AS DSC_APPROVAL " &
                "FROM DISCHARGE_SUMMARY WHERE IP_NO = @IpNo ORDER BY DS_SLNO DESC",
                DataAccess.P("@IpNo", DataAccess.Text(ipNo)))
        End Function

        ''' <summary>The patient's age today (PTN_YEARAGE, PTN_MONTHAGE, PTN_DAYAGE), as DiagnosisBLL.GetPatAge.</summary>
        Public Function GetPatAge(ByVal ptNo As String) As DataTable
            ' Hands the work to DiagnosisBLL, so both classes compute the age in the same way.
            Dim diagnosis As New DiagnosisBLL
            Return diagnosis.GetPatAge(ptNo)
        End Function

        ''' <summary>
        ''' The admission (IP_NO, PT_NO) with Admitdate as text dd/MM/yyyy hh:mm:ss tt (invariant
        ''' culture) and Ipd_disc the discharge date, Date.MinValue while not discharged (never
        ''' DBNull). No row for an unknown admission.
        ''' </summary>
        Public Function GetIPadmissDischarge(ByVal ipNo As String) As DataTable
            ' The columns are declared before the query runs, so an unknown admission still
            ' returns a table with this shape, only empty.
            Dim result As New DataTable
            result.Columns.Add("IP_NO", GetType(String))
            result.Columns.Add("PT_NO", GetType(String))
            result.Columns.Add("Admitdate", GetType(String))
            result.Columns.Add("Ipd_disc", GetType(Date))
            ' The dates come back as stored text and are parsed below, not by the provider.
            Dim dt As DataTable = DataAccess.GetDataTable(
                "SELECT IP_NO, PT_NO, IPD_ADMITDATE, IPD_DISCHARGEDATE FROM IP_ADMISSION WHERE IP_NO = @IpNo",
                DataAccess.P("@IpNo", DataAccess.Text(ipNo)))
            For Each row As DataRow In dt.Rows
                ' When ParseIso gives no value, Admitdate becomes "" and Ipd_disc becomes
                ' Date.MinValue.
                Dim admitted As Date? = DataAccess.ParseIso(row("IPD_ADMITDATE"))
                Dim discharged As Date? = DataAccess.ParseIso(row("IPD_DISCHARGEDATE"))
                ' "hh" is the 12-hour clock and "tt" the AM/PM marker, so a 14:05 admission is
                ' written as 02:05:00 PM.
                result.Rows.Add(DataAccess.Text(row("IP_NO")), DataAccess.Text(row("PT_NO")),
                                If(admitted.HasValue, admitted.Value.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture), ""),
                                If(discharged, Date.MinValue))
            Next
            Return result
        End Function

        ''' <summary>
        ''' Saves a discharge summary and its coded diagnoses in one transaction. mode "": creates
        ''' the admission's summary (DSC_DIAGNOSIS the other-diagnosis text, not approved) with the
        ''' diagnoses of DischargeDiagList. mode "E": updates summary DSSlNo and makes its diagnoses
        ''' the list (ICDs not in it deleted, the others updated or inserted; a verification keeps
        ''' its user and date unless new ones are given). The text is stored as given. source "W"
        ''' marks the summary as from medical records; atageType, atagetyp, aage and n are not used
        ''' (the page passes them empty, n as 0). False, with nothing saved, on any error.
        ''' </summary>
        Public Function SaveEditDischargeDiagnosis(ByVal mast As DischargeDiagnosisMastDto, ByVal mode As String, ByVal source As String,
                                                   ByVal atageType As String, ByVal atagetyp As String, ByVal aage As String, ByVal n As Integer) As Boolean
            ' Every failure, including the argument checks, lands in the Catch below, so callers
            ' only ever see True or False.
            Try
                If mast Is Nothing Then Throw New ArgumentNullException("mast")
                Dim ipNo As String = DataAccess.Text(mast.IPNO)
                Dim ptNo As String = DataAccess.Text(mast.PT_NO)
                If ipNo.Length = 0 OrElse ptNo.Length = 0 Then Throw New ArgumentException("The admission and patient are required.")
                ' The mode is upper-cased first, so "e" selects the edit branch just as "E" does.
                Dim editMode As String = DataAccess.Text(mode).ToUpperInvariant()
                Dim other As String = If(mast.OtherDiagnosis, "")
                ' One timestamp is taken here and shared by the summary and every diagnosis row
                ' written in this call.
                Dim stamp As String = DataAccess.IsoDateTime(DateTime.Now)
                Dim dataFrom As String = DataAccess.DataFrom(source)

                ' Everything below uses this one connection and transaction, and only the Commit
                ' at the end makes it permanent.
                Using cn As SqliteConnection = DataAccess.OpenConnection()
                    Using tr As SqliteTransaction = cn.BeginTransaction()
                        Dim dsSlNo As Integer
                        ' Both summary statements use this parameter set; each call builds a new
                        ' array.
                        Dim summaryPrms As Func(Of SqliteParameter()) = Function() New SqliteParameter() {
                            DataAccess.P("@IpNo", ipNo), DataAccess.P("@PtNo", ptNo), DataAccess.P("@DoCode", DataAccess.TextOrNull(mast.DO_CODE)),
                            DataAccess.P("@Admit", DataAccess.IsoDateTime(mast.IPD_date)), DataAccess.P("@Disc", DataAccess.IsoDateTime(mast.IPD_disc)),
                            DataAccess.P("@Other", other), DataAccess.P("@DayAge", mast.DayAge), DataAccess.P("@MonthAge", mast.MonthAge),
                            DataAccess.P("@YearAge", mast.YearAge), DataAccess.P("@DataFrom", dataFrom),
                            DataAccess.P("@UsCode", DataAccess.TextOrNull(mast.US_CODE)), DataAccess.P("@Stamp", stamp),
                            DataAccess.P("@DsSlNo", mast.DSSlNo)}
                        Select Case editMode
                            Case ""
                                DataAccess.Execute(cn, tr,
                                    "INSERT INTO DISCHARGE_SUMMARY (IP_NO, PT_NO, DO_CODE, DSD_ADMITDATE, DSD_DISCHARGEDATE, DSC_DIAGNOSIS, DSC_APPROVAL, " &
                                    "DSN_DAYAGE, DSN_MONTHAGE, DSN_YEARAGE, DSC_DATAFROM, DSC_USCODE, DSD_CREATEDDATE) VALUES " &
                                    "(@IpNo, @PtNo, @DoCode, @Admit, @Disc, @Other, 'N', @DayAge, @MonthAge, @YearAge, @DataFrom, @UsCode, @Stamp)",
                                    summaryPrms())
                                ' The new summary's key is read on the same connection and
                                ' transaction, and it ties the diagnoses below to it.
                                dsSlNo = DataAccess.LastInsertId(cn, tr)
                            Case "E"
                                ' The update is limited to the given admission as well as DSSlNo,
                                ' so a summary number from another admission matches no row. A
                                ' NULL @Admit or @Disc keeps the stored date.
                                If DataAccess.Execute(cn, tr,
                                        "UPDATE DISCHARGE_SUMMARY SET DSC_DIAGNOSIS = @Other, DSD_ADMITDATE = COALESCE(@Admit, DSD_ADMITDATE), " &
                                        "DSD_DISCHARGEDATE = COALESCE(@Disc, DSD_DISCHARGEDATE), DSN_DAYAGE = @DayAge, DSN_MONTHAGE = @MonthAge, " &
                                        "DSN_YEARAGE = @YearAge, DSC_DATAFROM = @DataFrom, DSC_USCODE = @UsCode, DSD_MODIFIEDDATE = @Stamp " &
                                        "WHERE DS_SLNO = @DsSlNo AND IP_NO = @IpNo", summaryPrms()) = 0 Then
                                    ' Throwing here skips the Commit, so the transaction is never
                                    ' committed and the Catch returns False.
                                    Throw New InvalidOperationException("Discharge summary " & mast.DSSlNo & " of admission " & ipNo & " not found.")
                                End If
                                dsSlNo = mast.DSSlNo
                            Case Else
                                Throw New ArgumentException("Unknown mode '" & mode & "'.")
                        End Select

                        ' The summary's diagnoses become the list.
                        Dim existing As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                        ' This read runs inside the transaction, so it sees the rows of a summary
                        ' inserted just above.
                        For Each row As DataRow In DataAccess.GetDataTable(cn, tr,
                                "SELECT DD_SLNO, ICD_CODE FROM DISCHARGE_DIAGNOSIS WHERE DS_SLNO = @DsSlNo ORDER BY DD_SLNO",
                                DataAccess.P("@DsSlNo", dsSlNo)).Rows
                            Dim code As String = DataAccess.Text(row("ICD_CODE"))
                            ' Rows are read in DD_SLNO order and codes compare case-insensitively,
                            ' so the lowest row of each code is kept and later copies are deleted.
                            ' For example, rows 4 'A01' and 7 'a01' leave existing as {A01: 4} and
                            ' row 7 is deleted.
                            If existing.ContainsKey(code) Then
                                DataAccess.Execute(cn, tr, "DELETE FROM DISCHARGE_DIAGNOSIS WHERE DD_SLNO = @Slno", DataAccess.P("@Slno", row("DD_SLNO")))
                            Else
                                existing.Add(code, CInt(row("DD_SLNO")))
                            End If
                        Next
                        Dim wanted As New List(Of DischargeDiagnosisDto)
                        ' Null entries and entries with an empty ICD code are dropped. With no
                        ' list, wanted stays empty, and every existing diagnosis of the summary is
                        ' deleted below.
                        If mast.DischargeDiagList IsNot Nothing Then wanted = mast.DischargeDiagList.Where(Function(d) d IsNot Nothing AndAlso DataAccess.Text(d.ICD_CODE).Length > 0).ToList()
                        ' The set compares case-insensitively, like the dictionary, so 'a01' in
                        ' the list keeps a stored 'A01' row.
                        Dim wantedCodes As New HashSet(Of String)(wanted.Select(Function(d) DataAccess.Text(d.ICD_CODE)), StringComparer.OrdinalIgnoreCase)
                        ' The loop runs over a copy, because removing entries from a Dictionary
                        ' while enumerating it would throw.
                        For Each pair As KeyValuePair(Of String, Integer) In existing.ToList()
                            If Not wantedCodes.Contains(pair.Key) Then
                                DataAccess.Execute(cn, tr, "DELETE FROM DISCHARGE_DIAGNOSIS WHERE DD_SLNO = @Slno", DataAccess.P("@Slno", pair.Value))
                                existing.Remove(pair.Key)
                            End If
                        Next
                        ' Surviving codes are updated and new ones are inserted. When a code
                        ' appears twice in the list, the later entry's values win.
                        For Each item As DischargeDiagnosisDto In wanted
                            Dim code As String = DataAccess.Text(item.ICD_CODE)
                            ' Any value other than "Y" (in any case), including an empty one, is
                            ' stored as "N".
                            Dim verify As String = If(DataAccess.Text(item.ICD_Verify).ToUpperInvariant() = "Y", "Y", "N")
                            ' Level is forced to 1 or 2, and any value other than 1 becomes 2.
                            ' Type is forced to 1 or 2, and any value other than 2 becomes 1. The
                            ' doctor and user fall back to the summary's when the item has none.
                            ' DATAFROM falls back to source when empty.
                            Dim prms As New List(Of SqliteParameter) From {
                                DataAccess.P("@DsSlNo", dsSlNo), DataAccess.P("@IpNo", ipNo), DataAccess.P("@PtNo", ptNo),
                                DataAccess.P("@DoCode", DataAccess.TextOrNull(If(item.DO_CODE, mast.DO_CODE))),
                                DataAccess.P("@Icd", code), DataAccess.P("@IcdVersion", DataAccess.TextOrNull(item.ICD_Version)),
                                DataAccess.P("@Level", If(item.level = 1, 1, 2)), DataAccess.P("@Type", If(item.type = 2, 2, 1)),
                                DataAccess.P("@Cat", DataAccess.TextOrNull(item.DGCAT_CODE)),
                                DataAccess.P("@Verify", verify), DataAccess.P("@VerifyUser", DataAccess.TextOrNull(item.DDC_VERIFYUSCODE)),
                                DataAccess.P("@VerifyDate", DataAccess.IsoDate(item.DDC_VERIFYDATE)),
                                DataAccess.P("@DataFrom", DataAccess.DataFrom(If(DataAccess.Text(item.DATAFROM).Length > 0, item.DATAFROM, source))),
                                DataAccess.P("@UsCode", DataAccess.TextOrNull(If(item.US_CODE, mast.US_CODE))), DataAccess.P("@Stamp", stamp)}
                            ' The lookup is case-insensitive, and the UPDATE does not set
                            ' ICD_CODE, so the row keeps the casing it was stored with.
                            If existing.ContainsKey(code) Then
                                prms.Add(DataAccess.P("@Slno", existing(code)))
                                ' The category is the given one, else the ICD_MASTER category,
                                ' else the stored one. When @Verify is 'N', the CASE without ELSE
                                ' clears the verifying user and date. When it is 'Y', blank values
                                ' keep the stored ones.
                                DataAccess.Execute(cn, tr,
                                    "UPDATE DISCHARGE_DIAGNOSIS SET IP_NO = @IpNo, PT_NO = @PtNo, DO_CODE = @DoCode, ICD_VERSION = @IcdVersion, " &
                                    "DDN_LEVEL = @Level, DDN_TYPE = @Type, " &
                                    "DGCAT_CODE = COALESCE(@Cat, (SELECT MAX(M.DGCAT_CODE) FROM ICD_MASTER M WHERE M.ICD_CODE = @Icd), DGCAT_CODE), " &
                                    "DDC_VERIFYUSCODE = CASE WHEN @Verify = 'Y' THEN COALESCE(@VerifyUser, DDC_VERIFYUSCODE) END, " &
                                    "DDD_VERIFYDATE = CASE WHEN @Verify = 'Y' THEN COALESCE(@VerifyDate, DDD_VERIFYDATE) END, " &
                                    "DDC_VERIFY = @Verify, DDC_DATAFROM = @DataFrom, DDC_USCODE = @UsCode, DDD_MODIFIEDDATE = @Stamp " &
                                    "WHERE DD_SLNO = @Slno", prms.ToArray())
                            Else
                                ' Without a given category, ICD_MASTER supplies one, and the
                                ' column is NULL when the code is not in the master. The verifying
                                ' user and date are stored only for 'Y'.
                                DataAccess.Execute(cn, tr,
                                    "INSERT INTO DISCHARGE_DIAGNOSIS (DS_SLNO, IP_NO, PT_NO, DO_CODE, ICD_CODE, ICD_VERSION, DDN_LEVEL, DDN_TYPE, DGCAT_CODE, " &
                                    "DDC_VERIFY, DDC_VERIFYUSCODE, DDD_VERIFYDATE, DDC_DATAFROM, DDC_USCODE, DDD_CREATEDDATE) VALUES " &
                                    "(@DsSlNo, @IpNo, @PtNo, @DoCode, @Icd, @IcdVersion, @Level, @Type, " &
                                    "COALESCE(@Cat, (SELECT MAX(M.DGCAT_CODE) FROM ICD_MASTER M WHERE M.ICD_CODE = @Icd)), " &
                                    "@Verify, CASE WHEN @Verify = 'Y' THEN @VerifyUser END, CASE WHEN @Verify = 'Y' THEN @VerifyDate END, " &
                                    "@DataFrom, @UsCode, @Stamp)", prms.ToArray())
                                ' The new row's key is recorded so that a repeated code later in
                                ' the list updates this row instead of inserting a second one.
                                existing.Add(code, DataAccess.LastInsertId(cn, tr))
                            End If
                        Next
                        ' The commit comes only after the summary and all diagnoses are written,
                        ' so any earlier exception leaves the database as it was.
                        tr.Commit()
                    End Using
                End Using
                Return True
            Catch ex As Exception
                ' Only the method name and the exception message are logged; the exception object
                ' is passed as Nothing.
                Dim genFun As New GenFunction
                genFun.AddToLogFile("DischargeDiagnosisBLL " & MethodBase.GetCurrentMethod().Name & " : " & ex.Message, "", "", Nothing)
                Return False
            End Try
        End Function
    End Class
End Namespace
