Imports System.Reflection
Imports Cylaza.Mediware.CAS.Domain
Imports Mono.Data.Sqlite

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Outpatient diagnoses: the ICD master (ICD_MASTER), ICD exclusions (ICD_EXCLUSION), patient
    ''' ages (PATIENT) and a visit's coded diagnoses per doctor (OP_DIAGNOSIS, OP_CONSULT).
    ''' </summary>
    Public Class DiagnosisBLL
        ''' <summary>
        ''' SQL condition: the ICD (icdExpr) is on an exclusion list that applies to the patient
        ''' (ptExpr): excluded for that patient, or for the patient's payer (PATIENT.INS_CODE).
        ''' </summary>
        Friend Shared Function ExcludedIcdCondition(ByVal icdExpr As String, ByVal ptExpr As String) As String
            Return "EXISTS (SELECT 1 FROM ICD_EXCLUSION X WHERE X.ICD_CODE = " & icdExpr & " AND (X.PT_NO = " & ptExpr &
                   " OR X.INS_CODE = (SELECT XP.INS_CODE FROM PATIENT XP WHERE XP.PT_NO = " & ptExpr & ")))"
        End Function

        ''' <summary>
        ''' True when the ICD code is excluded for the patient (for the patient, or for the
        ''' patient's payer). The exclusion lists are not per visit, doctor or module, so visitNo,
        ''' doCode and moduleCode do not narrow the check.
        ''' </summary>
        Public Function CheckIfExcludedICD(ByVal icd As String, ByVal ptNo As String, ByVal visitNo As String, ByVal doCode As String, ByVal moduleCode As String) As Boolean
            Dim code As String = DataAccess.Text(icd)
            If code.Length = 0 Then Return False
            Dim found As Object = DataAccess.Scalar(
                "SELECT CASE WHEN " & ExcludedIcdCondition("@Icd", "@PtNo") & " THEN 1 ELSE 0 END",
                DataAccess.P("@Icd", code), DataAccess.P("@PtNo", DataAccess.Text(ptNo)))
            Return CInt(If(found, 0)) = 1
        End Function

        ''' <summary>
        ''' The patient's age today as PTN_YEARAGE, PTN_MONTHAGE, PTN_DAYAGE (integers): from the
        ''' date of birth, or else from the age told at registration (PTN_*AGE on PTD_REGDATE);
        ''' 0, 0, 0 when neither is known. No row for an unknown patient.
        ''' </summary>
        Public Function GetPatAge(ByVal ptNo As String) As DataTable
            Dim result As New DataTable
            result.Columns.Add("PTN_YEARAGE", GetType(Integer))
            result.Columns.Add("PTN_MONTHAGE", GetType(Integer))
            result.Columns.Add("PTN_DAYAGE", GetType(Integer))
            Dim dt As DataTable = DataAccess.GetDataTable(
                "SELECT PTD_DOB, PTN_YEARAGE, PTN_MONTHAGE, PTN_DAYAGE, PTD_REGDATE FROM PATIENT WHERE PT_NO = @PtNo",
                DataAccess.P("@PtNo", DataAccess.Text(ptNo)))
            If dt.Rows.Count = 0 Then Return result
            Dim row As DataRow = dt.Rows(0)
            Dim today As Date = Date.Today
            Dim dob As Date? = DataAccess.ParseIso(row("PTD_DOB"))
            If Not dob.HasValue AndAlso Not (IsDBNull(row("PTN_YEARAGE")) AndAlso IsDBNull(row("PTN_MONTHAGE")) AndAlso IsDBNull(row("PTN_DAYAGE"))) Then
                ' Date of birth estimated from the age told at registration.
                Dim told As Date = If(DataAccess.ParseIso(row("PTD_REGDATE")), today).Date
                dob = told.AddYears(-IntOrZero(row("PTN_YEARAGE"))).AddMonths(-IntOrZero(row("PTN_MONTHAGE"))).AddDays(-IntOrZero(row("PTN_DAYAGE")))
            End If
            Dim years As Integer = 0, months As Integer = 0, days As Integer = 0
            If dob.HasValue AndAlso dob.Value.Date <= today Then
                Dim born As Date = dob.Value.Date
                years = today.Year - born.Year
                If born.AddYears(years) > today Then years -= 1
                Dim anchor As Date = born.AddYears(years)
                While anchor.AddMonths(months + 1) <= today
                    months += 1
                End While
                days = (today - anchor.AddMonths(months)).Days
            End If
            result.Rows.Add(years, months, days)
            Return result
        End Function

        Private Shared Function IntOrZero(ByVal value As Object) As Integer
            If value Is Nothing OrElse IsDBNull(value) Then Return 0
            Return CInt(value)
        End Function

        ''' <summary>
        ''' At most 20 ICD master rows (ICD_CODE, ICD_DESC, ICD_VERSION, DGCAT_CODE) whose code
        ''' starts with the text or whose description contains it, ignoring case; codes that start
        ''' with it first. No rows for empty text.
        ''' </summary>
        Public Function SearchICD(ByVal text As String) As DataTable
            Dim term As String = DataAccess.Text(text)
            Dim escaped As String = term.Replace("\", "\\").Replace("%", "\%").Replace("_", "\_")
            Return DataAccess.GetDataTable(
                "SELECT ICD_CODE, ICD_DESC, ICD_VERSION, DGCAT_CODE FROM ICD_MASTER " &
                "WHERE @Term <> '' AND (ICD_CODE LIKE @Prefix ESCAPE '\' OR ICD_DESC LIKE @Contains ESCAPE '\') " &
                "ORDER BY CASE WHEN ICD_CODE LIKE @Prefix ESCAPE '\' THEN 0 ELSE 1 END, ICD_CODE, ICD_VERSION LIMIT 20",
                DataAccess.P("@Term", term),
                DataAccess.P("@Prefix", escaped & "%"),
                DataAccess.P("@Contains", "%" & escaped & "%"))
        End Function

        ''' <summary>
        ''' Saves, in one transaction, the consultation record of the visit and doctor (other
        ''' diagnosis text, ages, user, hospital; inserted or updated) and makes the visit's coded
        ''' diagnoses for that doctor (OP_DIAGNOSIS) the given list: ICDs not in it are deleted,
        ''' the others updated or inserted; a verification keeps its user and date unless new ones
        ''' are given. source "W" marks the data as from medical records (else from the EMR).
        ''' regPhoneNo, atageType, atagetyp, aage and n are not used (the page passes them empty,
        ''' n as 0). False, with nothing saved, on any error.
        ''' </summary>
        Public Function Save(ByVal list As List(Of DiagnosisDto), ByVal consult As OpConsultDto, ByVal source As String, ByVal regPhoneNo As String,
                             ByVal atageType As String, ByVal atagetyp As String, ByVal aage As String, ByVal n As Integer) As Boolean
            Try
                If consult Is Nothing Then Throw New ArgumentNullException("consult")
                Dim visitNo As String = DataAccess.Text(consult.VisitSlNo)
                Dim doCode As String = DataAccess.Text(consult.DoctorCode)
                Dim ptNo As String = DataAccess.Text(consult.PatientNo)
                If visitNo.Length = 0 OrElse doCode.Length = 0 OrElse ptNo.Length = 0 Then Throw New ArgumentException("The visit, doctor and patient are required.")
                Dim dataFrom As String = DataAccess.DataFrom(source)
                Dim stamp As String = DataAccess.IsoDateTime(DateTime.Now)

                Using cn As SqliteConnection = DataAccess.OpenConnection()
                    Using tr As SqliteTransaction = cn.BeginTransaction()
                        ' The consultation record.
                        Dim consultPrms As Func(Of SqliteParameter()) = Function() New SqliteParameter() {
                            DataAccess.P("@VisitNo", visitNo), DataAccess.P("@PtNo", ptNo), DataAccess.P("@DoCode", doCode),
                            DataAccess.P("@VisitDate", DataAccess.IsoDate(consult.VisitDate)),
                            DataAccess.P("@Other", If(consult.OtherDiagnosis, "")),
                            DataAccess.P("@DayAge", consult.DayAge), DataAccess.P("@MonthAge", consult.MonthAge), DataAccess.P("@YearAge", consult.YearAge),
                            DataAccess.P("@DataFrom", dataFrom), DataAccess.P("@UsCode", DataAccess.TextOrNull(consult.UserCode)),
                            DataAccess.P("@MhCode", DataAccess.TextOrNull(consult.MultiHospitalCode)), DataAccess.P("@Stamp", stamp)}
                        Dim updated As Integer = DataAccess.Execute(cn, tr,
                            "UPDATE OP_CONSULT SET PT_NO = @PtNo, OPD_VISITDATE = COALESCE(@VisitDate, OPD_VISITDATE), OPC_OTHERDIAGNOSIS = @Other, " &
                            "OPN_DAYAGE = @DayAge, OPN_MONTHAGE = @MonthAge, OPN_YEARAGE = @YearAge, OPC_DATAFROM = @DataFrom, " &
                            "OPC_USCODE = @UsCode, OPC_MHCODE = @MhCode, OPD_MODIFIEDDATE = @Stamp " &
                            "WHERE VS_SLNO = @VisitNo AND DO_CODE = @DoCode", consultPrms())
                        If updated = 0 Then
                            DataAccess.Execute(cn, tr,
                                "INSERT INTO OP_CONSULT (VS_SLNO, PT_NO, DO_CODE, OPD_VISITDATE, OPC_OTHERDIAGNOSIS, OPN_DAYAGE, OPN_MONTHAGE, OPN_YEARAGE, " &
                                "OPC_DATAFROM, OPC_USCODE, OPC_MHCODE, OPD_CREATEDDATE) VALUES " &
                                "(@VisitNo, @PtNo, @DoCode, @VisitDate, @Other, @DayAge, @MonthAge, @YearAge, @DataFrom, @UsCode, @MhCode, @Stamp)",
                                consultPrms())
                        End If
                        Dim opnKey As Integer = CInt(DataAccess.Scalar(cn, tr, "SELECT OPN_KEY FROM OP_CONSULT WHERE VS_SLNO = @VisitNo AND DO_CODE = @DoCode",
                                                                       DataAccess.P("@VisitNo", visitNo), DataAccess.P("@DoCode", doCode)))

                        ' The visit's diagnoses for this doctor become the list.
                        Dim existing As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                        For Each row As DataRow In DataAccess.GetDataTable(cn, tr,
                                "SELECT OD_SLNO, ICD_CODE FROM OP_DIAGNOSIS WHERE VS_SLNO = @VisitNo AND DO_CODE = @DoCode ORDER BY OD_SLNO",
                                DataAccess.P("@VisitNo", visitNo), DataAccess.P("@DoCode", doCode)).Rows
                            Dim code As String = DataAccess.Text(row("ICD_CODE"))
                            If existing.ContainsKey(code) Then
                                DataAccess.Execute(cn, tr, "DELETE FROM OP_DIAGNOSIS WHERE OD_SLNO = @Slno", DataAccess.P("@Slno", row("OD_SLNO")))
                            Else
                                existing.Add(code, CInt(row("OD_SLNO")))
                            End If
                        Next
                        Dim wanted As New List(Of DiagnosisDto)
                        If list IsNot Nothing Then wanted = list.Where(Function(d) d IsNot Nothing AndAlso Not d.Removed AndAlso DataAccess.Text(d.ICD_Code).Length > 0).ToList()
                        Dim wantedCodes As New HashSet(Of String)(wanted.Select(Function(d) DataAccess.Text(d.ICD_Code)), StringComparer.OrdinalIgnoreCase)
                        For Each pair As KeyValuePair(Of String, Integer) In existing.ToList()
                            If Not wantedCodes.Contains(pair.Key) Then
                                DataAccess.Execute(cn, tr, "DELETE FROM OP_DIAGNOSIS WHERE OD_SLNO = @Slno", DataAccess.P("@Slno", pair.Value))
                                existing.Remove(pair.Key)
                            End If
                        Next
                        For Each item As DiagnosisDto In wanted
                            Dim code As String = DataAccess.Text(item.ICD_Code)
                            Dim verify As String = If(DataAccess.Text(item.ICD_Verify).ToUpperInvariant() = "Y", "Y", "N")
                            Dim prms() As SqliteParameter = {
                                DataAccess.P("@OpnKey", opnKey), DataAccess.P("@VisitNo", visitNo), DataAccess.P("@PtNo", ptNo), DataAccess.P("@DoCode", doCode),
                                DataAccess.P("@Icd", code), DataAccess.P("@IcdVersion", DataAccess.TextOrNull(item.ICD_Version)),
                                DataAccess.P("@Level", If(item.Level = 1, 1, 2)), DataAccess.P("@Type", If(item.Type = 2, 2, 1)),
                                DataAccess.P("@Cat", DataAccess.TextOrNull(item.CatCode)),
                                DataAccess.P("@Verify", verify), DataAccess.P("@VerifyUser", DataAccess.TextOrNull(item.verifyuscode)),
                                DataAccess.P("@VerifyDate", DataAccess.IsoDate(item.verifydate)),
                                DataAccess.P("@DataFrom", dataFrom), DataAccess.P("@UsCode", DataAccess.TextOrNull(item.UserCode)),
                                DataAccess.P("@MhCode", DataAccess.TextOrNull(item.MultiHospitalCode)), DataAccess.P("@Stamp", stamp)}
                            If existing.ContainsKey(code) Then
                                DataAccess.Execute(cn, tr,
                                    "UPDATE OP_DIAGNOSIS SET OPN_KEY = @OpnKey, PT_NO = @PtNo, ICD_VERSION = @IcdVersion, ODN_LEVEL = @Level, ODN_TYPE = @Type, " &
                                    "DGCAT_CODE = COALESCE(@Cat, (SELECT MAX(M.DGCAT_CODE) FROM ICD_MASTER M WHERE M.ICD_CODE = @Icd), DGCAT_CODE), " &
                                    "ODC_VERIFYUSCODE = CASE WHEN @Verify = 'Y' THEN COALESCE(@VerifyUser, ODC_VERIFYUSCODE) END, " &
                                    "ODD_VERIFYDATE = CASE WHEN @Verify = 'Y' THEN COALESCE(@VerifyDate, ODD_VERIFYDATE) END, " &
                                    "ODC_VERIFY = @Verify, ODC_DATAFROM = @DataFrom, ODC_USCODE = @UsCode, ODC_MHCODE = @MhCode, ODD_MODIFIEDDATE = @Stamp " &
                                    "WHERE OD_SLNO = @Slno", prms.Concat({DataAccess.P("@Slno", existing(code))}).ToArray())
                            Else
                                DataAccess.Execute(cn, tr,
                                    "INSERT INTO OP_DIAGNOSIS (OPN_KEY, VS_SLNO, PT_NO, DO_CODE, ICD_CODE, ICD_VERSION, ODN_LEVEL, ODN_TYPE, DGCAT_CODE, " &
                                    "ODC_VERIFY, ODC_VERIFYUSCODE, ODD_VERIFYDATE, ODC_DATAFROM, ODC_USCODE, ODC_MHCODE, ODD_CREATEDDATE) VALUES " &
                                    "(@OpnKey, @VisitNo, @PtNo, @DoCode, @Icd, @IcdVersion, @Level, @Type, " &
                                    "COALESCE(@Cat, (SELECT MAX(M.DGCAT_CODE) FROM ICD_MASTER M WHERE M.ICD_CODE = @Icd)), " &
                                    "@Verify, CASE WHEN @Verify = 'Y' THEN @VerifyUser END, CASE WHEN @Verify = 'Y' THEN @VerifyDate END, " &
                                    "@DataFrom, @UsCode, @MhCode, @Stamp)", prms)
                                existing.Add(code, DataAccess.LastInsertId(cn, tr))
                            End If
                        Next
                        tr.Commit()
                    End Using
                End Using
                Return True
            Catch ex As Exception
                Dim genFun As New GenFunction
                genFun.AddToLogFile("DiagnosisBLL " & MethodBase.GetCurrentMethod().Name & " : " & ex.Message, "", "", Nothing)
                Return False
            End Try
        End Function
    End Class
End Namespace
