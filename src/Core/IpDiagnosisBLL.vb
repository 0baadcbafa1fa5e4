Imports System.Reflection
Imports Cylaza.Mediware.CAS.Domain
Imports Mono.Data.Sqlite

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Inpatient diagnoses: the coded diagnoses of a consultation (IP_DIAGNOSIS with IP_CONSULT)
    ''' and the doctors' favourite ICD codes (DOC_FAVOURITE_DIAGNOSIS).
    ''' </summary>
    Public Class IpDiagnosisBLL
        ''' <summary>
        ''' The other-diagnosis text (Diagnosis, NULL when empty) of each consultation (OPN_KEY) of
        ''' the patient's admission. Nothing on a database error.
        ''' </summary>
        Public Function GetAllDiagnosis(ByVal ipNo As String, ByVal ptNo As String) As DataTable
            Try
                Return DataAccess.GetDataTable(
                    "SELECT OPN_KEY, DO_CODE, NULLIF(TRIM(IPC_OTHERDIAGNOSIS), '') AS Diagnosis FROM IP_CONSULT " &
                    "WHERE IP_NO = @IpNo AND (@PtNo = '' OR PT_NO = @PtNo) ORDER BY OPN_KEY",
                    DataAccess.P("@IpNo", DataAccess.Text(ipNo)), DataAccess.P("@PtNo", DataAccess.Text(ptNo)))
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The doctor's favourite ICD codes (DO_CODE, ICD_CODE, ICD_DESC, ICD_VERSION, DGCAT_CODE)
        ''' by code; only that ICD when icd is given. The third argument is not used (the page
        ''' passes it empty). Nothing on a database error.
        ''' </summary>
        Public Function GetDocFavoriteDiagnosis(ByVal doCode As String, ByVal icd As String, ByVal unused As String) As DataTable
            Try
                Return DataAccess.GetDataTable(
                    "SELECT F.DO_CODE, F.ICD_CODE, COALESCE(M.ICD_DESC, '') AS ICD_DESC, M.ICD_VERSION, M.DGCAT_CODE " &
                    "FROM DOC_FAVOURITE_DIAGNOSIS F " &
                    "LEFT JOIN ICD_MASTER M ON M.ICD_CODE = F.ICD_CODE AND M.ICD_VERSION = (SELECT MAX(M2.ICD_VERSION) FROM ICD_MASTER M2 WHERE M2.ICD_CODE = F.ICD_CODE) " &
                    "WHERE F.DO_CODE = @DoCode AND (@Icd = '' OR F.ICD_CODE = @Icd) ORDER BY F.ICD_CODE",
                    DataAccess.P("@DoCode", DataAccess.Text(doCode)), DataAccess.P("@Icd", DataAccess.Text(icd)))
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds an ICD code of the ICD master to the doctor's favourites (no change when it is one
        ''' already). True when it is a favourite afterwards; False for an unknown code or on error.
        ''' </summary>
        Public Function AddDocFavoriteDiagnosis(ByVal doCode As String, ByVal icd As String) As Boolean
            Try
                Dim doctor As String = DataAccess.Text(doCode), code As String = DataAccess.Text(icd)
                If doctor.Length = 0 OrElse code.Length = 0 Then Return False
                DataAccess.Execute(
                    "INSERT OR IGNORE INTO DOC_FAVOURITE_DIAGNOSIS (DO_CODE, ICD_CODE, DFD_CREATEDDATE) " &
                    "SELECT @DoCode, ICD_CODE, @Stamp FROM ICD_MASTER WHERE ICD_CODE = @Icd LIMIT 1",
                    DataAccess.P("@DoCode", doctor), DataAccess.P("@Icd", code), DataAccess.P("@Stamp", DataAccess.IsoDateTime(DateTime.Now)))
                Return CInt(DataAccess.Scalar("SELECT COUNT(*) FROM DOC_FAVOURITE_DIAGNOSIS WHERE DO_CODE = @DoCode AND ICD_CODE = @Icd",
                                              DataAccess.P("@DoCode", doctor), DataAccess.P("@Icd", code))) > 0
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return False
            End Try
        End Function

        ''' <summary>Removes an ICD code from the doctor's favourites. True unless a database error occurs.</summary>
        Public Function RemoveDocFavoriteDiagnosis(ByVal doCode As String, ByVal icd As String) As Boolean
            Try
                DataAccess.Execute("DELETE FROM DOC_FAVOURITE_DIAGNOSIS WHERE DO_CODE = @DoCode AND ICD_CODE = @Icd",
                                   DataAccess.P("@DoCode", DataAccess.Text(doCode)), DataAccess.P("@Icd", DataAccess.Text(icd)))
                Return True
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Saves, in one transaction, the doctor's consultation of the admission (IP number in
        ''' VisitSlNo, consult visit CVSlno, transfer TRSlno; inserted or updated with the other
        ''' diagnosis text) and replaces its coded diagnoses with the list (Removed ones left out).
        ''' The text is stored as given (values go in as parameters). allDiagnosis is not used
        ''' (the page passes it empty). False, with nothing saved, on any error.
        ''' </summary>
        Public Function Save(ByVal list As List(Of DiagnosisDto), ByVal consult As IPConsultDto, ByVal allDiagnosis As List(Of DiagnosisDto)) As Boolean
            Try
                If consult Is Nothing Then Throw New ArgumentNullException("consult")
                Dim ipNo As String = DataAccess.Text(consult.VisitSlNo)
                Dim doCode As String = DataAccess.Text(consult.DoctorCode)
                Dim ptNo As String = DataAccess.Text(consult.PatientNo)
                If ipNo.Length = 0 OrElse doCode.Length = 0 OrElse ptNo.Length = 0 Then Throw New ArgumentException("The admission, doctor and patient are required.")
                Dim cvSlNo As String = DataAccess.Text(consult.CVSlno), trSlNo As String = DataAccess.Text(consult.TRSlno)
                Dim other As String = If(consult.IPOthrDiagnosis, "")
                Dim stamp As String = DataAccess.IsoDateTime(DateTime.Now)

                Using cn As SqliteConnection = DataAccess.OpenConnection()
                    Using tr As SqliteTransaction = cn.BeginTransaction()
                        Dim key As Object = DataAccess.Scalar(cn, tr,
                            "SELECT OPN_KEY FROM IP_CONSULT WHERE IP_NO = @IpNo AND DO_CODE = @DoCode " &
                            "AND COALESCE(CV_SLNO, '') = @CvSlNo AND COALESCE(TR_SLNO, '') = @TrSlNo ORDER BY OPN_KEY DESC LIMIT 1",
                            DataAccess.P("@IpNo", ipNo), DataAccess.P("@DoCode", doCode), DataAccess.P("@CvSlNo", cvSlNo), DataAccess.P("@TrSlNo", trSlNo))
                        Dim opnKey As Integer
                        If key Is Nothing Then
                            DataAccess.Execute(cn, tr,
                                "INSERT INTO IP_CONSULT (IP_NO, PT_NO, DO_CODE, CV_SLNO, TR_SLNO, IPD_VISITDATE, IPC_OTHERDIAGNOSIS, IPC_USCODE, IPD_CREATEDDATE) " &
                                "VALUES (@IpNo, @PtNo, @DoCode, @CvSlNo, @TrSlNo, @VisitDate, @Other, @UsCode, @Stamp)",
                                DataAccess.P("@IpNo", ipNo), DataAccess.P("@PtNo", ptNo), DataAccess.P("@DoCode", doCode),
                                DataAccess.P("@CvSlNo", DataAccess.TextOrNull(cvSlNo)), DataAccess.P("@TrSlNo", DataAccess.TextOrNull(trSlNo)),
                                DataAccess.P("@VisitDate", DataAccess.IsoDate(consult.VisitDate)), DataAccess.P("@Other", other),
                                DataAccess.P("@UsCode", DataAccess.TextOrNull(consult.UserCode)), DataAccess.P("@Stamp", stamp))
                            opnKey = DataAccess.LastInsertId(cn, tr)
                        Else
                            opnKey = CInt(key)
                            DataAccess.Execute(cn, tr,
                                "UPDATE IP_CONSULT SET IPC_OTHERDIAGNOSIS = @Other, IPC_USCODE = @UsCode, IPD_MODIFIEDDATE = @Stamp WHERE OPN_KEY = @OpnKey",
                                DataAccess.P("@Other", other), DataAccess.P("@UsCode", DataAccess.TextOrNull(consult.UserCode)),
                                DataAccess.P("@Stamp", stamp), DataAccess.P("@OpnKey", opnKey))
                        End If

                        DataAccess.Execute(cn, tr, "DELETE FROM IP_DIAGNOSIS WHERE OPN_KEY = @OpnKey", DataAccess.P("@OpnKey", opnKey))
                        Dim done As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                        If list IsNot Nothing Then
                            For Each item As DiagnosisDto In list
                                If item Is Nothing OrElse item.Removed Then Continue For
                                Dim code As String = DataAccess.Text(item.ICD_Code)
                                If code.Length = 0 OrElse Not done.Add(code) Then Continue For
                                DataAccess.Execute(cn, tr,
                                    "INSERT INTO IP_DIAGNOSIS (OPN_KEY, IP_NO, PT_NO, DO_CODE, ICD_CODE, ICD_VERSION, IDN_LEVEL, IDN_TYPE, DGCAT_CODE, " &
                                    "IDC_USCODE, IDC_MHCODE, IDD_CREATEDDATE) VALUES (@OpnKey, @IpNo, @PtNo, @DoCode, @Icd, @IcdVersion, @Level, @Type, " &
                                    "COALESCE(@Cat, (SELECT MAX(M.DGCAT_CODE) FROM ICD_MASTER M WHERE M.ICD_CODE = @Icd)), @UsCode, @MhCode, @Stamp)",
                                    DataAccess.P("@OpnKey", opnKey), DataAccess.P("@IpNo", ipNo), DataAccess.P("@PtNo", ptNo), DataAccess.P("@DoCode", doCode),
                                    DataAccess.P("@Icd", code), DataAccess.P("@IcdVersion", DataAccess.TextOrNull(item.ICD_Version)),
                                    DataAccess.P("@Level", If(item.Level = 1, 1, 2)), DataAccess.P("@Type", If(item.Type = 2, 2, 1)),
                                    DataAccess.P("@Cat", DataAccess.TextOrNull(item.CatCode)),
                                    DataAccess.P("@UsCode", DataAccess.TextOrNull(If(item.UserCode, consult.UserCode))),
                                    DataAccess.P("@MhCode", DataAccess.TextOrNull(item.MultiHospitalCode)), DataAccess.P("@Stamp", stamp))
                            Next
                        End If
                        tr.Commit()
                    End Using
                End Using
                Return True
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return False
            End Try
        End Function

        Private Shared Sub Log(ByVal method As String, ByVal ex As Exception)
            Dim genFun As New GenFunction
            genFun.AddToLogFile("IpDiagnosisBLL " & method & " : " & ex.Message, "", "", Nothing)
        End Sub
    End Class
End Namespace
