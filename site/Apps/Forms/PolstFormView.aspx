<%@ Page Language="C#" AutoEventWireup="false" MasterPageFile="~/Apps/Site.master" Inherits="Apps_Forms_PolstFormView" Title="POLST Form" %>
<%@ Register Src="~/Apps/Controls/ParticipantDemographics.ascx" TagPrefix="uc" TagName="ParticipantDemographics" %>
<asp:Content ContentPlaceHolderID="contentplaceholder1" runat="server">
<asp:Panel ID="pnlForm" runat="server">
<table>
<tr><td id="tclHead" runat="server" colspan="2"><h2>POLST Form</h2>
    <span id="spBack" runat="server"><asp:HyperLink ID="lnkBack" runat="server" /></span></td></tr>
<tr id="trwAddEdit" runat="server"><td runat="server" colspan="2">
    <asp:HyperLink ID="lnkEdit" runat="server" Text="Edit Form" />
    <asp:LinkButton ID="btnlNew" runat="server" Text="New Form" />
    <asp:LinkButton ID="btnlNew2011" runat="server" Text="New 2011 Form" />
    <asp:Label ID="lblMessageNewForm" runat="server" CssClass="message" Visible="false"
        Text="This registrant already has a pending POLST Form; complete it before starting a new one." /></td></tr>
<tr><td colspan="2">
    <asp:Label ID="lblNoForm" runat="server" CssClass="message" Visible="false" />
    <uc:ParticipantDemographics ID="ParticipantDemographics1" runat="server" />
    <asp:Label ID="lblMessage" runat="server" CssClass="message" Visible="false" /></td></tr>
<tr><td colspan="2"><asp:Button ID="btnActivate" runat="server" Text="Activate" Enabled="false" />
    <asp:Button ID="btnArchive" runat="server" Text="Archive" Enabled="false" /></td></tr>
<tr id="trwNoPolstForm" runat="server" visible="false"><td runat="server" colspan="2"><asp:Label ID="lblNoPlostForm" runat="server" CssClass="message" /></td></tr>
<tr id="trwSelectedForm" runat="server"><td runat="server">Form</td><td runat="server"><asp:DropDownList ID="ddlPostForms" runat="server" AutoPostBack="true" /></td></tr>
<tr><td>Form Status</td><td><asp:Label ID="lblFormStatus" runat="server" /></td></tr>
<tr id="trwArchiveDetails" runat="server" visible="false"><td runat="server">Archived</td><td runat="server">
    By <asp:Label ID="lblArchivedBy" runat="server" /> on <asp:Label ID="lblArchivedDate" runat="server" />:
    <asp:Label ID="lblArchivedReason" runat="server" /> <asp:Label ID="lblArchiveNotes" runat="server" /></td></tr>
<tr><td>Scanned Form</td><td><asp:HyperLink ID="lnkScannedForm" runat="server" Target="_blank" /></td></tr>
<tr><td>A. Cardiopulmonary Resuscitation</td><td><div id="divCPR" runat="server" /></td></tr>
<tr><td>B. Medical Interventions</td><td><div id="divMedIntervention" runat="server" />
    Additional Orders: <asp:Label ID="lblMedInterventionAO" runat="server" /></td></tr>
<tr><td>C. Antibiotics</td><td><div id="divAntibiotics" runat="server" />
    Additional Orders: <asp:Label ID="lblAntibioticsAO" runat="server" /></td></tr>
<tr><td>D. Artificially Administered Nutrition</td><td><div id="divAAN" runat="server" />
    Additional Orders: <asp:Label ID="lblAANutritionAO" runat="server" /></td></tr>
