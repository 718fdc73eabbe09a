Imports Polst.Model

Namespace Polst.BusinessLogic

    ''' <summary>
    ''' Reads and writes POLST forms with their ROI rows, and returns the lookup tables that form
    ''' fields refer to by id.
    ''' </summary>
    Public Class PolstFormProvider

        ''' <summary>
        ''' Each lookup list queries its table afresh and returns raw rows ordered by id.
        ''' </summary>
        Public Function GetCPRList() As DataTable
            Return Db.Table("SELECT cprid, cpr FROM CPR ORDER BY cprid")
        End Function

        Public Function GetMedInterventionList() As DataTable
            Return Db.Table("SELECT medinterventionid, medintervention FROM MedInterventions ORDER BY medinterventionid")
        End Function

        Public Function GetAntibioticsList() As DataTable
            Return Db.Table("SELECT antibioticid, antibiotic FROM Antibiotics ORDER BY antibioticid")
        End Function

        Public Function GetAANList() As DataTable
            Return Db.Table("SELECT aanutritionid, aanutrition FROM AANutrition ORDER BY aanutritionid")
        End Function

        Public Function GetPCPIsSignerList() As DataTable
            Return Db.Table("SELECT pcpissignerid, pcpissigner, Active FROM PCPIsSigner ORDER BY pcpissignerid")
        End Function

        Public Function GetCertList() As DataTable
            Return Db.Table("SELECT certid, cert, Active FROM Certs ORDER BY certid")
        End Function

        ''' <summary>The style of a chosen medical intervention, antibiotics or nutrition option.</summary>
        Public Function GetDefaultClass(id As Integer) As String
            ' Id 1 gives "selectedRed", id 2 gives "selectedYellow", and any other id, including 0
            ' or 3, gives "selectedBlue".
            Return If(id = 1, "selectedRed", If(id = 2, "selectedYellow", "selectedBlue"))
        End Function

        ''' <summary>The style of the chosen CPR option: green to attempt resuscitation, red not to.</summary>
        Public Function GetCPRSelectedClass(id As Integer) As String
            ' Any id other than 1, including 0 when nothing is chosen, gives red.
            Return If(id = 1, "selectedGreen", "selectedRed")
        End Function

        ''' <summary>
        ''' Cancel returns to the form's view when an existing form is edited, else to the page the
        ''' user came from, else to the registrant's page.
        ''' </summary>
        Public Sub ConfigurePolstFormCancelButton(button As Button, request As HttpRequest, formId As Integer, participant As Participant)
            ' A formId above zero marks a stored form; new forms carry zero or less.
            If formId > 0 Then
                ' This is the same view URL that VBBasePage.RedirectToPolstFormView builds, but
                ' without the rid value.
                button.CommandArgument = String.Format("~/apps/Forms/PolstFormView.aspx?rfid={0}&pid={1}", formId, participant.ParticipantID)
            ElseIf request.UrlReferrer IsNot Nothing Then
                ' The referrer is kept as an absolute URL with its query string.
                button.CommandArgument = request.UrlReferrer.ToString()
            Else
                button.CommandArgument = "~/apps/Forms/Registrant.aspx?pid=" & participant.ParticipantID
            End If
        End Sub

        ''' <summary>False when a form other than formId uses the scanned form.</summary>
        Public Function ScannedFormIsAvailable(scannedFormId As Integer, formId As Integer) As Boolean
            ' The form's own id is excluded, so keeping its current scanned form counts as
            ' available; a new form's id of zero or less matches no stored row.
            Return CLng(Db.Scalar("SELECT count(*) FROM PolstForms WHERE ScannedFormId = @p0 AND PolstFormId <> @p1", scannedFormId, formId)) = 0
        End Function

        ''' <summary>True when the stored form no longer matches the copy loaded with its participant.</summary>
        Public Function FormHasChanged(form As POLSTForm) As Boolean
            ' A form never stored cannot have changed underneath its editor.
            If form.PolstFormId <= 0 Then Return False
            ' Reloads the stored copy through GetForms, the same path that loaded the form, so
            ' both sides carry the same joined names, sender, users and ROI ids. A form deleted
            ' meanwhile gives Nothing and counts as changed.
            Dim stored = GetForms(form.ParticipantId, UserProvider.GetUsers(), form.PolstFormId).FirstOrDefault()
            ' Compare walks every public property, including nested Sender, ScannedForm and user
            ' objects, and treats "" and Nothing as equal. A blank text box therefore matches a
            ' NULL column.
            Return stored Is Nothing OrElse New ChangeTrackerProvider(ChangeTrackerProvider.ChangeType.Updated).Compare(stored, form, New List(Of String)).Length > 0
        End Function

        ''' <summary>Stores a new form and sets its PolstFormId. The callers pass no transaction.</summary>
        Public Sub AddPolstForm(form As POLSTForm, inTransaction As Boolean)
            ' Columns leaves out PolstFormId, so SQLite assigns it.
            Dim values = Columns(form)
            ' The column list and the parameter list come from the same Keys enumeration, so each
            ' column lines up with its @name; last_insert_rowid returns the new id.
            form.PolstFormId = CInt(Db.Scalar("INSERT INTO PolstForms (" & String.Join(", ", values.Keys) & ") VALUES (" &
                                              String.Join(", ", values.Keys.Select(Function(k) "@" & k)) & "); SELECT last_insert_rowid()", values))
            ' This runs after the insert because the ROI rows need the new PolstFormId.
            SaveDetails(form)
        End Sub

        ''' <summary>Stores the form's fields and its update record, whose date, user and notes become the form's last change.</summary>
        Public Sub UpdatePolstForm(form As POLSTForm, updateRecord As PolstFormUpdateRecord)
            ' These are set before Columns runs, so the update writes them. UpdatedBy must be a
            ' known user id, or the dictionary indexer throws.
            form.ModifiedBy = UserProvider.GetUsers()(updateRecord.UpdatedBy)
            form.ModifiedDate = updateRecord.UpdateDate
            form.ModifiedNote = updateRecord.UpdateNotes
            Dim values = Columns(form)
            ' Added after Columns, so it also lands in the SET list, where it assigns the row its
            ' own id.
            values("PolstFormId") = form.PolstFormId
            Db.Scalar("UPDATE PolstForms SET " & String.Join(", ", values.Keys.Select(Function(k) k & " = @" & k)) & " WHERE PolstFormId = @PolstFormId", values)
            ' CObj gives the If a common Object type. Without it, If would infer Integer and
            ' Nothing would become 0, storing 0 instead of NULL when no status change is recorded.
            Db.Scalar("INSERT INTO PolstFormUpdates (PFormID, UpdatedBy, UpdatedByName, UpdateDate, UpdateNotes, RFormStatusChangedTo) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)",
                      updateRecord.PFormID, updateRecord.UpdatedBy, updateRecord.UpdatedByName, updateRecord.UpdateDate, updateRecord.UpdateNotes,
                      If(updateRecord.RFormStatusChangedTo.HasValue, CObj(CInt(updateRecord.RFormStatusChangedTo.Value)), Nothing))
            ' Rewrites the ROI rows and adds any new sender or physician after the form row is
            ' saved.
            SaveDetails(form)
        End Sub

        ''' <summary>The form's ROI ids; a sender or signer that the lookup lists lack is added to them.</summary>
        Private Sub SaveDetails(form As POLSTForm)
            ' Deleting and reinserting replaces the ROI set whole, so ids removed from ROIIds
            ' disappear. Insertion order is kept in rowid, which GetForms sorts by.
            Db.Scalar("DELETE FROM PolstFormROI WHERE PolstFormId = @p0", form.PolstFormId)
            For Each roiId In form.ROIIds
                Db.Scalar("INSERT INTO PolstFormROI (PolstFormId, ROIId) VALUES (@p0, @p1)", form.PolstFormId, roiId)
            Next
            ' A sender is added only when it has a name that no existing sender has, ignoring
            ' case: "Clinic A" matches "clinic a". An existing sender's other details are not
            ' updated.
            If form.Sender IsNot Nothing AndAlso Not String.IsNullOrEmpty(form.Sender.Name) Then
                With form.Sender
                    ' INSERT … SELECT … WHERE NOT EXISTS does the check and the insert in one
                    ' statement.
                    Db.Scalar("INSERT INTO ProposedSenders (Name, Address1, Address2, City, StateID, Zip, Phone, Ext, Fax, Active) " &
                              "SELECT @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, 1 WHERE NOT EXISTS (SELECT 1 FROM ProposedSenders WHERE lower(Name) = lower(@p0))",
                              .Name, .Address1, .Address2, .City, .StateID, .Zip, .Phone, .Ext, .Fax)
                End With
            End If
            ' The same rule holds for physicians, matched on name ignoring case. Neither insert
            ' clears CacheProvider's keys, so the cached lists show a new row only after
            ' ClearProposedSenderSigningPhysCache.
            If Not String.IsNullOrEmpty(form.SigningPhysName) Then
                Db.Scalar("INSERT INTO SigningPhys (Signing_Phys, Active, Signing_Phys_CertID, Verified, Signing_Phys_Licenses, Signing_Phys_LicenseExpireDate) " &
                          "SELECT @p0, 1, @p1, @p2, @p3, @p4 WHERE NOT EXISTS (SELECT 1 FROM SigningPhys WHERE lower(Signing_Phys) = lower(@p0))",
                          form.SigningPhysName, form.SigningPhysCertId, form.SigningPhysVerified, form.SigningPhysLicenses, form.SigningPhysLicenseExpireDate)
            End If
        End Sub

        ''' <summary>
        ''' Maps the form to PolstForms column names, which AddPolstForm and UpdatePolstForm also
        ''' use as parameter names.
        ''' </summary>
        Private Shared Function Columns(form As POLSTForm) As Dictionary(Of String, Object)
            ' A form without a sender stores all sender columns as NULL.
            Dim sender = If(form.Sender, New PolstFormSender())
            ' Enums are cast to Integer for their columns. The ?. gives Nothing for a missing
            ' scanned form or user, and Db binds that as DBNull.
            Return New Dictionary(Of String, Object) From {
                {"ParticipantId", form.ParticipantId}, {"FormStatus", CInt(form.FormStatus)},
                {"RegistryFormVersionId", CInt(form.RegistryFormVersionId)}, {"ScannedFormId", form.ScannedForm?.ScannedFormId},
                {"CPRId", form.CPRId}, {"MedinterventionId", form.MedinterventionId},
                {"MedInterventionAdditionOrders", form.MedInterventionAdditionOrders}, {"AntibioticId", form.AntibioticId},
                {"AntibioticAdditionOrders", form.AntibioticAdditionOrders}, {"AANId", form.AANId},
                {"AANAdditionOrders", form.AANAdditionOrders}, {"AdditionalInformation", form.AdditionalInformation},
                {"ROOtherNote", form.ROOtherNote}, {"PCPFullName", form.PCPFullName},
                {"SigningPhysName", form.SigningPhysName}, {"SigningPhysCertId", form.SigningPhysCertId},
                {"SigningPhysDate", form.SigningPhysDate}, {"SigningPhysVerified", form.SigningPhysVerified},
                {"SigningPhysLicenses", form.SigningPhysLicenses}, {"SigningPhysLicenseExpireDate", form.SigningPhysLicenseExpireDate},
                {"BackPageMissing", form.BackPageMissing}, {"FilledOutByHCP", form.FilledOutByHCP},
                {"HCPFillerTitleId", form.HCPFillerTitleId}, {"PCPIsSignerId", CInt(form.PCPIsSignerId)},
                {"FormIsSigned", form.FormIsSigned}, {"SignerRelationId", form.SignerRelationId},
                {"SignerRelationDesc", form.SignerRelationDesc}, {"DateReceived", form.DateReceived},
                {"NoSenderRequired", form.NoSenderRequired}, {"NoSignerInfo", form.NoSignerInfo},
                {"SenderName", sender.Name}, {"SenderAddress1", sender.Address1}, {"SenderAddress2", sender.Address2},
                {"SenderCity", sender.City}, {"SenderStateID", sender.StateID}, {"SenderZip", sender.Zip},
                {"SenderPhone", sender.Phone}, {"SenderExt", sender.Ext}, {"SenderFax", sender.Fax},
                {"CreatedBy", form.CreatedBy?.UserID}, {"CreatedDate", form.CreatedDate},
                {"ModifiedBy", form.ModifiedBy?.UserID}, {"ModifiedDate", form.ModifiedDate}, {"ModifiedNote", form.ModifiedNote}}
        End Function

        ''' <summary>A participant's forms (or the one form formId) with every field the pages read.</summary>
        Friend Shared Function GetForms(participantId As Integer, users As Dictionary(Of Integer, User), Optional formId As Integer = -1) As List(Of POLSTForm)
            ' FormStatuses is an inner join, so a form whose status id has no row there is not
            ' returned; the other lookups are left joins. "@p1 IN (-1, f.PolstFormId)" makes the
            ' default -1 return every form and any other id return just that form; formId 7 keeps
            ' only form 7.
            Dim rows = Db.Table("SELECT f.*, s.Name AS FormStatusName, c.cert AS SigningPhysCert, t.Name AS HCPFillerTitle, r.Name AS SignerRelation, sf.FileName " &
                                "FROM PolstForms f JOIN FormStatuses s ON s.Id = f.FormStatus LEFT JOIN Certs c ON c.certid = f.SigningPhysCertId " &
                                "LEFT JOIN HCPTitles t ON t.Id = f.HCPFillerTitleId LEFT JOIN SignatureRelationships r ON r.Id = f.SignerRelationId " &
                                "LEFT JOIN ScannedForms sf ON sf.ScannedFormId = f.ScannedFormId " &
                                "WHERE f.ParticipantId = @p0 AND @p1 IN (-1, f.PolstFormId) ORDER BY f.PolstFormId", participantId, formId)
            Dim forms As New List(Of POLSTForm)
            For Each row As DataRow In rows.Rows
                ' Map sets the simple properties, including joined names such as FormStatusName.
                ' It skips class-typed ones, which are filled below.
                Dim form = Db.Map(Of POLSTForm)(row)
                ' The same row carries ScannedFormId and FileName, so Map can build the scanned
                ' form from it.
                If Not IsDBNull(row("ScannedFormId")) Then form.ScannedForm = Db.Map(Of ScannedForm)(row)
                ' A sender is always built, even when every sender column is NULL, so a loaded
                ' form never has Sender Nothing; NULL columns become Nothing.
                form.Sender = New PolstFormSender With {
                    .Name = Text(row("SenderName")), .Address1 = Text(row("SenderAddress1")), .Address2 = Text(row("SenderAddress2")),
                    .City = Text(row("SenderCity")), .StateID = Text(row("SenderStateID")), .Zip = Text(row("SenderZip")),
                    .Phone = Text(row("SenderPhone")), .Ext = Text(row("SenderExt")), .Fax = Text(row("SenderFax"))}
                ' Find throws for a user id missing from users.
                form.CreatedBy = UserProvider.Find(users, row("CreatedBy"))
                form.ModifiedBy = UserProvider.Find(users, row("ModifiedBy"))
                ' Runs one ROI query per form, sorted by rowid to give back the order SaveDetails
                ' inserted.
                form.ROIIds = (From roi As DataRow In Db.Table("SELECT ROIId FROM PolstFormROI WHERE PolstFormId = @p0 ORDER BY rowid", form.PolstFormId).Rows
                               Select CInt(roi("ROIId"))).ToList()
                forms.Add(form)
            Next
            ' The list is empty when the participant has no forms or formId matches none.
            Return forms
        End Function

        Private Shared Function Text(value As Object) As String
            ' DBNull becomes Nothing; any other value goes through CStr.
            Return If(IsDBNull(value), Nothing, CStr(value))
        End Function

    End Class

End Namespace
