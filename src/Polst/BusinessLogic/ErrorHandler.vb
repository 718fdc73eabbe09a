Imports System.Configuration
Imports System.IO
Imports System.Net.Mail
Imports System.Web.Hosting

Namespace Polst.BusinessLogic

    Public Class ErrorHandler

        ''' <summary>
        ''' Mails the error's message and stack to appSettings ErrorMailTo from ErrorMailFrom, as
        ''' system.net/mailSettings says; a relative pickup folder is taken from the site's root.
        ''' </summary>
        Public Sub SendErrorEmail(ex As Exception)
            Using client As New SmtpClient()
                If client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory AndAlso Not Path.IsPathRooted(client.PickupDirectoryLocation) Then
                    client.PickupDirectoryLocation = HostingEnvironment.MapPath("~/" & client.PickupDirectoryLocation)
                    Directory.CreateDirectory(client.PickupDirectoryLocation)
                End If
                client.Send(ConfigurationManager.AppSettings("ErrorMailFrom"), ConfigurationManager.AppSettings("ErrorMailTo"),
                            "Error: " & ex.Message, ex.ToString())
            End Using
        End Sub

    End Class

End Namespace
