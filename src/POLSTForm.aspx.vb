' Lets a user create or edit a POLST form record for the participant that the base page supplies,
' then save it and open the form's view page. On first load, Page_Load reads the mode and form id
' from the query string and keeps them in ViewState. It binds the lookup lists in LoadFormData
' and, in edit mode, fills the controls from the stored form in LoadParticipantFormData.
' Auto-postback handlers enable, disable and clear dependent controls as the user answers. On
' submit, btnSubmit_Click runs business checks once the page validators pass, copies control
' values into the form object, records a change log and saves through PolstFormProvider.
' cvDiscussedWith_ServerValidate fills _colROI during validation, and the save reads it.
Imports System.Collections.Generic
Imports Polst.Model
Imports Polst.BusinessLogic
Imports Polst.BusinessLogic.Pages
Imports System.Linq
Imports Telerik.Web.UI
Imports System.Web.UI.WebControls
Imports Polst.Utils.Extensions
Imports System.Threading


Partial Class Apps_Forms_POLSTForm
    Inherits VBBasePage


    Public _RedClass As String = "selectedRed"
    Public _BlueClass As String = "selectedBlue"
    Public _YellowClass As String = "selectedYellow"
    Public _GreenClass As String = "selectedGreen"

    ''' <summary>
    ''' Participant for the current request, set from the base page's objParticipant at the start of
    ''' every load. Page instance fields are not kept between requests, so each postback must
    ''' reassign it.
    ''' </summary>
    Private _objP As Participant
    ''' <summary>
    ''' Ids of the "reviewed with" checkboxes, rebuilt by cvDiscussedWith_ServerValidate and copied
    ''' into objPF.ROIIds on save. It is empty in any request where that validator has not run
    ''' first.
    ''' </summary>
    Private ReadOnly _colROI As New List(Of Integer)

#Region "Enums, Properties"
    ''' <summary>
    ''' Decides whether a save calls AddPolstForm or UpdatePolstForm and whether the created and
    ''' modified fields are stamped.
    ''' </summary>
    Private Enum FormMode As Short
        NewForm = 1
        Edit = 2
    End Enum
    ''' <summary>
    ''' Kept in ViewState so the mode survives postbacks. Before the first set, the empty ViewState
    ''' entry converts to 0, which is neither member, so the first load must set it.
    ''' </summary>
    Private Property Mode() As FormMode
        Get
            Return ViewState("mode")
        End Get
        Set(ByVal value As FormMode)
            ViewState("mode") = value
        End Set
    End Property


    ''' <summary>
    ''' Id of the form being edited, or -1 for a new one. It is kept in ViewState and matched
    ''' against the participant's forms on both load and submit.
    ''' </summary>
    Private Property CurrentPFID As Int32
        Get
            Return ViewState("pfid")
        End Get
        Set(ByVal value As Int32)
            ViewState("pfid") = value
        End Set
    End Property


#End Region ' Properties

