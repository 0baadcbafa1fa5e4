Imports System.Globalization
Imports System.Reflection
Imports System.Web
Imports Mono.Data.Sqlite

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Discharge state of admissions (IP_ADMISSION) and the hold on a discharge summary (DISCHARGE_SUMMARY.USER_OPEN).</summary>
    Public Class IPDischargeBLL
        ''' <summary>"" while the patient of the admission is not discharged, else the discharge date as dd/MM/yyyy hh:mm:ss tt.</summary>
        Public Function CheckDischarge(ByVal ipNo As String) As String
            ' Reads only the discharge date column of the admission's row, with the admission
            ' number sent as a query parameter.
            Dim value As Object = DataAccess.Scalar("SELECT IPD_DISCHARGEDATE FROM IP_ADMISSION WHERE IP_NO = @IpNo",
                                                    DataAccess.P("@IpNo", DataAccess.Text(ipNo)))
            Dim text As String = DataAccess.Text(value)
            ' Empty text is taken to mean the patient is not yet discharged, and the caller gets
            ' "" back.
            If text.Length = 0 Then Return ""
            Dim discharged As Date? = DataAccess.ParseIso(text)
            ' When ParseIso cannot read the stored text as a date, that text is returned
            ' unchanged, so callers may see a format other than the one in the summary.
            If Not discharged.HasValue Then Return text
            ' The invariant culture keeps the slashes and the AM/PM designator the same whatever
            ' the server culture. With hh, a stored time of 14:07:09 becomes 02:07:09 PM.
            Return discharged.Value.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Who holds the admission's discharge summary open: USER_OPEN (user code, NULL when nobody)
        ''' and USERName (that user's name). mode "": the session user (Session("UserCode"),
        ''' Session("UserName")) becomes the holder when nobody holds it. mode "C": the session user
        ''' releases the hold, if theirs. No row when the admission has no summary yet; empty on a
        ''' database error.
        ''' </summary>
        Public Function CheckDSOpenUser(ByVal ptNo As String, ByVal ipNo As String, ByVal cvSlNo As String, ByVal mode As String) As DataTable
            ' Every step, including the session read, is inside the Try. Any exception ends in the
            ' empty four-column table built below.
            Try
                Dim userCode As String = "", userName As String = ""
                ' With no current request or no session state, userCode stays "". The hold is then
                ' left untouched, but the summary is still read and returned.
                Dim context As HttpContext = HttpContext.Current
                If context IsNot Nothing AndAlso context.Session IsNot Nothing Then
                    userCode = DataAccess.Text(context.Session("UserCode"))
                    userName = DataAccess.Text(context.Session("UserName"))
                End If
                Using cn As SqliteConnection = DataAccess.OpenConnection()
                    ' The summary lookup, the hold change and the read-back share one transaction,
                    ' so the returned row reflects this call's own update. Nothing is committed
                    ' when an exception is raised before Commit.
                    Using tr As SqliteTransaction = cn.BeginTransaction()
                        ' Takes the highest DS_SLNO of the admission. An empty ptNo or cvSlNo
                        ' turns that filter off, and a summary with a NULL CV_SLNO matches any
                        ' visit. For example, with summaries 3 (CV_SLNO NULL) and 5 (CV_SLNO '2')
                        ' and cvSlNo '7', summary 3 is chosen.
                        Dim dsSlNo As Object = DataAccess.Scalar(cn, tr,
                            "SELECT DS_SLNO FROM DISCHARGE_SUMMARY WHERE IP_NO = @IpNo AND (@PtNo = '' OR PT_NO = @PtNo) " &
                            "AND (@CvSlNo = '' OR CV_SLNO IS NULL OR CV_SLNO = @CvSlNo) ORDER BY DS_SLNO DESC LIMIT 1",
                            DataAccess.P("@IpNo", DataAccess.Text(ipNo)), DataAccess.P("@PtNo", DataAccess.Text(ptNo)),
                            DataAccess.P("@CvSlNo", DataAccess.Text(cvSlNo)))
                        ' Without a summary or a session user, the mode is ignored and only the
                        ' read below runs.
                        If dsSlNo IsNot Nothing AndAlso userCode.Length > 0 Then
                            ' The mode is upper-cased first, so "c" also releases the hold. Any
                            ' mode other than "" or "C" only reads.
                            Select Case DataAccess.Text(mode).ToUpperInvariant()
                                Case ""
                                    ' The COALESCE condition lets the hold be taken only while it
                                    ' is free, so an existing holder and their open date are never
                                    ' overwritten. A caller learns whether it got the hold by
                                    ' comparing the returned USER_OPEN with its own code.
                                    DataAccess.Execute(cn, tr,
                                        "UPDATE DISCHARGE_SUMMARY SET USER_OPEN = @UserCode, USER_OPENNAME = @UserName, USER_OPENDATE = @Stamp " &
                                        "WHERE DS_SLNO = @DsSlNo AND COALESCE(USER_OPEN, '') = ''",
                                        DataAccess.P("@UserCode", userCode), DataAccess.P("@UserName", DataAccess.TextOrNull(userName)),
                                        DataAccess.P("@Stamp", DataAccess.IsoDateTime(DateTime.Now)), DataAccess.P("@DsSlNo", dsSlNo))
                                Case "C"
                                    ' The release matches only the session user's own hold, so a
                                    ' hold kept by another user survives this call.
                                    DataAccess.Execute(cn, tr,
                                        "UPDATE DISCHARGE_SUMMARY SET USER_OPEN = NULL, USER_OPENNAME = NULL, USER_OPENDATE = NULL " &
                                        "WHERE DS_SLNO = @DsSlNo AND USER_OPEN = @UserCode",
                                        DataAccess.P("@UserCode", userCode), DataAccess.P("@DsSlNo", dsSlNo))
                            End Select
                        End If
                        ' An empty USER_OPEN comes back as NULL, and USERName falls back to the
                        ' user code when no name was stored. When no summary was found, -1 stands
                        ' in as the key so the query still returns its columns.
                        Dim result As DataTable = DataAccess.GetDataTable(cn, tr,
                            "SELECT DS_SLNO, NULLIF(USER_OPEN, '') AS USER_OPEN, COALESCE(NULLIF(USER_OPENNAME, ''), USER_OPEN) AS USERName, USER_OPENDATE " &
                            "FROM DISCHARGE_SUMMARY WHERE DS_SLNO = @DsSlNo",
                            DataAccess.P("@DsSlNo", If(dsSlNo, CObj(-1))))
                        ' Commits only after the read, so the update and the returned row succeed
                        ' or fail together.
                        tr.Commit()
                        Return result
                    End Using
                End Using
            Catch ex As Exception
                Dim genFun As New GenFunction
                ' The log entry carries the class and method name so failures can be traced to
                ' this call.
                genFun.AddToLogFile("IPDischargeBLL " & MethodBase.GetCurrentMethod().Name & " : " & ex.Message, "", "", Nothing)
                ' These columns repeat the query's aliases, so callers reading the result by
                ' column name work the same after an error.
                Dim empty As New DataTable
                empty.Columns.Add("DS_SLNO", GetType(Long))
                empty.Columns.Add("USER_OPEN", GetType(String))
                empty.Columns.Add("USERName", GetType(String))
                empty.Columns.Add("USER_OPENDATE", GetType(String))
                Return empty
            End Try
        End Function
    End Class
End Namespace
