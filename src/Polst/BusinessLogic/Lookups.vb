Imports System.Web.Caching
Imports Polst.Model

Namespace Polst.BusinessLogic

    Public Class StateProvider
        Public Function GetStates() As List(Of State)
            ' Reads the table on every call, since states are not cached the way senders and
            ' physicians are below.
            Return Db.List(Of State)("SELECT Id, Name FROM States ORDER BY Name")
        End Function
    End Class

    Public Class SignatureRelationshipProvider
        Public Function GetSignatureRelationships() As List(Of SignatureRelationship)
            Return Db.List(Of SignatureRelationship)("SELECT Id, Name FROM SignatureRelationships ORDER BY Id")
        End Function
    End Class

    Public Class HCPTitleProvider
        Public Function GetHCPTitles() As List(Of HCPTitle)
            Return Db.List(Of HCPTitle)("SELECT Id, Name, Active FROM HCPTitles ORDER BY Id")
        End Function
    End Class

    Public Class PCPProvider
        Public Function GetPCPs() As List(Of PCP)
            Return Db.List(Of PCP)("SELECT Id, Name, Active FROM PCPs ORDER BY Name")
        End Function
    End Class

    ''' <summary>The proposed senders, cached until CacheProvider clears them.</summary>
    Public Class ProposedSenderProvider
        Public Function GetProposedSenders() As List(Of ProposedSender)
            ' Callers get the cached list itself, not a copy, so changing it in place changes what
            ' every later caller sees.
            Dim senders = TryCast(HttpRuntime.Cache(CacheProvider.ProposedSendersKey), List(Of ProposedSender))
            If senders Is Nothing Then
                senders = Db.List(Of ProposedSender)("SELECT * FROM ProposedSenders ORDER BY Name")
                ' Inserted with no expiry or dependency, so the list stays until CacheProvider
                ' removes it or the runtime evicts it.
                HttpRuntime.Cache.Insert(CacheProvider.ProposedSendersKey, senders)
            End If
            Return senders
        End Function
    End Class

    ''' <summary>The signing physicians, cached until CacheProvider clears them; each caller gets its own copy.</summary>
    Public Class SigningPhysProvider
        Public Function GetPhysSignerTable() As DataTable
            Dim signers = TryCast(HttpRuntime.Cache(CacheProvider.SigningPhysKey), DataTable)
            If signers Is Nothing Then
                signers = Db.Table("SELECT SigningPhysID, Signing_Phys, Active, Signing_Phys_CertID, Verified, Signing_Phys_Licenses, Signing_Phys_LicenseExpireDate FROM SigningPhys ORDER BY Signing_Phys")
                ' Sets the key so callers can look rows up by SigningPhysID with Rows.Find; Copy
                ' keeps the key.
                signers.PrimaryKey = {signers.Columns("SigningPhysID")}
                HttpRuntime.Cache.Insert(CacheProvider.SigningPhysKey, signers)
            End If
            ' Hands out a copy so callers may edit, sort or filter their table without touching
            ' the cached one.
            Return signers.Copy()
        End Function
    End Class

    Public Class CacheProvider
        Friend Const ProposedSendersKey As String = "ProposedSenders"
        Friend Const SigningPhysKey As String = "SigningPhys"

        ''' <summary>
        ''' Removes both lists so the next GetProposedSenders and GetPhysSignerTable calls read the
        ''' tables again; call it after those tables change.
        ''' </summary>
        Public Sub ClearProposedSenderSigningPhysCache()
            HttpRuntime.Cache.Remove(ProposedSendersKey)
            HttpRuntime.Cache.Remove(SigningPhysKey)
        End Sub
    End Class

    Public Class ScannedFormProvider
        ''' <summary>Unmatched: the scanned forms that no POLST form uses; Matched: those in use.</summary>
        Public Function GetScannedForms(status As ScannedForm.FormStatus) As List(Of ScannedForm)
            ' The IN test gives 1 or 0 for each scanned form, and it is compared with the Boolean
            ' passed as @p0: Matched passes True and keeps the forms in use, and Unmatched passes
            ' False and keeps the rest.
            Return Db.List(Of ScannedForm)("SELECT ScannedFormId, FileName FROM ScannedForms WHERE (ScannedFormId IN (SELECT ScannedFormId FROM PolstForms WHERE ScannedFormId IS NOT NULL)) = @p0 ORDER BY ScannedFormId",
                                           status = ScannedForm.FormStatus.Matched)
        End Function

        Public Function GetScannedForm(scannedFormId As Integer) As ScannedForm
            ' Gives Nothing when no scanned form has that id.
            Return Db.List(Of ScannedForm)("SELECT ScannedFormId, FileName FROM ScannedForms WHERE ScannedFormId = @p0", scannedFormId).FirstOrDefault()
        End Function
    End Class

End Namespace
