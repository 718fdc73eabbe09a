''' <summary>PolstFormView.aspx and ArchiveRegistrant.aspx: viewing, activating and archiving.</summary>
<Collection("site")>
Public Class FormViewTests
    ''' <summary>
    ''' The "site" collection shares one running site across its tests, so every test creates its
    ''' own UniqueName registrant.
    ''' </summary>
    Private ReadOnly _site As Site

    Public Sub New(site As Site)
        _site = site
    End Sub

    ''' <summary>A form in NotActive status, as a part outside this application leaves it.</summary>
    Private Function NotActiveForm(browser As Browser, participantId As Integer) As Integer
        ' Saves a complete form, then rewrites it directly in the database as status 3
        ' (NotActive). Its signing date of 2009-01-01 is earlier than CompleteForm's 3/1/2010.
        Dim formId = SavedFormId(SaveNewForm(browser, participantId))
        _site.Scalar("UPDATE PolstForms SET FormStatus = 3, SigningPhysDate = '2009-01-01 00:00:00' WHERE PolstFormId = @p0", formId)
        Return formId
    End Function

    <Fact>
    Public Sub ViewShowsTheFormAndSwitchesBetweenTheRegistrantsForms()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim older = NotActiveForm(browser, id)
        ' Overrides CPR and medical intervention and adds text containing "<" to check that the
        ' view encodes it.
        Dim latest = SavedFormId(SaveNewForm(browser, id, "rblCPR", "1", "rblMedIntervention", "3", "txtAdditionalInformation", "Call daughter if BP < 90"))
        Dim view = browser.Get(String.Format("/Apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", latest, id))
        Assert.Equal({"Unmatched", "Davis, Dana", "MD", "3/1/2010", "Providence Clinic", "Adams, Alice MD"},
                     {view.Text("lblFormStatus"), view.Text("lblSigningPhys"), view.Text("lblSigningPhysCert"), view.Text("lblDateSigned"), view.Text("lblSenderName"), view.Text("lblPCPName")})
        ' rblCPR value 1 is shown marked as "Attempt".
        Assert.Matches("rbSelected.gif' border=0 /></td><td [^>]*id='tclCPR'><span class='selectedGreen' >Attempt", view.Html)
        ' rblMedIntervention value 3 is shown marked as "Full Treatment".
        Assert.Matches("rbSelected.gif' border=0 /></td><td [^>]*id='tclMedIntervention'><span class='selectedBlue' >Full Treatment", view.Html)
        Assert.Contains(">Call daughter if BP &lt; 90<", view.Html)
        ' The form switcher labels each option with its status and signing date, with the form
        ' being viewed selected.
        Assert.Contains("<option selected=""selected"" value=""" & latest & """>Unmatched (Signed: 3/1/2010)</option>", view.Html)
        ' Picking the older form redirects to its view; the redirect path begins with lowercase
        ' "/apps".
        Assert.Equal(String.Format("/apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", older, id),
                     view.PostBack("ddlPostForms", "", {"ddlPostForms", older.ToString()}).Location)
    End Sub

    <Fact>
    Public Sub ReadOnlyUserSeesNoEditRow()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim formId = SavedFormId(SaveNewForm(browser, id))
        Dim url = String.Format("/Apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, id)
        Assert.Contains("Edit Form", browser.Get(url).Html)
        ' A second site, disposed at the end of the Using block; a user on it can still save a
        ' registrant and a form.
        Using viewerSite As New Site("viewer", "user")
            Dim viewer As New Browser(viewerSite)
            Dim viewerId = NewRegistrant(viewer, UniqueName())
            Dim view = viewer.Get(String.Format("/Apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", SavedFormId(SaveNewForm(viewer, viewerId)), viewerId))
            Assert.Equal("Davis, Dana", view.Text("lblSigningPhys"))
            ' For this user the view omits both the edit row and the form switcher.
            Assert.DoesNotContain("Edit Form", view.Html)
            Assert.DoesNotContain("ddlPostForms", view.Html)
        End Using
    End Sub

    <Fact>
    Public Sub ActivatingANotActiveFormMakesItActiveAndRecordsIt()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim formId = NotActiveForm(browser, id)
        Dim view = browser.Get(String.Format("/Apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, id))
        ' A status of 3 is shown as "Not Active".
        Assert.Equal("Not Active", view.Text("lblFormStatus"))
        Dim activated = view.Post({"btnActivate", "Activate"})
        Assert.Equal(String.Format("/apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, id), activated.Location)
        ' Activation sets FormStatus to 2 (Active).
        Assert.Equal(2L, _site.Scalar("SELECT FormStatus FROM PolstForms WHERE PolstFormId = @p0", formId))
        ' It also writes an update record with the note "Activated Polst Form" and
        ' RFormStatusChangedTo 2.
        Assert.Equal(2L, _site.Scalar("SELECT RFormStatusChangedTo FROM PolstFormUpdates WHERE PFormID = @p0 AND UpdateNotes = 'Activated Polst Form' AND UpdatedBy = 1", formId))
        Assert.Equal("Active", browser.Get(activated.Location).Text("lblFormStatus"))
    End Sub

    <Fact>
    Public Sub NewFormFromTheViewIsRefusedWhileAFormIsPending()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim formId = SavedFormId(SaveNewForm(browser, id))
        Dim url = String.Format("/Apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, id)
        ' The only form is still status 1 (Unmatched), so the request is refused with no redirect.
        Dim refused = browser.Get(url).PostBack("btnlNew")
        Assert.Null(refused.Location)
        Assert.Contains("already has a pending POLST Form", refused.Text("lblMessageNewForm"))
        ' Once the form is made Active (2), the same request goes to a new blank form.
        _site.Scalar("UPDATE PolstForms SET FormStatus = 2 WHERE PolstFormId = @p0", formId)
        Assert.Equal("/Apps/Forms/PolstForm.aspx?pid=" & id, browser.Get(url).PostBack("btnlNew").Location)
    End Sub

    <Fact>
    Public Sub ArchivingStoresReasonNoteUserAndDateAndNeedsANoteWhereTheReasonSays()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim page = browser.Get("/Apps/Forms/ArchiveRegistrant.aspx?pid=" & id)
        Assert.Contains("Requested by Registrant", page.Html)

        ' Reason 3 requires a note, and nothing is archived without one.
        Assert.Equal("A note is required for this reason.", page.Post({"rblArchiveReason", "3", "btnSubmit", "Archive"}).Text("lblMessage"))
        ' 501 characters is one more than the note box allows, so the length validator's message
        ' appears.
        Assert.Equal("The note may hold at most 500 characters", page.Post({"rblArchiveReason", "3", "txtNote", New String("x"c, 501), "btnSubmit", "Archive"}).Text("tlvNote"))
        ' Neither refused post stored an archive reason.
        Assert.Equal(DBNull.Value, _site.Scalar("SELECT ArchivedReasonID FROM Participants WHERE ParticipantID = @p0", id))

        ' The surrounding spaces are trimmed before storing, as the next assertion shows.
        Dim archived = page.Post({"rblArchiveReason", "3", "txtNote", " asked by phone ", "btnSubmit", "Archive"})
        Assert.Equal("/Apps/Forms/EditRegistrant.aspx?pid=" & id, archived.Location)
        ' Reason, note, user id and date, joined with "|" so that all four are checked in one
        ' query.
        Assert.Equal("3|asked by phone|1|" & Today.ToString("yyyy-MM-dd"),
                     _site.Scalar("SELECT ArchivedReasonID || '|' || ArchivedNote || '|' || ArchivedBy || '|' || date(ArchivedDate) FROM Participants WHERE ParticipantID = @p0", id))
        ' Reason 1 archives without a note.
        Assert.Equal("/Apps/Forms/EditRegistrant.aspx?pid=" & id,
                     browser.Get("/Apps/Forms/ArchiveRegistrant.aspx?pid=" & id).Post({"rblArchiveReason", "1", "btnSubmit", "Archive"}).Location)
    End Sub

End Class
