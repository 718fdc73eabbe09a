<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/Apps/Site.master" Inherits="Apps_Forms_POLSTForm" Title="POLST Form" %>
<%@ Register Src="~/Apps/Controls/ParticipantDemographics.ascx" TagPrefix="uc" TagName="ParticipantDemographics" %>
<asp:Content ContentPlaceHolderID="contentplaceholder1" runat="server">
<asp:UpdatePanel ID="upd1" runat="server"><ContentTemplate>
<asp:Panel ID="pnlForm" runat="server">
<table>
<tr><td id="tclHead" runat="server" colspan="2"><h2>POLST Form</h2></td></tr>
<tr><td colspan="2"><uc:ParticipantDemographics ID="ParticipantDemographics1" runat="server" /></td></tr>
<tr><td>Form Status</td><td><asp:Label ID="lblFormStatus" runat="server" /></td></tr>
<tr><td>Scanned Form</td><td>
    <asp:UpdatePanel ID="updScannedForm" runat="server"><ContentTemplate>
    <asp:Panel ID="pnlddlScannedForm" runat="server">
        <asp:DropDownList ID="ddlScannedForm" runat="server" AutoPostBack="true" />
        <asp:HyperLink ID="lnkScannedForm" runat="server" Text="View" Enabled="false" Target="_blank" />
        <asp:CustomValidator ID="cvScannedForm" runat="server" ErrorMessage="Select a Scanned Form" Text="*" />
    </asp:Panel>
    <asp:Panel ID="pnlLnkScannedForm" runat="server" Visible="false"><asp:HyperLink ID="lnkScannedForm2" runat="server" Target="_blank" /></asp:Panel>
    </ContentTemplate></asp:UpdatePanel></td></tr>
<tr><td>A. Cardiopulmonary Resuscitation</td><td>
    <asp:RadioButtonList ID="rblCPR" runat="server" RepeatDirection="Horizontal" />
    <asp:CustomValidator ID="cvCPR" runat="server" ErrorMessage="Choose a CPR option" Text="*" /></td></tr>
<tr><td>B. Medical Interventions</td><td>
    <asp:RadioButtonList ID="rblMedIntervention" runat="server" />
    <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="rblMedIntervention" ErrorMessage="Choose a Medical Intervention" Text="*" />
    <asp:CustomValidator ID="cvMedIntervention" runat="server" ErrorMessage="Attempting resuscitation can not be chosen with Comfort Measures Only" Text="*" />
    Additional Orders <asp:TextBox ID="txtMedicalInterventionAO" runat="server" /></td></tr>
<tr><td>C. Antibiotics</td><td>
    <asp:RadioButtonList ID="rblAntibiotics" runat="server" />
    <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="rblAntibiotics" ErrorMessage="Choose an Antibiotics option" Text="*" />
    Additional Orders <asp:TextBox ID="txtAntibioticsAO" runat="server" /></td></tr>
<tr><td>D. Artificially Administered Nutrition</td><td>
    <asp:RadioButtonList ID="rblAANutrition" runat="server" />
    <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="rblAANutrition" ErrorMessage="Choose an Artificially Administered Nutrition option" Text="*" />
    Additional Orders <asp:TextBox ID="txtAANutritionAO" runat="server" /></td></tr>
<tr><td>E. Discussed With</td><td>
    <asp:CheckBox ID="cbROSPatient" runat="server" Text="Patient" Value="1" AutoPostBack="true" />
    <asp:CheckBox ID="cbROHCR" runat="server" Text="Health Care Representative" Value="2" AutoPostBack="true" />
    <asp:CheckBox ID="cbROSParentOfMinor" runat="server" Text="Parent of Minor" Value="3" AutoPostBack="true" />
    <asp:CheckBox ID="cbROSCAG" runat="server" Text="Court-Appointed Guardian" Value="4" AutoPostBack="true" />
    <asp:CheckBox ID="cbROSSurrogate" runat="server" Text="Surrogate" Value="5" AutoPostBack="true" />
    <asp:CheckBox ID="cbROSOther" runat="server" Text="Other" Value="6" AutoPostBack="true" />
    <asp:TextBox ID="txtROSOther" runat="server" AutoPostBack="true" />
    <asp:CheckBox ID="cbROSNotFilledOut" runat="server" Text="Not Filled Out" Value="7" AutoPostBack="true" />
    <asp:CustomValidator ID="cvDiscussedWith" runat="server" ErrorMessage="Choose who the form was discussed with, or Not Filled Out" Text="*" /></td></tr>
<tr><td colspan="2"><asp:UpdatePanel ID="updSigningPhys" runat="server"><ContentTemplate><table>
<tr><td>Signer's Name</td><td><telerik:RadComboBox ID="rcbSigningPhys" runat="server" />
    <asp:RequiredFieldValidator ID="rfvSignName" runat="server" ControlToValidate="rcbSigningPhys" ErrorMessage="Signer's Name is required" Text="*" /></td></tr>
<tr><td>Signer's Certification</td><td><asp:DropDownList ID="ddlSigningPhysCert" runat="server" />
    <asp:CustomValidator ID="cvSignerCert" runat="server" ErrorMessage="Choose the Signer's Certification" Text="*" /></td></tr>
