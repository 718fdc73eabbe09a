<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/Apps/Site.master" Inherits="Apps_Forms_NewRegistrant" Title="New Registrant" %>
<asp:Content ContentPlaceHolderID="contentplaceholder1" runat="server">
<asp:UpdatePanel ID="upd1" runat="server"><ContentTemplate>
<asp:Panel ID="pnlForm" runat="server">
<table>
    <tr><td id="tclHead" runat="server" colspan="2"><h2>New Registrant</h2></td></tr>
    <tr><td>Last Name</td><td><asp:TextBox ID="txtLastName" runat="server" />
        <asp:RequiredFieldValidator ID="rfvalLastName" runat="server" ControlToValidate="txtLastName" ErrorMessage="Last Name is required" Text="*" /></td></tr>
    <tr><td>First Name</td><td><asp:TextBox ID="txtFirstName" runat="server" />
        <asp:RequiredFieldValidator ID="rfvFirstName" runat="server" ControlToValidate="txtFirstName" ErrorMessage="First Name is required" Text="*" /></td></tr>
    <tr><td>Middle Name</td><td><asp:TextBox ID="txtMiddleName" runat="server" /></td></tr>
    <tr><td>Birth Date (mm/dd/yyyy)</td><td><telerik:RadMaskedTextBox ID="txtDOB" runat="server" />
        <asp:RangeValidator ID="rvDOB" runat="server" ControlToValidate="txtDOB" Type="Date" MinimumValue="1/1/1880" MaximumValue="1/1/2100"
            ErrorMessage="Birth Date must be a date (mm/dd/yyyy) and not in the future" Text="*" /></td></tr>
    <tr><td>State</td><td><asp:DropDownList ID="ddlState" runat="server" /></td></tr>
    <tr><td></td><td><asp:Button ID="btnSubmit" runat="server" Text="Submit" PostBackUrl="~/Apps/Forms/MatchingRegistrants.aspx" /></td></tr>
</table>
<asp:ValidationSummary ID="ValidationSummary1" runat="server" />
<asp:Label ID="lblMessage" runat="server" CssClass="message" Visible="false" />
<h3>New Form for an Existing Registrant</h3>
<table>
    <tr><td>Registry ID</td><td><asp:TextBox ID="txtRegistryID" runat="server" />
        <asp:RequiredFieldValidator ID="rfvRegistryID" runat="server" ControlToValidate="txtRegistryID" ValidationGroup="existing" ErrorMessage="Registry ID is required" Text="*" /></td></tr>
    <tr><td>Date Signed (mm/dd/yyyy)</td><td><telerik:RadMaskedTextBox ID="txtDateSigned" runat="server" />
        <asp:RangeValidator ID="rvDateSigned" runat="server" ControlToValidate="txtDateSigned" ValidationGroup="existing" Type="Date" MinimumValue="1/1/1940" MaximumValue="1/1/2100"
            ErrorMessage="Date Signed must be a date (mm/dd/yyyy)" Text="*" /></td></tr>
    <tr><td></td><td><asp:Button ID="btnSubmitLower" runat="server" Text="Enter Form" ValidationGroup="existing" /></td></tr>
</table>
<asp:ValidationSummary ID="ValidationSummary2" runat="server" ValidationGroup="existing" />
<asp:Label ID="lblMessageLower" runat="server" CssClass="message" Visible="false" />
</asp:Panel>
</ContentTemplate></asp:UpdatePanel>
</asp:Content>
