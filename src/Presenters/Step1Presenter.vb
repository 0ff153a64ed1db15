Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Views

Namespace MinoLix.Web.Presenters

    ''' <summary>
    ''' Hands the survey step its lists from App_Data/Survey.xml. Vehicles there are not tied to a
    ''' promotion, so the promotion ID of the vehicle calls is not used.
    ''' </summary>
    Public Class Step1Presenter
        Private ReadOnly view As IStep1View

        Public Sub New(ByVal view As IStep1View)
            Me.view = view
        End Sub

        Private Shared Function SurveyData() As XElement
            Return XElement.Load(HttpContext.Current.Server.MapPath("~/App_Data/Survey.xml"))
        End Function

        Private Shared Function ToListItems(ByVal elements As IEnumerable(Of XElement)) As List(Of GenericListItem)
            Return elements.Select(Function(x) New GenericListItem With {.Value = x.@id, .Text = x.@name}).ToList()
        End Function

        Private Shared Function YearMakes(ByVal yearID As Integer) As IEnumerable(Of XElement)
            Return SurveyData().<year>.Where(Function(y) y.@id = yearID.ToString()).<make>
        End Function

        Public Sub GetPromotions(ByVal channelID As Integer, ByVal statusID As Integer)
            Dim data As XElement = SurveyData()
            view.Promotions = (From p In data.<promotion>
                               Where p.@channel = channelID.ToString() AndAlso p.@status = statusID.ToString()
                               Select New Promotion With {.ID = CInt(p.@id)}).ToList()
            view.VehicleYears = ToListItems(data.<year>)
        End Sub

        Public Sub GetVehicleMakes(ByVal promotionID As Integer, ByVal yearID As Integer)
            view.VehicleMakes = ToListItems(YearMakes(yearID))
        End Sub

        Public Sub GetVehicleModels(ByVal promotionID As Integer, ByVal makeID As Integer, ByVal yearID As Integer)
            view.VehicleModels = ToListItems(YearMakes(yearID).Where(Function(m) m.@id = makeID.ToString()).<model>)
        End Sub

        Public Sub GetSurveyConfigurables(ByVal promotionID As Integer)
            view.SurveyConfigurables = (From q In SurveyData().<promotion>.Where(Function(p) p.@id = promotionID.ToString()).<question>
                                        Select New SurveyQuestion With {.Number = CInt(q.@number), .Text = q.@text, .Answers = ToListItems(q.<answer>)}).ToList()
        End Sub

        Public Sub LoadSavedData(ByVal cartID As Integer)
            ' The step keeps its answers in the "survey" cookie or the session, not by cart, so the
            ' data holds none for a cart.
            view.SavedData = New Step1Values()
        End Sub
    End Class

End Namespace
