<%@ Page AutoEventWireup="false" Inherits="PharmacyStore_LevelSelection4" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Pharmacy Store Report</title></head>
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
<asp:Button ID="btnShow" runat="server" Text="Show" /> <asp:Button ID="btnReset" runat="server" Text="Reset" /> <asp:Button ID="btnCancel" runat="server" Text="Cancel" />
</div></ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
