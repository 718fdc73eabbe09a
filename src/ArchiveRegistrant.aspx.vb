' Archives a registry participant. On first load the page shows the participant's registry ID and
' name and binds the archive reasons to a radio list. On submit it checks whether the chosen
' reason needs a note, then records the archive with the current user and time and returns to the
' edit page. Cancel returns to the edit page without saving.
Imports System.Data
Imports System.Web.SessionState
Imports Polst.BusinessLogic
Imports Polst.Model
Imports Polst.BusinessLogic.Pages

Partial Class Apps_Forms_ArchiveRegistrant
    Inherits VBBasePage
    Implements IRequiresSessionState

    Private _objP As Participant

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This runs on every request, including postbacks, so both button handlers can read the
        ' participant.
        _objP = objParticipant
        If Not IsPostBack Then
            Call LoadFormData()
        End If
    End Sub

    Private Sub LoadFormData()
        lblRegistryID.Text = _objP.RegistryId
        lblName.Text = _objP.LastName & ", " & _objP.FirstName & " " & _objP.MiddleName

        Dim objParticipantProvider As New ParticipantProvider()
        rblArchiveReason.DataSource = objParticipantProvider.GetParticipantArchiveReasonList()
        rblArchiveReason.DataTextField = "pArchivedReason"
        rblArchiveReason.DataValueField = "pArchivedReasonID"
        rblArchiveReason.DataBind()

    End Sub

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Response.Redirect("EditRegistrant.aspx?pid=" & _objP.ParticipantID, True)
    End Sub

    Protected Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        If Page.IsValid Then
            Dim objParticipantProvider As New ParticipantProvider
            'make sure note is filled in if that's required
            If txtNote.Text.Trim.Length = 0 Then
                Dim dv As DataView = objParticipantProvider.GetParticipantArchiveReasonList.DefaultView
                ' This filters a freshly fetched reason list down to the selected reason ID, and
                ' only the first matching row's NotesRequired flag is read.
                dv.RowFilter = "pArchivedReasonID = " & CInt(rblArchiveReason.SelectedValue)
                Dim notesRequired As Boolean = Boolean.Parse(CStr(dv.Item(0).Item("NotesRequired")))
                If notesRequired Then
                    lblMessage.Visible = True
                    ' Returning here skips the archive call and the redirect, so the message shows
                    ' on this page.
                    Exit Sub
                End If
            End If

            Dim cUser As User = SessionVars.CurrentUser
            objParticipantProvider.ArchiveParticipant(_objP.ParticipantID, CInt(rblArchiveReason.SelectedValue), txtNote.Text.Trim, cUser.UserID, Now)


            Response.Redirect("EditRegistrant.aspx?pid=" & _objP.ParticipantID, True)
        End If
    End Sub
End Class
