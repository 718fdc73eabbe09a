<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/Apps/Site.master" Inherits="Apps_Forms_MatchingRegistrants" Title="Possible Duplicates" %>
<asp:Content ContentPlaceHolderID="contentplaceholder1" runat="server">
<script type="text/javascript">
    function EditRegistrant(id) { window.open('EditRegistrant.aspx?pid=' + id, 'rwEditRegistrant'); }
</script>
<telerik:RadWindowManager ID="RadWindowManager1" runat="server" />
<telerik:RadWindow ID="rwEditRegistrant" runat="server" />
<telerik:RadAjaxPanel ID="rdw1" runat="server">
<asp:Panel ID="pnlForm" runat="server">
<h2>Possible Duplicates</h2>
<p>These registrants may be the person you entered. Continue to add the new registrant anyway.</p>
<asp:Label ID="lblMessage" runat="server" CssClass="message" Visible="false"
    Text="This registrant has an incomplete POLST Form; complete it before starting a new one." />
<telerik:RadGrid ID="RadGrid1" runat="server">
    <MasterTableView>
        <Columns>
            <telerik:GridBoundColumn DataField="LastName" HeaderText="Last Name" />
            <telerik:GridBoundColumn DataField="FirstName" HeaderText="First Name" />
            <telerik:GridBoundColumn DataField="MiddleName" HeaderText="Middle Name" />
            <telerik:GridBoundColumn DataField="DOB" HeaderText="Birth Date" />
            <telerik:GridBoundColumn DataField="RegistryId" HeaderText="Registry ID" />
            <telerik:GridTemplateColumn HeaderText="Latest Date Signed">
                <ItemTemplate><%# ParseMaxDateSigned(Eval("MaxDateSigned")) %></ItemTemplate>
            </telerik:GridTemplateColumn>
            <telerik:GridTemplateColumn>
                <ItemTemplate>
                    <asp:LinkButton ID="btnlView" runat="server" Text="View Form" CausesValidation="false" OnClick="btnlView_Click"
                        CommandName='<%# Eval("MaxPolstFormId") %>' CommandArgument='<%# Eval("ParticipantID") %>' Visible='<%# HasValidPolstFOrm(Eval("MaxPolstFormId")) %>' />
                    <asp:LinkButton ID="btnlNew" runat="server" Text="New Form" CausesValidation="false" OnClick="btnlNew_Click" CommandArgument='<%# Eval("ParticipantID") %>' />
                    <asp:LinkButton ID="btnlNew2011" runat="server" Text="New 2011 Form" CausesValidation="false" OnClick="btnlNew2011_Click" CommandArgument='<%# Eval("ParticipantID") %>' />
                    <asp:ImageButton ID="btniEditParticipant" runat="server" ImageUrl="~/images/edit.gif" AlternateText="Edit Registrant" CausesValidation="false"
                        OnClick="btniEditParticipant_Click" CommandArgument='<%# Eval("ParticipantID") %>' />
                </ItemTemplate>
            </telerik:GridTemplateColumn>
        </Columns>
    </MasterTableView>
</telerik:RadGrid>
<asp:Button ID="btnConitnue" runat="server" Text="Continue" />
<asp:Button ID="btnCancel" runat="server" Text="Cancel" CausesValidation="false" />
</asp:Panel>
</telerik:RadAjaxPanel>
</asp:Content>
