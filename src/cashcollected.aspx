<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="cashcollected.aspx.vb" Inherits="Collection_CashCollected" %>
<!DOCTYPE html>
<html>
<head>
    <title>Cash Collected</title>
    <link rel="stylesheet" href="node_modules/jquery-ui-dist/jquery-ui.min.css" />
    <script src="node_modules/jquery/dist/jquery.min.js"></script>
    <script src="node_modules/jquery-ui-dist/jquery-ui.min.js"></script>
    <style>
        body { font: 13px Arial, sans-serif; }
        .filters span { display: inline-block; margin: 0 12px 6px 0; }
        table.grid { border-collapse: collapse; width: 100%; }
        table.grid th { background: #5A9DC5; color: #fff; }
        table.grid td, table.grid th { border: 1px solid #ccc; padding: 3px 6px; }
        .num { text-align: right; }
        #divMsg { padding: 6px; margin: 6px 0; background: #fff3cd; }
        #divMsg.Error { background: #f8d7da; }
        #divMsg.Info { background: #d4edda; }
    </style>
    <script>
        function calender() {
            $('#txtFDate,#txtTDate').datepicker({ dateFormat: 'dd/mm/yy', maxDate: 0 });
        }
        function ShowError(type, msg) {
            $(function () { $('#divMsg').attr('class', type).text(type + ': ' + msg).show(); });
        }
        function pageMethod(method, args, done) {
            $.ajax({ type: 'POST', url: 'cashcollected.aspx/' + method, data: JSON.stringify(args), dataType: 'json',
                contentType: 'application/json; charset=utf-8', success: function (r) { done(r.d); },
                error: function () { ShowError('Error', 'Failed to reach the server'); } });
        }
        // Asks for the cash counter; once one is chosen only the Change link asks again.
        function ChangeOutlet(force) {
            if ($('#hdnCounterName').val() && !force) return;
            pageMethod('SelectCounter', { sMhCode: '<%= HttpUtility.JavaScriptStringEncode(Session("HoCode")) %>' }, function (html) {
                $('<div title="Select Counter"></div>').html(html).dialog({ modal: true, buttons: { OK: function () {
                    var c = $('#ddlCounter');
                    if (c.length) { $('#hdnCounterName').val(c.val()); $('#lblCounter').text(c.find(':selected').text()); }
                    $(this).dialog('destroy').remove();
                    $('#btnShow').click();
                } } });
            });
        }
        function CancelRow(link) {
            var td = $(link).closest('tr').children('td'), cell = function (i) { return $.trim(td.eq(i).text()); };
            var args = { bmcslno: cell(0), uscode: cell(8), modul: cell(3), colldate: cell(7) };
            pageMethod('ValidateCancelCollection', args, function (r) {
                if (r.type != 'NoError') { ShowError(r.type, r.msg); return; }
                $('#txtCancelRemarks').val('');
                $('#name').dialog({ modal: true, width: 360, title: 'Cancel Collection', buttons: { 'Cancel Collection': function () {
                    $(this).dialog('close');
                    args.reason = $('#txtCancelRemarks').val();
                    pageMethod('CancelCollection', args, function (m) { ShowError(m.type, m.msg); $('#btnShow').click(); });
                } } });
            });
            return false;
        }
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <asp:UpdateProgress ID="updateProgress1" runat="server" AssociatedUpdatePanelID="updPanel1">
            <ProgressTemplate>Loading...</ProgressTemplate>
        </asp:UpdateProgress>
        <input type="hidden" id="hdoutletname" runat="server" />
        <asp:DropDownList ID="DdlCounter" runat="server" Visible="false" />
        <input type="hidden" id="hdhocod" runat="server" />
        <input type="hidden" id="hdcounter" runat="server" />
        <input type="hidden" id="hdblcode" runat="server" />
        <input type="hidden" id="hdopdcode" runat="server" />
        <h2>Cash Collected</h2>
        <div>Counter: <b><span id="lblCounter" runat="server"></span></b> <a href="#" onclick="ChangeOutlet(1); return false;">Change</a></div>
        <div id="divMsg" style="display: none"></div>
        <asp:UpdatePanel ID="updPanel1" runat="server">
            <ContentTemplate>
                <div class="filters">
                    <span>From <input type="text" id="txtFDate" runat="server" size="10" /></span>
                    <span>To <input type="text" id="txtTDate" runat="server" size="10" /></span>
                    <span>Bill No <input type="text" id="txtbillno" runat="server" size="8" /></span>
                    <span>Patient No <input type="text" id="txtPatientNo" runat="server" size="10" /></span>
                    <span>Patient Name <input type="text" id="txtPatientName" runat="server" /></span>
                    <span>Module
                        <asp:DropDownList ID="ddlModl" runat="server" AutoPostBack="true">
                            <asp:ListItem Value="">All</asp:ListItem>
                            <asp:ListItem Value="OP">OP</asp:ListItem>
                            <asp:ListItem Value="IP">IP</asp:ListItem>
                            <asp:ListItem Value="PH">Pharmacy</asp:ListItem>
                            <asp:ListItem Value="LB">Billing</asp:ListItem>
                        </asp:DropDownList></span>
                    <span><label id="subLbl" runat="server" visible="false"></label>
                        <select id="cmbSub" runat="server" visible="false" onchange="$('#hdnCode').val(this.value)"></select></span>
                    <input type="button" id="btnShow" runat="server" value="Show" />
                    <input type="button" id="btnClear" runat="server" value="Clear" />
                </div>
                <asp:Repeater ID="rptCollection" runat="server">
                    <HeaderTemplate>
                        <table class="grid">
                            <tr><th>Sl No</th><th>Bill No</th><th>Bill Date</th><th>Module</th><th>Patient No</th><th>Patient Name</th>
                                <th>Amount</th><th>Collected Time</th><th>User</th><th></th></tr>
                    </HeaderTemplate>
                    <ItemTemplate>
                        <tr><td><%# Eval("bmc_slno") %></td><td><%# Eval("bm_billno") %></td><td><%# DateNullCheck(Eval("bm_billdate")) %></td>
                            <td><%# Eval("modl") %></td><td><%# Eval("pt_no") %></td><td><%# Eval("pt_name") %></td>
                            <td class="num"><%# CDec(Eval("bmc_amount")).ToString("N" & hdnDecimal.Value) %></td>
                            <td><%# Eval("coll_time", "{0:dd/MM/yyyy hh:mm:ss tt}") %></td><td><%# Eval("us_code") %></td>
                            <td><a href="#" onclick="return CancelRow(this);">Cancel</a></td></tr>
                    </ItemTemplate>
                    <FooterTemplate></table></FooterTemplate>
                </asp:Repeater>
                <div style="display: none"><asp:GridView ID="grdExport" runat="server" /></div>
            </ContentTemplate>
        </asp:UpdatePanel>
        <input type="hidden" id="hdnDecimal" runat="server" />
        <input type="hidden" id="hdnCode" runat="server" />
        <input type="hidden" id="hidcounter" runat="server" />
        <input type="hidden" id="hdnModule" runat="server" />
        <input type="hidden" id="hdnCounterName" runat="server" />
        <input type="hidden" id="hdnScrollBodyHeight" runat="server" />
        <div id="name" runat="server" style="display: none">
            Reason for cancelling<br />
            <textarea id="txtCancelRemarks" runat="server" rows="3" cols="40"></textarea>
        </div>
        <input type="button" id="btnExportExcel" runat="server" value="Export to Excel" style="display: none" />
    </form>
</body>
</html>
