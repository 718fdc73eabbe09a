<%@ Page Language="C#" AutoEventWireup="false" Inherits="Apps_Forms_ArchiveRegistrant" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><title>Archive Registrant</title></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="scm1" runat="server" EnablePartialRendering="false" />
<asp:Panel ID="pnlForm" runat="server">
<table>
    <tr><td id="tclHead" runat="server" colspan="2"><h2>Archive Registrant</h2></td></tr>
    <tr><td>Registry ID</td><td><asp:Label ID="lblRegistryID" runat="server" /></td></tr>
    <tr><td>Name</td><td><asp:Label ID="lblName" runat="server" /></td></tr>
    <tr><td>Reason</td><td><asp:RadioButtonList ID="rblArchiveReason" runat="server" />
        <asp:RequiredFieldValidator ID="rfvArchiveReason" runat="server" ControlToValidate="rblArchiveReason" ErrorMessage="Choose a reason" /></td></tr>
    <tr><td>Note</td><td><asp:TextBox ID="txtNote" runat="server" TextMode="MultiLine" MaxLength="500" Rows="4" Columns="50" />
        <tlv:TextBoxLengthValidator ID="tlvNote" runat="server" ControlToValidate="txtNote" ErrorMessage="The note may hold at most 500 characters" /></td></tr>
</table>
<asp:Label ID="lblMessage" runat="server" CssClass="message" Visible="false" Text="A note is required for this reason." />
<asp:Button ID="btnSubmit" runat="server" Text="Archive" />
<asp:Button ID="btnCancel" runat="server" Text="Cancel" CausesValidation="false" />
</asp:Panel>
</form>
</body>
</html>
