Imports Polst.Model

Namespace Polst.BusinessLogic.Pages

    Public NotInheritable Class SessionVars

        ''' <summary>The signed-in user's row in the Users table.</summary>
        Public Shared ReadOnly Property CurrentUser As User
            Get
                Return Db.List(Of AspnetUser)("SELECT * FROM Users WHERE Username = @p0", HttpContext.Current.User.Identity.Name).FirstOrDefault()
            End Get
        End Property

        ''' <summary>The search the user last ran, stored by the search page; the search page itself when none was.</summary>
        Public Shared ReadOnly Property LastAdvancedSearch As AdvancedSearchItem
            Get
                Return If(TryCast(HttpContext.Current.Session("LastAdvancedSearch"), AdvancedSearchItem),
                          New AdvancedSearchItem With {.NavigateBackURL = "~/apps/Search/SearchRegistrants.aspx", .BackButtonText = "Back to Search"})
            End Get
        End Property

    End Class

End Namespace
