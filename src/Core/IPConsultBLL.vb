Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Inpatient consultations (IP_CONSULT).</summary>
    Public Class IPConsultBLL
        ''' <summary>
        ''' The doctor's consultation in the admission for the consult visit (cvSlNo) and transfer
        ''' (trSlNo) - an empty one matches a consultation without it - and, unless consultDate is
        ''' Date.MinValue, on that day; the latest when several match. With none: OpnKey 0,
        ''' IPOthrDiagnosis "", VisitDate the admit date.
        ''' </summary>
        Public Function GetIPConsultation(ByVal ipNo As String, ByVal ptNo As String, ByVal doCode As String, ByVal admitDate As Date,
                                          ByVal cvSlNo As String, ByVal trSlNo As String, ByVal consultDate As Date) As IPConsultDto
            Dim result As New IPConsultDto With {
                .VisitSlNo = DataAccess.Text(ipNo), .PatientNo = DataAccess.Text(ptNo), .DoctorCode = DataAccess.Text(doCode),
                .CVSlno = DataAccess.Text(cvSlNo), .TRSlno = DataAccess.Text(trSlNo), .VisitDate = admitDate}
            Dim dt As DataTable = DataAccess.GetDataTable(
                "SELECT OPN_KEY, PT_NO, IPD_VISITDATE, COALESCE(IPC_OTHERDIAGNOSIS, '') AS IPC_OTHERDIAGNOSIS, IPC_USCODE FROM IP_CONSULT " &
                "WHERE IP_NO = @IpNo AND DO_CODE = @DoCode AND (@PtNo = '' OR PT_NO = @PtNo) " &
                "AND COALESCE(CV_SLNO, '') = @CvSlNo AND COALESCE(TR_SLNO, '') = @TrSlNo " &
                "AND (@ConsultDate IS NULL OR date(IPD_VISITDATE) = @ConsultDate) " &
                "ORDER BY OPN_KEY DESC LIMIT 1",
                DataAccess.P("@IpNo", result.VisitSlNo), DataAccess.P("@DoCode", result.DoctorCode), DataAccess.P("@PtNo", result.PatientNo),
                DataAccess.P("@CvSlNo", result.CVSlno), DataAccess.P("@TrSlNo", result.TRSlno),
                DataAccess.P("@ConsultDate", DataAccess.IsoDate(consultDate)))
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                result.OpnKey = CInt(row("OPN_KEY"))
                result.PatientNo = DataAccess.Text(row("PT_NO"))
                result.VisitDate = If(DataAccess.ParseIso(row("IPD_VISITDATE")), admitDate)
                result.IPOthrDiagnosis = DataAccess.Text(row("IPC_OTHERDIAGNOSIS"))
                result.UserCode = DataAccess.Text(row("IPC_USCODE"))
            End If
            Return result
        End Function
    End Class
End Namespace
