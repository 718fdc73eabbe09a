Imports Polst.Model

Namespace Polst.BusinessLogic.Pages

    Public Class VBBasePage
        Inherits Page

        ''' <summary>
        ''' The participant named by the request's pid, or Nothing when there is none. It is loaded
        ''' afresh when a page is first opened and kept in the session for that page's postbacks.
        ''' </summary>
        Public ReadOnly Property objParticipant As Participant
            Get
                Dim pid = Request.Params("pid")
                If pid Is Nothing Then Return Nothing
                Dim kept = TryCast(Session("objParticipant"), Participant)
                If Not IsPostBack OrElse kept Is Nothing OrElse kept.ParticipantID <> Integer.Parse(pid) Then
                    kept = New ParticipantProvider().GetParticipant(Integer.Parse(pid))
                    Session("objParticipant") = kept
                End If
                Return kept
            End Get
        End Property

        Public Sub RedirectToPolstFormView(participant As Participant, formId As Integer)
            Dim url = String.Format("~/apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, participant.ParticipantID)
            If Request.Params("rid") IsNot Nothing Then url &= "&rid=" & Request.Params("rid")
            Response.Redirect(url, True)
        End Sub

        Public Function ParticipantHasPendingForm() As Boolean
            Return objParticipant.POLSTForms.Any(Function(f) f.FormStatus = POLSTForm.Registry_Form_Status.Pending)
        End Function

    End Class

End Namespace
