<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="ResultEditLog.aspx.vb" Inherits="LabResult_ResultEditLog" MaintainScrollPositionOnPostBack="true" %>

<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="asp" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <title>Action On Retesting</title>
    <link type="text/css" href="../css/EMRStyle.css" rel="stylesheet" />
    <link type="text/css" href="../css/EMRPatientRecord.css" rel="stylesheet" />
    <link type="text/css" href="../css/NSStyle.css" rel="stylesheet" />
    <link type="text/css" href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
    <link href="../CSS/jquery.datetimepicker.css" rel="stylesheet" type="text/css" />
    <style>
        table.dataTable tbody tr.active td {
            background-color: #b0bed9 !important;
        }

        table.dataTable tbody tr.selected {
            background-color: #b0bed9 !important;
        }

        .dataTables_wrapper {
            font-size: 12px;
        }
    </style>
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
    <link href="../node_modules/jquery-ui/dist/themes/cupertino/jquery-ui.min.css" rel="stylesheet" type="text/css" />
    <link href="../node_modules/jquery-datetimepicker/build/jquery.datetimepicker.min.css" rel="stylesheet" type="text/css" />
    <link href="../node_modules/datatables.net-dt/css/jquery.dataTables.min.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="../node_modules/jquery/dist/jquery.min.js"></script>
    <script type="text/javascript" src="../node_modules/jquery-ui/dist/jquery-ui.min.js"></script>
    <script type="text/javascript" src="../node_modules/jquery-datetimepicker/build/jquery.datetimepicker.full.min.js"></script>
    <script type="text/javascript" src="../node_modules/datatables.net/js/jquery.dataTables.min.js"></script>
    <script type="text/javascript">
        function FrDate() { $('#txtFromDate').datetimepicker({ timepicker: false, format: 'd/m/Y', validateOnBlur: false }); }
        function ToDate() { $('#txtToDate').datetimepicker({ timepicker: false, format: 'd/m/Y', validateOnBlur: false }); }
        function SetDatatable() { $('#tblResults').DataTable({ order: [] }); }
        function SetDetailtable() { $('#tblDetl').DataTable({ order: [] }); }
        function ShowError(title, message) { $('<div/>').text(message).dialog({ title: title, modal: true }); }
        // A repeater item's ids carry a prefix (and under Mono a suffix), so the row's inputs are found by the end of their name.
        function FillDetail(tr) {
            $('#hidselectedBMCSlno').val($(tr).find('input[name$=hidBMCslno]').val());
            $('#hidSelectedPDcodeSub').val($(tr).find('input[name$=hidSubPDCODE]').val());
            $('#BTNtriggerDetail').click();
        }
        function LoadDetailView(tr) {
            $('#hidCurHrw').val($(tr).find('input[name$=hidSLno]').val());
            UpdateCurRowColor();
        }
        function DetailRows() { return $($('#tblDetl').DataTable().rows().nodes()); }
        function UpdateLastRowColor() { DetailRows().removeClass('active').last().addClass('active'); }
        function UpdateCurRowColor() {
            DetailRows().removeClass('selected').filter(function () {
                return $(this).find('input[name$=hidSLno]').val() === $('#hidCurHrw').val();
            }).addClass('selected');
        }
        // The user dictionary: picking a user fills hidUserName and hidUserCode; clearing the box clears them.
        $(document).on('focus', '.clsDictList', function () {
            $(this).autocomplete({
                source: 'UserList.ashx', select: function (e, ui) {
                    $('#hidUserName').val(ui.item.value);
                    $('#hidUserCode').val(ui.item.code);
                }
            });
        }).on('input', '.clsDictList', function () {
            if ($.trim(this.value) === '') { $('#hidUserName, #hidUserCode').val(''); }
        }).on('click', '#btnClose', function () {
            window.close();
            return false;
        });
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <asp:UpdateProgress ID="divLoadMessage" runat="server">
            <ProgressTemplate>
                <div class="divLoadStatus">
                    Processing.. Please Wait...
                </div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
                <input type="hidden" id="hidHideResultRight" runat="server" />
                <input type="hidden" id="hdnCancelReasonParam" runat="server" />
                <div>
                    <table>
                        <tbody>
                            <tr>
                                <td>
                                From
                                </td>
                                <td>
                                    <input id="txtFromDate" type="text" runat="server" />
                                </td>
                                <td >
                                To
                                </td>
                                <td>
                                    <input id="txtToDate" type="text" runat="server" />
                                </td>
                                <td>
                                    <span id="tdlblserviceno" runat="server">Service #</span>
                                </td>
                                <td>
                                    <input id="txtserviceno" pasteable="true" type="text" maxlength="10" runat="server" />
                                </td>
                                <td>
                                    <button id="btnSearch" accesskey="R" type="submit" class="NewButton" title="Search results" style=" width: 100px;height:25px;
                                    margin-bottom:2px;" runat="server">
                                        Search[Alt + R]</button>
                                </td>
                                <td>
                                Bill #
                                </td>
                                <td>
                                    <input id="txtBillNum" type="text" maxlength="10" runat="server" />
                                </td>
                                <td>
                                Patient ID
                                </td>
                                <td>
                                    <input id="txtPatientNum" type="text" maxlength="10" runat="server" />
                                </td>
                                <td>User
                                </td>
                                <td >
                                    <input id="txtUser" class="clsDictList" type="text" runat="server" />
                                    <input type="hidden" id="hidUserName" value="" runat="server" />
                                    <input type="hidden" id="hidUserCode" value="" runat="server" />
                                </td>
                                <td>
                                 <button id="btnClose" type="submit" accesskey="O" class="NewButton" title="Close" style=" width: 100px;height:25px;
                                 margin-top:2px; " runat="server">
                                            Close [Alt+O]</button>
                                </td>
                            </tr>
                        </tbody>
                    </table>
                </div>
                <div style="width: 100%;" id="divResultGrid">
                    <asp:Repeater ID="rptResults" runat="server">
                        <HeaderTemplate>
                            <table id="tblResults" class="display">
                                <thead>
                                    <tr>
                                        <th>Sl</th>
                                        <th>Bill #</th>
                                        <th>Patient ID</th>
                                        <th>Patient Name</th>
                                        <th>Test</th>
                                        <th>User</th>
                                        <th>Nos</th>
                                    </tr>
                                </thead>
                                <tbody>
                        </HeaderTemplate>
                        <ItemTemplate>
                            <tr onclick="FillDetail(this);">
                                <td style="text-align: center;">
                                    <%#Convert.ToString(Container.ItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidSLno" runat="server" value="<%#Convert.ToString(Container.ItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture)%>" />
                                </td>
                                <td style="text-align: left;">
                                    <%#Convert.ToString(Container.DataItem("BM_NO"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidBMNO" runat="server" value='<%#Convert.ToString(Container.DataItem("BM_NO"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidBMCcnt" runat="server" value='<%#Convert.ToString(Container.DataItem("BMC_CNT"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidBMCslno" runat="server" value='<%#Convert.ToString(Container.DataItem("BMC_SLNO"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidPDCODE" runat="server" value='<%#Convert.ToString(Container.DataItem("PD_CODE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidSubPDCODE" runat="server" value='<%#Convert.ToString(Container.DataItem("TSC_PDCODESUB"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left;">
                                    <%#Convert.ToString(Container.DataItem("pt_no"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidPtNo" runat="server" value='<%#Convert.ToString(Container.DataItem("pt_no"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left;" title="<%#Convert.ToString(Container.DataItem("ptc_name"), System.Globalization.CultureInfo.CurrentCulture)%>">
                                    <%#IIf(Container.DataItem("ptc_name").ToString().Trim().Length > 20, Left(Container.DataItem("ptc_name").ToString().Trim(), 20).Trim() & "...", Container.DataItem("ptc_name"))%>
                                    <input type="hidden" id="hidPtName" runat="server" value='<%#Convert.ToString(Container.DataItem("ptc_name"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left; white-space: initial;" title="<%#Convert.ToString(Container.DataItem("Test"), System.Globalization.CultureInfo.CurrentCulture)%>">
                                    <%#IIf(Container.DataItem("Test").ToString().Trim().Length > 20, Left(Container.DataItem("Test").ToString().Trim(), 20).Trim() & "...", Container.DataItem("Test"))%>
                                </td>
                                <td style="text-align: left;">
                                    <%#Convert.ToString(Container.DataItem("USC_NAME"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidUser" runat="server" value='<%#Convert.ToString(Container.DataItem("TSC_EDUSCODE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: center;">
                                    <%#Convert.ToString(Container.DataItem("nos"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidCNT" runat="server" value='<%#Convert.ToString(Container.DataItem("nos"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                            </tr>
                        </ItemTemplate>
                        <FooterTemplate>
                            </tbody> </table>
                        </FooterTemplate>
                    </asp:Repeater>
                </div>
                <!-- Table For result History -->
                <div style="width: 100%;" id="divProList">
                    <asp:Repeater ID="rptDetl" runat="server">
                        <HeaderTemplate>
                            <table id="tblDetl" class="display">
                                <thead>
                                    <tr>
                                        <th>Sl</th>
                                        <th>Bill #</th>
                                        <th>Patient ID</th>
                                        <th>Patient Name</th>
                                        <th>Test</th>
                                        <th>Edit Date</th>
                                        <th>Result</th>
                                        <th>Normal Value</th>
                                        <th>User</th>
                                        <th>Action</th>
                                        <th>Reason</th>
                                    </tr>
                                </thead>
                                <tbody>
                        </HeaderTemplate>
                        <ItemTemplate>
                            <tr onclick="LoadDetailView(this);">
                                <td style="text-align: center; width: 2%">
                                    <%#Convert.ToString(Container.ItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidSLno" runat="server" value="<%#Convert.ToString(Container.ItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture)%>" />
                                </td>
                                <td style="text-align: left; width: 5%">
                                    <%#Convert.ToString(Container.DataItem("BM_NO"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidBMNO" runat="server" value='<%#Convert.ToString(Container.DataItem("BM_NO"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidBMCcnt" runat="server" value='<%#Convert.ToString(Container.DataItem("BMC_CNT"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidBMCslno" runat="server" value='<%#Convert.ToString(Container.DataItem("BMC_SLNO"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidPDCODE" runat="server" value='<%#Convert.ToString(Container.DataItem("PD_CODE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidSubPDCODE" runat="server" value='<%#Convert.ToString(Container.DataItem("TSC_PDCODESUB"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                    <input type="hidden" id="hidResultType" runat="server" value='<%#Convert.ToString(Container.DataItem("PDC_TESTREPTYPE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left; width: 7%">
                                    <%#Convert.ToString(Container.DataItem("pt_no"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidPtNo" runat="server" value='<%#Convert.ToString(Container.DataItem("pt_no"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left; width: 15%" title="<%#Convert.ToString(Container.DataItem("ptc_name"), System.Globalization.CultureInfo.CurrentCulture)%>">
                                    <%#IIf(Container.DataItem("ptc_name").ToString().Trim().Length > 20, Left(Container.DataItem("ptc_name").ToString().Trim(), 20).Trim() & "...", Container.DataItem("ptc_name"))%>
                                    <input type="hidden" id="hidPtName" runat="server" value='<%#Convert.ToString(Container.DataItem("ptc_name"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left; white-space: initial; width: 20%" title="<%#Convert.ToString(Container.DataItem("Test"), System.Globalization.CultureInfo.CurrentCulture)%>">
                                    <%#IIf(Container.DataItem("Test").ToString().Trim().Length > 20, Left(Container.DataItem("Test").ToString().Trim(), 20).Trim() & "...", Container.DataItem("Test"))%>
                                </td>
                                <td style="text-align: left; width: 12%">
                                    <%#DateNullCheck(Container.DataItem("TSD_EDDATE"))%>
                                    <input type="hidden" id="hidEDdate" runat="server" value='<%#DateNullCheck(Container.DataItem("TSD_EDDATE"))%>' />
                                </td>
                                <td style="text-align: center; width: 6%">
                                    <%#Convert.ToString(If(IsDBNull(Container.DataItem("TSC_RESULT")), Container.DataItem("TSN_RESULT"), Container.DataItem("TSC_RESULT")), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidResult" runat="server" value='<%#Convert.ToString(If(IsDBNull(Container.DataItem("TSC_RESULT")), Container.DataItem("TSN_RESULT"), Container.DataItem("TSC_RESULT")), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left; width: 9%">
                                    <%#Convert.ToString(Container.DataItem("TSC_NORMAL"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidNormalResult" runat="server" value='<%#Convert.ToString(Container.DataItem("TSC_NORMAL"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left;">
                                    <%#Convert.ToString(Container.DataItem("USC_NAME"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidUser" runat="server" value='<%#Convert.ToString(Container.DataItem("TSC_EDUSCODE"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left; width: 7%">
                                    <%#Convert.ToString(Container.DataItem("ActionDetl"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidAction" runat="server" value='<%#Convert.ToString(Container.DataItem("TSC_ACTION"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                                <td style="text-align: left; width: 7%">
                                    <%#Convert.ToString(Container.DataItem("TSC_REASON"), System.Globalization.CultureInfo.CurrentCulture)%>
                                    <input type="hidden" id="hidReason" runat="server" value='<%#Convert.ToString(Container.DataItem("TSC_REASON"), System.Globalization.CultureInfo.CurrentCulture)%>' />
                                </td>
                            </tr>
                        </ItemTemplate>
                        <FooterTemplate>
                            </tbody> </table>
                        </FooterTemplate>
                    </asp:Repeater>
                </div>
                <input type="hidden" id="hidselectedBMCSlno" runat="server" />
                <input type="hidden" id="hidSelectedPDcodeSub" runat="server" />
                <input type="hidden" id="hidCurHrw" runat="server" />
                <input id="BTNtriggerDetail" type="button" style="display: none;" value="" runat="server" />
            </ContentTemplate>
        </asp:UpdatePanel>
    </form>
</body>
</html>
