Imports MinoLix.Web.Views

Namespace MinoLix.Web.Presenters

    Public Class MembershipPresenter
        ''' <summary>
        ''' Keeps the view given at construction for the life of the presenter.
        ''' </summary>
        Private ReadOnly view As IMembershipView

        Public Sub New(ByVal view As IMembershipView)
            Me.view = view
        End Sub
    End Class

End Namespace
