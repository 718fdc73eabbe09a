Namespace Polst.Model

    ''' <summary>
    ''' Marked Serializable because CloneObject.Clone uses BinaryFormatter, and that needs every
    ''' object in the graph to be serializable. POLSTForm reaches User through CreatedBy and
    ''' ModifiedBy, and Participant reaches it through CreatedBy.
    ''' </summary>
    <Serializable>
    Public Class User
        Public Property UserID As Integer
        Public Property Username As String
        Public Property FirstName As String
        Public Property LastName As String
    End Class

    ''' <summary>
    ''' SerializableAttribute is not inherited, so this subclass needs its own mark before an
    ''' instance of it held in CreatedBy or ModifiedBy can be cloned.
    ''' </summary>
    <Serializable>
    Public Class AspnetUser
        Inherits User
    End Class

    <Serializable>
    Public Class Participant
        ''' <summary>
        ''' Values start at 1, so an unset ParticipantStatusId (0) matches none of these names.
        ''' </summary>
        Public Enum ParticipantStatus
            Active = 1
            INCOMPLETE = 2
            ManagementOnly = 3
        End Enum

        ''' <summary>
        ''' Starts at -1 rather than 0, so a freshly built object carries -1 until an id is assigned
        ''' to it.
        ''' </summary>
        Public Property ParticipantID As Integer = -1
        Public Property RegistryId As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property MiddleName As String
        ''' <summary>
        ''' The birth date is kept as three separate integers, each 0 until set; MatchingParticipant
        ''' carries it as one DOB string instead.
        ''' </summary>
        Public Property BirthDay As Integer
        Public Property BirthMonth As Integer
        Public Property BirthYear As Integer
        Public Property StateId As String
        Public Property ParticipantStatusId As ParticipantStatus
        Public Property CreatedBy As User
        Public Property CreatedDate As DateTime
        ''' <summary>
        ''' Created as an empty list, so a new Participant never holds Nothing here, and a clone
        ''' copies every form in it.
        ''' </summary>
        Public Property POLSTForms As New List(Of POLSTForm)
    End Class

    ''' <summary>A possible duplicate with its latest form (Nothing where it has none).</summary>
    Public Class MatchingParticipant
        Public Property ParticipantID As Integer
        Public Property RegistryId As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property MiddleName As String
        ''' <summary>
        ''' A single string, unlike Participant's separate day, month and year integers.
        ''' </summary>
        Public Property DOB As String
        Public Property MaxDateSigned As Date?
        Public Property MaxPolstFormId As Integer?
    End Class

    <Serializable>
    Public Class PolstFormSender
        Public Property Name As String
        Public Property Address1 As String
        Public Property Address2 As String
        Public Property City As String
        Public Property StateID As String
        Public Property Zip As String
        Public Property Phone As String
        Public Property Ext As String
        Public Property Fax As String
    End Class

    ''' <summary>
    ''' This class has no Serializable mark of its own, so a ProposedSender instance in
    ''' POLSTForm.Sender cannot go through CloneObject.Clone.
    ''' </summary>
    Public Class ProposedSender
        Inherits PolstFormSender
        Public Property Id As Integer
        Public Property Active As Boolean
    End Class

    ''' <summary>
    ''' Serializable because POLSTForm.ScannedForm refers to it and is copied along with the form.
    ''' </summary>
    <Serializable>
    Public Class ScannedForm
        Public Enum FormStatus
            Unmatched = 1
            Matched = 2
        End Enum

        Public Property ScannedFormId As Integer
        Public Property FileName As String
    End Class

    <Serializable>
    Public Class POLSTForm
        ' A form saved and not yet active is Unmatched; the pages also call that Pending and INCOMPLETED.
        Public Enum Registry_Form_Status
            ''' <summary>
            ''' Unmatched, Pending and INCOMPLETED all equal 1, so testing for any one of them is
            ''' the same test. Enum.ToString on value 1 yields only one of the three names.
            ''' </summary>
            Unmatched = 1
            Pending = 1
            INCOMPLETED = 1
            ''' <summary>
            ''' Active = 2 and NotActive = 3 are the raw values the tests write straight into
            ''' PolstForms.FormStatus.
            ''' </summary>
            Active = 2
            NotActive = 3
            Archived = 4
        End Enum

        Public Enum RegistryFormVersion
            PRE_2009 = 1
            v_7_0 = 2
        End Enum

        Public Enum PCPIsSigner
            ''' <summary>
            ''' NotChosen is -1 and is also the property's default below, so a form saved without
            ''' this answer stores PCPIsSignerId = -1, as the back-page-missing test checks.
            ''' </summary>
            NotChosen = -1
            Yes = 1
            No = 2
            Unknown = 3
        End Enum

        Public Property PolstFormId As Integer
        Public Property ParticipantId As Integer
        ''' <summary>
        ''' Until set, this is 0, which is none of the named statuses.
        ''' </summary>
        Public Property FormStatus As Registry_Form_Status
        Public Property FormStatusName As String
        Public Property RegistryFormVersionId As RegistryFormVersion
        Public Property ScannedForm As ScannedForm
        Public Property CPRId As Integer
        Public Property MedinterventionId As Integer
        Public Property MedInterventionAdditionOrders As String
        Public Property AntibioticId As Integer
        Public Property AntibioticAdditionOrders As String
        Public Property AANId As Integer
        Public Property AANAdditionOrders As String
        Public Property AdditionalInformation As String
        ''' <summary>
        ''' Starts as an empty list; it holds one id per box ticked. Ticking the patient box and the
        ''' other box, for example, stores "1,6".
        ''' </summary>
        Public Property ROIIds As New List(Of Integer)
        Public Property ROOtherNote As String
        Public Property PCPFullName As String
        Public Property SigningPhysName As String
        Public Property SigningPhysCertId As Integer?
        Public Property SigningPhysCert As String
        ''' <summary>
        ''' A non-nullable Date, so an unset value is Date.MinValue rather than Nothing;
        ''' DateReceived and ArchivedDate behave the same way.
        ''' </summary>
        Public Property SigningPhysDate As Date
        Public Property SigningPhysVerified As Boolean
        Public Property SigningPhysLicenses As String
        Public Property SigningPhysLicenseExpireDate As Date?
        Public Property BackPageMissing As Boolean
        Public Property FilledOutByHCP As Boolean
        Public Property HCPFillerTitleId As Integer?
        Public Property HCPFillerTitle As String
        Public Property PCPIsSignerId As PCPIsSigner = PCPIsSigner.NotChosen
        Public Property FormIsSigned As Boolean
        Public Property SignerRelationId As Integer?
        Public Property SignerRelation As String
        Public Property SignerRelationDesc As String
        Public Property DateReceived As Date
        Public Property NoSenderRequired As Boolean
        Public Property NoSignerInfo As Boolean
        Public Property Sender As PolstFormSender
        Public Property CreatedBy As User
        Public Property CreatedDate As DateTime
        Public Property ModifiedBy As User
        Public Property ModifiedDate As DateTime
        Public Property ModifiedNote As String
        Public Property ArchivedByName As String
        Public Property ArchivedDate As Date
        Public Property ArchivedReason As String
        Public Property ArchivedReasonNote As String
        Public Property ValidFormWhenArchived As Boolean
    End Class

    Public Class PolstFormUpdateRecord
        Public Property PFormID As Integer
        Public Property UpdatedBy As Integer
        Public Property UpdatedByName As String
        Public Property UpdateDate As DateTime
        Public Property UpdateNotes As String
        ''' <summary>
        ''' Nullable, so an update record may carry no status; the activation record stores 2
        ''' (Active) here.
        ''' </summary>
        Public Property RFormStatusChangedTo As POLSTForm.Registry_Form_Status?
    End Class

    Public Class State
        Public Property Id As String
        Public Property Name As String
    End Class

    Public Class SignatureRelationship
        Public Property Id As Integer
        Public Property Name As String
    End Class

    Public Class HCPTitle
        Public Property Id As Integer
        Public Property Name As String
        Public Property Active As Boolean
    End Class

    Public Class PCP
        Public Property Id As Integer
        Public Property Name As String
        Public Property Active As Boolean
    End Class

    Public Class AdvancedSearchItem
        Public Property NavigateBackURL As String
        Public Property BackButtonText As String
    End Class

End Namespace
