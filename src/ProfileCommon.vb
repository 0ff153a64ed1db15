Namespace MinoLix.Web

    ''' <summary>
    ''' The signed-in visitor's profile: the cart and the promotion the visitor is redeeming.
    ''' </summary>
    Public Class ProfileCommon
        Inherits System.Web.Profile.ProfileBase

        Public Property CartID As Integer
            Get
                Return CInt(GetPropertyValue("CartID"))
            End Get
            Set(ByVal value As Integer)
                SetPropertyValue("CartID", value)
            End Set
        End Property

        Public Property PromotionID As Integer
            Get
                Return CInt(GetPropertyValue("PromotionID"))
            End Get
            Set(ByVal value As Integer)
                SetPropertyValue("PromotionID", value)
            End Set
        End Property
    End Class

End Namespace
