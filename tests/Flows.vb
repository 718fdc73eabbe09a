''' <summary>The steps that several tests take through the pages to set up a registrant or a form.</summary>
Public Module Flows

    Public Function UniqueName() As String
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    ''' <summary>Fills in NewRegistrant and posts across to MatchingRegistrants, as its Submit button does.</summary>
    Public Function EnterRegistrant(browser As Browser, lastName As String, firstName As String, birthDate As String) As WebPage
        Return browser.Get("/Apps/Forms/NewRegistrant.aspx").Post(
            {"txtLastName", lastName, "txtFirstName", firstName, "txtDOB", birthDate, "btnSubmit", "Submit"}, "/Apps/Forms/MatchingRegistrants.aspx")
    End Function

    ''' <summary>Saves a new registrant, through Continue where it has possible duplicates, and returns its id.</summary>
    Public Function NewRegistrant(browser As Browser, lastName As String, Optional firstName As String = "Pat", Optional birthDate As String = "03/07/1950") As Integer
        Dim page = EnterRegistrant(browser, lastName, firstName, birthDate)
        If page.Status = Net.HttpStatusCode.OK Then page = page.Post({"btnConitnue", "Continue"})
        Return Integer.Parse(page.Location.Split("="c).Last())
    End Function

    Public Function AddScannedForm(site As Site) As Integer
        Return CInt(site.Scalar("INSERT INTO ScannedForms (FileName) VALUES ('scan.pdf'); SELECT last_insert_rowid()"))
    End Function

    ''' <summary>A complete form: DNR, limited interventions, discussed with the patient, signed 3/1/2010 by a verified MD.</summary>
    Public Function CompleteForm(scannedFormId As Integer) As String()
        Return {"ddlScannedForm", scannedFormId.ToString(), "rblCPR", "2", "rblMedIntervention", "2", "rblAntibiotics", "1", "rblAANutrition", "1",
                "cbROSPatient", "on", "rcbSigningPhys", "Davis, Dana", "ddlSigningPhysCert", "1", "txtSigningPhysLicenses", "MD12345",
                "txtDateSigned", "03/01/2010", "chkSignerVerified", "on", "txtLicenseExpireDate", "12/31/2030", "rcbPCPName", "Adams, Alice MD",
                "rblFormSigned", "1", "ddlSignedRelationship", "1", "rblHCPFiller", "1", "ddlHCPTitle", "1", "rblPCPIsSigner", "1",
                "txtDateReceived", "03/05/2010", "rcbProposedSender", "Providence Clinic", "btnSubmit", "Save"}
    End Function

    ''' <summary>Opens a new form for the registrant and saves it complete, with the changes given.</summary>
    Public Function SaveNewForm(browser As Browser, participantId As Integer, ParamArray changes As String()) As WebPage
        Dim scanned = AddScannedForm(browser.Site)
        Return browser.Get("/Apps/Forms/PolstForm.aspx?pid=" & participantId).Post(CompleteForm(scanned).Concat(changes).ToArray())
    End Function

    Public Function SavedFormId(savedForm As WebPage) As Integer
        Return Integer.Parse(Regex.Match(savedForm.Location, "rfid=(\d+)").Groups(1).Value)
    End Function

End Module
