''' <summary>PolstForm.aspx: entering, editing and looking up a POLST form, and the rules it refuses by.</summary>
<Collection("site")>
Public Class PolstFormTests
    Private ReadOnly _site As Site

    Public Sub New(site As Site)
        _site = site
    End Sub

    <Fact>
    Public Sub CompleteNewFormIsSavedUnmatchedAndViewed()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        ' Ticking the other box with a note adds a second discussed-with id beside the patient's.
        Dim saved = SaveNewForm(browser, id, "cbROSOther", "on", "txtROSOther", "Neighbor")
        Dim formId = SavedFormId(saved)
        Assert.Equal(String.Format("/apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, id), saved.Location)
        ' A new save stores status 1 (Unmatched) with the sender name and the other note.
        Assert.Equal(1L, _site.Scalar("SELECT FormStatus FROM PolstForms WHERE PolstFormId = @p0 AND ParticipantId = @p1 AND SenderName = 'Providence Clinic' AND ROOtherNote = 'Neighbor'", formId, id))
        ' The ids are sorted before joining, so the result is "1,6" whatever order they were
        ' inserted in.
        Assert.Equal("1,6", _site.Scalar("SELECT group_concat(ROIId) FROM (SELECT ROIId FROM PolstFormROI WHERE PolstFormId = @p0 ORDER BY ROIId)", formId))
        Dim scanned = _site.Scalar("SELECT ScannedFormId FROM PolstForms WHERE PolstFormId = @p0", formId)
        ' Once a scanned form is used, the next new form no longer offers it.
        Assert.DoesNotContain("<option value=""" & CLng(scanned) & """>", browser.Get("/Apps/Forms/PolstForm.aspx?pid=" & id).Html)

        ' With the back page marked missing, the back-page fields are given Nothing.
        Dim backMissing = SavedFormId(SaveNewForm(browser, NewRegistrant(browser, UniqueName()), "chkBackPageIsMissing", "on", "rblFormSigned", Nothing,
                                                  "ddlSignedRelationship", Nothing, "rblHCPFiller", Nothing, "ddlHCPTitle", Nothing, "rblPCPIsSigner", Nothing))
        ' The form still saves, with FilledOutByHCP and FormIsSigned false and PCPIsSignerId at
        ' its NotChosen default of -1.
        Assert.Equal(1L, _site.Scalar("SELECT count(*) FROM PolstForms WHERE PolstFormId = @p0 AND BackPageMissing AND NOT FilledOutByHCP AND NOT FormIsSigned AND PCPIsSignerId = -1", backMissing))
    End Sub

    <Fact>
    Public Sub EditShowsTheFormSavesTheChangeAndRecordsWhatChanged()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim formId = SavedFormId(SaveNewForm(browser, id))
        ' The rid=-1 parameter is carried into the redirect and makes the view's back link read
        ' "Back to Search".
        Dim editUrl = String.Format("/Apps/Forms/PolstForm.aspx?edit=true&rfid={0}&rid=-1&pid={1}", formId, id)
        Dim edit = browser.Get(editUrl)
        ' The edit page is filled from the saved form.
        Assert.Equal("3/1/2010", edit.Value("txtDateSigned"))
        Assert.Equal("2", edit.Value("rblMedIntervention"))
        Assert.Equal("Providence Clinic", edit.Value("rcbProposedSender"))

        ' Changing medical intervention from 2 to 3 records the change as "field: 'old' -> 'new'".
        Dim saved = edit.Post({"rblMedIntervention", "3", "btnSubmit", "Save"})
        Assert.Equal(String.Format("/apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}&rid=-1", formId, id), saved.Location)
        Assert.Equal("MedinterventionId: '2' -> '3'", _site.Scalar("SELECT UpdateNotes FROM PolstFormUpdates WHERE PFormID = @p0 AND UpdatedByName = 'clerk'", formId))
        Dim view = browser.Get(saved.Location)
        Assert.Contains("MedinterventionId: '2' -> '3'", view.Text("tclModifiedNote"))
        Assert.Equal("Back to Search", view.Text("lnkBack"))

        browser.Get(editUrl).Post({"btnSubmit", "Save"})
        ' A save with no change still writes a record; ordering by Id descending picks the newest
        ' one.
        Assert.Equal("Form Saved but no Changes detected.", _site.Scalar("SELECT UpdateNotes FROM PolstFormUpdates WHERE PFormID = @p0 ORDER BY Id DESC", formId))

        edit = browser.Get(editUrl)
        ' The row is changed after the edit page was loaded, so the save that follows is refused.
        _site.Scalar("UPDATE PolstForms SET AdditionalInformation = 'changed by another' WHERE PolstFormId = @p0", formId)
        Assert.Contains("modified by another user", edit.Post({"btnSubmit", "Save"}).Text("lblMessage"))
    End Sub

    <Fact>
    Public Sub EditingANotActiveFormKeepsItsScannedForm()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim formId = SavedFormId(SaveNewForm(browser, id))
        Dim scanned = _site.Scalar("SELECT ScannedFormId FROM PolstForms WHERE PolstFormId = @p0", formId)
        ' Setting status 3 (NotActive) and adding a spare scanned form checks that saving does not
        ' swap in a different scan.
        _site.Scalar("UPDATE PolstForms SET FormStatus = 3 WHERE PolstFormId = @p0", formId)
        AddScannedForm(_site)
        Dim edit = browser.Get(String.Format("/Apps/Forms/PolstForm.aspx?edit=true&rfid={0}&pid={1}", formId, id))
        Assert.NotNull(edit.Post({"btnSubmit", "Save"}).Location)
        Assert.Equal(scanned, _site.Scalar("SELECT ScannedFormId FROM PolstForms WHERE PolstFormId = @p0", formId))
    End Sub

    <Fact>
    Public Sub LookupsFindAndFillPcpSignerAndSender()
        Dim browser As New Browser(_site)
        Dim page = browser.Get("/Apps/Forms/PolstForm.aspx?pid=" & NewRegistrant(browser, UniqueName()))

        ' "b" finds one PCP and not the other; "pick:0" puts the first result's text into the box.
        Dim pcps = page.PostBack("rcbPCPName", "find", {"rcbPCPName", "b"})
        Assert.Contains("value=""Baker, Brian DO""", pcps.Html)
        Assert.DoesNotContain("value=""Adams, Alice MD""", pcps.Html)
        Assert.Equal("Baker, Brian DO", pcps.PostBack("rcbPCPName", "pick:0").Value("rcbPCPName"))

        Dim signers = page.PostBack("rcbSigningPhys", "find", {"rcbSigningPhys", "da"})
        ' The search message reports the range and total found.
        Assert.Contains("Items <b>1</b>-<b>2</b> out of <b>2</b>", signers.Html)
        ' Choosing the second signer also fills certification, verified, license and expiry date.
        Dim signer = signers.PostBack("rcbSigningPhys", "pick:1")
        Assert.Equal({"Davis, Dana", "1", "on", "MD12345", "12/31/2030"},
                     {signer.Value("rcbSigningPhys"), signer.Value("ddlSigningPhysCert"), signer.Value("chkSignerVerified"), signer.Value("txtSigningPhysLicenses"), signer.Value("txtLicenseExpireDate")})

        ' The upper-case search text still finds a mixed-case name, and choosing it fills the
        ' sender's address fields.
        Dim sender = page.PostBack("rcbProposedSender", "find", {"rcbProposedSender", "PRACTICE"}).PostBack("rcbProposedSender", "pick:0")
        Assert.Equal("Salem Family Practice", sender.Value("rcbProposedSender"))
        Assert.Equal({"200 State St", "Salem", "97301"}, {sender.Text("txtAddress1"), sender.Text("txtCity"), sender.Text("txtZip")})
    End Sub

    <Fact>
    Public Sub NewSenderAndSignerNamesJoinTheLookups()
        Dim browser As New Browser(_site)
        Dim sender = UniqueName(), signer = UniqueName()
        ' Saves a form whose sender and signer names are new, under one registrant.
        SaveNewForm(browser, NewRegistrant(browser, UniqueName()), "rcbProposedSender", sender, "rcbSigningPhys", signer)
        Dim page = browser.Get("/Apps/Forms/PolstForm.aspx?pid=" & NewRegistrant(browser, UniqueName()))
        ' Both new names can then be found from another registrant's form.
        Assert.Contains("value=""" & sender & """", page.PostBack("rcbProposedSender", "find", {"rcbProposedSender", sender}).Html)
        Assert.Contains("value=""" & signer & """", page.PostBack("rcbSigningPhys", "find", {"rcbSigningPhys", signer}).Html)
    End Sub

    ''' <summary>
    ''' Each case changes one field of an otherwise complete form and expects the save to be refused
    ''' with the given message.
    ''' </summary>
    <Theory>
    <InlineData("chkSignerVerified", Nothing, "the signer must be verified")>
    <InlineData("txtDateReceived", "02/28/2010", "Date Signed must be on or before Date Received")>
    <InlineData("rblCPR", "1", "Attempting resuscitation can not be chosen with Comfort Measures Only")>
    <InlineData("cbROSPatient", Nothing, "Choose who the form was discussed with")>
    <InlineData("txtLicenseExpireDate", "02/28/2010", "needs a License Expire Date on or after the Date Signed")>
    Public Sub FormIsRefused(field As String, value As String, message As String)
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        ' Every case also sets medical intervention to 1; combined with rblCPR 1, this gives the
        ' conflict case.
        Dim page = SaveNewForm(browser, id, field, value, "rblMedIntervention", "1")
        Assert.Null(page.Location)
        ' The message may appear in either lblMessage or ValidationSummary1, so the two are joined
        ' before searching.
        Assert.Contains(message, page.Text("lblMessage") & page.Text("ValidationSummary1"))
        ' A refused form leaves no row behind.
        Assert.Equal(0L, _site.Scalar("SELECT count(*) FROM PolstForms WHERE ParticipantId = @p0", id))
    End Sub

    <Fact>
    Public Sub ScannedFormThatAnotherFormTookMeanwhileIsRefused()
        Dim browser As New Browser(_site)
        ' The second page is loaded before the other browser takes the scan, so the page still
        ' offers it.
        Dim scanned = AddScannedForm(_site)
        Dim second = browser.Get("/Apps/Forms/PolstForm.aspx?pid=" & NewRegistrant(browser, UniqueName()))
        Dim other As New Browser(_site)
        other.Get("/Apps/Forms/PolstForm.aspx?pid=" & NewRegistrant(other, UniqueName())).Post(CompleteForm(scanned))
        Assert.Equal("ERROR: The Scanned Form is already assigned to another Record", second.Post(CompleteForm(scanned)).Text("lblMessage"))
    End Sub

    <Fact>
    Public Sub CancelReturnsToTheViewTheReferrerOrTheRegistrant()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim formId = SavedFormId(SaveNewForm(browser, id))
        ' Each call loads the page with the given referrer and presses Cancel.
        Dim cancel = Function(url As String, referer As String) browser.Get(url, referer).Post({"btnCancel", "Cancel"}).Location
        ' Cancelling an edit returns to the form's view.
        Assert.Equal(String.Format("/apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, id),
                     cancel(String.Format("/Apps/Forms/PolstForm.aspx?edit=true&rfid={0}&pid={1}", formId, id), Nothing))
        ' Cancelling a new form returns to the referrer, given as an absolute URL.
        Assert.Equal(_site.BaseUrl & "/Apps/Forms/NewRegistrant.aspx", cancel("/Apps/Forms/PolstForm.aspx?pid=" & id, "/Apps/Forms/NewRegistrant.aspx"))
        ' With no referrer, Cancel returns to the registrant page.
        Assert.Equal("/apps/Forms/Registrant.aspx?pid=" & id, cancel("/Apps/Forms/PolstForm.aspx?pid=" & id, Nothing))
    End Sub

End Class
