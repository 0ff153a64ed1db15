Namespace MinoLix.Web.UI

    ''' <summary>
    ''' The base class of the site's pages.
    ''' </summary>
    Public Class BasePage
        Inherits System.Web.UI.Page
    End Class

End Namespace
