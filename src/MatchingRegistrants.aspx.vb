' This page is reached by a cross-page post from a registrant entry form. It copies the name,
' middle name, birth date and state from that page's controls into a new Participant and keeps it
' in ViewState. It then looks for existing participants with the same names and birth date. If
' there are matches, they are shown in the grid; if there are none, the participant is saved at
' once and the user goes to the registrant page. Continue saves the held participant even when
' matches exist, and the row link buttons open, start or block POLST forms for a matched
' participant. A redirect that ends the response raises ThreadAbortException, which each Try block
' swallows so that it is not reported as an error.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Polst.Model
Imports Polst.BusinessLogic

Public Class Apps_Forms_MatchingRegistrants
    Inherits Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents rwEditRegistrant As Telerik.Web.UI.RadWindow
    Protected WithEvents RadWindowManager1 As Telerik.Web.UI.RadWindowManager
    Protected WithEvents btnConitnue As Button
    Protected WithEvents btnCancel As Button
    Protected WithEvents lblMessage As Label
    Protected WithEvents RadGrid1 As Telerik.Web.UI.RadGrid
    Protected WithEvents pnlForm As Panel
    Protected WithEvents rdw1 As Telerik.Web.UI.RadAjaxPanel

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' These cache headers make the browser request the page again instead of showing a stored
        ' copy when the user navigates back.
        Response.Expires = 0
        Response.ExpiresAbsolute = Today.AddMinutes(-1)
        Response.AddHeader("pragma", "no-cache")
        Response.AddHeader("cache-control", "private")
        Response.CacheControl = "no-cache"

        Try

            ' PreviousPage is set only on a cross-page post or transfer. The source controls are
            ' found by ID inside the master page's content placeholder.
            If Page.PreviousPage IsNot Nothing Then

                Dim objP As New Participant With {.ParticipantStatusId = Participant.ParticipantStatus.INCOMPLETE,
                                                  .FirstName = DirectCast(PreviousPage.Master.FindControl("contentplaceholder1").FindControl("txtFirstName"), TextBox).Text.Trim,
                                                  .LastName = DirectCast(PreviousPage.Master.FindControl("contentplaceholder1").FindControl("txtLastName"), TextBox).Text.Trim}

                Dim txtMn As TextBox = DirectCast(PreviousPage.Master.FindControl("contentplaceholder1").FindControl("txtMiddleName"), TextBox)


                With objP

                    ' An empty trimmed entry becomes String.Empty, so the stored value is always
                    ' the trimmed text.
                    .MiddleName = IIf(txtMn.Text.Trim.Length = 0, String.Empty, txtMn.Text.Trim)

                    Dim objDOB As Telerik.Web.UI.RadMaskedTextBox = DirectCast(PreviousPage.Master.FindControl("contentplaceholder1").FindControl("txtDOB"), Telerik.Web.UI.RadMaskedTextBox)
                    ' TextWithLiterals keeps the mask's slashes, so "03/14/1950" splits into month
                    ' 3, day 14 and year 1950. A blank or non-numeric part makes CInt throw, and
                    ' the general Catch below reports it.
                    Dim sDOB As String() = objDOB.TextWithLiterals.Split(CChar("/"))

                    .BirthMonth = CInt(sDOB.GetValue(0))
                    .BirthDay = CInt(sDOB.GetValue(1))
                    .BirthYear = CInt(sDOB.GetValue(2))

                    Dim ddl As DropDownList = DirectCast(PreviousPage.Master.FindControl("contentplaceholder1").FindControl("ddlState"), DropDownList)

                    ' The value "-1" marks the unselected list entry, and it is stored as an empty
                    ' state ID.
                    If (ddl.SelectedValue <> "-1") Then

                        .StateId = ddl.SelectedValue
                    Else

                        .StateId = String.Empty
                    End If

                End With

                ' The participant is kept in ViewState for later postbacks such as the refresh and
                ' Continue. This requires the Participant type to be serializable.
                ViewState("newparticipant") = objP
                BindData(objP)


            Else
                ' A direct request with nothing held in ViewState has no participant to work with,
                ' so the user is sent back to the entry page.
                If ViewState("newparticipant") Is Nothing Then
                    Response.Redirect("NewRegistrant.aspx", True)
                End If

                ' Only a postback whose event source is "registrant" with the argument "refresh"
                ' rebinds the grid. If the matches have disappeared by then, BindData inserts the
                ' participant and redirects.
                If IsPostBack AndAlso Request.Form(postEventSourceID) = "registrant" AndAlso Request.Form(postEventArgumentID) = "refresh" Then
                    Dim objPar As Participant = DirectCast(ViewState("newparticipant"), Participant)

                    BindData(objPar)

                End If

            End If

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception

            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message

            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)

        End Try

    End Sub

    ''' <summary>
    ''' BindData compares on last name, first name, and day, month and year of birth. It either
    ''' fills the grid or creates the participant and leaves the page.
    ''' </summary>
    Private Sub BindData(ByVal objP As Participant)

        Dim objD As New ParticipantProvider

        Dim objMatchingReg As List(Of MatchingParticipant) = objD.GetMatchingParticipants(objP.LastName,
                                                                                          objP.FirstName,
                                                                                          objP.BirthDay,
                                                                                          objP.BirthMonth,
                                                                                          objP.BirthYear)

        If objMatchingReg.Count > 0 Then

            RadGrid1.DataSource = objMatchingReg
            RadGrid1.DataBind()

        Else

            'insert new participant and redirect
            objP.CreatedBy = Polst.BusinessLogic.Pages.SessionVars.CurrentUser
            ' The redirect reads ParticipantID after the upsert, so it relies on the upsert
            ' filling in the new ID.
            objP.CreatedDate = DateTime.Now
            objD.UpsertParticipant(objP, Nothing)
            Response.Redirect("Registrant.aspx?pid=" & objP.ParticipantID, True)

        End If


    End Sub

    Protected Shared Function ParseMaxDateSigned(ByVal DateSigned As Object) As String

        ' A Nothing value becomes an empty string through CStr, which displays as "No Form".
        Return If(String.IsNullOrEmpty(CStr(DateSigned)), "No Form", CStr(DateSigned))

    End Function

    Protected Shared Function HasValidPolstFOrm(ByVal PFormID As Object) As Boolean

        ' This returns True whenever a form ID value is present, and False only for Nothing.
        Return If(IsNothing(PFormID), False, True)

    End Function

    ''' <summary>
    ''' In the grid row's link, CommandArgument carries the participant ID and CommandName carries
    ''' the form ID.
    ''' </summary>
    Protected Sub btnlView_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim lbEdit As LinkButton = DirectCast(sender, LinkButton)

        Dim objParticipantProvider As New ParticipantProvider

        Dim p As Participant = objParticipantProvider.GetParticipant(Integer.Parse(lbEdit.CommandArgument))

        ' The form ID in CommandName is converted with CDbl for the comparison. If no form of that
        ' participant matches, the handler does nothing.
        Dim ppolstlist = From pf As POLSTForm In p.POLSTForms Where pf.PolstFormId = CDbl(lbEdit.CommandName)

        Dim firstf = ppolstlist.FirstOrDefault

        If Not IsNothing(firstf) Then

            ' A PRE_2009 form version opens the older viewer, and every other version opens the
            ' 2011 viewer.
            If firstf.RegistryFormVersionId = POLSTForm.RegistryFormVersion.PRE_2009 Then
                Response.Redirect(String.Format("~/apps/forms/PolstFormView.aspx?rfid={0}&pid={1}", lbEdit.CommandName, p.ParticipantID))
            Else
                Response.Redirect(String.Format("~/apps/forms/PolstFormView2011.aspx?rfid={0}&pid={1}", lbEdit.CommandName, p.ParticipantID))

            End If

        End If


    End Sub

    Protected Sub btnlNew_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try


            Dim lbtn As LinkButton = DirectCast(sender, LinkButton)

            Dim objParticipantProvider As New ParticipantProvider

            Dim p As Participant = objParticipantProvider.GetParticipant(Integer.Parse(lbtn.CommandArgument))

            ' Any incomplete form blocks starting a new one. The message label is shown with
            ' whatever text it already has.
            For Each ff As POLSTForm In p.POLSTForms

                If ff.FormStatus = POLSTForm.Registry_Form_Status.INCOMPLETED Then

                    lblMessage.Visible = True

                    Exit Sub

                End If

            Next

            Response.Redirect("~/apps/forms/PolstForm.aspx?pid=" & p.ParticipantID)

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception

            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message

            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)

        End Try


    End Sub

    ''' <summary>
    ''' This handler follows the same incomplete-form rule as btnlNew_Click but opens the 2011 form
    ''' page.
    ''' </summary>
    Protected Sub btnlNew2011_Click(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim lbtn As LinkButton = DirectCast(sender, LinkButton)

            Dim objParticipantProvider As New ParticipantProvider

            Dim p As Participant = objParticipantProvider.GetParticipant(Integer.Parse(lbtn.CommandArgument))

            For Each ff As POLSTForm In p.POLSTForms

                If ff.FormStatus = POLSTForm.Registry_Form_Status.INCOMPLETED Then

                    lblMessage.Visible = True

                    Exit Sub

                End If

            Next
            Response.Redirect("~/apps/forms/PolstForm2011.aspx?pid=" & p.ParticipantID)

        Catch ex As System.Threading.ThreadAbortException

        Catch ex As Exception

            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message

            Dim objError As New ErrorHandler
            objError.SendErrorEmail(ex)

        End Try

    End Sub

    Protected Sub btniEditParticipant_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim imb As ImageButton = CType(sender, ImageButton)

        ' The startup script runs after the page reloads and calls the client-side EditRegistrant
        ' function with the row's participant ID.
        ClientScript.RegisterStartupScript(Page.GetType, "mykey", String.Format("EditRegistrant({0});", imb.CommandArgument), True)

    End Sub

    ''' <summary>
    ''' The held participant is saved without checking the matches again. ViewState is cleared so
    ''' that the same object is not reused.
    ''' </summary>
    Protected Sub btnConitnue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnConitnue.Click
        Try

            Dim p As Participant = DirectCast(ViewState("newparticipant"), Participant)

            If Not IsNothing(p) Then

                p.CreatedBy = Polst.BusinessLogic.Pages.SessionVars.CurrentUser
                p.CreatedDate = DateTime.Now

                'insert new participant and redirect
                Dim objPartciDap As New ParticipantProvider

                objPartciDap.UpsertParticipant(p, Nothing)

                ViewState("newparticipant") = Nothing

                Response.Redirect("Registrant.aspx?pid=" & p.ParticipantID, True)
            Else
                ' With no held participant, the user is sent back to the entry page.
                Response.Redirect("NewRegistrant.aspx", True)

            End If

        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception

            lblMessage.Visible = True
            lblMessage.Text = "Error: " & ex.Message

            Dim o As New ErrorHandler

            o.SendErrorEmail(ex)
        End Try


    End Sub

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click

        ' Redirect without an endResponse argument also ends the response. This handler has no Try
        ' block, so the resulting abort is not caught here.
        Response.Redirect("~/Apps/Registrants.aspx")
    End Sub
End Class
