Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' Lab parameters and the log of edited test results.
    ''' </summary>
    Public Class LabResultBLL
        ''' <summary>The edits with their bill line, bill, patient, sub-test and user.</summary>
        Private Const ResultLogJoins As String = "FROM result_log l JOIN bill_detail d ON d.bmc_slno = l.bmc_slno JOIN bill b ON b.bm_no = d.bm_no " &
            "JOIN patient p ON p.pt_no = b.pt_no JOIN test t ON t.pd_code = l.tsc_pdcodesub JOIN users u ON u.usc_code = l.tsc_eduscode "

        ''' <summary>
        ''' How many days back the lab screens start their date range for the hospital; 0 when nothing is set.
        ''' </summary>
        Public Function GetLabBackdaysParameter(ByVal hoCode As String) As Integer
            Dim dt As DataTable = GetDataTable("SELECT lab_backdays FROM hospital WHERE ho_code = @p0", hoCode)
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return 0
            Return CInt(dt.Rows(0)(0))
        End Function

        ''' <summary>
        ''' The lab parameters of the hospital and counter, or Nothing when none are set.
        ''' </summary>
        Public Function GetLabParameter(ByVal hoCode As String, ByVal counterCode As String) As LABParameterSettingDTO
            Dim dt As DataTable = GetDataTable("SELECT enable_srvcenosearch FROM lab_parameter WHERE ho_code = @p0 AND counter_code = @p1", hoCode, counterCode)
            If dt.Rows.Count = 0 Then Return Nothing
            Return New LABParameterSettingDTO With {.EnableSrvceNosearch = Convert.ToString(dt.Rows(0)(0))}
        End Function

        ''' <summary>
        ''' One row per bill line, sub-test and editing user, with the number of edits (nos) made from fromDate to the
        ''' end of toDate. An empty filter filters nothing.
        ''' </summary>
        Public Function GetTestResultLogCountWise(ByVal fromDate As Date, ByVal toDate As Date, ByVal billNo As String, ByVal patientNo As String, ByVal pdCodeSub As String, ByVal serviceNo As String) As DataTable
            Return GetDataTable("SELECT b.bm_no, d.bmc_cnt, d.bmc_slno, d.pd_code, l.tsc_pdcodesub, p.pt_no, p.ptc_name, t.pdc_name AS test, " &
                "COUNT(*) AS nos, l.tsc_eduscode, u.usc_name " &
                ResultLogJoins &
                "WHERE l.tsd_eddate >= @p0 AND l.tsd_eddate < @p1 AND (@p2 = '' OR b.bm_no = @p2) AND (@p3 = '' OR p.pt_no = @p3) " &
                "AND (@p4 = '' OR l.tsc_pdcodesub = @p4) AND (@p5 = '' OR d.bmc_serviceno = @p5) " &
                "GROUP BY b.bm_no, d.bmc_cnt, d.bmc_slno, d.pd_code, l.tsc_pdcodesub, p.pt_no, p.ptc_name, t.pdc_name, l.tsc_eduscode, u.usc_name " &
                "ORDER BY b.bm_no, d.bmc_cnt, l.tsc_pdcodesub, u.usc_name",
                fromDate, toDate.AddDays(1), billNo, patientNo, pdCodeSub, serviceNo)
        End Function

        ''' <summary>
        ''' The edits of the bill line made from fromDate to the end of toDate, oldest first; an empty sub-test means
        ''' all of the line's sub-tests.
        ''' </summary>
        Public Function GetTestResultLogIntermediateDetl(ByVal fromDate As Date, ByVal toDate As Date, ByVal bmcSlno As String, ByVal pdCodeSub As String) As DataTable
            Return GetDataTable("SELECT b.bm_no, d.bmc_cnt, d.bmc_slno, d.pd_code, l.tsc_pdcodesub, p.pt_no, p.ptc_name, t.pdc_name AS test, " &
                "t.pdc_testreptype, l.tsc_eduscode, u.usc_name, l.tsd_eddate, l.tsn_result, l.tsc_result, l.tsc_normal, l.tsc_action, a.actiondetl, l.tsc_reason " &
                ResultLogJoins &
                "LEFT JOIN result_action a ON a.tsc_action = l.tsc_action " &
                "WHERE l.tsd_eddate >= @p0 AND l.tsd_eddate < @p1 AND d.bmc_slno = @p2 AND (@p3 = '' OR l.tsc_pdcodesub = @p3) " &
                "ORDER BY l.tsd_eddate, l.tsd_slno",
                fromDate, toDate.AddDays(1), CInt(bmcSlno), pdCodeSub)
        End Function
    End Class
End Namespace
