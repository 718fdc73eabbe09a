' STAND-IN for the sign-in of the larger system this application belongs to; it is not rebuilt.
' Every request is signed in as the user that web.config names (appSettings SignIn.UserName),
' with the roles it lists (SignIn.Roles, comma-separated). Registered in web.config's httpModules.
Imports System.Configuration
Imports System.Security.Principal

Namespace SignIn

    Public Class SignInModule
        Implements IHttpModule

        Public Sub Init(app As HttpApplication) Implements IHttpModule.Init
            AddHandler app.AuthenticateRequest,
                Sub(sender, e)
                    Dim roles = If(ConfigurationManager.AppSettings("SignIn.Roles"), "").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                    app.Context.User = New GenericPrincipal(New GenericIdentity(ConfigurationManager.AppSettings("SignIn.UserName")), roles)
                End Sub
        End Sub

        Public Sub Dispose() Implements IHttpModule.Dispose
        End Sub
    End Class

End Namespace