<tr><td>Signer's Licenses</td><td><asp:TextBox ID="txtSigningPhysLicenses" runat="server" /></td></tr>
<tr><td>Date Signed (mm/dd/yyyy)</td><td><telerik:RadMaskedTextBox ID="txtDateSigned" runat="server" />
    <asp:RangeValidator ID="rvDateSigned" runat="server" ControlToValidate="txtDateSigned" Type="Date" MinimumValue="1/1/1940" MaximumValue="1/1/2100"
        ErrorMessage="Date Signed is Required and can not be a future date" Text="*" /></td></tr>
<tr><td>Signer Verified</td><td><asp:CheckBox ID="chkSignerVerified" runat="server" AutoPostBack="true" /></td></tr>
<tr><td>License Expire Date (mm/dd/yyyy)</td><td><telerik:RadMaskedTextBox ID="txtLicenseExpireDate" runat="server" />
    <asp:CustomValidator ID="cv_licenseExpire" runat="server" ErrorMessage="A verified signer needs a License Expire Date on or after the Date Signed" Text="*" /></td></tr>
<tr id="trwPCPName" runat="server"><td runat="server">Primary Care Physician</td><td runat="server"><telerik:RadComboBox ID="rcbPCPName" runat="server" /></td></tr>
</table></ContentTemplate></asp:UpdatePanel></td></tr>
<tr><td>Additional Information</td><td>
    <asp:TextBox ID="txtAdditionalInformation" runat="server" TextMode="MultiLine" MaxLength="1000" Rows="3" Columns="50" />
    <tlv:TextBoxLengthValidator ID="TextBoxLengthValidator1" runat="server" ControlToValidate="txtAdditionalInformation" ErrorMessage="Additional Information may hold at most 1000 characters" Text="*" /></td></tr>
<tr><td>Back Page Is Missing</td><td><asp:CheckBox ID="chkBackPageIsMissing" runat="server" AutoPostBack="true" /></td></tr>
<tr><td colspan="2">
    <asp:UpdatePanel ID="updFormSigned" runat="server"><ContentTemplate>
    <asp:Panel ID="pnlFormSigned" runat="server">
        Signed by patient or representative
        <asp:RadioButtonList ID="rblFormSigned" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
            <asp:ListItem Text="Yes" Value="1" /><asp:ListItem Text="No" Value="0" />
        </asp:RadioButtonList>
        <asp:CustomValidator ID="cvFormIsSigned" runat="server" ErrorMessage="Choose whether the form is signed" Text="*" />
        Relationship <asp:DropDownList ID="ddlSignedRelationship" runat="server" AutoPostBack="true" />
        <asp:Panel ID="pnlSigRelationDesc" runat="server" Enabled="false">Describe <asp:TextBox ID="txtSigRelationDesc" runat="server" /></asp:Panel>
    </asp:Panel>
    <asp:Panel ID="pnlHCP" runat="server">
        Filled out by a health care professional
        <asp:RadioButtonList ID="rblHCPFiller" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
            <asp:ListItem Text="Yes" Value="1" /><asp:ListItem Text="No" Value="0" />
        </asp:RadioButtonList>
        <asp:CustomValidator ID="cvFilledOutByHCP" runat="server" ErrorMessage="Choose whether a health care professional filled out the form" Text="*" />
        Title <asp:DropDownList ID="ddlHCPTitle" runat="server" />
        PCP is the signer <asp:RadioButtonList ID="rblPCPIsSigner" runat="server" RepeatDirection="Horizontal" />
        <asp:CustomValidator ID="cvPCPIsSigner" runat="server" ErrorMessage="Choose whether the PCP is the signer" Text="*" />
    </asp:Panel>
    </ContentTemplate></asp:UpdatePanel></td></tr>
<tr><td>Date Received (mm/dd/yyyy)</td><td><telerik:RadMaskedTextBox ID="txtDateReceived" runat="server" />
    <asp:RangeValidator ID="rvDateReceived" runat="server" ControlToValidate="txtDateReceived" Type="Date" MinimumValue="1/1/1940" MaximumValue="1/1/2100"
        ErrorMessage="Date Received can not be a future date" Text="*" /></td></tr>
<tr><td colspan="2">
    <asp:UpdatePanel ID="updSender" runat="server"><ContentTemplate>
    Sender <telerik:RadComboBox ID="rcbProposedSender" runat="server" />
    <asp:RequiredFieldValidator ID="rfvSendersName" runat="server" ControlToValidate="rcbProposedSender" ErrorMessage="Sender's Name is required" Text="*" />
    <asp:CheckBox ID="chkNoSender" runat="server" Text="No Sender Required" AutoPostBack="true" />
    <asp:CheckBox ID="chkNoSignerInfo" runat="server" Text="No Signer Info" AutoPostBack="true" /><br />
    <asp:Label ID="txtAddress1" runat="server" /> <asp:Label ID="txtAddress2" runat="server" /><br />
    <asp:Label ID="txtCity" runat="server" /> <asp:Label ID="txtStates" runat="server" /> <asp:Label ID="txtZip" runat="server" /><br />
    Phone <asp:Label ID="txtPhone" runat="server" /> Ext <asp:Label ID="txtExt" runat="server" /> Fax <asp:Label ID="txtFax" runat="server" />
    </ContentTemplate></asp:UpdatePanel></td></tr>
</table>
<asp:ValidationSummary ID="ValidationSummary1" runat="server" />
<asp:Label ID="lblMessage" runat="server" CssClass="message" Visible="false" />
<asp:Button ID="btnSubmit" runat="server" Text="Save" />
<asp:Button ID="btnCancel" runat="server" Text="Cancel" CausesValidation="false" />
</asp:Panel>
</ContentTemplate></asp:UpdatePanel>
</asp:Content>
