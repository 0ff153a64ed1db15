' Stand-in for the larger site's sign-in at an earlier step: signin.axd?user=NAME&promotion=N&cart=N
' signs NAME in with Forms authentication, keeps the promotion and the cart in that user's profile
' and sends the browser to survey2.aspx.
Imports MinoLix.Web

Namespace Stubs

    Public Class SignInHandler
        Implements IHttpHandler

        Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
            Get
                Return True
            End Get
        End Property

        Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
            Dim userName As String = context.Request.QueryString("user")
            Dim profile As ProfileCommon = DirectCast(ProfileBase.Create(userName, True), ProfileCommon)
            profile.PromotionID = CInt(context.Request.QueryString("promotion"))
            profile.CartID = CInt(context.Request.QueryString("cart"))
            profile.Save()
            FormsAuthentication.SetAuthCookie(userName, False)
            context.Response.Redirect("survey2.aspx")
        End Sub
    End Class

End Namespace
