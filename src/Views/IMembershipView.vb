Imports MinoLix.Web.BusinessObjects

Namespace MinoLix.Web.Views

    ''' <summary>
    ''' Every member is write-only, so a presenter pushes results into the page and can never read
    ''' them back.
    ''' </summary>
    Public Interface IMembershipView
        WriteOnly Property IsExistingUser() As Boolean
        WriteOnly Property LoginResult() As UserLogin
        WriteOnly Property SaveCartID() As Integer
        WriteOnly Property UniqueIdentifierId() As Integer
        WriteOnly Property UserInformation() As UserInformation
    End Interface

End Namespace
