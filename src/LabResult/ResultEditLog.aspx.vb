' Lists lab test results whose values were edited in a date range, narrowed by patient number,
' bill number, service number and user name, and shows the edit history of one selected bill line.
' Page_Load fills default dates on the first request and runs a search. btnSearch_ServerClick
' stores the first row's BMC_SLNO in hidselectedBMCSlno and calls triggerDetails, which loads the
' history through BTNtriggerDetail_ServerClick from that field and hidSelectedPDcodeSub. Both
' handlers parse the date boxes into frmDT and toDT before querying. When a query finds nothing,
' an empty table with the repeater's column names is bound.
Imports Cylaza.Mediware.CAS.Domain

Public Class LabResult_ResultEditLog
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Dim objGenFun As New GenFunction
    ''' <summary>
    ''' The page object is new on each request, so these dates start as the Date default and are set
    ''' only by parsing a non-empty box; an empty box sends that default to the query.
    ''' </summary>
    Dim frmDT As Date = Nothing
    Dim toDT As Date = Nothing
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        objGenFun.CheckSession()
        objGenFun.RunScript(Me, "FrDate();ToDate();SetDatatable();SetDetailtable();", True)

        If Not Page.IsPostBack Then
            Dim objLab As New LabResultBLL
            Dim backDays As Integer = objLab.GetLabBackdaysParameter(CStr(Session("HoCode")))
            ' The parameter is negated so DateAdd moves into the past: 7 gives a from date seven
            ' days before today, and 0 makes both dates today.
            backDays = backDays * -1
            txtFromDate.Value = objGenFun.GetDateString(DateAdd(DateInterval.Day, backDays, Now.Date), "dd/MM/yyyy")
            txtToDate.Value = objGenFun.GetDateString(Now.Date, "dd/MM/yyyy")
            hidCurHrw.Value = "0"
            ' The search runs on the first load so results show at once; it runs before the
            ' service number box's visibility is set, but that box is empty then.
            btnSearch_ServerClick(Nothing, Nothing)
            Dim configDTO As Cylaza.Mediware.CAS.Core.LABParameterSettingDTO = New LabResultBLL().GetLabParameter(CStr(Session("HoCode")), CStr(Session("CounterCode")))
            If Not IsNothing(configDTO) Then
                ' Only the exact value "N" hides the filter; any other value, Nothing included,
                ' shows it.
                If configDTO.EnableSrvceNosearch = "N" Then
                    Me.tdlblserviceno.Visible = False
                    Me.txtserviceno.Visible = False
                Else
                    Me.tdlblserviceno.Visible = True
                    Me.txtserviceno.Visible = True
                End If
            End If
        End If

    End Sub
    Protected Sub btnSearch_ServerClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.ServerClick
        Try
            Dim dtResult As New DataTable
            Dim billNum As String = ""
            Dim PtNum As String = ""
            Dim serviceno As String = ""
            ' An invalid date shows a warning and exits before any rebinding, so the repeaters
            ' keep what they last showed.
            If Len(Trim(txtFromDate.Value)) > 0 Then
                If Not objGenFun.ConvertToDate(Trim(txtFromDate.Value), frmDT, "dd/MM/yyyy") Then
                    objGenFun.RunScript(Me, "ShowError('Warning','Invalid from date');", False)
                    Exit Sub
                End If
            End If
            If Len(Trim(txtToDate.Value)) > 0 Then
                If Not objGenFun.ConvertToDate(Trim(txtToDate.Value), toDT, "dd/MM/yyyy") Then
                    objGenFun.RunScript(Me, "ShowError('Warning','Invalid to date');", False)
                    Exit Sub
                End If
            End If

            If Len(Trim(txtPatientNum.Value)) > 0 Then
                ' The converted number is written back to the box so the user sees the form that
                ' was searched.
                Dim patCode As String = New PatientBLL().PatientNumberConvert(Trim(txtPatientNum.Value))
                txtPatientNum.Value = patCode
                PtNum = Trim(txtPatientNum.Value)
            End If

            If Len(Trim(txtBillNum.Value)) > 0 Then
                ' Bill numbers are left-padded to six characters: "42" becomes "000042", while
                ' longer input keeps only its last six characters, so "1234567" becomes "234567".
                Dim bmno As String = Right("000000" & Trim(txtBillNum.Value), 6)
                txtBillNum.Value = bmno
                billNum = Trim(txtBillNum.Value)
            End If

            If Len(Trim(txtserviceno.Value)) > 0 Then
                serviceno = Trim(txtserviceno.Value)
            End If

            ' Unused filters go as empty strings; the fifth argument is always empty here.
            dtResult = New LabResultBLL().GetTestResultLogCountWise(frmDT, toDT, billNum, PtNum, "", serviceno)

            If Len(Trim(txtUser.Value)) > 0 AndAlso Len(Trim(hidUserCode.Value)) > 0 Then
                ' The user filter needs both the typed name and a value in hidUserCode. Names are
                ' compared in upper case, and quotes are doubled to keep the Select expression
                ' valid. The count is checked first because CopyToDataTable throws on no rows, so
                ' when nothing matches an empty table with the same columns is kept.
                If dtResult.Select("USC_NAME='" & Replace(UCase(Trim(txtUser.Value)), "'", "''") & "'").Count > 0 Then
                    dtResult = dtResult.Select("USC_NAME='" & Replace(UCase(Trim(txtUser.Value)), "'", "''") & "'").CopyToDataTable
                Else
                    dtResult = dtResult.Clone()
                End If
            End If


            If dtResult.Rows.Count > 0 Then
                rptResults.DataSource = dtResult
                rptResults.DataBind()
                ' The first row becomes the selection for the details; a null BMC_SLNO stores "",
                ' which makes triggerDetails show an empty detail list.
                hidselectedBMCSlno.Value = CStr(If(IsDBNull(dtResult.Rows(0).Item("BMC_SLNO")), "", dtResult.Rows(0).Item("BMC_SLNO")))
            Else
                ' Binding an empty table clears the rows left from an earlier search.
                rptResults.DataSource = FillRepeater()
                rptResults.DataBind()
                hidselectedBMCSlno.Value = ""
            End If


            ' A sub-test picked before this search is dropped, so the details are those of the new
            ' selection's whole bill line, as on the first load.
            hidSelectedPDcodeSub.Value = ""
            triggerDetails()

        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            objGenFun.RunScript(Me, "ShowError('Warning','Unable to load data');", False)
        End Try
    End Sub
    Public Function FillRepeater() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("BM_NO")
        dt.Columns.Add("BMC_CNT")
        dt.Columns.Add("BMC_SLNO")
        dt.Columns.Add("PD_CODE")
        dt.Columns.Add("TSC_PDCODESUB")
        dt.Columns.Add("pt_no")
        dt.Columns.Add("ptc_name")
        dt.Columns.Add("Test")
        dt.Columns.Add("nos")
        dt.Columns.Add("TSC_EDUSCODE")
        dt.Columns.Add("USC_NAME")
        Return dt
    End Function
    ''' <summary>
    ''' The summary columns plus the edit fields, bound when a selection has no history.
    ''' </summary>
    Public Function FillDetailRepeater() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("BM_NO")
        dt.Columns.Add("BMC_CNT")
        dt.Columns.Add("BMC_SLNO")
        dt.Columns.Add("PD_CODE")
        dt.Columns.Add("TSC_PDCODESUB")
        dt.Columns.Add("pt_no")
        dt.Columns.Add("ptc_name")
        dt.Columns.Add("Test")
        dt.Columns.Add("nos")
        dt.Columns.Add("TSC_EDUSCODE")
        dt.Columns.Add("USC_NAME")
        dt.Columns.Add("TSD_EDDATE")
        dt.Columns.Add("TSN_RESULT")
        dt.Columns.Add("TSC_RESULT")
        dt.Columns.Add("TSC_NORMAL")
        dt.Columns.Add("TSC_ACTION")
        dt.Columns.Add("ActionDetl")
        dt.Columns.Add("TSC_REASON")
        Return dt
    End Function
    ''' <summary>
    ''' The selection comes from the hidden fields rather than arguments, so this returns the
    ''' history of whatever those fields hold; an empty sub-test code asks for the whole bill line.
    ''' </summary>
    Protected Sub BTNtriggerDetail_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNtriggerDetail.ServerClick
        Try
            Dim dt As New DataTable
            ' The dates are parsed again because the fields set during an earlier request do not
            ' survive to this one.
            If Len(Trim(txtFromDate.Value)) > 0 Then
                If Not objGenFun.ConvertToDate(Trim(txtFromDate.Value), frmDT, "dd/MM/yyyy") Then
                    objGenFun.RunScript(Me, "ShowError('Warning','Invalid from date');", False)
                    Exit Sub
                End If
            End If
            If Len(Trim(txtToDate.Value)) > 0 Then
                If Not objGenFun.ConvertToDate(Trim(txtToDate.Value), toDT, "dd/MM/yyyy") Then
                    objGenFun.RunScript(Me, "ShowError('Warning','Invalid to date');", False)
                    Exit Sub
                End If
            End If

            dt = New LabResultBLL().GetTestResultLogIntermediateDetl(frmDT, toDT, Trim(hidselectedBMCSlno.Value), Trim(hidSelectedPDcodeSub.Value))
            If dt.Rows.Count > 0 Then
                rptDetl.DataSource = dt
                rptDetl.DataBind()
                ' The row-colour script is registered only when history rows were bound.
                objGenFun.RunScript(Me, "UpdateLastRowColor();UpdateCurRowColor();", True)
            Else
                rptDetl.DataSource = FillDetailRepeater()
                rptDetl.DataBind()
            End If
        Catch ex As Exception
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            objGenFun.RunScript(Me, "ShowError('Warning','Unable to load edit history');", False)
        End Try
    End Sub
    Public Sub triggerDetails()
        ' With no selection there is nothing to look up, so the empty detail table is bound
        ' instead of querying.
        If Len(hidselectedBMCSlno.Value) > 0 Then
            BTNtriggerDetail_ServerClick(Nothing, Nothing)
        Else
            rptDetl.DataSource = FillDetailRepeater()
            rptDetl.DataBind()
        End If
    End Sub
    ''' <summary>
    ''' Returns "" for a database null; otherwise formats in 12-hour time with AM or PM, so 14:05:09
    ''' shows as 02:05:09 PM. Any other non-date value makes CDate throw.
    ''' </summary>
    Protected Function DateNullCheck(ByVal Data As Object) As String
        If IsDBNull(Data) Then Return ""
        Return New GenFunction().GetDateString(CDate(Data), "dd/MM/yyyy hh:mm:ss tt")
    End Function

End Class
