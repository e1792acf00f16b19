<%@ Page Language="VB" AutoEventWireup="false" ContentType="text/html; charset=utf-8" Inherits="CashOut_Page_CashOut_Dept" %>
<%@ Register Assembly="App" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Cash Department</title></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server" />
<asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
<h2><asp:Label ID="Label1" runat="server" Text="Cash Department" /></h2>
<table>
<tr><td>Cash type</td><td><asp:DropDownList ID="ddlCashType" runat="server" AutoPostBack="true">
<asp:ListItem Value="0" Text="-- Choose --" /><asp:ListItem Value="1" Text="Cash In" /><asp:ListItem Value="-1" Text="Cash Out" />
</asp:DropDownList><asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="ddlCashType" InitialValue="0" ErrorMessage="Choose a cash type" /></td></tr>
<tr><td>Code</td><td><asp:TextBox ID="txtCode" runat="server" /><asp:RequiredFieldValidator ID="RequiredFieldValidator7" runat="server" ControlToValidate="txtCode" ErrorMessage="Enter a code" /></td></tr>
<tr><td>Name</td><td><asp:TextBox ID="txtName" runat="server" /><asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="txtName" ErrorMessage="Enter a name" /></td></tr>
<tr><td>Ordering</td><td><asp:TextBox ID="txtOrdering" runat="server" /><asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="txtOrdering" ErrorMessage="Enter an ordering" />
<ajaxToolkit:FilteredTextBoxExtender ID="FilteredTextBoxExtender2" runat="server" TargetControlID="txtOrdering" FilterType="Numbers" /></td></tr>
</table>
<asp:Button ID="btnSave" runat="server" Text="Save" />
<asp:Button ID="btnUpdate" runat="server" Text="Update" Visible="false" />
<asp:Button ID="btnCancel" runat="server" Text="Cancel" Visible="false" CausesValidation="false" />
<input type="hidden" id="Hidden1" runat="server" />
<asp:GridView ID="gvResult" runat="server" DataKeyNames="ProductDeptID" AutoGenerateColumns="false">
<Columns>
<asp:TemplateField><ItemTemplate>
<asp:LinkButton ID="lnkEdit" runat="server" CommandName="cmEdit" CausesValidation="false" Text="Edit" />
<asp:LinkButton ID="lnkDeleted" runat="server" CommandName="cmDeleted" CausesValidation="false" Text="Delete" />
</ItemTemplate></asp:TemplateField>
<asp:BoundField DataField="ProductDeptCode" HeaderText="Code" />
<asp:BoundField DataField="ProductDeptName" HeaderText="Name" />
<asp:BoundField DataField="ProductDeptOrdering" HeaderText="Ordering" />
</Columns>
</asp:GridView>
</ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
