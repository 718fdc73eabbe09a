Imports Polst.BusinessLogic
Imports Polst.BusinessLogic.Pages
Imports Polst.Model
Imports System.Text
Imports System.Web
Imports System.Web.UI.WebControls
Imports PolstWebApp

Partial Class Apps_Forms_PolstFormView
    Inherits VBBasePage

    Public _objP As Polst.Model.Participant
    ''' <summary>
    ''' Row id taken from the "rid" query value. It stays -1 when that value is absent. It is set
    ''' only on a first load or a refresh, so on other postbacks it is -1 again. It is only read
    ''' when the edit link is built.
    ''' </summary>
    Private _intRID As Integer = -1

    ''' <summary>
    ''' Id of the POLST form being viewed, kept in ViewState so it survives postbacks. The Activate
    ''' handler relies on it after the page has posted back. Read before it is ever set, CType turns
    ''' the missing entry into 0.
    ''' </summary>
    Public Property CurrentPFID() As Integer
        Get
            Return CType(ViewState("pfid"), Integer)
        End Get
        Set(ByVal value As Integer)
            ViewState("pfid") = value
        End Set
    End Property
    ''' <summary>
    ''' Remembers where the user came from, in ViewState so it outlives postbacks. It holds the
    ''' referrer URL, or the registrant search page when the browser sent no referrer.
    ''' </summary>
    Private Property ReturnPage() As String
        Get
            Return CStr(ViewState("returnPage"))
        End Get
        Set(ByVal Value As String)
            ViewState("returnPage") = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every request, before any control event handlers. It gets the participant from the
    ''' base page, checks that the page can be shown, and fills the display on a first load or a
    ''' refresh.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'Retrieve the Session DataTable for Participant Data
            _objP = Me.objParticipant
            ' The page cannot be shown without both a participant and an "rfid" query value.
            ' Response.Redirect without a second argument ends the response by throwing
            ' ThreadAbortException, which the first Catch below swallows silently.
            If IsNothing(_objP) OrElse Request.Params.Item("rfid") Is Nothing Then
                Response.Redirect("~/apps/Registrants.aspx")
            End If

            ' Controls hold their state through ViewState, so the display is rebuilt only on the
            ' first GET or when a client postback sends the event argument "refreshData". Other
            ' postbacks, such as the dropdown or the buttons, skip the whole block.
            If Not IsPostBack OrElse Request.Form("__EVENTARGUMENT") = "refreshData" Then
                'Does the user want to return to query screen?
                If (Request.Params.Item("rid") IsNot Nothing) Then
                    Dim objSearchItem As Polst.Model.AdvancedSearchItem = SessionVars.LastAdvancedSearch
                    ' On a non-numeric "rid", TryParse sets _intRID to 0 rather than leaving it at
                    ' -1.
                    Integer.TryParse(Request.Params.Item("rid"), _intRID)

                    ' The back link's target and caption come from the last advanced search saved
                    ' in the session. A missing search object throws here and is reported by the
                    ' general Catch.
                    lnkBack.NavigateUrl = objSearchItem.NavigateBackURL
                    lnkBack.Text = objSearchItem.BackButtonText
                    spBack.Visible = True
                ElseIf (Request.Params.Item("epid") IsNot Nothing) Then
                    Dim objSearchItem2 As Polst.Model.AdvancedSearchItem = SessionVars.LastAdvancedSearch

                    lnkBack.NavigateUrl = objSearchItem2.NavigateBackURL
                    lnkBack.Text = objSearchItem2.BackButtonText
                    spBack.Visible = True
                Else
                    spBack.Visible = False
                End If

                'get the polstform id
                CurrentPFID = Integer.Parse(Request.Params.Item("rfid"))

                ' Management-only participants can never start a new form from this page. The
                ' NotActive branch of LoadParticipantFormData may also turn both buttons off.
                If _objP.ParticipantStatusId = Participant.ParticipantStatus.ManagementOnly Then
                    btnlNew2011.Enabled = False
                    btnlNew.Enabled = False
                End If

                'retrieve return page if it exists
                If Not Request.UrlReferrer Is Nothing Then
                    ReturnPage = Request.UrlReferrer.ToString
                Else
                    ReturnPage = "~/apps/Search/SearchRegistrants"
                End If

                ' Accounts in the "user" role get no add/edit row. Every other account gets an
                ' edit link carrying the form, row and participant ids. For example, rfid 12 with
                ' no "rid" and participant 7 gives
                ' "PolstForm.aspx?edit=true&rfid=12&rid=-1&pid=7".
                If HttpContext.Current.User.IsInRole("user") Then
                    trwAddEdit.Visible = False
                Else
                    trwAddEdit.Visible = True
                    lnkEdit.NavigateUrl = "PolstForm.aspx?edit=true&rfid=" & CurrentPFID & "&rid=" & _intRID &
                                          "&pid=" & _objP.ParticipantID
                End If

                ' A negative participant id marks a registrant that could not be loaded. The page
                ' shows a message and stops before loading any demographics or form data.
                If _objP.ParticipantID < 0 Then
                    lblNoForm.Visible = True
                    lblNoForm.Text = "The requested Registrant no longer exists"
                    Exit Sub
                End If

                LoadParticipantData()

                ' A form id of zero or less means no form was requested, which gives the same
                ' display as a form that was not found. A non-numeric "rfid" has already thrown in
                ' Integer.Parse and been caught below.
                If (CurrentPFID > 0) Then
                    Dim blnFound As Boolean = False
                    ' Makes sure the requested form still belongs to this participant before
                    ' rendering it. LoadParticipantFormData would otherwise fall through to the
                    ' last form in the list.
                    For Each objPF As POLSTForm In _objP.POLSTForms
                        If objPF.PolstFormId = CurrentPFID Then blnFound = True
                    Next

                    If blnFound = False Then
                        lblNoPlostForm.Text = "The requested POLST Form no longer exists"
                        trwNoPolstForm.Visible = True
                        trwSelectedForm.Visible = False
                        btnActivate.Visible = False
                        btnArchive.Visible = False

                        lnkEdit.Enabled = False
                    Else
                        LoadParticipantFormData(CurrentPFID)
                    End If
                Else
                    trwNoPolstForm.Visible = True
                    trwSelectedForm.Visible = False
                    btnActivate.Visible = False
                    btnArchive.Visible = False

                    lnkEdit.Enabled = False
                End If
            End If
        Catch ex As System.Threading.ThreadAbortException
            ' Do nothing
        Catch ex As Exception
            ' Any other failure is shown to the user as "Error: " plus the exception message, and
            ' is also passed to ErrorHandler to be emailed.
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objErr As New ErrorHandler()
            objErr.SendErrorEmail(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the participant to the demographics user control. Errors are handled the same way as
    ''' in Page_Load.
    ''' </summary>
    Private Sub LoadParticipantData()
        Try

            ParticipantDemographics1.loadParticipant(_objP)

        Catch ex As System.Threading.ThreadAbortException
            ' do nothing
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objErr As New ErrorHandler()
            objErr.SendErrorEmail(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Renders every section of one POLST form for the current participant. It fills labels and
    ''' images, and it builds raw HTML tables for the option lists, using the lookup tables that
    ''' PolstFormProvider supplies.
    ''' </summary>
    Private Sub LoadParticipantFormData(ByVal PolstFormID As Integer)
        Try
            'Retrieve the Data and loop through removing unselected items
            Dim _objPF As New POLSTForm

            ' The existing variable serves as the loop variable, so after Exit For it holds the
            ' matching form. Without a match it holds the last form in the list, which is why
            ' Page_Load checks for the match first.
            For Each _objPF In _objP.POLSTForms
                If _objPF.PolstFormId = PolstFormID Then
                    Exit For
                End If
            Next

            ' The rest of the method runs only when the chosen form has a positive id.
            If _objPF.PolstFormId > 0 Then
                'Populate the POLST form drop down menu
                'don't let USER have access to changing displayed form
                If Not User.IsInRole("user") Then
                    trwSelectedForm.Visible = True
                    ' The list is rebuilt from scratch. Each item shows the form's status name and
                    ' signing date, with the form id as its value, and the form being viewed is
                    ' preselected.
                    ddlPostForms.Items.Clear()

                    For Each pf As POLSTForm In _objP.POLSTForms
                        Dim li As New ListItem(pf.FormStatusName & " (Signed: " & pf.SigningPhysDate.ToShortDateString & ")", CStr(pf.PolstFormId))

                        If pf.PolstFormId = PolstFormID Then
                            ' Clears any earlier selection before marking this item, so the
                            ' DropDownList never holds two selected items.
                            ddlPostForms.SelectedIndex = -1
                            li.Selected = True
                        End If
                        ddlPostForms.Items.Add(li)
                    Next
                Else
                    trwSelectedForm.Visible = False
                End If

                'Set the Form Status
                lblAdditionInformation.Text = HttpUtility.HtmlEncode(_objPF.AdditionalInformation)
                ' Short date strings have their spaces removed.
                lblDateSigned.Text = _objPF.SigningPhysDate.ToShortDateString.Replace(" ", "")
                ' The license expiry date can be Nothing. When it is, the label keeps its markup
                ' text.
                If Not IsNothing(_objPF.SigningPhysLicenseExpireDate) Then
                    lblLicenseExpireDate.Text = CDate(_objPF.SigningPhysLicenseExpireDate).ToShortDateString.Replace(" ", "")
                End If

                lblFormStatus.Text = _objPF.FormStatusName

                'setup ability to archive/activate only if Participant form status is not
                ' Archived or Expired
                Select Case _objPF.FormStatus
                    ' An archived form shows who archived it, when and why, and it can no longer
                    ' be activated, archived again or edited.
                    Case POLSTForm.Registry_Form_Status.Archived
                        'Populate Archive Details
                        trwArchiveDetails.Visible = True
                        lblArchivedBy.Text = _objPF.ArchivedByName
                        lblArchivedDate.Text = _objPF.ArchivedDate.ToShortDateString
                        lblArchivedReason.Text = _objPF.ArchivedReason
                        lblArchiveNotes.Text = HttpUtility.HtmlEncode(_objPF.ArchivedReasonNote)

                        btnActivate.Enabled = False
                        btnArchive.Enabled = False
                        lnkEdit.Enabled = False
                        lblFormStatus.ForeColor = Drawing.Color.DarkRed
                    ' An active form can only be archived. Activate and Edit are turned off.
                    Case POLSTForm.Registry_Form_Status.Active
                        trwArchiveDetails.Visible = False
                        btnArchive.Enabled = True
                        btnArchive.BackColor = Drawing.Color.DarkRed
                        btnArchive.ForeColor = Drawing.Color.LightGray

                        btnActivate.Enabled = False
                        lnkEdit.Enabled = False

                        lblFormStatus.ForeColor = Drawing.Color.DarkGreen
                    ' A not-active form can be activated, archived or edited. New forms are
                    ' blocked while it exists. A status outside these three cases leaves the
                    ' buttons and links as the markup set them.
                    Case POLSTForm.Registry_Form_Status.NotActive
                        trwArchiveDetails.Visible = False
                        btnlNew.Enabled = False
                        btnlNew2011.Enabled = False
                        btnArchive.Enabled = True
                        btnArchive.BackColor = Drawing.Color.DarkRed
                        btnArchive.ForeColor = Drawing.Color.LightGray

                        btnActivate.Enabled = True
                        btnActivate.BackColor = Drawing.Color.DarkGreen
                        btnActivate.ForeColor = Drawing.Color.LightGray

                        lnkEdit.Enabled = True

                        lblFormStatus.ForeColor = Drawing.Color.Teal
                End Select


                'Set the PCP Name
                If String.IsNullOrEmpty(_objPF.PCPFullName) Then
                    trwPCPName.Visible = False
                Else
                    trwPCPName.Visible = True
                    lblPCPName.Text = HttpUtility.HtmlEncode(_objPF.PCPFullName)
                End If

                ' These tags are written straight into InnerHtml, which ASP.NET does not resolve
                ' for "~/". The paths are therefore relative to this page's folder, unlike the
                ' ImageUrl values set further down.
                Dim imgSelect As String = "<img src='../../images/rbSelected.gif' border=0 />"
                Dim imgDisabled As String = "<img src='../../images/rbEmpty.gif' border=0 />"
                Dim sbHTML As New StringBuilder

                Dim strClassName As String = String.Empty
                Dim strTDID As String = String.Empty
                Dim pfp As New PolstFormProvider

                ' Each lookup row becomes one line of the table. The row whose id equals the
                ' form's chosen id gets the selected image, a CSS class from the provider and a
                ' fixed cell id. Every other row gets the empty image with no class and no id.
                Dim dt As Data.DataTable = pfp.GetMedInterventionList

                sbHTML.Append("<Table>")

                For Each dr In dt.Rows
                    sbHTML.Append("<tr><td>" & IIf(dr("medinterventionid") = _objPF.MedinterventionId, imgSelect, imgDisabled) & "</td>")
                    ' IIf evaluates both arguments, so GetDefaultClass is called for every row,
                    ' including rows that are not selected.
                    strClassName = IIf(dr("medinterventionid") = _objPF.MedinterventionId, _
                                       pfp.GetDefaultClass(dr("medinterventionid")), String.Empty)
                    strTDID = IIf(dr("medinterventionid") = _objPF.MedinterventionId, "tclMedIntervention", _
                                  String.Empty)
                    sbHTML.Append("<td style='padding-right: 5px' id='" & strTDID & "'><span class='" & strClassName & "' >" & dr("medintervention") & "</span></td></tr>")
                Next

                sbHTML.Append("</table>")
                divMedIntervention.InnerHtml = sbHTML.ToString
                lblMedInterventionAO.Text = HttpUtility.HtmlEncode(_objPF.MedInterventionAdditionOrders)


                ' CPR options are laid out across a single table row, unlike the other lists,
                ' which put one option per row.
                dt = pfp.GetCPRList

                sbHTML = New StringBuilder
                sbHTML.Append("<Table><tr>")
                For Each dr In dt.Rows
                    sbHTML.Append("<td>" & IIf(dr("cprid") = _objPF.CPRId, imgSelect, imgDisabled) & "</td>")
                    ' CPR asks the provider for its class through GetCPRSelectedClass rather than
                    ' GetDefaultClass.
                    strClassName = IIf(dr("cprid") = _objPF.CPRId, pfp.GetCPRSelectedClass(dr("cprid")), _
                                       String.Empty)
                    strTDID = IIf(dr("cprid") = _objPF.CPRId, "tclCPR", String.Empty)
                    sbHTML.Append("<td style='padding-right: 5px' id='" & strTDID & "'><span class='" & strClassName & "' >" & dr("cpr") & "</span></td>")
                Next
                sbHTML.Append("</tr></table>")

                divCPR.InnerHtml = sbHTML.ToString

                dt = pfp.GetAntibioticsList

                sbHTML = New StringBuilder()

                sbHTML.Append("<Table>")

                For Each dr In dt.Rows
                    sbHTML.Append("<tr><td>" & IIf(dr("antibioticid") = _objPF.AntibioticId, imgSelect, imgDisabled) & "</td>")
                    strClassName = IIf(dr("antibioticid") = _objPF.AntibioticId, pfp.GetDefaultClass(dr("antibioticid")), String.Empty)
                    strTDID = IIf(dr("antibioticid") = _objPF.AntibioticId, "tclAntibiotics", String.Empty)
                    sbHTML.Append("<td style='padding-right: 5px' id='" & strTDID & "'><span class='" & strClassName & "' >" & dr("antibiotic") & "</span></td></tr>")
                Next
                sbHTML.Append("</table>")

                divAntibiotics.InnerHtml = sbHTML.ToString
                lblAntibioticsAO.Text = HttpUtility.HtmlEncode(_objPF.AntibioticAdditionOrders)

                dt = pfp.GetAANList

                sbHTML = New StringBuilder

                sbHTML.Append("<Table>")

                For Each dr In dt.Rows
                    sbHTML.Append("<tr><td>" & IIf(dr("aanutritionid") = _objPF.AANId, imgSelect, imgDisabled) & "</td>")
                    strClassName = IIf(dr("aanutritionid") = _objPF.AANId, pfp.GetDefaultClass(dr("aanutritionid")), _
                                       String.Empty)
                    strTDID = IIf(dr("aanutritionid") = _objPF.AANId, "tclAANutrition", String.Empty)
                    sbHTML.Append("<td style='padding-right: 5px' id='" & strTDID & "'><span class='" & strClassName & "' >" & dr("aanutrition") & "</span></td></tr>")
                Next
                sbHTML.Append("</table>")

                divAAN.InnerHtml = sbHTML.ToString
                lblAANutritionAO.Text = HttpUtility.HtmlEncode(_objPF.AANAdditionOrders)


                'Figure out which Radio buttons to display
                Dim strRadSelect As String = "~/images/cbChecked.gif"
                Dim strRadEmpty As String = "~/images/cbEmpty.gif"

                ' When the back page is missing, the signer relationship and the HCP title are
                ' blanked, and all four signed/HCP radio images show as empty. The missing-page
                ' box is the only one checked.
                If _objPF.BackPageMissing = True Then
                    imgBackPageIsMissing.ImageUrl = strRadSelect

                    lblHCPFillerTitle.Text = String.Empty
                    lblSignedRelationship.Text = String.Empty

                    imgFormIsSignedYes.ImageUrl = "~/images/rbEmpty.gif"
                    imgFormIsSignedNo.ImageUrl = "~/images/rbEmpty.gif"
                    imgHCPYes.ImageUrl = "~/images/rbEmpty.gif"
                    imgHCPNo.ImageUrl = "~/images/rbEmpty.gif"
                Else
                    imgBackPageIsMissing.ImageUrl = strRadEmpty
                    'Figure out who signed the form
                    If _objPF.FormIsSigned Then
                        imgFormIsSignedYes.ImageUrl = "~/images/rbSelected.gif"
                        imgFormIsSignedNo.ImageUrl = "~/images/rbEmpty.gif"
                    Else
                        imgFormIsSignedNo.ImageUrl = "~/images/rbSelected.gif"
                        imgFormIsSignedYes.ImageUrl = "~/images/rbEmpty.gif"
                    End If
                    lblSignedRelationship.Text = _objPF.SignerRelation
                    'Figure out if the other radio should be selected
                    If _objPF.SignerRelationDesc <> String.Empty Then
                        'Text box with the note
                        lblSignedRelationship.Text &= " (" & HttpUtility.HtmlEncode(_objPF.SignerRelationDesc) & ")"
                    End If

                    'Is the HCP filling ot the form
                    If _objPF.FilledOutByHCP Then
                        imgHCPYes.ImageUrl = "~/images/rbSelected.gif"
                        imgHCPNo.ImageUrl = "~/images/rbEmpty.gif"
                    Else
                        imgHCPNo.ImageUrl = "~/images/rbSelected.gif"
                        imgHCPYes.ImageUrl = "~/images/rbEmpty.gif"
                    End If
                    lblHCPFillerTitle.Text = _objPF.HCPFillerTitle
                End If

                ' The PCP-is-signer options are rendered the same way as the other lists, but
                ' without CSS classes or cell ids.
                dt = pfp.GetPCPIsSignerList
                sbHTML = New StringBuilder
                sbHTML.Append("<table><tr>")
                For Each dr In dt.Rows
                    sbHTML.Append("<td>" & IIf(dr("pcpissignerid") = _objPF.PCPIsSignerId, imgSelect, imgDisabled) & "</td>")
                    sbHTML.Append("<td>" & dr("pcpissigner") & "</td>")
                Next
                sbHTML.Append("</tr></table>")
                tclPCPIsFormSigner.InnerHtml = sbHTML.ToString

                lblPCPName.Text = HttpUtility.HtmlEncode(_objPF.PCPFullName)

                lnkScannedForm.Text = _objPF.ScannedForm.FileName
                ' The scanned form opens through the document viewer page, keyed by the scanned
                ' form's id.
                lnkScannedForm.NavigateUrl = "~/apps/ViewDocument.aspx?item=" & _objPF.ScannedForm.ScannedFormId


                lblSigningPhysCert.Text = _objPF.SigningPhysCert
                lblSigningPhys.Text = HttpUtility.HtmlEncode(_objPF.SigningPhysName)
                lblSigningPhysLicenses.Text = HttpUtility.HtmlEncode(_objPF.SigningPhysLicenses)

                ' The verified check image is set only when the signer is verified. Otherwise the
                ' markup's image stays.
                If _objPF.SigningPhysVerified Then imgSignerVerified.ImageUrl = "~/images/cbChecked.gif"

                'Set Default not entered value on ROS
                imgROSGaurdian.ImageUrl = strRadEmpty
                ' All relationship boxes start empty, so that only the ids in ROIIds end up
                ' checked. Several ids check several boxes. An id outside 1 to 6 checks the
                ' not-filled-out box, and id 6 also shows the "other" note after a dash.
                imgROSHCR.ImageUrl = strRadEmpty
                imgROSNotFilledOut.ImageUrl = strRadEmpty
                imgROSOther.ImageUrl = strRadEmpty
                imgROSParentOfMinor.ImageUrl = strRadEmpty
                imgROSPatient.ImageUrl = strRadEmpty
                imgROSSurrogate.ImageUrl = strRadEmpty
                For Each Item As Integer In _objPF.ROIIds
                    Select Case Item
                        Case 1
                            imgROSPatient.ImageUrl = strRadSelect
                        Case 2
                            imgROSHCR.ImageUrl = strRadSelect
                        Case 3
                            imgROSParentOfMinor.ImageUrl = strRadSelect
                        Case 4
                            imgROSGaurdian.ImageUrl = strRadSelect
                        Case 5
                            imgROSSurrogate.ImageUrl = strRadSelect
                        Case 6
                            imgROSOther.ImageUrl = strRadSelect
                            tclOtherText.InnerText = " - " & _objPF.ROOtherNote
                        Case Else
                            imgROSNotFilledOut.ImageUrl = strRadSelect
                    End Select
                Next

                ' A received date on or before the start of 2000 counts as not entered. An unset
                ' DateTime, which defaults to DateTime.MinValue, therefore shows as blank.
                If _objPF.DateReceived > DateTime.Parse("1/1/2000") Then
                    lblDateRcvd.Text = _objPF.DateReceived.ToShortDateString

                Else
                    lblDateRcvd.Text = String.Empty
                End If

                ' Either flag blanks every sender field. Each flag checks only its own box, so a
                ' flag that is not set keeps its markup image in this branch. Without either flag,
                ' both boxes are shown empty and the sender's details are encoded into the labels.
                If _objPF.NoSenderRequired OrElse _objPF.NoSignerInfo Then
                    If _objPF.NoSenderRequired Then imgNoSenderRequired.ImageUrl = "~/images/cbChecked.gif"
                    If _objPF.NoSignerInfo Then imgNoSignerInfo.ImageUrl = "~/images/cbChecked.gif"


                    lblSenderName.Text = String.Empty
                    lblAddress1.Text = String.Empty
                    lblAddress2.Text = String.Empty
                    lblCity.Text = String.Empty
                    lblState.Text = String.Empty
                    lblZip.Text = String.Empty
                    lblPhone.Text = String.Empty
                    lblExt.Text = String.Empty
                    lblFax.Text = String.Empty
                Else
                    imgNoSenderRequired.ImageUrl = strRadEmpty
                    imgNoSignerInfo.ImageUrl = strRadEmpty

                    lblSenderName.Text = HttpUtility.HtmlEncode(_objPF.Sender.Name)
                    lblAddress1.Text = HttpUtility.HtmlEncode(_objPF.Sender.Address1)
                    lblAddress2.Text = HttpUtility.HtmlEncode(_objPF.Sender.Address2)
                    lblCity.Text = HttpUtility.HtmlEncode(_objPF.Sender.City)
                    lblState.Text = HttpUtility.HtmlEncode(_objPF.Sender.StateID)
                    lblZip.Text = HttpUtility.HtmlEncode(_objPF.Sender.Zip)
                    lblPhone.Text = HttpUtility.HtmlEncode(_objPF.Sender.Phone)
                    lblExt.Text = HttpUtility.HtmlEncode(_objPF.Sender.Ext)
                    lblFax.Text = HttpUtility.HtmlEncode(_objPF.Sender.Fax)
                End If

                ' CreatedDate is joined in its default string form, so it shows both date and
                ' time.
                lblEnteredBy.Text = _objPF.CreatedBy.FirstName & " " & _objPF.CreatedBy.LastName & " on " & _objPF.CreatedDate

                ' A form that has never been modified shows "N/A" and hides the update-details
                ' row.
                If Not _objPF.ModifiedBy Is Nothing Then
                    tclModifiedBy.InnerHtml = HttpUtility.HtmlEncode(_objPF.ModifiedBy.FirstName & " " & _objPF.ModifiedBy.LastName & " on " & _
                                              _objPF.ModifiedDate)
                    tclModifiedNote.InnerHtml = HttpUtility.HtmlEncode(_objPF.ModifiedNote)
                Else
                    tclModifiedBy.InnerHtml = "N/A"
                    trwUpdateMade.Visible = False
                End If
            End If
        Catch ex As System.Threading.ThreadAbortException
            'do nothing
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objErr As New ErrorHandler()
            objErr.SendErrorEmail(ex)

        End Try
    End Sub
    ''' <summary>
    ''' The dropdown values are form ids, set when the list is built. The choice is saved and handed
    ''' to RedirectToPolstFormView together with the participant.
    ''' </summary>
    Protected Sub ddlPostForms_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlPostForms.SelectedIndexChanged
        Try
            CurrentPFID = CInt(ddlPostForms.SelectedValue)
            RedirectToPolstFormView(_objP, CurrentPFID)
        Catch ex As System.Threading.ThreadAbortException
            'do nothing
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objErr As New ErrorHandler()
            objErr.SendErrorEmail(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Blocks a new form while the participant has a pending form, showing a message instead.
    ''' Otherwise it moves to the form entry page for this participant.
    ''' </summary>
    Protected Sub btnlNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnlNew.Click
        Try
            If ParticipantHasPendingForm() Then
                lblMessageNewForm.Visible = True
                Exit Sub
            End If

            ' Passing True ends the response with a ThreadAbortException, which the first Catch
            ' ignores.
            Response.Redirect("PolstForm.aspx?pid=" & _objP.ParticipantID, True)
        Catch ex As System.Threading.ThreadAbortException
            'do nothing
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objErr As New ErrorHandler()
            objErr.SendErrorEmail(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the viewed form by the id kept in ViewState and marks it Active in memory. It then
    ''' saves the form through PolstFormProvider together with an update record naming the current
    ''' user, and reloads this view for the same form. When no form matches, nothing happens.
    ''' </summary>
    Protected Sub btnActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnActivate.Click

        For Each p As POLSTForm In _objP.POLSTForms
            If p.PolstFormId = CurrentPFID Then
                p.FormStatus = POLSTForm.Registry_Form_Status.Active

                Dim objPFU As New PolstFormUpdateRecord()
                objPFU.PFormID = p.PolstFormId
                objPFU.RFormStatusChangedTo = POLSTForm.Registry_Form_Status.Active
                ' SessionVars.CurrentUser is cast to AspnetUser to get the id and name recorded on
                ' the update.
                objPFU.UpdatedBy = CType(SessionVars.CurrentUser, AspnetUser).UserID
                objPFU.UpdatedByName = CType(SessionVars.CurrentUser, AspnetUser).Username
                objPFU.UpdateDate = DateTime.Now
                objPFU.UpdateNotes = "Activated Polst Form"

                Dim p1 As New PolstFormProvider()
                'Update the Polst form status
                p1.UpdatePolstForm(p, objPFU)
                'reload the participant's form view
                Dim strURL As String = "~/apps/Forms/PolstFormView.aspx?rfid=" & p.PolstFormId & "&pid=" & _objP.ParticipantID
                ' Keeps the "rid" value in the URL, so the reloaded page can still show its
                ' back-to-search link.
                If Not Request.Params.Item("rid") Is Nothing Then strURL &= "&rid=" & Request.Params.Item("rid")

                Response.Redirect(strURL, True)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Same as btnlNew_Click, but it opens the 2011 version of the form entry page.
    ''' </summary>
    Protected Sub btnlNew2011_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnlNew2011.Click
        Try
            If ParticipantHasPendingForm() Then
                lblMessageNewForm.Visible = True
                Exit Sub
            End If

            Response.Redirect("PolstForm2011.aspx?pid=" & _objP.ParticipantID, True)
        Catch ex As System.Threading.ThreadAbortException
            'do nothing
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim objErr As New ErrorHandler()
            objErr.SendErrorEmail(ex)
        End Try
    End Sub
End Class
