Imports System.Configuration
Imports System.IO
Imports System.Net.Configuration
Imports System.Net.Mail
Imports System.Web.Hosting

Namespace Polst.BusinessLogic

    Public Class ErrorHandler

        ''' <summary>
        ''' Mails the error's message and stack to appSettings ErrorMailTo from ErrorMailFrom, as
        ''' system.net/mailSettings says (Mono's SmtpClient reads only its network settings); a
        ''' relative pickup folder is taken from the site's root.
        ''' </summary>
        Public Sub SendErrorEmail(ex As Exception)
            Dim settings = DirectCast(ConfigurationManager.GetSection("system.net/mailSettings/smtp"), SmtpSection)
            Using client As New SmtpClient() With {.DeliveryMethod = settings.DeliveryMethod}
                If client.DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory Then
                    Dim folder = settings.SpecifiedPickupDirectory.PickupDirectoryLocation
                    client.PickupDirectoryLocation = If(Path.IsPathRooted(folder), folder, HostingEnvironment.MapPath("~/" & folder))
                    Directory.CreateDirectory(client.PickupDirectoryLocation)
                End If
                client.Send(ConfigurationManager.AppSettings("ErrorMailFrom"), ConfigurationManager.AppSettings("ErrorMailTo"),
                            "Error: " & ex.Message, ex.ToString())
            End Using
        End Sub

    End Class

End Namespace
