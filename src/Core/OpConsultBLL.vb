Imports System.Reflection
Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Outpatient visits (OP_VISIT, one row per visit and doctor) and their consultation records
    ''' (OP_CONSULT). Visit status VSC_STATUS: W waiting, D consulted, C closed; RECONSULT Y when a
    ''' closed visit was reopened for a reconsultation.
    ''' </summary>
    Public Class OpConsultBLL
        ''' <summary>
        ''' The consultation record of the visit and doctor; with an empty visitNo, the patient's
        ''' latest consultation with that doctor. OpnKey 0 and OtherDiagnosis "" when there is none.
        ''' </summary>
        Public Function GetOpConsultation(ByVal visitNo As String, ByVal ptNo As String, ByVal doCode As String) As OpConsultDto
            Dim result As New OpConsultDto With {.VisitSlNo = DataAccess.Text(visitNo), .PatientNo = DataAccess.Text(ptNo), .DoctorCode = DataAccess.Text(doCode)}
            Dim dt As DataTable = DataAccess.GetDataTable(
                "SELECT OPN_KEY, VS_SLNO, PT_NO, DO_CODE, OPD_VISITDATE, COALESCE(OPC_OTHERDIAGNOSIS, '') AS OPC_OTHERDIAGNOSIS, " &
                "OPN_DAYAGE, OPN_MONTHAGE, OPN_YEARAGE, OPC_USCODE, OPC_MHCODE FROM OP_CONSULT " &
                "WHERE DO_CODE = @DoCode AND (@VisitNo = '' OR VS_SLNO = @VisitNo) AND (@PtNo = '' OR PT_NO = @PtNo) " &
                "ORDER BY OPD_VISITDATE DESC, OPN_KEY DESC LIMIT 1",
                DataAccess.P("@VisitNo", result.VisitSlNo), DataAccess.P("@PtNo", result.PatientNo), DataAccess.P("@DoCode", result.DoctorCode))
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                result.OpnKey = CInt(row("OPN_KEY"))
                result.VisitSlNo = DataAccess.Text(row("VS_SLNO"))
                result.PatientNo = DataAccess.Text(row("PT_NO"))
                result.DoctorCode = DataAccess.Text(row("DO_CODE"))
                result.VisitDate = If(DataAccess.ParseIso(row("OPD_VISITDATE")), Date.MinValue)
                result.OtherDiagnosis = DataAccess.Text(row("OPC_OTHERDIAGNOSIS"))
                result.DayAge = If(IsDBNull(row("OPN_DAYAGE")), 0, CInt(row("OPN_DAYAGE")))
                result.MonthAge = If(IsDBNull(row("OPN_MONTHAGE")), 0, CInt(row("OPN_MONTHAGE")))
                result.YearAge = If(IsDBNull(row("OPN_YEARAGE")), 0, CInt(row("OPN_YEARAGE")))
                result.UserCode = DataAccess.Text(row("OPC_USCODE"))
                result.MultiHospitalCode = DataAccess.Text(row("OPC_MHCODE"))
            End If
            Return result
        End Function

        ''' <summary>
        ''' True when the patient's visit to the doctor may still be edited: the visit exists and is
        ''' not closed (VSC_STATUS 'C'), or it was reopened for a reconsultation (RECONSULT 'Y').
        ''' False on a database error.
        ''' </summary>
        Public Function IsEditable(ByVal visitNo As String, ByVal ptNo As String, ByVal doCode As String) As Boolean
            Try
                Dim editable As Object = DataAccess.Scalar(
                    "SELECT CASE WHEN VSC_STATUS <> 'C' OR RECONSULT = 'Y' THEN 1 ELSE 0 END FROM OP_VISIT " &
                    "WHERE VS_SLNO = @VisitNo AND DO_CODE = @DoCode AND PT_NO = @PtNo",
                    DataAccess.P("@VisitNo", DataAccess.Text(visitNo)), DataAccess.P("@DoCode", DataAccess.Text(doCode)),
                    DataAccess.P("@PtNo", DataAccess.Text(ptNo)))
                Return CInt(If(editable, 0)) = 1
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return False
            End Try
        End Function

        ''' <summary>Marks the doctor's result of the visit as ready (VSC_RSLTREADY 'Y'); False when no such visit or on error.</summary>
        Public Function UpdateRsltReadyStatus(ByVal visitNo As String, ByVal doCode As String) As Boolean
            Try
                Return DataAccess.Execute(
                    "UPDATE OP_VISIT SET VSC_RSLTREADY = 'Y' WHERE VS_SLNO = @VisitNo AND DO_CODE = @DoCode",
                    DataAccess.P("@VisitNo", DataAccess.Text(visitNo)), DataAccess.P("@DoCode", DataAccess.Text(doCode))) > 0
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return False
            End Try
        End Function

        ''' <summary>The visit's status for the doctor: VSC_STATUS and RECONSULT. Nothing on a database error.</summary>
        Public Function GetReconsultstatus(ByVal visitNo As String, ByVal doCode As String) As DataTable
            Try
                Return DataAccess.GetDataTable(
                    "SELECT VSC_STATUS, RECONSULT FROM OP_VISIT WHERE VS_SLNO = @VisitNo AND DO_CODE = @DoCode",
                    DataAccess.P("@VisitNo", DataAccess.Text(visitNo)), DataAccess.P("@DoCode", DataAccess.Text(doCode)))
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Ends the reconsultation of a closed visit: status back to consulted ('D'), RECONSULT 'N'.
        ''' True when the visit was changed; False when it was not a reconsulted closed visit or on error.
        ''' </summary>
        Public Function ChangeReconsultStatus(ByVal visitNo As String, ByVal doCode As String) As Boolean
            Try
                Return DataAccess.Execute(
                    "UPDATE OP_VISIT SET VSC_STATUS = 'D', RECONSULT = 'N' " &
                    "WHERE VS_SLNO = @VisitNo AND DO_CODE = @DoCode AND VSC_STATUS = 'C' AND RECONSULT = 'Y'",
                    DataAccess.P("@VisitNo", DataAccess.Text(visitNo)), DataAccess.P("@DoCode", DataAccess.Text(doCode))) > 0
            Catch ex As Exception
                Log(MethodBase.GetCurrentMethod().Name, ex)
                Return False
            End Try
        End Function

        Private Shared Sub Log(ByVal method As String, ByVal ex As Exception)
            Dim genFun As New GenFunction
            genFun.AddToLogFile("OpConsultBLL " & method & " : " & ex.Message, "", "", Nothing)
        End Sub
    End Class
End Namespace
