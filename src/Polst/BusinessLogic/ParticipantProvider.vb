Imports Polst.Model

Namespace Polst.BusinessLogic

    Public Class ParticipantProvider

        ''' <summary>The participant with its forms, or a Participant with ParticipantID -1 when none has that id.</summary>
        Public Function GetParticipant(participantId As Integer) As Participant
            ' Only the first row is used; ParticipantID identifies a single participant.
            Return Load(Db.Table("SELECT * FROM Participants WHERE ParticipantID = @p0", participantId))
        End Function

        Public Function GetParticipant(registryId As String) As Participant
            ' Registry IDs are the six-digit strings that UpsertParticipant writes, e.g. "000042"
            ' for participant 42.
            Return Load(Db.Table("SELECT * FROM Participants WHERE RegistryId = @p0", registryId))
        End Function

        Private Function Load(rows As DataTable) As Participant
            ' Returns early so that no user or form queries run when nothing matched.
            If rows.Rows.Count = 0 Then Return New Participant()
            ' Loads the users once, so the creator here and each form's creator and modifier
            ' resolve from memory instead of by a query per form.
            Dim users = UserProvider.GetUsers()
            Dim row = rows.Rows(0)
            Dim p = Db.Map(Of Participant)(row)
            ' A CreatedBy id with no row in Users throws, because Find indexes the dictionary.
            p.CreatedBy = UserProvider.Find(users, row("CreatedBy"))
            ' Attaches every form of the participant, ordered by PolstFormId.
            p.POLSTForms = PolstFormProvider.GetForms(p.ParticipantID, users)
            Return p
        End Function

        ''' <summary>
        ''' Possible duplicates: the same last name and either the same first name or the same
        ''' birth date, ignoring case; each with its latest form.
        ''' </summary>
        Public Function GetMatchingParticipants(lastName As String, firstName As String, day As Integer, month As Integer, year As Integer) As List(Of MatchingParticipant)
            ' The latest form has the newest signing date, and the higher form id breaks ties.
            ' SQLite sorts nulls lowest, so an undated form is picked only when no dated one
            ' exists. Both subqueries share this text, so the date and id they return belong to
            ' the same form.
            Const latest As String = "FROM PolstForms f WHERE f.ParticipantId = p.ParticipantID ORDER BY f.SigningPhysDate DESC, f.PolstFormId DESC LIMIT 1"
            ' DOB is joined without padding, e.g. "3/7/1950". A participant with no forms gets
            ' null MaxDateSigned and MaxPolstFormId, which Map skips, leaving those properties at
            ' their defaults.
            Return Db.List(Of MatchingParticipant)(
                "SELECT p.ParticipantID, p.RegistryId, p.FirstName, p.LastName, p.MiddleName, " &
                "p.BirthMonth || '/' || p.BirthDay || '/' || p.BirthYear AS DOB, " &
                "(SELECT f.SigningPhysDate " & latest & ") AS MaxDateSigned, (SELECT f.PolstFormId " & latest & ") AS MaxPolstFormId " &
                "FROM Participants p WHERE lower(p.LastName) = lower(@p0) " &
                "AND (lower(p.FirstName) = lower(@p1) OR (p.BirthDay = @p2 AND p.BirthMonth = @p3 AND p.BirthYear = @p4)) " &
                "ORDER BY p.LastName, p.FirstName", lastName, firstName, day, month, year)
        End Function

        ''' <summary>
        ''' Inserts a participant whose ParticipantID is not above zero, then sets its id and
        ''' registry ID; updates any other. The callers pass no transaction.
        ''' </summary>
        Public Sub UpsertParticipant(p As Participant, transaction As IDbTransaction)
            ' Both statements use this one dictionary. Db binds every entry as @Key, so CreatedBy
            ' and CreatedDate are bound on update but never used there. A missing creator becomes
            ' Nothing and is stored as NULL.
            Dim values As New Dictionary(Of String, Object) From {
                {"ParticipantID", p.ParticipantID}, {"FirstName", p.FirstName}, {"LastName", p.LastName},
                {"MiddleName", p.MiddleName}, {"BirthDay", p.BirthDay}, {"BirthMonth", p.BirthMonth},
                {"BirthYear", p.BirthYear}, {"StateId", p.StateId}, {"ParticipantStatusId", CInt(p.ParticipantStatusId)},
                {"CreatedBy", p.CreatedBy?.UserID}, {"CreatedDate", p.CreatedDate}}
            ' The update leaves RegistryId, CreatedBy and CreatedDate as they were.
            If p.ParticipantID > 0 Then
                Db.Scalar("UPDATE Participants SET FirstName = @FirstName, LastName = @LastName, MiddleName = @MiddleName, " &
                          "BirthDay = @BirthDay, BirthMonth = @BirthMonth, BirthYear = @BirthYear, StateId = @StateId, " &
                          "ParticipantStatusId = @ParticipantStatusId WHERE ParticipantID = @ParticipantID", values)
            Else
                ' Runs three statements in one command: the insert, which omits ParticipantID so
                ' SQLite assigns it; an update that sets RegistryId to that id zero-padded to six
                ' digits; and a select of the new id. The UPDATE does not change
                ' last_insert_rowid, so the final SELECT still returns the inserted id.
                p.ParticipantID = CInt(Db.Scalar(
                    "INSERT INTO Participants (FirstName, LastName, MiddleName, BirthDay, BirthMonth, BirthYear, StateId, ParticipantStatusId, CreatedBy, CreatedDate) " &
                    "VALUES (@FirstName, @LastName, @MiddleName, @BirthDay, @BirthMonth, @BirthYear, @StateId, @ParticipantStatusId, @CreatedBy, @CreatedDate); " &
                    "UPDATE Participants SET RegistryId = printf('%06d', ParticipantID) WHERE ParticipantID = last_insert_rowid(); " &
                    "SELECT last_insert_rowid()", values))
                ' Matches the printf in the SQL, so the object agrees with the stored value
                ' without a re-read. Id 42 gives "000042"; an id over six digits, like 1234567,
                ' stays unpadded in both.
                p.RegistryId = p.ParticipantID.ToString("000000")
            End If
        End Sub

        Public Function GetParticipantArchiveReasonList() As DataTable
            ' NotesRequired is returned with each reason.
            Return Db.Table("SELECT pArchivedReasonID, pArchivedReason, NotesRequired FROM ParticipantArchiveReasons ORDER BY pArchivedReasonID")
        End Function

        Public Sub ArchiveParticipant(participantId As Integer, reasonId As Integer, note As String, userId As Integer, archivedDate As DateTime)
            ' @p0 comes last in the SQL but first in the arguments, because parameters are bound
            ' by position in the argument list. Only the archive columns change;
            ' ParticipantStatusId is left as it was.
            Db.Scalar("UPDATE Participants SET ArchivedReasonID = @p1, ArchivedNote = @p2, ArchivedBy = @p3, ArchivedDate = @p4 WHERE ParticipantID = @p0",
                      participantId, reasonId, note, userId, archivedDate)
        End Sub

    End Class

    Friend Module UserProvider
        Public Function GetUsers() As Dictionary(Of Integer, User)
            ' Reads every user and keys them by UserID; two rows with the same UserID would make
            ' ToDictionary throw.
            Return Db.List(Of AspnetUser)("SELECT * FROM Users").ToDictionary(Function(u) u.UserID, Function(u) CType(u, User))
        End Function

        ''' <summary>The user whose id the column holds, or Nothing for an empty column.</summary>
        Public Function Find(users As Dictionary(Of Integer, User), userId As Object) As User
            ' DBNull gives Nothing; any other value is converted to an Integer and must be a key
            ' of users, or the indexer throws.
            Return If(IsDBNull(userId), Nothing, users(CInt(userId)))
        End Function
    End Module

End Namespace
