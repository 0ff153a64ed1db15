''' <summary>
''' A popup that stays hidden until ShowPopup, then shows a title, an icon, an HTML message and one
''' button that closes it.
''' </summary>
Public Class GenericPopupMobile
    Inherits System.Web.UI.UserControl

    Public Enum PopUpButton
        OK
    End Enum

    Public Enum PopUpIcon
        [Error]
    End Enum

    Protected WithEvents pnlPopup As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents lblIcon As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblTitle As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblMessage As Global.System.Web.UI.WebControls.Label
    Protected WithEvents btnClose As Global.System.Web.UI.HtmlControls.HtmlInputButton

    ''' <summary>
    ''' The message is shown as HTML. The last two strings are taken but not used: the popup's one
    ''' button only closes it.
    ''' </summary>
    Public Sub ShowPopup(ByVal button As PopUpButton, ByVal icon As PopUpIcon, ByVal title As String, ByVal message As String, ByVal okCommandName As String, ByVal cancelCommandName As String)
        lblIcon.Text = icon.ToString()
        lblIcon.CssClass = "popupIcon " & icon.ToString().ToLower()
        lblTitle.Text = title
        lblMessage.Text = message
        btnClose.Value = button.ToString()
        pnlPopup.Visible = True
    End Sub

End Class
