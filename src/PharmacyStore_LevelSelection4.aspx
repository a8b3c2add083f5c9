<%@ Page AutoEventWireup="false" Inherits="PharmacyStore_LevelSelection4" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Pharmacy Store Report</title>
<link rel="stylesheet" href="node_modules/jquery-ui/dist/themes/base/jquery-ui.min.css" />
<script src="node_modules/jquery/dist/jquery.min.js"></script>
<script src="node_modules/jquery-ui/dist/jquery-ui.min.js"></script>
<script src="node_modules/datatables.net/js/dataTables.min.js"></script>
<script>
function DateFunction() { $("#txtFromDate, #txtToDate").datepicker({ dateFormat: "dd/mm/yy" }); }
// Every row stays on one page, so each tick posts; the header box ticks or clears every row.
function SetTable(table, selectAll) {
    $(table).DataTable({ paging: false, ordering: false, searching: false });
    $(selectAll).click(function () { $(table + " tbody :checkbox").prop("checked", this.checked); });
}
function SetDatatable() { SetTable("#tblCategory", "#chkSelectAll1"); }
function SetDatatableGeneric() { SetTable("#tblGeneric", "#chkSelectAllGeneric1"); }
function ShowError(title, message) { $("<div>").text(message).dialog({ title: title, modal: true }); }
</script>
</head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server" />
<asp:UpdateProgress ID="updateProgress1" runat="server"><ProgressTemplate>Please wait...</ProgressTemplate></asp:UpdateProgress>
<asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate><div id="divReorderUpdation" runat="server">
From <asp:TextBox ID="txtFromDate" runat="server" /> To <asp:TextBox ID="txtToDate" runat="server" />
<input type="hidden" id="hdnGencode" runat="server" /><input type="hidden" id="hdnCatcode" runat="server" />
<table id="tblCategory"><thead><tr><th><asp:CheckBox ID="chkSelectAll1" runat="server" /></th><th>Category</th></tr></thead><tbody>
<asp:Repeater ID="rptCategory" runat="server"><ItemTemplate><tr><td><asp:CheckBox ID="chkRoWSelect" runat="server" /></td><td><%# Eval("MCT_DESC") %></td></tr></ItemTemplate></asp:Repeater>
</tbody></table>
<table id="tblGeneric"><thead><tr><th><asp:CheckBox ID="chkSelectAllGeneric1" runat="server" /></th><th>Generic</th></tr></thead><tbody>
<asp:Repeater ID="rptGeneric" runat="server"><ItemTemplate><tr><td><asp:CheckBox ID="chkRoWSelectGeneric" runat="server" /></td><td title='<%# Eval("title") %>'><%# Eval("CMC_DESC") %></td></tr></ItemTemplate></asp:Repeater>
</tbody></table>
<asp:Button ID="btnShow" runat="server" Text="Show" /> <asp:Button ID="btnReset" runat="server" Text="Reset" /> <asp:Button ID="btnCancel" runat="server" Text="Cancel" OnClientClick="history.back(); return false;" />
</div></ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