<tr><td>E. Discussed With</td><td><table><tr>
    <td><asp:Image ID="imgROSPatient" runat="server" /> Patient</td>
    <td><asp:Image ID="imgROSHCR" runat="server" /> Health Care Representative</td>
    <td><asp:Image ID="imgROSParentOfMinor" runat="server" /> Parent of Minor</td>
    <td><asp:Image ID="imgROSGaurdian" runat="server" /> Court-Appointed Guardian</td>
    <td><asp:Image ID="imgROSSurrogate" runat="server" /> Surrogate</td>
    <td><asp:Image ID="imgROSOther" runat="server" /> Other</td><td id="tclOtherText" runat="server"></td>
    <td><asp:Image ID="imgROSNotFilledOut" runat="server" /> Not Filled Out</td></tr></table></td></tr>
<tr><td>Signer's Name</td><td><asp:Label ID="lblSigningPhys" runat="server" /></td></tr>
<tr><td>Signer's Certification</td><td><asp:Label ID="lblSigningPhysCert" runat="server" /></td></tr>
<tr><td>Signer's Licenses</td><td><asp:Label ID="lblSigningPhysLicenses" runat="server" /></td></tr>
<tr><td>Date Signed</td><td><asp:Label ID="lblDateSigned" runat="server" /></td></tr>
<tr><td>Signer Verified</td><td><asp:Image ID="imgSignerVerified" runat="server" ImageUrl="~/images/cbEmpty.gif" /></td></tr>
<tr><td>License Expire Date</td><td><asp:Label ID="lblLicenseExpireDate" runat="server" /></td></tr>
<tr id="trwPCPName" runat="server"><td runat="server">Primary Care Physician</td><td runat="server"><asp:Label ID="lblPCPName" runat="server" /></td></tr>
<tr><td>Additional Information</td><td><asp:Label ID="lblAdditionInformation" runat="server" /></td></tr>
<tr><td>Back Page Is Missing</td><td><asp:Image ID="imgBackPageIsMissing" runat="server" /></td></tr>
<tr><td>Signed by patient or representative</td><td>
    <asp:Image ID="imgFormIsSignedYes" runat="server" /> Yes <asp:Image ID="imgFormIsSignedNo" runat="server" /> No
    &nbsp; Relationship: <asp:Label ID="lblSignedRelationship" runat="server" /></td></tr>
<tr><td>Filled out by a health care professional</td><td>
    <asp:Image ID="imgHCPYes" runat="server" /> Yes <asp:Image ID="imgHCPNo" runat="server" /> No
    &nbsp; Title: <asp:Label ID="lblHCPFillerTitle" runat="server" /></td></tr>
<tr><td>PCP is the signer</td><td id="tclPCPIsFormSigner" runat="server"></td></tr>
<tr><td>Date Received</td><td><asp:Label ID="lblDateRcvd" runat="server" /></td></tr>
<tr><td>Sender</td><td><asp:Label ID="lblSenderName" runat="server" /><br />
    <asp:Label ID="lblAddress1" runat="server" /> <asp:Label ID="lblAddress2" runat="server" /><br />
    <asp:Label ID="lblCity" runat="server" /> <asp:Label ID="lblState" runat="server" /> <asp:Label ID="lblZip" runat="server" /><br />
    Phone <asp:Label ID="lblPhone" runat="server" /> Ext <asp:Label ID="lblExt" runat="server" /> Fax <asp:Label ID="lblFax" runat="server" /></td></tr>
<tr><td>No Sender Required</td><td><asp:Image ID="imgNoSenderRequired" runat="server" ImageUrl="~/images/cbEmpty.gif" />
    No Signer Info <asp:Image ID="imgNoSignerInfo" runat="server" ImageUrl="~/images/cbEmpty.gif" /></td></tr>
<tr><td>Entered By</td><td><asp:Label ID="lblEnteredBy" runat="server" /></td></tr>
<tr id="trwUpdateMade" runat="server"><td runat="server">Last Update</td><td id="tclModifiedBy" runat="server"></td></tr>
<tr><td>Update Notes</td><td id="tclModifiedNote" runat="server" style="white-space: pre-line"></td></tr>
</table>
</asp:Panel>
</asp:Content>
