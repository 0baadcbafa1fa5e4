Imports System.Reflection
Imports Cylaza.Mediware.CAS.Domain
Imports Mono.Data.Sqlite

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' The patient's problem list: coded diagnoses (CONSULT_DIAGNOSIS) and free-text other
    ''' diagnoses (OTHER_DIAGNOSIS), kept per patient across doctors, visits and admissions.
    ''' </summary>
    Public Class ConsultDiagnosisBLL
        ''' <summary>
        ''' SQL CASE template filled by String.Format, where {0} is a column expression and not a
        ''' value. For example, String.Format(AgeTypeDescSql, "CD.CDC_ATAGETYPE") turns 'M' into
        ''' 'Months', and NULL or any other code into ''. Both load queries use it for their
        ''' age-type description columns.
        ''' </summary>
        Friend Const AgeTypeDescSql As String = "CASE {0} WHEN 'D' THEN 'Days' WHEN 'M' THEN 'Months' WHEN 'Y' THEN 'Years' ELSE '' END"

        ''' <summary>
        ''' The patient's coded diagnoses (every doctor's), the doctor's own first, then principal
        ''' before secondary, by rank. Favourite is Y when the ICD is one of doCode's favourites,
        ''' IcdExcluded Y when it is excluded for the patient, OPC_VERIFY Y when medical records
        ''' verified the ICD on one of the patient's visits or discharge summaries. Dates are
        ''' dd/MM/yyyy text, DOB dd-MM-yyyy (NULL when unknown). currentOnly: only the rows marked
        ''' as current consultation.
        ''' </summary>
        Public Function LoadConsultDiagnosis(ByVal ptNo As String, ByVal doCode As String, ByVal currentOnly As Boolean) As DataTable
            ' The text is built only from fixed fragments and column names (ExcludedIcdCondition
            ' gets "CD.ICD_CODE" and "CD.PT_NO"), so patient, doctor and filter values reach the
            ' query only as parameters. The master join takes the version stored on the row, or,
            ' when that is NULL or empty, the highest ICD_VERSION of the code in ICD_MASTER. A
            ' code with no master row still comes back, with an empty description. A missing level
            ' reads as 2 and a missing type as 1. Removed 'False' and Saved 1 are the same
            ' constants on every row.
            Dim sql As String =
                "SELECT CD.CD_SLNO, CD.ICD_CODE, COALESCE(IM.ICD_DESC, '') AS ICD_DESC, " &
                "COALESCE(NULLIF(CD.CDC_ICDVERSION, ''), IM.ICD_VERSION, '') AS ICD_VERSION, " &
                "COALESCE(CD.CDN_LEVEL, 2) AS ICD_LEVEL, COALESCE(CD.CDN_TYPE, 1) AS ICD_TYPE, " &
                "CASE WHEN EXISTS (SELECT 1 FROM DOC_FAVOURITE_DIAGNOSIS F WHERE F.DO_CODE = @DoCode AND F.ICD_CODE = CD.ICD_CODE) THEN 'Y' ELSE 'N' END AS Favourite, " &
                "CASE WHEN " & DiagnosisBLL.ExcludedIcdCondition("CD.ICD_CODE", "CD.PT_NO") & " THEN 'Y' ELSE 'N' END AS IcdExcluded, " &
                "CD.CDN_ATAGE AS Atage, CD.CDC_ATAGETYPE AS Atagetype, " &
                String.Format(AgeTypeDescSql, "CD.CDC_ATAGETYPE") & " AS AtAgeTypeDesc, " &
                "strftime('%d/%m/%Y', CD.CDD_ONSETDATE) AS Onsetdate, CD.CDN_RANK AS Rank, " &
                "COALESCE(CD.CDC_STATUS, 'A') AS Status, COALESCE(CD.CDC_CURCONSULT, 'N') AS CURCONSULT, " &
                "strftime('%d/%m/%Y', CD.CDD_RESOLVEDDATE) AS RESOLVEDDATE, CD.CDN_RESOLVEDATAGE AS RESOLVEDATAGE, " &
                "CD.CDC_RESOLVEDATAGETYPE AS RESOLVEDATAGETYPE, CD.CDC_RESOLVEDDOCODE AS RESOLVEDDOCODE, " &
                "CASE WHEN EXISTS (SELECT 1 FROM OP_DIAGNOSIS V WHERE V.PT_NO = CD.PT_NO AND V.ICD_CODE = CD.ICD_CODE AND V.ODC_VERIFY = 'Y') " &
                "  OR EXISTS (SELECT 1 FROM DISCHARGE_DIAGNOSIS V WHERE V.PT_NO = CD.PT_NO AND V.ICD_CODE = CD.ICD_CODE AND V.DDC_VERIFY = 'Y') " &
                "THEN 'Y' ELSE 'N' END AS OPC_VERIFY, " &
                "IM.DGCAT_CODE, 'False' AS Removed, 1 AS Saved, strftime('%d-%m-%Y', P.PTD_DOB) AS DOB " &
                "FROM CONSULT_DIAGNOSIS CD " &
                "LEFT JOIN PATIENT P ON P.PT_NO = CD.PT_NO " &
                "LEFT JOIN ICD_MASTER IM ON IM.ICD_CODE = CD.ICD_CODE " &
                "  AND IM.ICD_VERSION = COALESCE(NULLIF(CD.CDC_ICDVERSION, ''), (SELECT MAX(M2.ICD_VERSION) FROM ICD_MASTER M2 WHERE M2.ICD_CODE = CD.ICD_CODE)) " &
                "WHERE CD.PT_NO = @PtNo AND (@CurrentOnly = 0 OR CD.CDC_CURCONSULT = 'Y') " &
                "ORDER BY CASE WHEN CD.DO_CODE = @DoCode THEN 0 ELSE 1 END, ICD_LEVEL, COALESCE(CD.CDN_RANK, 999999), CD.CD_SLNO"
            ' Rows sort with the doctor's own first, then level 1 before 2, then by rank with NULL
            ' ranks after ranked ones (999999), then by key. So another doctor's level-1 row
            ' follows this doctor's level-2 row. It runs on a connection of its own and has no
            ' Try, so database errors reach the caller. @CurrentOnly goes as 1 or 0 because the
            ' SQL tests it against 0.
            Return DataAccess.GetDataTable(sql,
                DataAccess.P("@PtNo", DataAccess.Text(ptNo)),
                DataAccess.P("@DoCode", DataAccess.Text(doCode)),
                DataAccess.P("@CurrentOnly", If(currentOnly, 1, 0)))
        End Function

        ''' <summary>
        ''' The patient's other (free-text) diagnoses by rank; dates dd/MM/yyyy text. currentOnly:
        ''' only the rows marked as current consultation. Nothing on a database error.
        ''' </summary>
        Public Function LoadOtherDiagnosis(ByVal ptNo As String, ByVal currentOnly As Boolean) As DataTable
            ' Unlike LoadConsultDiagnosis, any exception here, including one opening the
            ' connection, is logged and turns into Nothing. A caller must therefore test for
            ' Nothing as well as for an empty table.
            Try
                ' A missing level reads as 2, type as 1, status as 'A' and current flag as 'N'.
                ' NULL ranks sort last: ranks 2, NULL and 1 come out as 1, 2, NULL, and rows of
                ' equal rank keep key order.
                Dim sql As String =
                    "SELECT DO_SLNO, DOC_DIAGNOSISNAME, COALESCE(DON_LEVEL, 2) AS DON_LEVEL, COALESCE(DON_TYPE, 1) AS DON_TYPE, " &
                    "DON_ATAGE, DOC_ATAGETYPE, " & String.Format(AgeTypeDescSql, "DOC_ATAGETYPE") & " AS OthAtAgeTypeDesc, " &
                    "strftime('%d/%m/%Y', DOD_ONSETDATE) AS DOD_ONSETDATE, DON_RANK, COALESCE(DOC_STATUS, 'A') AS DOC_STATUS, " &
                    "COALESCE(DOC_CURCONSULT, 'N') AS DOC_CURCONSULT, DOC_RESOLVEDDOCODE, DOC_RESOLVEDATAGETYPE, DON_RESOLVEDATAGE, " &
                    "strftime('%d/%m/%Y', DOD_RESOLVEDDATE) AS DOD_RESOLVEDDATE " &
                    "FROM OTHER_DIAGNOSIS WHERE PT_NO = @PtNo AND (@CurrentOnly = 0 OR DOC_CURCONSULT = 'Y') " &
                    "ORDER BY COALESCE(DON_RANK, 999999), DO_SLNO"
                ' Same parameters as the coded load without the doctor; @CurrentOnly = 0 lets
                ' every row of the patient through.
                Return DataAccess.GetDataTable(sql,
                    DataAccess.P("@PtNo", DataAccess.Text(ptNo)),
                    DataAccess.P("@CurrentOnly", If(currentOnly, 1, 0)))
            Catch ex As Exception
                ' Logged under this method's name through Log below, with the exception message
                ' only.
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Saves the problem list rows, and the other diagnoses unless otherList is Nothing, in one
        ''' transaction: key 0 inserts (or updates the patient's existing row of that ICD), a key
        ''' updates, Removed deletes. False, with nothing saved, on any error.
        ''' </summary>
        Public Function Save(ByVal list As List(Of ConsultDiagnosisDto), ByVal otherList As List(Of OtherDiagnosisDetails)) As Boolean
            ' Every statement below runs in one transaction. An exception from any row, including
            ' the ArgumentException of a row lacking patient, code or name, skips Commit, and
            ' disposing the uncommitted transaction rolls back every row already written in this
            ' call.
            Try
                ' Taken once, so every row this call inserts or updates carries the same created
                ' or modified time, from the local clock, to the second.
                Dim stamp As String = DataAccess.IsoDateTime(DateTime.Now)
                Using cn As SqliteConnection = DataAccess.OpenConnection()
                    ' cn and tr are handed to each row helper so that all their statements join
                    ' this one transaction.
                    Using tr As SqliteTransaction = cn.BeginTransaction()
                        ' Rows run in list order, and the order matters. A key-0 row looks up the
                        ' patient's existing row of its ICD. If a removed row of that ICD comes
                        ' first, the key-0 row inserts anew; if the removed row comes after, the
                        ' key-0 row updates the old row and the removal then deletes it.
                        If list IsNot Nothing Then
                            For Each item As ConsultDiagnosisDto In list
                                SaveConsultRow(cn, tr, item, stamp)
                            Next
                        End If
                        ' Nothing leaves the other diagnoses untouched; an empty list writes
                        ' nothing either but still opens and commits.
                        If otherList IsNot Nothing Then
                            For Each item As OtherDiagnosisDetails In otherList
                                SaveOtherRow(cn, tr, item, stamp)
                            Next
                        End If
                        ' Reached only when every row of both lists succeeded.
                        tr.Commit()
                    End Using
                End Using
                ' True also when both lists are Nothing and nothing was written.
                Return True
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                ' The caller cannot tell which row failed; only the logged message says why.
                Return False
            End Try
        End Function

        Private Shared Sub SaveConsultRow(ByVal cn As SqliteConnection, ByVal tr As SqliteTransaction, ByVal item As ConsultDiagnosisDto, ByVal stamp As String)
            ' Trimmed patient number. It is part of every WHERE below, so a key that belongs to
            ' another patient deletes or updates nothing.
            Dim ptNo As String = DataAccess.Text(item.PT_NO)
            If item.Removed Then
                ' A removed row that was never saved (key 0 or less) needs no statement. Removed
                ' rows skip the checks below.
                If item.CD_SLNO > 0 Then
                    DataAccess.Execute(cn, tr, "DELETE FROM CONSULT_DIAGNOSIS WHERE CD_SLNO = @Slno AND PT_NO = @PtNo",
                                       DataAccess.P("@Slno", item.CD_SLNO), DataAccess.P("@PtNo", ptNo))
                End If
                Return
            End If
            Dim icd As String = DataAccess.Text(item.ICD_CODE)
            ' Thrown to abort the whole save: Save catches it, rolls back the transaction and
            ' returns False.
            If ptNo.Length = 0 OrElse icd.Length = 0 Then Throw New ArgumentException("A diagnosis needs a patient and an ICD code.")

            Dim slno As Integer = item.CD_SLNO
            If slno <= 0 Then
                ' A new row for an ICD the patient already has reuses that row, the one with the
                ' lowest key, instead of adding a duplicate. Scalar gives Nothing when there is no
                ' such row, which If turns into 0, leading to an insert.
                slno = CInt(If(DataAccess.Scalar(cn, tr, "SELECT CD_SLNO FROM CONSULT_DIAGNOSIS WHERE PT_NO = @PtNo AND ICD_CODE = @Icd ORDER BY CD_SLNO LIMIT 1",
                                                 DataAccess.P("@PtNo", ptNo), DataAccess.P("@Icd", icd)), 0))
            End If
            ' Trimmed and upper-cased, with empty meaning 'A': ' r ' is stored as 'R'.
            Dim status As String = DataAccess.Text(item.CDC_STATUS).ToUpperInvariant()
            If status.Length = 0 Then status = "A"
            ' Values are normalised here. Level 1 stays 1 and anything else becomes 2; type 2
            ' stays 2 and anything else becomes 1. Current is 'Y' only for y or Y. IsoDate turns
            ' no date or Date.MinValue into NULL, and empty text becomes NULL. DataFrom keeps 'W'
            ' and makes anything else 'E'.
            Dim prms() As SqliteParameter = {
                DataAccess.P("@Slno", slno),
                DataAccess.P("@PtNo", ptNo),
                DataAccess.P("@DoCode", DataAccess.TextOrNull(item.DO_CODE)),
                DataAccess.P("@Icd", icd),
                DataAccess.P("@IcdVersion", DataAccess.TextOrNull(item.CDC_ICDVERSION)),
                DataAccess.P("@Level", If(item.CDN_LEVEL = 1, 1, 2)),
                DataAccess.P("@Type", If(item.CDN_TYPE = 2, 2, 1)),
                DataAccess.P("@AtAge", item.CDN_ATAGE),
                DataAccess.P("@AtAgeType", DataAccess.TextOrNull(item.CDC_ATAGETYPE)),
                DataAccess.P("@Onset", DataAccess.IsoDate(item.CDD_ONSETDATE)),
                DataAccess.P("@Rank", item.CDN_RANK),
                DataAccess.P("@Status", status),
                DataAccess.P("@Current", If(DataAccess.Text(item.CDC_CURCONSULT).ToUpperInvariant() = "Y", "Y", "N")),
                DataAccess.P("@Resolved", DataAccess.IsoDate(item.CDD_RESOLVEDDATE)),
                DataAccess.P("@ResolvedAge", item.CDN_RESOLVEDATAGE),
                DataAccess.P("@ResolvedAgeType", DataAccess.TextOrNull(item.CDC_RESOLVEDATAGETYPE)),
                DataAccess.P("@ResolvedDoCode", DataAccess.TextOrNull(item.CDC_RESOLVEDDOCODE)),
                DataAccess.P("@DataFrom", DataAccess.DataFrom(item.CDC_DATAFROM)),
                DataAccess.P("@UsCode", DataAccess.TextOrNull(item.CDC_USCODE)),
                DataAccess.P("@MhCode", DataAccess.TextOrNull(item.CDC_MHCODE)),
                DataAccess.P("@Stamp", stamp)}
            Dim updated As Integer = 0
            If slno > 0 Then
                ' The UPDATE sets neither DO_CODE nor the created date, so a row keeps the doctor
                ' who first added it even when another doctor edits it.
                updated = DataAccess.Execute(cn, tr,
                    "UPDATE CONSULT_DIAGNOSIS SET ICD_CODE = @Icd, CDC_ICDVERSION = @IcdVersion, CDN_LEVEL = @Level, CDN_TYPE = @Type, " &
                    "CDN_ATAGE = @AtAge, CDC_ATAGETYPE = @AtAgeType, CDD_ONSETDATE = @Onset, CDN_RANK = @Rank, CDC_STATUS = @Status, " &
                    "CDC_CURCONSULT = @Current, CDD_RESOLVEDDATE = @Resolved, CDN_RESOLVEDATAGE = @ResolvedAge, " &
                    "CDC_RESOLVEDATAGETYPE = @ResolvedAgeType, CDC_RESOLVEDDOCODE = @ResolvedDoCode, CDC_DATAFROM = @DataFrom, " &
                    "CDC_USCODE = @UsCode, CDC_MHCODE = @MhCode, CDD_MODIFIEDDATE = @Stamp " &
                    "WHERE CD_SLNO = @Slno AND PT_NO = @PtNo", prms)
            End If
            ' Also reached when the key matched no row of this patient, as after a deletion
            ' elsewhere: the data then goes in as a new row rather than being dropped. CloneAll
            ' gives the INSERT its own parameters, since prms already went to the UPDATE command.
            If updated = 0 Then
                DataAccess.Execute(cn, tr,
                    "INSERT INTO CONSULT_DIAGNOSIS (PT_NO, DO_CODE, ICD_CODE, CDC_ICDVERSION, CDN_LEVEL, CDN_TYPE, CDN_ATAGE, CDC_ATAGETYPE, " &
                    "CDD_ONSETDATE, CDN_RANK, CDC_STATUS, CDC_CURCONSULT, CDD_RESOLVEDDATE, CDN_RESOLVEDATAGE, CDC_RESOLVEDATAGETYPE, " &
                    "CDC_RESOLVEDDOCODE, CDC_DATAFROM, CDC_USCODE, CDC_MHCODE, CDD_CREATEDDATE) VALUES " &
                    "(@PtNo, @DoCode, @Icd, @IcdVersion, @Level, @Type, @AtAge, @AtAgeType, @Onset, @Rank, @Status, @Current, @Resolved, " &
                    "@ResolvedAge, @ResolvedAgeType, @ResolvedDoCode, @DataFrom, @UsCode, @MhCode, @Stamp)", CloneAll(prms))
            End If
        End Sub

        Private Shared Sub SaveOtherRow(ByVal cn As SqliteConnection, ByVal tr As SqliteTransaction, ByVal item As OtherDiagnosisDetails, ByVal stamp As String)
            ' Same rules as SaveConsultRow, except that a key-0 row is never matched to an
            ' existing one, so saving the same name twice as new gives two rows.
            Dim ptNo As String = DataAccess.Text(item.PT_NO)
            If item.Removed Then
                If item.DO_SLNO > 0 Then
                    DataAccess.Execute(cn, tr, "DELETE FROM OTHER_DIAGNOSIS WHERE DO_SLNO = @Slno AND PT_NO = @PtNo",
                                       DataAccess.P("@Slno", item.DO_SLNO), DataAccess.P("@PtNo", ptNo))
                End If
                Return
            End If
            Dim name As String = DataAccess.Text(item.DOC_DIAGNOSISNAME)
            If ptNo.Length = 0 OrElse name.Length = 0 Then Throw New ArgumentException("An other diagnosis needs a patient and a name.")
            ' Status defaults to 'A' after trimming and upper-casing, as for coded rows.
            Dim status As String = DataAccess.Text(item.DOC_STATUS).ToUpperInvariant()
            If status.Length = 0 Then status = "A"
            Dim prms() As SqliteParameter = {
                DataAccess.P("@Slno", item.DO_SLNO),
                DataAccess.P("@PtNo", ptNo),
                DataAccess.P("@DoCode", DataAccess.TextOrNull(item.DO_CODE)),
                DataAccess.P("@Name", name),
                DataAccess.P("@Level", If(item.DON_LEVEL = 1, 1, 2)),
                DataAccess.P("@Type", If(item.DON_TYPE = 2, 2, 1)),
                DataAccess.P("@AtAge", item.DON_ATAGE),
                DataAccess.P("@AtAgeType", DataAccess.TextOrNull(item.DOC_ATAGETYPE)),
                DataAccess.P("@Onset", DataAccess.IsoDate(item.DOD_ONSETDATE)),
                DataAccess.P("@Rank", item.DON_RANK),
                DataAccess.P("@Status", status),
                DataAccess.P("@Current", If(DataAccess.Text(item.DOC_CURCONSULT).ToUpperInvariant() = "Y", "Y", "N")),
                DataAccess.P("@Resolved", DataAccess.IsoDate(item.DOD_RESOLVEDDATE)),
                DataAccess.P("@ResolvedAge", item.DON_RESOLVEDATAGE),
                DataAccess.P("@ResolvedAgeType", DataAccess.TextOrNull(item.DOC_RESOLVEDATAGETYPE)),
                DataAccess.P("@ResolvedDoCode", DataAccess.TextOrNull(item.DOC_RESOLVEDDOCODE)),
                DataAccess.P("@UsCode", DataAccess.TextOrNull(item.DOC_USCODE)),
                DataAccess.P("@MhCode", DataAccess.TextOrNull(item.DOC_MHCODE)),
                DataAccess.P("@Stamp", stamp)}
            Dim updated As Integer = 0
            ' The row is inserted when the key is 0 or matches no row of this patient. The UPDATE
            ' leaves DO_CODE and the created date as first stored.
            If item.DO_SLNO > 0 Then
                updated = DataAccess.Execute(cn, tr,
                    "UPDATE OTHER_DIAGNOSIS SET DOC_DIAGNOSISNAME = @Name, DON_LEVEL = @Level, DON_TYPE = @Type, DON_ATAGE = @AtAge, " &
                    "DOC_ATAGETYPE = @AtAgeType, DOD_ONSETDATE = @Onset, DON_RANK = @Rank, DOC_STATUS = @Status, DOC_CURCONSULT = @Current, " &
                    "DOD_RESOLVEDDATE = @Resolved, DON_RESOLVEDATAGE = @ResolvedAge, DOC_RESOLVEDATAGETYPE = @ResolvedAgeType, " &
                    "DOC_RESOLVEDDOCODE = @ResolvedDoCode, DOC_USCODE = @UsCode, DOC_MHCODE = @MhCode, DOD_MODIFIEDDATE = @Stamp " &
                    "WHERE DO_SLNO = @Slno AND PT_NO = @PtNo", prms)
            End If
            If updated = 0 Then
                DataAccess.Execute(cn, tr,
                    "INSERT INTO OTHER_DIAGNOSIS (PT_NO, DO_CODE, DOC_DIAGNOSISNAME, DON_LEVEL, DON_TYPE, DON_ATAGE, DOC_ATAGETYPE, " &
                    "DOD_ONSETDATE, DON_RANK, DOC_STATUS, DOC_CURCONSULT, DOD_RESOLVEDDATE, DON_RESOLVEDATAGE, DOC_RESOLVEDATAGETYPE, " &
                    "DOC_RESOLVEDDOCODE, DOC_USCODE, DOC_MHCODE, DOD_CREATEDDATE) VALUES " &
                    "(@PtNo, @DoCode, @Name, @Level, @Type, @AtAge, @AtAgeType, @Onset, @Rank, @Status, @Current, @Resolved, " &
                    "@ResolvedAge, @ResolvedAgeType, @ResolvedDoCode, @UsCode, @MhCode, @Stamp)", CloneAll(prms))
            End If
        End Sub

        ''' <summary>Fresh copies of parameters (a parameter belongs to one command).</summary>
        Private Shared Function CloneAll(ByVal prms() As SqliteParameter) As SqliteParameter()
            ' Copies keep only name and value. A DBNull value passes through P unchanged, since P
            ' replaces only Nothing.
            Return prms.Select(Function(x) DataAccess.P(x.ParameterName, x.Value)).ToArray()
        End Function

        Private Shared Sub Log(ByVal method As String, ByVal ex As Exception)
            Dim genFun As New GenFunction
            ' The entry reads "ConsultDiagnosisBLL <method> : <message>", without the stack trace
            ' or inner exceptions.
            genFun.AddToLogFile("ConsultDiagnosisBLL " & method & " : " & ex.Message, "", "", Nothing)
        End Sub
    End Class
End Namespace