#Region "Page Events"

    ''' <summary>
    ''' On the first request this sets up mode and id, binds lists and fills values. On a postback
    ''' it only handles two custom event targets raised by client script; control events and
    ''' validators do the rest.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            _objP = objParticipant

            ' Response.Redirect ends the response by raising ThreadAbortException. The empty catch
            ' below swallows it, so nothing after this runs for a missing participant.
            If IsNothing(_objP) Then
                Response.Redirect("~/apps/Registrants.aspx")
            End If

            ' init
            If Not Page.IsPostBack Then

                ' Edit mode needs both the "edit" and "rfid" parameters. A non-numeric rfid makes
                ' Int32.Parse throw, which lands in the general handler: the message is shown and
                ' an error email is sent.
                If Request.Params("edit") IsNot Nothing AndAlso Request.Params("rfid") IsNot Nothing Then
                    Me.Mode = FormMode.Edit
                    Me.CurrentPFID = Int32.Parse(Request.Params("rfid"))
                Else
                    Me.CurrentPFID = -1
                    Me.Mode = FormMode.NewForm
                End If

                Dim objPFProvider As New PolstFormProvider
                ' The provider receives the cancel button together with the request, the form id
                ' and the participant. btnCancel_Click later redirects to that button's
                ' CommandArgument.
                objPFProvider.ConfigurePolstFormCancelButton(btnCancel, Request, Me.CurrentPFID, _objP)

                ' Starts as a new, empty form, so that when no stored form matches the id (new
                ' mode, or an rfid not among this participant's forms) the loaders still get an
                ' object rather than Nothing.
                Dim objPF As New POLSTForm
                For Each pf As POLSTForm In _objP.POLSTForms
                    If pf.PolstFormId = Me.CurrentPFID Then
                        objPF = pf
                        Exit For
                    End If
                Next


                LoadParticipantData()

                ' LoadFormData binds the list controls and inserts their placeholder items.
                ' LoadParticipantFormData then selects items by value, and FindByValue on lists
                ' not yet bound would find nothing.
                LoadFormData(objPF) ' This must come before LoadParticipantFormData() (in edit mode)

                If Me.Mode = FormMode.Edit Then
                    LoadParticipantFormData(objPF)  ' populate ui from existing data
                Else
                    ' A new form starts with the signer unverified, so the license expiry box is
                    ' disabled and emptied.
                    SetLicenseExpireDateState()
                End If

                Page.Form.DefaultFocus = rblCPR.UniqueID
                Page.Form.DefaultButton = btnSubmit.UniqueID

            Else

                'Reload participant data
                If Request.Form("__EVENTTARGET") = "registrant" AndAlso Request.Form("__EVENTARGUMENT") = "refresh" Then
                    ' Client script posts back with target "registrant" and argument "refresh" to
                    ' reload the demographics control after the participant changes.
                    LoadParticipantData()
                End If

                'Load new scanned form 
                If Request.Form("__EVENTTARGET") = "scannedForm" Then
                    ' Client script posts back with target "scannedForm" and the new scanned
                    ' form's id as argument. The unmatched list is rebound and the item with that
                    ' value is selected. Clearing the index first keeps the single-selection
                    ' dropdown from holding two selected items; if no item has that value, none is
                    ' marked.
                    Dim objDP As New ScannedFormProvider
                    Me.ddlScannedForm.DataSource = objDP.GetScannedForms(ScannedForm.FormStatus.Unmatched)
                    Me.ddlScannedForm.DataTextField = "FileName"
                    Me.ddlScannedForm.DataValueField = "ScannedFormID"
                    Me.ddlScannedForm.DataBind()
                    Me.ddlScannedForm.SelectedIndex = -1
                    Dim li As System.Web.UI.WebControls.ListItem = ddlScannedForm.Items.FindByValue(Request.Form("__EVENTARGUMENT"))
                    If Not li Is Nothing Then
                        li.Selected = True
                    End If
                End If

            End If

        Catch ex As ThreadAbortException
            ' ignore

        Catch ex As Exception
            ' Errors are reported on the page and by email, and the user stays on the form.
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)
        End Try


    End Sub

    Private Sub LoadParticipantData()
        Try
            ' Hands the participant to the demographics user control, which renders its details.
            ParticipantDemographics1.loadParticipant(_objP)
        Catch ex As ThreadAbortException
            ' ignore
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a stored form's values into the controls. It runs only for ids above zero, so the
    ''' empty form created for new mode is skipped. Each lookup is selected with FindByValue; a
    ''' stored value with no matching item, such as the -1 that a save writes for an unanswered
    ''' list, leaves the list unselected.
    ''' </summary>
    Private Sub LoadParticipantFormData(ByVal objPF As POLSTForm)
        Try
            If objPF.PolstFormId > 0 Then

                lblFormStatus.Text = objPF.FormStatusName

                ' pf demographics
                Dim li As ListItem

                ' AA
                li = rblAANutrition.Items.FindByValue(objPF.AANId)
                If Not IsNothing(li) Then li.Selected = True
                txtAANutritionAO.Text = objPF.AANAdditionOrders


                ' While the form is unmatched, its scanned file stays changeable. The file is
                ' inserted at the top and selected so it shows even if the bound list of unmatched
                ' files does not contain it. In edit mode no "Select a Form" placeholder was
                ' added, so this becomes the first item.
                If objPF.FormStatus = POLSTForm.Registry_Form_Status.Unmatched Then
                    li = New ListItem(objPF.ScannedForm.FileName, objPF.ScannedForm.ScannedFormId.ToString)
                    li.Selected = True
                    ddlScannedForm.Items.Insert(0, li)
                    lnkScannedForm.Enabled = True
                    lnkScannedForm.NavigateUrl = "~/apps/ViewDocument.aspx?item=" & objPF.ScannedForm.ScannedFormId.ToString
                Else
                    ' The hidden dropdown still posts its choice on save, so it keeps the form's own file.
                    ddlScannedForm.Items.Insert(0, New ListItem(objPF.ScannedForm.FileName, objPF.ScannedForm.ScannedFormId.ToString) With {.Selected = True})
                    ' For other statuses the dropdown's panel is hidden and the file is shown as a
                    ' link only. The hidden panel also makes cvScannedForm skip its check, because
                    ' Visible reports false when a parent is hidden.
                    pnlddlScannedForm.Visible = False
                    pnlLnkScannedForm.Visible = True
                    lnkScannedForm2.Text = objPF.ScannedForm.FileName
                    lnkScannedForm2.NavigateUrl = "~/apps/ViewDocument.aspx?item=" & objPF.ScannedForm.ScannedFormId.ToString
                End If

                ' Antibiotics
                li = rblAntibiotics.Items.FindByValue(objPF.AntibioticId)
                If Not IsNothing(li) Then li.Selected = True
                txtAntibioticsAO.Text = objPF.AntibioticAdditionOrders
                txtAdditionalInformation.Text = objPF.AdditionalInformation

                ' cpr
                li = rblCPR.Items.FindByValue(objPF.CPRId)
                If Not IsNothing(li) Then li.Selected = True

                ' medintervention
                li = rblMedIntervention.Items.FindByValue(objPF.MedinterventionId)
                If Not IsNothing(li) Then li.Selected = True
                txtMedicalInterventionAO.Text = objPF.MedInterventionAdditionOrders

                ' PCP Name
                If Not String.IsNullOrEmpty(objPF.PCPFullName) Then
                    ' The PCP name row is shown only when a name was stored.
                    trwPCPName.Visible = True
                    rcbPCPName.Text = objPF.PCPFullName
                Else
                    trwPCPName.Visible = False
                End If


                 
                ' signing phys
                li = ddlSigningPhysCert.Items.FindByValue(objPF.SigningPhysCertId)
                If Not IsNothing(li) Then li.Selected = True
                ' Dates are written in the server's short date format, which is also how the save
                ' parses them back.
                txtDateSigned.TextWithLiterals = objPF.SigningPhysDate.ToShortDateString
                rcbSigningPhys.Text = objPF.SigningPhysName
                chkSignerVerified.Checked = objPF.SigningPhysVerified
                ' SetLicenseExpireDateState clears the expiry box when the signer is unverified,
                ' and only after that is the stored expiry written. So an unverified form with a
                ' stored expiry shows that date in a disabled box.
                txtLicenseExpireDate.Enabled = objPF.SigningPhysVerified
                SetLicenseExpireDateState()

                If Not IsNothing(objPF.SigningPhysLicenseExpireDate) Then txtLicenseExpireDate.Text = objPF.SigningPhysLicenseExpireDate.Value.ToShortDateString
                txtSigningPhysLicenses.Text = objPF.SigningPhysLicenses


                ' ros
                For Each i As Integer In objPF.ROIIds
                    ' The stored ids map to checkboxes as 1 patient, 2 HCR, 3 parent of minor, 4
                    ' CAG, 5 surrogate and 6 other, with the other note; any other id checks "not
                    ' filled out". These numbers must agree with the checkboxes' Value attributes,
                    ' which cvDiscussedWith_ServerValidate reads when saving.
                    Select Case i
                        Case 1
                            cbROSPatient.Checked = True
                        Case 2
                            cbROHCR.Checked = True
                        Case 3
                            cbROSParentOfMinor.Checked = True
                        Case 4
                            cbROSCAG.Checked = True
                        Case 5
                            cbROSSurrogate.Checked = True
                        Case 6
                            cbROSOther.Checked = True
                            txtROSOther.Text = objPF.ROOtherNote
                        Case Else
                            cbROSNotFilledOut.Checked = True
                    End Select
                Next

                ' back page is missing: disable form signed, filled held by hcp, and pcp is signer controls
                chkBackPageIsMissing.Checked = objPF.BackPageMissing
                ' A missing back page clears and disables the signer, HCP filler and PCP-is-signer
                ' answers along with their validators. Otherwise those answers are restored from
                ' the form.
                If objPF.BackPageMissing Then
                    DisableBackPageMissingControls()
                Else
                    EnableBackPageMissingControls()


                    ' form filled by hcp
                    If objPF.FilledOutByHCP Then
                        ' The HCP filler list is assumed to hold items "1" and "0". The title
                        ' dropdown is enabled only for a yes answer, matching
                        ' rblHCPFiller_SelectedIndexChanged.
                        rblHCPFiller.Items.FindByValue("1").Selected = True
                        ddlHCPTitle.Enabled = True
                        li = ddlHCPTitle.Items.FindByValue(objPF.HCPFillerTitleId)
                        If Not IsNothing(li) Then li.Selected = True
                    Else
                        rblHCPFiller.Items.FindByValue("0").Selected = True
                        ddlHCPTitle.SelectedIndex = -1
                        ddlHCPTitle.Enabled = False
                    End If

                    'pcp is signer
                    li = rblPCPIsSigner.Items.FindByValue(objPF.PCPIsSignerId)
                    If Not IsNothing(li) Then li.Selected = True

                    ' Mirrors rblFormSigned_SelectedIndexChanged. Signed enables the relationship
                    ' dropdown, and the description panel is enabled only when a description was
                    ' stored. Unsigned clears and disables both.
                    If objPF.FormIsSigned Then
                        rblFormSigned.Items.FindByValue("1").Selected = True
                        ddlSignedRelationship.Enabled = True
                        li = ddlSignedRelationship.Items.FindByValue(objPF.SignerRelationId)
                        If Not IsNothing(li) Then li.Selected = True
                        If objPF.SignerRelationDesc <> String.Empty Then
                            txtSigRelationDesc.Text = objPF.SignerRelationDesc
                            pnlSigRelationDesc.Enabled = True
                        End If
                    Else
                        rblFormSigned.Items.FindByValue("0").Selected = True
                        ddlSignedRelationship.SelectedIndex = -1
                        ddlSignedRelationship.Enabled = False
                        txtSigRelationDesc.Text = String.Empty
                        pnlSigRelationDesc.Enabled = False
                    End If

                End If

                ' Sender
                chkNoSender.Checked = objPF.NoSenderRequired
                chkNoSignerInfo.Checked = objPF.NoSignerInfo

                ' Received dates on or before 1/1/2000 are treated as unset, so the box stays
                ' empty.
                If objPF.DateReceived > DateTime.Parse("1/1/2000") Then
                    txtDateReceived.TextWithLiterals = objPF.DateReceived.ToShortDateString
                End If

                ' The IIf is true when either box is checked. SetSenderControls then disables and
                ' clears the sender fields, and the stored sender values are written into the
                ' cleared fields afterwards.
                SetSenderControls(IIf(chkNoSender.Checked, True, chkNoSignerInfo.Checked))

                If Not IsNothing(objPF.Sender) Then
                    rcbProposedSender.Text = objPF.Sender.Name
                    txtAddress1.Text = objPF.Sender.Address1
                    txtAddress2.Text = objPF.Sender.Address2
                    txtCity.Text = objPF.Sender.City
                    txtStates.Text = objPF.Sender.StateID
                    txtZip.Text = objPF.Sender.Zip
                    txtFax.Text = objPF.Sender.Fax
                    txtPhone.Text = objPF.Sender.Phone
                    txtExt.Text = objPF.Sender.Ext
                End If

            End If
        Catch ex As ThreadAbortException
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)
        End Try
    End Sub

