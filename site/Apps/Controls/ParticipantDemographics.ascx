<%@ Control Language="C#" Inherits="PolstWebApp.Apps.Controls.ParticipantDemographics" %>
<table>
    <tr>
        <td>Name:</td><td><asp:Label ID="lblName" runat="server" /></td>
        <td>Registry ID:</td><td><asp:Label ID="lblRegistryID" runat="server" /></td>
        <td>Birth Date:</td><td><asp:Label ID="lblDOB" runat="server" /></td>
        <td>State:</td><td><asp:Label ID="lblState" runat="server" /></td>
    </tr>
</table>
