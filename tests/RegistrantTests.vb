''' <summary>NewRegistrant and MatchingRegistrants: entering people and finding possible duplicates.</summary>
<Collection("site")>
Public Class RegistrantTests
    ''' <summary>
    ''' The one Site that xUnit shares across every class in the "site" collection. Rows from
    ''' earlier tests stay in its database, so each test enters its own last name from UniqueName().
    ''' </summary>
    Private ReadOnly _site As Site

    Public Sub New(site As Site)
        _site = site
    End Sub

    <Fact>
    Public Sub NewRegistrantListsStatesWithOregonChosen()
        ' A fresh Browser has no session. Value("ddlState") returns the option marked selected, or
        ' the first option when none is marked.
        Dim page = New Browser(_site).Get("/apps/forms/NewRegistrant.aspx")
        Assert.Contains(">Washington</option>", page.Html)
        Assert.Equal("OR", page.Value("ddlState"))
    End Sub

    <Fact>
    Public Sub RegistrantWithoutDuplicateIsSavedAndOpened()
        Dim lastName = UniqueName()
        Dim page = EnterRegistrant(New Browser(_site), lastName, "Ann", "03/07/1950")
        ' The date 03/07/1950 is stored split into month 3, day 7 and year 1950. The row is found
        ' by those parts together with the name and state.
        Dim id = CLng(_site.Scalar("SELECT ParticipantID FROM Participants WHERE LastName = @p0 AND BirthMonth = 3 AND BirthDay = 7 AND BirthYear = 1950 AND StateId = 'OR'", lastName))
        Assert.Equal("/Apps/Forms/Registrant.aspx?pid=" & id, page.Location)
        ' RegistryId is the ParticipantID padded to six digits. For example, 42 becomes "000042".
        Assert.Equal(id.ToString("000000"), _site.Scalar("SELECT RegistryId FROM Participants WHERE ParticipantID = @p0", id))
    End Sub

    <Fact>
    Public Sub PossibleDuplicateIsShownAndContinueSavesTheNewOneAnyway()
        Dim browser As New Browser(_site)
        Dim lastName = UniqueName()
        NewRegistrant(browser, lastName, "Ann", "03/07/1950")
        ' The same last name in upper case and a different first name still count as a possible
        ' duplicate. The page therefore answers 200 with no redirect and shows the earlier row.
        Dim page = EnterRegistrant(browser, lastName.ToUpper(), "Anne", "03/07/1950")
        Assert.Equal(Net.HttpStatusCode.OK, page.Status)
        ' The row shows the stored casing, the birth date without leading zeros, a six-digit
        ' registry ID and "No Form".
        Assert.Matches("<td>" & lastName & "</td><td>Ann</td><td></td><td>3/7/1950</td><td>\d{6}</td><td>No Form</td>", page.Html)
        ' "btnConitnue" is the control ID as the page names it. Name() turns it into the full
        ' posted name.
        Dim saved = page.Post({"btnConitnue", "Continue"})
        ' lower() on both sides counts the two rows despite their different casing.
        Assert.Equal(2L, _site.Scalar("SELECT count(*) FROM Participants WHERE lower(LastName) = lower(@p0)", lastName))
        Assert.StartsWith("/Apps/Forms/Registrant.aspx?pid=", saved.Location)
    End Sub

    <Theory>
    <InlineData("Ann", "01/02/1960", True)>
    <InlineData("Zed", "03/07/1950", True)>
    <InlineData("Zed", "03/07/1951", False)>
    Public Sub MatchNeedsTheLastNameAndTheFirstNameOrTheWholeBirthDate(firstName As String, birthDate As String, matches As Boolean)
        Dim browser As New Browser(_site)
        Dim lastName = UniqueName()
        NewRegistrant(browser, lastName, "Ann", "03/07/1950")
        Dim page = EnterRegistrant(browser, lastName, firstName, birthDate)
        ' A match keeps the user on the duplicate list, so Location is Nothing. No match saves the
        ' registrant and redirects. Only the third case, with a different first name and a year
        ' off by one, saves.
        Assert.Equal(matches, page.Location Is Nothing)
    End Sub

    <Fact>
    public Sub GridRowsViewTheLatestFormStartAFormAndEditTheRegistrant()
        Dim browser As New Browser(_site)
        Dim lastName = UniqueName()
        Dim id = NewRegistrant(browser, lastName)
        Dim formId = SavedFormId(SaveNewForm(browser, id))
        Dim grid = EnterRegistrant(browser, lastName, "Pat", "03/07/1950")
        Assert.Contains("<td>3/1/2010</td>", grid.Html)

        ' "RadGrid1$ctl00$..." targets the button in the grid row. The same grid page is posted
        ' again below, and each post gets a fresh answer from the current database rows.
        Dim view = grid.PostBack("RadGrid1$ctl00$btnlView")
        ' With its version as saved, the form opens in PolstFormView2011.aspx. Once
        ' RegistryFormVersionId is 1, the same click opens PolstFormView.aspx.
        Assert.Equal(String.Format("/apps/forms/PolstFormView2011.aspx?rfid={0}&pid={1}", formId, id), view.Location)
        _site.Scalar("UPDATE PolstForms SET RegistryFormVersionId = 1 WHERE PolstFormId = @p0", formId)
        Assert.Equal(String.Format("/apps/forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, id), grid.PostBack("RadGrid1$ctl00$btnlView").Location)

        ' A new form is refused while the saved one is incomplete. Setting FormStatus to 2 lifts
        ' the refusal.
        Dim refused = grid.PostBack("RadGrid1$ctl00$btnlNew")
        Assert.Null(refused.Location)
        Assert.Contains("has an incomplete POLST Form", refused.Text("lblMessage"))
        _site.Scalar("UPDATE PolstForms SET FormStatus = 2 WHERE PolstFormId = @p0", formId)
        Assert.Equal("/apps/forms/PolstForm.aspx?pid=" & id, grid.PostBack("RadGrid1$ctl00$btnlNew").Location)

        ' An image button posts its click point as .x/.y fields, and any coordinates do. The reply
        ' calls EditRegistrant in script instead of redirecting.
        Dim edit = grid.Post({"RadGrid1$ctl00$btniEditParticipant.x", "3", "RadGrid1$ctl00$btniEditParticipant.y", "3"})
        Assert.Contains("EditRegistrant(" & id & ");", edit.Html)
    End Sub

    <Fact>
    Public Sub RegistryIdWithDateSignedOpensANewFormUnlessRefused()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim registryId = CStr(_site.Scalar("SELECT RegistryId FROM Participants WHERE ParticipantID = @p0", id))
        ' Each lookup starts from a fresh GET, so only the registry ID and signed date differ from
        ' the page's defaults.
        Dim lookUp = Function(registry As String, signed As String) browser.Get("/Apps/Forms/NewRegistrant.aspx").Post(
            {"txtRegistryID", registry, "txtDateSigned", signed, "btnSubmitLower", "Enter Form"})

        Assert.Equal("/Apps/Forms/PolstForm.aspx?pid=" & id, lookUp(registryId, "02/01/2010").Location)
        ' The "X" prefix makes an ID that no participant has.
        Assert.Equal("The specified Registry ID was not found", lookUp("X" & registryId, "02/01/2010").Text("lblMessageLower"))

        Dim formId = SavedFormId(SaveNewForm(browser, id))
        Assert.StartsWith("This user already has 1 pending POLST Form", lookUp(registryId, "02/01/2010").Text("lblMessageLower"))
        _site.Scalar("UPDATE PolstForms SET FormStatus = 2 WHERE PolstFormId = @p0", formId)
        ' Once the earlier form has FormStatus 2, a later signed date opens a new form. An earlier
        ' date, 02/28/2010, is refused with a link to that form.
        Assert.Equal("/Apps/Forms/PolstForm.aspx?pid=" & id, lookUp(registryId, "03/02/2010").Location)
        Dim conflict = lookUp(registryId, "02/28/2010").Text("lblMessageLower")
        Assert.Contains("Signed Date greater than or equal", conflict)
        Assert.Contains("PolstFormView.aspx?rfid=" & formId, conflict)
    End Sub

    <Fact>
    Public Sub ErrorOnAPageIsShownAndMailedOnce()
        Dim browser As New Browser(_site)
        Dim id = NewRegistrant(browser, UniqueName())
        Dim registryId = CStr(_site.Scalar("SELECT RegistryId FROM Participants WHERE ParticipantID = @p0", id))
        ' An empty signed date makes the click handler fail. The page shows the error, and a mail
        ' with that subject holds the failing frame.
        Dim page = browser.Get("/Apps/Forms/NewRegistrant.aspx").Post({"txtRegistryID", registryId, "txtDateSigned", "", "btnSubmitLower", "Enter Form"})
        Dim shown = page.Text("lblMessage")
        Assert.StartsWith("Error: ", shown)
        Assert.Contains(_site.Mails(), Function(mail) mail.Contains("Subject: " & shown) AndAlso mail.Contains("at Apps_Forms_NewRegistrant.btnSubmitLower_Click"))

        ' Counting before and after shows that the format error from rfid "abc" in Page_Load is
        ' mailed exactly once.
        Dim fromLoad = Function() _site.Mails().Count(Function(mail) mail.Contains("at Apps_Forms_POLSTForm.Page_Load"))
        Dim before = fromLoad()
        Dim loading = browser.Get("/Apps/Forms/PolstForm.aspx?edit=true&rfid=abc&pid=" & id)
        Assert.Equal("Error: Input string was not in a correct format.", loading.Text("lblMessage"))
        Assert.Equal(before + 1, fromLoad())
    End Sub

End Class
