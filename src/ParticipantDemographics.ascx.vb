Imports Polst.Model

Namespace PolstWebApp.Apps.Controls

    ''' <summary>
    ''' Fills four labels with a participant's name, registry ID, birth date and state.
    ''' </summary>
    Public Class ParticipantDemographics
        Inherits UserControl

        Protected WithEvents lblName As Label
        Protected WithEvents lblRegistryID As Label
        Protected WithEvents lblDOB As Label
        Protected WithEvents lblState As Label

        Public Sub loadParticipant(participant As Participant)
            ' Shows the name as "Last, First Middle", so a participant with no middle name shows a
            ' trailing space, e.g. "Smith, Ann ".
            lblName.Text = participant.LastName & ", " & participant.FirstName & " " & participant.MiddleName
            lblRegistryID.Text = participant.RegistryId
            ' Shows the birth date without zero padding, e.g. "3/7/1950".
            lblDOB.Text = participant.BirthMonth & "/" & participant.BirthDay & "/" & participant.BirthYear
            lblState.Text = participant.StateId
        End Sub

    End Class

End Namespace