#End Region ' PageEvents

    ''' <summary>
    ''' Sets the date validators' upper bounds and binds every lookup list for the form. It then
    ''' adds the -1 placeholder items; the validators and the save treat a negative value as no
    ''' choice.
    ''' </summary>
    Private Sub LoadFormData(ByVal objPF As POLSTForm)
        Try
            ' set valid date signed ranges
            rvDateSigned.MaximumValue = Today.ToShortDateString
            rvDateReceived.MaximumValue = Today.ToShortDateString

            Dim dateMin As New DateTime(1940, 1, 1)

            If _objP.POLSTForms.Count > 0 Then

                Dim pf As POLSTForm
                For Each pf In _objP.POLSTForms
                    If pf.PolstFormId <> Me.CurrentPFID AndAlso pf.SigningPhysDate > dateMin Then
                        dateMin = pf.SigningPhysDate.AddDays(1)
                    End If
                Next

                ' This fuller error text is used only when the participant already has forms.
                rvDateSigned.ErrorMessage = "Date Signed is Required, can not be a future date, and must be greater than other Forms Date Signed"

            End If

            ' populate lookup lists (dropdowns and radiobuttons)

            ' form lookups
            Dim objPFProv As New PolstFormProvider

            ' These sources are only assigned here; all the lists are bound at once by
            ' Page.DataBind further down.
            rblCPR.DataSource = objPFProv.GetCPRList
            rblCPR.DataTextField = "cpr"
            rblCPR.DataValueField = "cprid"
            rblMedIntervention.DataSource = objPFProv.GetMedInterventionList
            rblMedIntervention.DataTextField = "medintervention"
            rblMedIntervention.DataValueField = "medinterventionid"

            rblAntibiotics.DataSource = objPFProv.GetAntibioticsList
            rblAntibiotics.DataTextField = "antibiotic"
            rblAntibiotics.DataValueField = "antibioticid"

            rblAANutrition.DataSource = objPFProv.GetAANList
            rblAANutrition.DataTextField = "aanutrition"
            rblAANutrition.DataValueField = "aanutritionid"

            ' The row filter keeps only rows whose Active column is 1.
            Dim dvPCPIsSigner As DataView = objPFProv.GetPCPIsSignerList.DefaultView
            dvPCPIsSigner.RowFilter = "Active = 1"
            rblPCPIsSigner.DataSource = dvPCPIsSigner
            rblPCPIsSigner.DataTextField = "pcpissigner"
            rblPCPIsSigner.DataValueField = "pcpissignerid"

            Dim objSRProv As New SignatureRelationshipProvider
            Dim objSRs As List(Of SignatureRelationship) = objSRProv.GetSignatureRelationships()
            ddlSignedRelationship.DataSource = objSRs
            ddlSignedRelationship.DataTextField = "Name"
            ddlSignedRelationship.DataValueField = "Id"

            Dim objHCPProv As New HCPTitleProvider
            ' Active titles are listed, plus the form's saved title so it can still be shown.
            Dim objHCPTitles = From titles As HCPTitle In objHCPProv.GetHCPTitles _
                Where (Not IsNothing(objPF.HCPFillerTitleId) AndAlso titles.Id = CType(objPF.HCPFillerTitleId, Integer)) OrElse titles.Active = True

            ' The LINQ query is deferred and runs at Page.DataBind. For a new form,
            ' HCPFillerTitleId is Nothing and only active titles are listed.
            ddlHCPTitle.DataSource = objHCPTitles
            ddlHCPTitle.DataTextField = "Name"
            ddlHCPTitle.DataValueField = "Id"

            ' scanned form
            Dim objSFProv As New ScannedFormProvider
            ' Only scanned forms in Unmatched status can be chosen for a form.
            ddlScannedForm.DataSource = objSFProv.GetScannedForms(ScannedForm.FormStatus.Unmatched)
            ddlScannedForm.DataTextField = "FileName"
            ddlScannedForm.DataValueField = "ScannedFormID"

            Dim dv As DataView = objPFProv.GetCertList.DefaultView
            ' An inactive cert stays listed when it is the form's saved cert. For example, a saved
            ' CertID of 7 gives the filter "Active = 1 or CertID = 7".
            If objPF.SigningPhysCertId.HasValue Then
                dv.RowFilter = "Active = 1 or CertID = " & objPF.SigningPhysCertId
            Else
                dv.RowFilter = "Active = 1"
            End If

            ddlSigningPhysCert.DataSource = dv
            ddlSigningPhysCert.DataTextField = "cert"
            ddlSigningPhysCert.DataValueField = "certid"
            ' Binding rebuilds the items of every bound list on the page, so the placeholders must
            ' be inserted after this call or they would be lost.
            Page.DataBind()

            Dim li As ListItem

            ' add unselected item
            li = New ListItem("Select a Relationship", -1)
            ddlSignedRelationship.Items.Insert(0, li)

            li = New ListItem("Select a Title", -1)
            ddlHCPTitle.Items.Insert(0, li)

            li = New ListItem("Select a Cert", -1)
            ddlSigningPhysCert.Items.Insert(0, li)

            ' add unselected item
            If Mode = FormMode.NewForm Then
                li = New ListItem("Select a Form", -1)
                ddlScannedForm.Items.Insert(0, li)
            End If

        Catch ex As ThreadAbortException
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)
        End Try
    End Sub

#Region "Get Data for Lookup Lists"


    ''' <summary>
    ''' Load-on-demand source for the PCP combo. e.NumberOfItems is how many items the client
    ''' already holds, and each call returns the next 20 active PCPs whose name starts with the
    ''' typed text, ignoring case. For example, 45 matches with 20 already shown returns indexes 20
    ''' to 39, with the message "Items 1-40 out of 45".
    ''' </summary>
    Protected Sub rcbPCPName_ItemsRequested(ByVal o As Object, ByVal e As Telerik.Web.UI.RadComboBoxItemsRequestedEventArgs) Handles rcbPCPName.ItemsRequested
        Try
            Dim objPCPProvider As New PCPProvider
            Dim objPCPS As List(Of PCP) = objPCPProvider.GetPCPs

            Dim startsWith As String

            ' Only this request's batch is added to the server-side list.
            rcbPCPName.Items.Clear()
            startsWith = e.Text

            Try
                Dim objfilteredPCPS As List(Of PCP) = (From p In objPCPS Where p.Active AndAlso p.Name.ToLower.StartsWith(startsWith.ToLower)).ToList
                ' fill the combo with items
                Dim itemCount As Integer = objfilteredPCPS.Count
                Dim endOffset As Integer = Math.Min(e.NumberOfItems + 20, itemCount)
                For i As Integer = e.NumberOfItems To endOffset - 1
                    Dim item As New RadComboBoxItem(objfilteredPCPS.Item(i).Name)
                    rcbPCPName.Items.Add(item)
                Next i

                If itemCount > 0 Then
                    e.Message = String.Format("Items <b>1</b>-<b>{0}</b> out of <b>{1}</b>", endOffset, itemCount)
                Else
                    e.Message = "No matches"
                End If
            Catch
                ' Any failure while filtering or paging is reported to the combo as "No matches"
                ' rather than as a page error.
                e.Message = "No matches"
            End Try





        Catch ex As ThreadAbortException
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)
        End Try
    End Sub

    ' check form for valid data (client side validation too)
    Protected Sub cvCPR_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cvCPR.ServerValidate
        ' A CPR answer is required; btnSubmit_Click parses the CPR value without checking for a
        ' selection.
        If rblCPR.SelectedIndex = -1 Then
            args.IsValid = False
        End If
    End Sub

    ''' <summary>
    ''' Runs only when every validator passed. Each business check below shows a message and exits
    ''' before anything is changed, so a rejected save leaves the stored form as it was. Order
    ''' matters: the concurrency check runs on the form before the controls are copied into it.
    ''' </summary>
    Protected Sub btnSubmit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmit.Click
        ' check the Page.IsValid property to test if the entire page is valid.

        'we perform all validation client side with validation controls except:

        'Compare validation of dates should be done on server as clients have inconsitent date formats.

        If Me.Page.IsValid Then

            Try

                ' Nothing in new mode, because -1 matches no stored form.
                Dim objPF As POLSTForm = (From p In _objP.POLSTForms Where p.PolstFormId = Me.CurrentPFID).FirstOrDefault


                ' Marking the range validator invalid makes its error message show for an
                ' unparseable Date Signed.
                If Not DateSignedIsValidDate() Then
                    rvDateSigned.IsValid = False
                    Exit Sub
                End If

                ' Forms signed on or after 12/3/2009 need a verified signer.
                If Date.Parse(txtDateSigned.TextWithLiterals) >= Date.Parse("12/3/2009") AndAlso Not chkSignerVerified.Checked Then
                    lblMessage.Text = "ERROR: When the date signed is greater than 12/2/2009 the signer must be verified."
                    lblMessage.Visible = True
                    Exit Sub
                End If

                ' New forms are created as registry form version 7.0.
                If IsNothing(objPF) Then
                    objPF = New POLSTForm
                    objPF.RegistryFormVersionId = POLSTForm.RegistryFormVersion.v_7_0
                End If

                ' if i have a new form and there is already a pending form alert the user to update that rather than creating a new form
                Dim objPFP As POLSTForm = (From ff In _objP.POLSTForms Where ff.FormStatus = POLSTForm.Registry_Form_Status.Unmatched And ff.PolstFormId <> Me.CurrentPFID).FirstOrDefault()

                ' A participant may have only one Unmatched (pending) form besides the one being
                ' edited. In new mode any Unmatched form blocks the save.
                If Not IsNothing(objPFP) Then
                    lblMessage.Text = "ERROR: This participant already has 1 pending form"
                    lblMessage.Visible = True
                    Exit Sub
                End If

                ' Received may equal Signed but not come before it.
                If Date.Parse(txtDateReceived.TextWithLiterals) < Date.Parse(txtDateSigned.TextWithLiterals) Then
                    lblMessage.Text = "ERROR: Date Signed must be on or before Date Received"
                    lblMessage.Visible = True
                    Exit Sub
                End If


                Dim objPFProvider As New PolstFormProvider()

                ' cvScannedForm rejects the -1 placeholder while the dropdown is visible. In edit
                ' mode with the dropdown's panel hidden, the value still comes from the item
                ' LoadParticipantFormData selected.
                If Not objPFProvider.ScannedFormIsAvailable(CInt(ddlScannedForm.SelectedValue), objPF.PolstFormId) Then
                    lblMessage.Text = "ERROR: The Scanned Form is already assigned to another Record"
                    lblMessage.Visible = True
                    Exit Sub
                End If

                ' Concurrency check on the form as it was loaded with the participant. It must
                ' come before any control value is copied into objPF.
                If objPFProvider.FormHasChanged(objPF) Then
                    lblMessage.Text = "Error: The form could not be updated because the form has been modified by another user. You must select 'Cancel' and try to edit the form again."
                    lblMessage.Visible = True
                    Exit Sub
                End If

                ' Each other form must not be signed later than this one. Archived forms not
                ' marked ValidFormWhenArchived are ignored. The test is strict, so an equal date
                ' passes; for example, another form signed 3/1/2015 blocks a Date Signed of
                ' 2/1/2015.
                Dim dtSigningPhysDate As DateTime = Date.Parse(txtDateSigned.TextWithLiterals)
                For Each p As POLSTForm In _objP.POLSTForms
                    If p.FormStatus = POLSTForm.Registry_Form_Status.Archived AndAlso Not p.ValidFormWhenArchived Then
                        Continue For
                    End If
                    If Me.CurrentPFID <> p.PolstFormId AndAlso dtSigningPhysDate < p.SigningPhysDate Then
                        lblMessage.Text = "Error: The Date Signed is less than or equal to an existing Form's Date Signed."
                        lblMessage.Visible = True
                        Exit Sub
                    End If
                Next


                ' Set before the clone, so it does not appear in the change record.
                objPF.ParticipantId = _objP.ParticipantID

                ' Clone
                Dim pfCopy As POLSTForm = CloneObject.Clone(objPF)

                ' update
                objPF.AANAdditionOrders = IIf(txtAANutritionAO.Text.Trim.Length <> 0, txtAANutritionAO.Text.Trim, String.Empty)
                ' From here objPF is overwritten from the controls, while pfCopy keeps the earlier
                ' values for the change comparison. Unanswered radio lists are stored as -1.
                objPF.AANId = If(rblAANutrition.SelectedIndex <> -1, Integer.Parse(rblAANutrition.SelectedValue), -1)
                objPF.AdditionalInformation = IIf(txtAdditionalInformation.Text.Trim.Length <> 0, txtAdditionalInformation.Text.Trim, String.Empty)
                objPF.AntibioticAdditionOrders = IIf(txtAntibioticsAO.Text.Trim.Length <> 0, txtAntibioticsAO.Text.Trim, String.Empty)
                objPF.AntibioticId = If(rblAntibiotics.SelectedIndex <> -1, Integer.Parse(rblAntibiotics.SelectedValue), -1)
                objPF.CPRId = Integer.Parse(rblCPR.SelectedValue)
                ' Every save leaves the form Unmatched, whatever its status was. The status name
                ' is taken from the label, which in edit mode holds the stored name.
                objPF.FormStatus = POLSTForm.Registry_Form_Status.Unmatched
                objPF.FormStatusName = lblFormStatus.Text

                ' Only new forms get created and modified stamps here.
                If Not Mode = FormMode.Edit Then     ' is new
                    objPF.CreatedBy = SessionVars.CurrentUser
                    objPF.ModifiedBy = SessionVars.CurrentUser
                    objPF.CreatedDate = DateTime.Now
                    objPF.ModifiedDate = objPF.CreatedDate
                End If

                ' "0" gives False, any other selected value gives True, and no selection (for
                ' example, after the back page was marked missing) gives False.
                objPF.FilledOutByHCP = IIf(rblHCPFiller.SelectedIndex <> -1, IIf(rblHCPFiller.SelectedValue = "0", False, True), False)
                objPF.FormIsSigned = IIf(rblFormSigned.SelectedIndex <> -1, IIf(rblFormSigned.SelectedValue = "0", False, True), False)
                ' -1 is cast to the PCPIsSigner enum when nothing is chosen, which happens when
                ' the back page is missing.
                objPF.PCPIsSignerId = CType(If(rblPCPIsSigner.SelectedIndex <> -1, Integer.Parse(rblPCPIsSigner.SelectedValue), -1), POLSTForm.PCPIsSigner)
                ' A cleared dropdown reports its first item, the -1 placeholder, so an unused
                ' title is stored as -1.
                objPF.HCPFillerTitleId = Integer.Parse(ddlHCPTitle.SelectedValue)
                objPF.MedInterventionAdditionOrders = IIf(txtMedicalInterventionAO.Text.Trim.Length <> 0, txtMedicalInterventionAO.Text.Trim, String.Empty)
                objPF.MedinterventionId = If(rblMedIntervention.SelectedIndex <> -1, Integer.Parse(rblMedIntervention.SelectedValue), -1)

                objPF.PCPFullName = IIf(rcbPCPName.Text.Trim.Length <> 0, rcbPCPName.Text.Trim, String.Empty)

                Dim objSFProvider As New ScannedFormProvider
                ' The scanned form is reloaded from its provider by the selected id, not built
                ' from the dropdown text.
                objPF.ScannedForm = objSFProvider.GetScannedForm(CInt(ddlScannedForm.SelectedValue))

                ' signature info
                objPF.SignerRelationId = Integer.Parse(ddlSignedRelationship.SelectedValue)
                objPF.SignerRelationDesc = IIf(txtSigRelationDesc.Text.Trim.Length <> 0, txtSigRelationDesc.Text.Trim, String.Empty)

                ' No cert is stored as Nothing with an empty name. cvSignerCert normally prevents
                ' this branch.
                If ddlSigningPhysCert.SelectedValue <> -1 Then
                    objPF.SigningPhysCertId = Integer.Parse(ddlSigningPhysCert.SelectedValue)
                    objPF.SigningPhysCert = ddlSigningPhysCert.SelectedItem.Text
                Else
                    objPF.SigningPhysCertId = Nothing
                    objPF.SigningPhysCert = String.Empty
                End If
 
                objPF.BackPageMissing = chkBackPageIsMissing.Checked

                objPF.SigningPhysVerified = chkSignerVerified.Checked
                objPF.SigningPhysDate = Date.Parse(txtDateSigned.TextWithLiterals)
                objPF.SigningPhysName = IIf(rcbSigningPhys.Text.Trim.Length <> 0, rcbSigningPhys.Text.Trim, String.Empty)
                objPF.SigningPhysLicenses = txtSigningPhysLicenses.Text.Trim

                ' Expiry is stored only for a verified signer; otherwise it is Nothing.
                ' cvLicenseExpire has already checked that the text parses in that case.
                Dim licExpireDate As Date?
                If chkSignerVerified.Checked Then
                    licExpireDate = Date.Parse(txtLicenseExpireDate.TextWithLiterals)
                End If
                objPF.SigningPhysLicenseExpireDate = licExpireDate

                ' Other info
                If txtROSOther.Text.Trim.Length > 0 Then
                    objPF.ROOtherNote = txtROSOther.Text.Trim
                    cbROSOther.Checked = True
                    cbROSNotFilledOut.Checked = False
                End If
                ' Taken from the list cvDiscussedWith_ServerValidate built in this request.
                objPF.ROIIds = _colROI
                ' Passing through ToShortDateString drops any time of day before the value
                ' converts back to a Date.
                objPF.DateReceived = Date.Parse(txtDateReceived.TextWithLiterals).ToShortDateString

                ' With either "no sender" or "no signer info" checked, the form gets a fresh
                ' sender object and the typed fields are ignored. Otherwise the existing sender,
                ' or a new one, is filled from the fields.
                If chkNoSender.Checked Then
                    objPF.Sender = New PolstFormSender
                    objPF.NoSenderRequired = chkNoSender.Checked
                    objPF.NoSignerInfo = chkNoSignerInfo.Checked

                ElseIf chkNoSignerInfo.Checked Then

                    objPF.Sender = New PolstFormSender
                    objPF.NoSignerInfo = chkNoSignerInfo.Checked
                    objPF.NoSenderRequired = chkNoSender.Checked
                Else
                    objPF.NoSenderRequired = chkNoSender.Checked
                    objPF.NoSignerInfo = chkNoSignerInfo.Checked

                    If IsNothing(objPF.Sender) Then
                        objPF.Sender = New PolstFormSender
                    End If

                    objPF.Sender.Name = rcbProposedSender.Text.Trim()
                    objPF.Sender.Address1 = txtAddress1.Text.Trim()
                    objPF.Sender.Address2 = txtAddress2.Text.Trim()
                    objPF.Sender.City = txtCity.Text.Trim()
                    objPF.Sender.StateID = txtStates.Text
                    objPF.Sender.Zip = txtZip.Text.Trim()
                    objPF.Sender.Phone = txtPhone.Text.Trim()
                    objPF.Sender.Ext = txtExt.Text.Trim()
                    objPF.Sender.Fax = txtFax.Text.Trim()
                End If

                ' ChangeTrackerProvider compares the snapshot with the edited form, and the empty
                ' skip list means no property is excluded. When nothing differs, the update record
                ' gets a fixed note instead.
                Dim ctp As New ChangeTrackerProvider(ChangeTrackerProvider.ChangeType.Updated)

                Dim propertiesToSkip As New List(Of String)
                Dim strChanges As String = ctp.Compare(Of POLSTForm)(pfCopy, objPF, propertiesToSkip)

                Dim objUR As New PolstFormUpdateRecord
                objUR.PFormID = objPF.PolstFormId
                ' The current user must be an AspnetUser; any other type throws, which the general
                ' handler reports.
                objUR.UpdatedBy = DirectCast(SessionVars.CurrentUser, AspnetUser).UserID
                objUR.UpdateDate = DateTime.Now
                objUR.UpdatedByName = DirectCast(SessionVars.CurrentUser, AspnetUser).Username
                objUR.UpdateNotes = IIf(strChanges.Length > 0, strChanges, "Form Saved but no Changes detected.")

                'Clear the cache when updating or adding a polst form so the 
                'list of Proposed Senders/Signing Phys remains up to date
                Dim _cp As New CacheProvider
                _cp.ClearProposedSenderSigningPhysCache()

                ' The update record is used only for edits. A new form is added only for a
                ' participant with an id above zero, and is also appended to the in-memory list.
                If Mode = FormMode.Edit Then
                    objPFProvider.UpdatePolstForm(objPF, objUR)
                Else
                    If _objP.ParticipantID > 0 Then
                        objPFProvider.AddPolstForm(objPF, False)
                        _objP.POLSTForms.Add(objPF)
                    End If
                End If

                Dim objPartProvider As New ParticipantProvider
                ' Reloads the participant so it reflects the saved form.
                _objP = objPartProvider.GetParticipant(_objP.ParticipantID)

                ' redirect to view 
                Dim qs As String = String.Format("~/apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", objPF.PolstFormId, _objP.ParticipantID)
                ' The "rid" parameter is carried over to the view page.
                If Request.Params("rid") IsNot Nothing Then
                    qs += "&rid=" & Request.Params("rid")
                End If

                ' Ends the response with ThreadAbortException, which the handler below ignores.
                Response.Redirect(qs, True)

            Catch ex As ThreadAbortException
                'ignore
            Catch ex As Exception
                lblMessage.Visible = True
                lblMessage.Text = "Error: " & ex.Message
                Dim objError As New ErrorHandler
                objError.SendErrorEmail(ex)

            End Try
        End If
    End Sub

    Protected Sub cvMedIntervention_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cvMedIntervention.ServerValidate
        ' The first item of both the med intervention and CPR lists may not be chosen together.
        ' SelectedIndex 0 is the first bound item, since these radio lists get no placeholder.
        If rblMedIntervention.SelectedIndex = 0 AndAlso rblCPR.SelectedIndex = 0 Then
            args.IsValid = False
        End If
    End Sub

    Protected Sub cvFormIsSigned_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cvFormIsSigned.ServerValidate
        ' This check and the two after it require an answer. DisableBackPageMissingControls
        ' switches all three off when the back page is missing.
        If rblFormSigned.SelectedIndex = -1 Then
            args.IsValid = False
        End If
    End Sub


    Protected Sub cvFilledOutByHCP_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cvFilledOutByHCP.ServerValidate
        If rblHCPFiller.SelectedIndex = -1 Then
            args.IsValid = False
        End If
    End Sub

    Protected Sub cvPCPIsSigner_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cvPCPIsSigner.ServerValidate
        If rblPCPIsSigner.SelectedIndex = -1 Then
            args.IsValid = False
        End If
    End Sub

    ''' <summary>
    ''' Parsed with the server culture, the same way the save parses it.
    ''' </summary>
    Protected Function DateSignedIsValidDate() As Boolean
        Dim dtValue As Date
        Return Date.TryParse(txtDateSigned.TextWithLiterals, dtValue)
    End Function

    ''' <summary>
    ''' Checked only when the signer is verified and Date Signed parses. The expiry fails when it is
    ''' "01/01/1900", which rcbSigningPhys_SelectedIndexChanged writes for a signer with no stored
    ''' expiry, or when it does not parse. It also fails when it falls before Date Signed; an equal
    ''' date passes.
    ''' </summary>
    Protected Sub cvLicenseExpire_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cv_licenseExpire.ServerValidate
        'the license can only expire after it's signed
        'validate only if the signer is verified and the date signed is valid
        If chkSignerVerified.Checked And DateSignedIsValidDate() Then
            If txtLicenseExpireDate.TextWithLiterals = "01/01/1900" Or Not Date.TryParse(txtLicenseExpireDate.TextWithLiterals, Date.Now) Then
                args.IsValid = False
            Else


                If Date.Parse(txtLicenseExpireDate.TextWithLiterals) < Date.Parse(txtDateSigned.TextWithLiterals) Then
                    args.IsValid = False


                End If

            End If
        End If
    End Sub

    Protected Sub ddlSignedRelationship_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlSignedRelationship.SelectedIndexChanged
        ' Only relationship value 6 enables the description panel. Any other choice disables it
        ' and clears its text. Focus returns to the dropdown after the auto-postback.
        If ddlSignedRelationship.SelectedValue = 6 Then
            pnlSigRelationDesc.Enabled = True
            ddlSignedRelationship.Focus()
        Else
            pnlSigRelationDesc.Enabled = False
            txtSigRelationDesc.Text = String.Empty
            ddlSignedRelationship.Focus()

        End If
    End Sub

    Protected Sub ddlScannedForm_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ddlScannedForm.SelectedIndexChanged
        ' Any positive id enables the view link; the -1 placeholder disables it.
        If ddlScannedForm.SelectedValue > 0 Then
            lnkScannedForm.Enabled = True
            lnkScannedForm.NavigateUrl = "~/apps/Viewdocument.aspx?item=" & ddlScannedForm.SelectedValue
            rblCPR.Focus()
        Else
            lnkScannedForm.Enabled = False
        End If
    End Sub

    Protected Sub cvScannedForm_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cvScannedForm.ServerValidate
        ' Skipped while the dropdown is not visible, which includes when its panel is hidden for a
        ' matched form in edit mode.
        If ddlScannedForm.Visible Then
            If ddlScannedForm.SelectedIndex = -1 OrElse Integer.Parse(ddlScannedForm.SelectedValue) < 0 Then
                args.IsValid = False
            End If
        End If
    End Sub

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click

        ' CommandArgument is kept in view state, so the target set on first load is still there on
        ' this postback.
        Response.Redirect(btnCancel.CommandArgument, True)

    End Sub

    Protected Sub rblFormSigned_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rblFormSigned.SelectedIndexChanged
        ' "0" clears and disables the relationship controls. Any other answer enables the dropdown
        ' and registers a client focus script. The key "focus" is shared with the other handlers,
        ' so only the first script registered in a request is emitted.
        If rblFormSigned.SelectedIndex <> -1 Then
            If Integer.Parse(rblFormSigned.SelectedValue) = 0 Then
                ddlSignedRelationship.SelectedIndex = -1
                ddlSignedRelationship.Enabled = False
                txtSigRelationDesc.Text = String.Empty
                pnlSigRelationDesc.Enabled = False

            Else
                ddlSignedRelationship.Enabled = True
                Page.ClientScript.RegisterClientScriptBlock(Page.GetType, "focus", String.Format("document.getElementById('{0}').focus();", ddlSignedRelationship.ClientID), True)

            End If
        End If
    End Sub

    Protected Sub rblHCPFiller_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rblHCPFiller.SelectedIndexChanged
        If rblHCPFiller.SelectedIndex <> -1 Then
            ' Same pattern as rblFormSigned_SelectedIndexChanged: "0" clears and disables the
            ' title, and any other answer enables it and focuses it through client script.
            If Integer.Parse(rblHCPFiller.SelectedValue) = 0 Then
                ddlHCPTitle.SelectedIndex = -1
                ddlHCPTitle.Enabled = False
            Else
                ddlHCPTitle.Enabled = True
                Page.ClientScript.RegisterClientScriptBlock(Page.GetType, "focus", String.Format("document.getElementById('{0}').focus();", ddlHCPTitle.ClientID), True)

            End If
        End If
    End Sub

    Protected Sub cbROSNotFilledOut_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbROSNotFilledOut.CheckedChanged
        ' "Not filled out" excludes the others: checking it clears every other checkbox and the
        ' other note.
        If cbROSNotFilledOut.Checked Then

            cbROSPatient.Checked = False
            cbROHCR.Checked = False
            cbROSParentOfMinor.Checked = False
            cbROSCAG.Checked = False
            cbROSSurrogate.Checked = False
            cbROSOther.Checked = False
            txtROSOther.Text = String.Empty
            cbROSNotFilledOut.Focus()
        End If
    End Sub

    Protected Sub cbROSPatient_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbROSPatient.CheckedChanged, cbROHCR.CheckedChanged, cbROSOther.CheckedChanged, cbROSParentOfMinor.CheckedChanged, cbROSCAG.CheckedChanged, cbROSSurrogate.CheckedChanged
        ' uncheck the not filled out cb
        Dim cb As CheckBox = CType(sender, CheckBox)
        ' Checking any of these six unchecks "not filled out". Unchecking one changes nothing
        ' else.
        If cb.Checked Then
            cbROSNotFilledOut.Checked = False
        End If

        cb.Focus()

    End Sub

    Protected Sub txtROSOther_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtROSOther.TextChanged
        ' Typing an other note checks "Other", which in turn excludes "not filled out".
        If txtROSOther.Text <> String.Empty Then
            cbROSOther.Checked = True
            cbROSNotFilledOut.Checked = False
        End If
    End Sub

    Protected Sub cvDiscussedWith_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cvDiscussedWith.ServerValidate

        ' build _colROI, if none of them are checked then args.isvalid = false
        _colROI.Clear()

        ' "Not filled out" wins outright. Otherwise the Value attribute of each checked box is
        ' added; the Contains tests keep out duplicates if two boxes share a value. For example,
        ' Patient and Surrogate checked gives their two values, while nothing checked leaves the
        ' list empty and fails validation.
        If cbROSNotFilledOut.Checked Then
            If Not _colROI.Contains(Integer.Parse(cbROSNotFilledOut.Attributes("Value"))) Then _colROI.Add(Integer.Parse(cbROSNotFilledOut.Attributes("Value")))
        Else
            If cbROHCR.Checked Then
                If Not _colROI.Contains(Integer.Parse(cbROHCR.Attributes("Value"))) Then _colROI.Add(Integer.Parse(cbROHCR.Attributes("Value")))
            End If

            If cbROSCAG.Checked Then
                If Not _colROI.Contains(Integer.Parse(cbROSCAG.Attributes("Value"))) Then _colROI.Add(Integer.Parse(cbROSCAG.Attributes("Value")))
            End If

            If cbROSOther.Checked Then
                If Not _colROI.Contains(Integer.Parse(cbROSOther.Attributes("Value"))) Then _colROI.Add(Integer.Parse(cbROSOther.Attributes("Value")))
            End If

            If cbROSParentOfMinor.Checked Then
                If Not _colROI.Contains(Integer.Parse(cbROSParentOfMinor.Attributes("Value"))) Then _colROI.Add(Integer.Parse(cbROSParentOfMinor.Attributes("Value")))
            End If

            If cbROSPatient.Checked Then
                If Not _colROI.Contains(Integer.Parse(cbROSPatient.Attributes("Value"))) Then _colROI.Add(Integer.Parse(cbROSPatient.Attributes("Value")))
            End If

            If cbROSSurrogate.Checked Then
                If Not _colROI.Contains(Integer.Parse(cbROSSurrogate.Attributes("Value"))) Then _colROI.Add(Integer.Parse(cbROSSurrogate.Attributes("Value")))
            End If
        End If

        If _colROI.Count = 0 Then
            args.IsValid = False
        End If
    End Sub


    Protected Sub cvSignerCert_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles cvSignerCert.ServerValidate
        ' signer cert is a dropdown with default value of -1
        If ddlSigningPhysCert.SelectedIndex = -1 OrElse Integer.Parse(ddlSigningPhysCert.SelectedValue) < 0 Then
            args.IsValid = False
        End If
    End Sub

    ''' <summary>
    ''' "No sender" and "no signer info" exclude each other. Checking one clears the other, while
    ''' the sender fields are disabled and emptied. Unchecking re-enables the name combo and focuses
    ''' it through client script.
    ''' </summary>
    Protected Sub chkNoSender_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkNoSender.CheckedChanged
        ' disable the Sender name and address
        SetLicenseExpireDateState()

        SetSenderControls(chkNoSender.Checked)
        If Not chkNoSender.Checked Then
            Page.ClientScript.RegisterClientScriptBlock(Page.GetType, "focus", String.Format("document.getElementById('{0}').focus();", rcbProposedSender.ClientID), True)
        Else
            chkNoSignerInfo.Checked = False
        End If
    End Sub

    Protected Sub chkNoSignerInfo_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkNoSignerInfo.CheckedChanged
        SetLicenseExpireDateState()
        SetSenderControls(chkNoSignerInfo.Checked)
        If Not chkNoSignerInfo.Checked Then
            Page.ClientScript.RegisterClientScriptBlock(Page.GetType, "focus", String.Format("document.getElementById('{0}').focus();", rcbProposedSender.ClientID), True)
        Else
            chkNoSender.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' True disables the sender combo and its required validator and empties every address field.
    ''' False re-enables only the combo and the validator, leaving the fields as they are.
    ''' </summary>
    Private Sub SetSenderControls(ByVal Disabled As Boolean)
        If Not Disabled Then
            rcbProposedSender.Enabled = True
            rfvSendersName.Enabled = True

        Else
            rcbProposedSender.Enabled = False
            rcbProposedSender.Text = String.Empty
            rfvSendersName.Enabled = False
            txtAddress1.Text = String.Empty
            txtAddress2.Text = String.Empty
            txtCity.Text = String.Empty
            txtStates.Text = String.Empty
            txtZip.Text = String.Empty
            txtFax.Text = String.Empty
            txtPhone.Text = String.Empty
            txtExt.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Load-on-demand source for the sender combo, paged 20 at a time like the PCP combo. It
    ''' matches active senders whose name contains the typed text, ignoring case. Each item's value
    ''' is the sender id, which rcbProposedSender_SelectedIndexChanged parses.
    ''' </summary>
    Protected Sub rcbProposedSender_ItemsRequested(ByVal o As Object, ByVal e As Telerik.Web.UI.RadComboBoxItemsRequestedEventArgs) Handles rcbProposedSender.ItemsRequested
        Try
            Dim contains As String = e.Text
            Dim objsenders As New Polst.BusinessLogic.ProposedSenderProvider
            Dim q = From s As ProposedSender In objsenders.GetProposedSenders Where s.Active AndAlso s.Name.ToLower.Contains(contains.ToLower)
            rcbProposedSender.Items.Clear()

            Try
                Dim itemCount As Integer = q.Count
                Dim itemOffset As Integer = e.NumberOfItems
                Dim endOffset As Integer = Math.Min(itemOffset + 20, itemCount)

                For i As Integer = itemOffset To endOffset - 1
                    ' Id as item value, so selection can look the sender up again.
                    Dim itm As New RadComboBoxItem(q(i).Name, q(i).Id)
                    rcbProposedSender.Items.Add(itm)
                Next
                If itemCount > 0 Then
                    e.Message = String.Format("Items <b>1</b>-<b>{0}</b> out of <b>{1}</b>", endOffset, itemCount)
                Else
                    e.Message = "No matches"
                End If
            Catch
                e.Message = "No matches"
            End Try

        Catch  ex As ThreadAbortException
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)

        End Try
    End Sub

    ''' <summary>
    ''' A picked item fills the address fields from the sender with that id, and an id no longer
    ''' found clears them. An empty value, meaning typed text that matches no item, clears the name
    ''' as well.
    ''' </summary>
    Protected Sub rcbProposedSender_SelectedIndexChanged(ByVal o As Object, ByVal e As Telerik.Web.UI.RadComboBoxSelectedIndexChangedEventArgs) Handles rcbProposedSender.SelectedIndexChanged
        Try

            Dim objSenderProvider As New ProposedSenderProvider()
            Dim objSenders As List(Of ProposedSender) = objSenderProvider.GetProposedSenders


            rcbProposedSender.Items.Clear()

            If e.Value <> String.Empty Then
                Dim pps = (From p In objSenders Where p.Id = Integer.Parse(e.Value)).FirstOrDefault

                If pps IsNot Nothing Then
                    Me.txtAddress1.Text = pps.Address1
                    Me.txtAddress2.Text = pps.Address2
                    Me.txtCity.Text = pps.City
                    Me.txtStates.Text = pps.StateID
                    Me.txtZip.Text = pps.Zip
                    Me.txtFax.Text = pps.Fax
                    Me.txtPhone.Text = pps.Phone
                    Me.txtExt.Text = pps.Ext
                    chkNoSender.Focus()
                Else
                    Me.txtAddress1.Text = String.Empty
                    Me.txtAddress2.Text = String.Empty
                    Me.txtCity.Text = String.Empty
                    Me.txtStates.Text = String.Empty
                    Me.txtZip.Text = String.Empty
                    Me.txtFax.Text = String.Empty
                    Me.txtPhone.Text = String.Empty
                    Me.txtExt.Text = String.Empty
                End If
            Else
                Me.rcbProposedSender.Text = String.Empty
                Me.txtAddress1.Text = String.Empty
                Me.txtAddress2.Text = String.Empty
                Me.txtCity.Text = String.Empty
                Me.txtStates.Text = String.Empty
                Me.txtZip.Text = String.Empty
                Me.txtFax.Text = String.Empty
                Me.txtPhone.Text = String.Empty
                Me.txtExt.Text = String.Empty
            End If


        Catch ex As ThreadAbortException
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)

        End Try

    End Sub


    Private Function GetCurrentPCPIsSigner(ByVal polstForm As POLSTForm) As String
        Dim pcpIsSigner As String = String.Empty
        If polstForm.PCPIsSignerId <> -1 Then
            pcpIsSigner = polstForm.PCPIsSignerId.ToString
        End If
        Return pcpIsSigner
    End Function

    ''' <summary>
    ''' Load-on-demand source for the signing physician combo. It uses a DataView row filter on
    ''' active rows whose name starts with the typed text, paged 20 at a time, and each item's value
    ''' is SigningPhysID.
    ''' </summary>
    Protected Sub rcbSigningPhys_ItemsRequested(ByVal o As Object, ByVal e As RadComboBoxItemsRequestedEventArgs) Handles rcbSigningPhys.ItemsRequested
        Try
            Dim objP As New SigningPhysProvider

            ''get the data table and create a dataview from the table
            Dim objData As DataView = objP.GetPhysSignerTable.DefaultView

            rcbSigningPhys.Items.Clear()

            Dim startsWith As String = e.Text
            ' The filter expression quotes literals with single quotes, so a typed quote is
            ' doubled; for example, ab'c becomes 'ab''c*'. The * is the LIKE wildcard.
            startsWith = startsWith.Replace("'", "''")

            Try
                objData.RowFilter = String.Format("Active = 1 AND Signing_Phys LIKE '{0}*'", startsWith)

                ' fill the combo with items
                Dim itemCount As Integer = objData.Count
                Dim endOffset As Integer = Math.Min(e.NumberOfItems + 20, itemCount)
                For i As Integer = e.NumberOfItems To endOffset - 1

                    Dim item As New RadComboBoxItem(objData(i)("Signing_Phys").ToString(), objData(i)("SigningPhysID"))
                    rcbSigningPhys.Items.Add(item)
                Next i

                If itemCount > 0 Then
                    e.Message = String.Format("Items <b>1</b>-<b>{0}</b> out of <b>{1}</b>", endOffset, itemCount)
                Else
                    e.Message = "No matches"
                End If
            Catch
                e.Message = "No matches"
            End Try


        Catch ex As ThreadAbortException
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)

        End Try
    End Sub


    ''' <summary>
    ''' Picking a known signer copies its cert, verified flag, licenses and license expiry into the
    ''' form. It then re-applies the expiry box state, which empties the expiry again when the
    ''' signer is unverified.
    ''' </summary>
    Protected Sub rcbSigningPhys_SelectedIndexChanged(ByVal o As Object, ByVal e As RadComboBoxSelectedIndexChangedEventArgs) Handles rcbSigningPhys.SelectedIndexChanged

        Dim objP As New SigningPhysProvider
        Dim objT As DataTable = objP.GetPhysSignerTable()
        rcbSigningPhys.Items.Clear()

        If e.Value <> String.Empty Then
            Dim r As DataRow = objT.Rows.Find(Integer.Parse(e.Value))  ' primary key = SigningPhysID

            If r IsNot Nothing Then

                ' The current cert is cleared first, so a signer with no cert, or a cert not in
                ' the list, leaves no cert selected.
                ddlSigningPhysCert.SelectedIndex = -1
                If Not IsDBNull(r.Item("Signing_Phys_CertID")) Then

                    Dim li As System.Web.UI.WebControls.ListItem = ddlSigningPhysCert.Items.FindByValue(r.Item("Signing_Phys_CertID"))
                    If Not li Is Nothing Then
                        li.Selected = True

                    End If
                End If

                ' The Verified column is read as text and must be "True" or "False", ignoring
                ' case, for Boolean.Parse.
                chkSignerVerified.Checked = Boolean.Parse(CStr(r.Item("Verified")))
                txtSigningPhysLicenses.Text = IIf(IsDBNull(r.Item("Signing_Phys_Licenses")), String.Empty, r.Item("Signing_Phys_Licenses"))

                ' A signer with no stored expiry gets "01/01/1900", which cvLicenseExpire rejects,
                ' so a verified signer needs a real date entered.
                txtLicenseExpireDate.Text = IIf(IsDBNull(r.Item("Signing_Phys_LicenseExpireDate")), "01/01/1900", r.Item("Signing_Phys_LicenseExpireDate"))


                ' set enabled status on ss_licenseexpiredate
                SetLicenseExpireDateState()

                ddlSigningPhysCert.Focus()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears every back-page answer, disables its panels, and turns off the three required
    ''' validators so a form with no back page can still pass validation.
    ''' </summary>
    Private Sub DisableBackPageMissingControls()


        pnlHCP.Enabled = False
        pnlFormSigned.Enabled = False
        rblFormSigned.SelectedIndex = -1
        rblHCPFiller.SelectedIndex = -1
        rblPCPIsSigner.SelectedIndex = -1
        ddlHCPTitle.SelectedIndex = -1
        txtSigRelationDesc.Text = String.Empty
        pnlSigRelationDesc.Enabled = False
        ddlSignedRelationship.SelectedIndex = -1
        cvFormIsSigned.Enabled = False
        cvFilledOutByHCP.Enabled = False
        cvPCPIsSigner.Enabled = False

    End Sub

    ''' <summary>
    ''' Only re-enables the panels and validators. Answers cleared while the back page was missing
    ''' stay cleared until chosen again.
    ''' </summary>
    Private Sub EnableBackPageMissingControls()


        pnlHCP.Enabled = True
        pnlFormSigned.Enabled = True
        cvFormIsSigned.Enabled = True
        cvFilledOutByHCP.Enabled = True
        cvPCPIsSigner.Enabled = True

    End Sub

    Protected Sub chkBackPageIsMissing_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBackPageIsMissing.CheckedChanged
        ' Checking moves focus to Additional Information; unchecking keeps focus on the checkbox.
        If chkBackPageIsMissing.Checked Then
            DisableBackPageMissingControls()
            txtAdditionalInformation.Focus()
        Else

            EnableBackPageMissingControls()
            chkBackPageIsMissing.Focus()


        End If
    End Sub

    Protected Sub chkSignerVerified_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSignerVerified.CheckedChanged
        SetLicenseExpireDateState()

    End Sub


    ''' <summary>
    ''' An unverified signer gets a disabled, empty expiry box. The save then stores no expiry, and
    ''' cvLicenseExpire skips the check.
    ''' </summary>
    Private Sub SetLicenseExpireDateState()
        If chkSignerVerified.Checked Then
            txtLicenseExpireDate.Enabled = True
        Else
            txtLicenseExpireDate.Enabled = False
            txtLicenseExpireDate.Text = ""
        End If
    End Sub

#End Region


End Class
