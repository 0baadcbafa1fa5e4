Imports System.Reflection

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Discharge summaries (DISCHARGE_SUMMARY).</summary>
    Public Class DischargeSummaryBLL
        ''' <summary>
        ''' The admission's discharge summary (DS_SLNO, IP_NO, PT_NO, CV_SLNO, TR_SLNO, DO_CODE,
        ''' DSC_DIAGNOSIS, DSC_APPROVAL Y/N, DSC_APPROVEDBY, DSD_APPROVEDDATE). A summary recorded
        ''' without consult visit or transfer matches any; an empty cvSlNo/trSlNo matches any
        ''' summary. The approval holds for every doctor, so doCode does not narrow it.
        ''' Nothing on a database error.
        ''' </summary>
        Public Function GetDischargeSummary(ByVal ipNo As String, ByVal cvSlNo As String, ByVal trSlNo As String, ByVal doCode As String) As DataTable
            Try
                Return DataAccess.GetDataTable(
                    "SELECT DS_SLNO, IP_NO, PT_NO, CV_SLNO, TR_SLNO, DO_CODE, DSC_DIAGNOSIS, COALESCE(DSC_APPROVAL, 'N') AS DSC_APPROVAL, " &
                    "DSC_APPROVEDBY, DSD_APPROVEDDATE FROM DISCHARGE_SUMMARY " &
                    "WHERE IP_NO = @IpNo AND (@CvSlNo = '' OR CV_SLNO IS NULL OR CV_SLNO = @CvSlNo) " &
                    "AND (@TrSlNo = '' OR TR_SLNO IS NULL OR TR_SLNO = @TrSlNo) ORDER BY DS_SLNO DESC",
                    DataAccess.P("@IpNo", DataAccess.Text(ipNo)), DataAccess.P("@CvSlNo", DataAccess.Text(cvSlNo)),
                    DataAccess.P("@TrSlNo", DataAccess.Text(trSlNo)))
            Catch ex As Exception
                Dim genFun As New GenFunction
                genFun.AddToLogFile("DischargeSummaryBLL " & MethodBase.GetCurrentMethod().Name & " : " & ex.Message, "", "", Nothing)
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
