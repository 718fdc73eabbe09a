Namespace ASP
    ''' <summary>The application class that the designer files name; the site has no Global.asax.</summary>
    Public Class global_asax
        Inherits HttpApplication
    End Class
End Namespace
