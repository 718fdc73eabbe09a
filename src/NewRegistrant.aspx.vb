' Code-behind for a registration form that starts a new form for a participant who is already in
' the registry. On first load it caps the date-of-birth validator at today, sets the initial focus
' and fills the state list. The lower submit button looks up the participant by registry ID. It
' refuses when the participant already has a pending form or a form signed on or after the entered
' date, and otherwise redirects to the form page with the participant's ID. Unexpected errors are
' shown on the upper message label and emailed through ErrorHandler.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports Polst.BusinessLogic
Imports Polst.Model

Public Class Apps_Forms_NewRegistrant
    Inherits Page

    Protected WithEvents tclHead As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents rfvalLastName As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtLastName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfvFirstName As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtFirstName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtMiddleName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rvDOB As Global.System.Web.UI.WebControls.RangeValidator
    Protected WithEvents txtDOB As Global.Telerik.Web.UI.RadMaskedTextBox
    Protected WithEvents ddlState As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnSubmit As Global.System.Web.UI.WebControls.Button
    Protected WithEvents ValidationSummary1 As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lblMessage As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rfvRegistryID As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txtRegistryID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rvDateSigned As Global.System.Web.UI.WebControls.RangeValidator
    Protected WithEvents txtDateSigned As Global.Telerik.Web.UI.RadMaskedTextBox
    Protected WithEvents btnSubmitLower As Global.System.Web.UI.WebControls.Button
    Protected WithEvents ValidationSummary2 As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lblMessageLower As Global.System.Web.UI.WebControls.Label
    Protected WithEvents pnlForm As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents upd1 As Global.System.Web.UI.UpdatePanel

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Setup runs only on the first request, so a postback does not rebind the state list and
        ' lose the user's selection.
        If Not IsPostBack Then
            Try
                ' The bound is today's date as a short date string, so a date of birth later than
                ' today fails validation; the string format follows the server's current culture.
                rvDOB.MaximumValue = Today.ToShortDateString
                ' DefaultFocus expects the control's unique ID rather than its server ID.
                Page.Form.DefaultFocus = txtLastName.UniqueID
                LoadFormData()
            Catch tae As Threading.ThreadAbortException
            Catch ex As Exception
                ' Any other exception is shown to the user and also emailed; ThreadAbortException
                ' is swallowed above without a message.
                lblMessage.Visible = True
                lblMessage.Text = "Error: " & ex.Message
                Dim eh As New ErrorHandler()
                eh.SendErrorEmail(ex)
            End Try
        End If

    End Sub

    Private Sub LoadFormData()
        Try
            'Populate state dropdown and select Oregon by default
            Dim stateProvider As New StateProvider()
            ' Each State supplies its Name as the visible text and its Id as the posted value.
            Dim states As List(Of State) = stateProvider.GetStates()
            ddlState.DataSource = states
            ddlState.DataTextField = "Name"
            ddlState.DataValueField = "Id"
            ddlState.DataBind()


            ' FindByText needs an exact text match; if no item reads "Oregon", nothing is selected
            ' here and the list keeps its default selection.
            Dim oregon = ddlState.Items.FindByText("Oregon")
            If Not oregon Is Nothing Then
                oregon.Selected = True
            End If

        Catch tae As Threading.ThreadAbortException
        Catch ex As Exception
            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message
            Dim eh As New ErrorHandler()
            eh.SendErrorEmail(ex)
        End Try
    End Sub

    Protected Sub btnSubmitLower_Click(sender As Object, e As EventArgs) Handles btnSubmitLower.Click
        ' When any validator fails, nothing below runs and the validation summaries report the
        ' problems instead.
        If Page.IsValid Then
            Try
                ' An ID made only of spaces counts as empty and gets the "must enter" message.
                If txtRegistryID.Text.Trim.Length > 0 Then

                    Dim participantProvider As New ParticipantProvider()
                    Dim participant As Participant = participantProvider.GetParticipant(txtRegistryID.Text)

                    ' A participant whose ID is zero or below counts as not found; passing both
                    ' checks below leads to the redirect.
                    If participant.ParticipantID > 0 Then
                        ' Only a form with Pending status blocks here; forms with other statuses
                        ' are handled by the date check that follows.
                        Dim hasPendingForm = participant.POLSTForms.FirstOrDefault(Function(p) p.FormStatus = POLSTForm.Registry_Form_Status.Pending)

                        If Not IsNothing(hasPendingForm) Then
                            lblMessageLower.Visible = True
                            lblMessageLower.Text = "This user already has 1 pending POLST Form. Only 1 pending from is allowed."
                            Exit Sub
                        End If

                        'Check for date conflict 
                        Dim formDate As Date = Date.Parse(txtDateSigned.TextWithLiterals)
                        ' Any existing form, whatever its status, blocks the new one if it was
                        ' signed on or after the entered date. Only the first match is linked.
                        ' With forms signed 3/1 and 5/1, entering 2/1 or 5/1 is refused; only a
                        ' date after 5/1 passes.
                        Dim possibleDateConflict = participant.POLSTForms.FirstOrDefault(Function(p) p.SigningPhysDate >= formDate)

                        If Not IsNothing(possibleDateConflict) Then
                            ' The message links to the first conflicting form through its
                            ' PolstFormId, so the user can open it directly.
                            lblMessageLower.Text = String.Format("This registrant has a Form with a Signed Date greater than or equal to the one entered. <a href='PolstFormView.aspx?rfid={0}'>Click here</a> to view the Form.", possibleDateConflict.PolstFormId)
                            lblMessageLower.Visible = True
                            Exit Sub
                        End If

                        'Now we have a Participant, we can redirect to the Form page
                        Response.Redirect("PolstForm.aspx?pid=" & participant.ParticipantID)

                    Else
                        lblMessageLower.Visible = True
                        lblMessageLower.Text = "The specified Registry ID was not found"
                    End If

                Else
                    lblMessageLower.Visible = True
                    lblMessageLower.Text = "You must enter a valid Registry ID"
                End If
            Catch tae As Threading.ThreadAbortException
                'Response.Redirect throws exception....eat it!
            Catch ex As Exception
                ' Errors from this handler go to the upper label, not the lower one used for the
                ' validation messages above.
                lblMessage.Visible = True
                lblMessage.Text = "Error: " & ex.Message
                Dim eh As New ErrorHandler()
                eh.SendErrorEmail(ex)
            End Try
        End If
    End Sub

End Class
