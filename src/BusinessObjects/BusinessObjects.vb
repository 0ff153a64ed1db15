Namespace MinoLix.Web.BusinessObjects

    Public Class UserLogin
    End Class

    Public Class UserInformation
        Public Property UserID As String
    End Class

    ''' <summary>
    ''' The step's answers saved for a cart.
    ''' </summary>
    Public Class Step1Values
    End Class

    Public Class Step1ValidationItems
        Public Property Valid As Integer
    End Class

    ''' <summary>
    ''' One entry of a list: lists bind Value and Text.
    ''' </summary>
    Public Class GenericListItem
        Public Property Value As String
        Public Property Text As String
    End Class

    Public Class SurveyQuestion
        Public Property Number As Integer
        Public Property Text As String
        Public Property Answers As List(Of GenericListItem)
    End Class

    Public Class Promotion
        Public Property ID As Integer
    End Class

End Namespace
