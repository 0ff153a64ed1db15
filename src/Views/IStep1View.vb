Imports MinoLix.Web.BusinessObjects

Namespace MinoLix.Web.Views

    ''' <summary>
    ''' Every member is write-only: Step1Presenter sets SavedData, SurveyConfigurables, the three
    ''' vehicle lists and Promotions, and reads nothing back through this interface.
    ''' </summary>
    Public Interface IStep1View
        WriteOnly Property SaveCartID() As Integer
        WriteOnly Property SavedData() As Step1Values
        WriteOnly Property SurveyConfigurables() As List(Of SurveyQuestion)
        WriteOnly Property ValidateData() As Step1ValidationItems
        WriteOnly Property VehicleMakes() As List(Of GenericListItem)
        WriteOnly Property VehicleModels() As List(Of GenericListItem)
        WriteOnly Property VehicleYears() As List(Of GenericListItem)
        WriteOnly Property Promotions() As List(Of Promotion)
    End Interface

End Namespace
