' Runs the second survey step of a web form, collecting a vehicle year, make and model plus
' answers to two configurable questions, all through drop-down lists. Year and make changes
' cascade through Step1Presenter, which hands lists and results back by calling this page's
' write-only IStep1View and IMembershipView properties. On the first request the page asks for
' promotion data, and for signed-in users with a promotion it also loads the question texts and
' restores earlier answers. Those answers are kept in a "survey" cookie, or in session state when
' the browser reports no cookie support, and the Next button writes them back to the same store.
' Cart, user and identifier values live in ViewState behind caching properties so they survive
' postbacks.
Imports MinoLix.Web
Imports MinoLix.Web.Presenters
Imports MinoLix.Web.Views
Imports MinoLix.Web.BusinessObjects
Imports MinoLix.Web.Helper.Diagnostics
Imports System.Configuration
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls


''' <summary>
''' The page is its own view for both presenters, so every presenter result lands in one of the
''' property setters below rather than in a return value.
''' </summary>
Public Class mobile_Obsalia_user_survey2
    Inherits MinoLix.Web.UI.BasePage
    Implements IMembershipView
    Implements IStep1View

    Protected WithEvents ddlVehicleYear As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddlVehicleMake As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents ddlVehicleModel As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblHasMichTires As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ddlHasMichTires As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents lblExpectToPurchase As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ddlExpectToPurchase As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnBack As Global.System.Web.UI.WebControls.Button
    Protected WithEvents btnNext As Global.System.Web.UI.WebControls.Button
    Protected WithEvents upSurvey As Global.System.Web.UI.UpdatePanel
    Protected WithEvents uprStep1 As Global.System.Web.UI.UpdateProgress
    Protected WithEvents ModalPopup As Global.GenericPopupMobile


#Region "Properties"

    ''' <summary>
    ''' Shadows the base Profile so profile fields such as CartID and PromotionID can be read with
    ''' types; DirectCast throws InvalidCastException if the context profile is of another type.
    ''' </summary>
    Protected Shadows ReadOnly Property Profile As ProfileCommon
        Get
            Return DirectCast(Context.Profile, ProfileCommon)
        End Get
    End Property


    Protected ReadOnly Property ApplicationInstance() As HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property


    ''' <summary>
    ''' Starts at -1 and changes only when a presenter sets SaveCartID.
    ''' </summary>
    Dim _saveCartID As Integer = -1
    Dim _isExistingUser As Boolean
    Dim _userID As String
    ''' <summary>
    ''' The cart, identifier and user fields below cache their ViewState entries; zero or an empty
    ''' string means "not read yet", and the property getters reload from ViewState in that case.
    ''' </summary>
    Dim _cartID As Integer
    Dim _uniqueIdentifierID As Integer
    Dim _step1ValidationResult As Integer
    Private membershipPresenter As MembershipPresenter
    Private step1Presenter As Step1Presenter
#End Region


    Protected Sub Step1_Error(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Error
    End Sub

    ''' <summary>
    ''' Presenters are built at Init so they already exist when Load and the control event handlers
    ''' call them; each receives the page as its view.
    ''' </summary>
    Protected Sub Step1_Init(sender As Object, e As EventArgs) Handles Me.Init
        membershipPresenter = New MembershipPresenter(Me)
        step1Presenter = New Step1Presenter(Me)
    End Sub

    ''' <summary>
    ''' The cart id is refreshed on every request, but lists are loaded only on the first request,
    ''' because postbacks rebuild them from ViewState.
    ''' </summary>
    Protected Sub Step1_Load(sender As Object, e As EventArgs) Handles Me.Load
        Page.Title = Server.UrlDecode(ConfigurationManager.AppSettings("WebSiteName")) & "Redemption Step 1"
        If Request.IsAuthenticated Then
            ' A zero or negative profile cart id is stored as 0, the same value the getter treats
            ' as "unset".
            If Profile.CartID > 0 Then
                Me.CartID = Profile.CartID
            Else
                Me.CartID = 0
            End If

            If Not Page.IsPostBack Then
                LoadPromotionData()
                ' Only signed-in users with a promotion get question texts and restored answers;
                ' anonymous users go through the other branch, which sets UniqueIdentifierID to -1
                ' and never calls LoadSurveyData.
                If Profile.PromotionID <> 0 Then
                    LoadSurveyData(Profile.PromotionID)
                End If
            End If
        Else
            If Not Page.IsPostBack Then
                Me.CartID = 0
                Me.UniqueIdentifierID = -1

                LoadPromotionData()
            End If
        End If

        ' Runs on postbacks too, so the style follows the current choice; index 0 is always the
        ' blank placeholder that the binding code inserts, so an index above 0 means a real
        ' answer.
        ddlExpectToPurchase.CssClass = IIf(ddlExpectToPurchase.SelectedIndex > 0, "baseControl selectedCSS", "baseControl requiredCSS")
        ddlHasMichTires.CssClass = IIf(ddlHasMichTires.SelectedIndex > 0, "baseControl selectedCSS", "baseControl requiredCSS")
        ddlVehicleMake.CssClass = IIf(ddlVehicleMake.SelectedIndex > 0, "baseControl selectedCSS", "baseControl requiredCSS")
        ddlVehicleModel.CssClass = IIf(ddlVehicleModel.SelectedIndex > 0, "baseControl selectedCSS", "baseControl requiredCSS")
        ddlVehicleYear.CssClass = IIf(ddlVehicleYear.SelectedIndex > 0, "baseControl selectedCSS", "baseControl requiredCSS")
    End Sub

    ''' <summary>
    ''' Leaves for the previous step without saving the current selections.
    ''' </summary>
    Protected Sub btnBack_Click(sender As Object, e As EventArgs)
        Response.Redirect("survey1.aspx")
    End Sub

    ''' <summary>
    ''' SavePageData runs before the redirect so that the next step can read the answers from the
    ''' cookie or session.
    ''' </summary>
    Protected Sub btnNext_Click(sender As Object, e As EventArgs)
        Page.Validate()
        If Page.IsValid Then
            SavePageData()
            Response.Redirect("survey3.aspx")
            HttpContext.Current.ApplicationInstance.CompleteRequest()
        Else
            ' Builds one message from every failed validator, each prefixed with a break; with two
            ' failures "Year required" and "Make required" it becomes "<br />Year required<br
            ' />Make required".
            Dim errorMessage As String = String.Empty
            For Each item As IValidator In Page.Validators
                If Not item.IsValid Then errorMessage &= "<br />" & item.ErrorMessage
            Next

            ModalPopup.ShowPopup(GenericPopupMobile.PopUpButton.OK, GenericPopupMobile.PopUpIcon.Error, "Save Error", "There was an error saving your information. Please check the following and try again." & "<br />" & errorMessage, String.Empty, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Clears both dependent lists down to one blank "-1" item so that a make or model from the old
    ''' year cannot stay selected.
    ''' </summary>
    Protected Sub ddlVehicleYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlVehicleYear.SelectedIndexChanged
        ddlVehicleMake.Items.Clear()
        ddlVehicleMake.Items.Add(New ListItem(String.Empty, "-1"))
        ddlVehicleModel.Items.Clear()
        ddlVehicleModel.Items.Add(New ListItem(String.Empty, "-1"))

        Dim yearID As Integer

        ' Makes are requested only for a real choice whose value parses as an integer; the
        ' placeholder leaves make and model empty.
        If ddlVehicleYear.SelectedIndex > 0 Then
            If Integer.TryParse(ddlVehicleYear.SelectedValue, yearID) Then
                LoadVehicleMakeData(yearID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the model list is reset here; the year choice is kept and passed along with the make.
    ''' </summary>
    Protected Sub ddlVehicleMake_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlVehicleMake.SelectedIndexChanged
        ddlVehicleModel.Items.Clear()
        ddlVehicleModel.Items.Add(New ListItem(String.Empty, "-1"))

        Dim makeID As Integer

        If ddlVehicleMake.SelectedIndex > 0 Then
            If Integer.TryParse(ddlVehicleMake.SelectedValue, makeID) Then
                ' Integer.Parse throws FormatException if the year selection does not hold an
                ' integer, so this assumes a year was chosen before the make.
                LoadVehicleModelData(-1, makeID, Integer.Parse(ddlVehicleYear.SelectedValue))
            End If
        End If
    End Sub


#Region "IMembershipView Implementation"
    Public WriteOnly Property IsExistingUser() As Boolean Implements IMembershipView.IsExistingUser
        Set(ByVal value As Boolean)
            _isExistingUser = value
        End Set
    End Property

    Public WriteOnly Property LoginResult() As BusinessObjects.UserLogin Implements IMembershipView.LoginResult
        Set(ByVal value As BusinessObjects.UserLogin)
        End Set
    End Property

    ''' <summary>
    ''' Serves both interfaces; the value is stored in _saveCartID and also becomes CartID, which
    ''' writes it to ViewState.
    ''' </summary>
    Public WriteOnly Property SaveCartID() As Integer Implements IMembershipView.SaveCartID, IStep1View.SaveCartID
        Set(ByVal value As Integer)
            _saveCartID = value
            Me.CartID = value
        End Set
    End Property

    ''' <summary>
    ''' Implements the interface's UniqueIdentifierId under a different name and stores it through
    ''' the ViewState-backed property.
    ''' </summary>
    Public WriteOnly Property LoginUserUID() As Integer Implements IMembershipView.UniqueIdentifierId
        Set(ByVal value As Integer)
            Me.UniqueIdentifierID = value
        End Set
    End Property


    ''' <summary>
    ''' A Nothing value is ignored, so the earlier UserID is kept.
    ''' </summary>
    Public WriteOnly Property LoginUserInformation() As BusinessObjects.UserInformation Implements IMembershipView.UserInformation
        Set(ByVal value As BusinessObjects.UserInformation)
            If Not value Is Nothing Then
                Me.UserID = value.UserID
            End If
        End Set
    End Property


#End Region


#Region "IStep1View Implementation"

    Public WriteOnly Property SavedData() As BusinessObjects.Step1Values Implements IStep1View.SavedData
        Set(ByVal value As BusinessObjects.Step1Values)
        End Set
    End Property

    Public WriteOnly Property SurveyConfigurables() As System.Collections.Generic.List(Of BusinessObjects.SurveyQuestion) Implements IStep1View.SurveyConfigurables
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.SurveyQuestion))
            ' The question list is rendered at once, so the question drop-downs are filled as soon
            ' as the presenter sets this.
            DisplaySurveyConfigurables(value)
        End Set
    End Property

    Public WriteOnly Property ValidateData() As BusinessObjects.Step1ValidationItems Implements IStep1View.ValidateData
        Set(ByVal value As BusinessObjects.Step1ValidationItems)
            ' Only the Valid flag of the result is kept, and it goes to ViewState through
            ' Step1ValidationResult.
            LoadValidatedData(value)
        End Set
    End Property

    Public WriteOnly Property VehicleMakes() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep1View.VehicleMakes
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            ' Rebinds the make list from the Value and Text members of each item, then inserts the
            ' "-1" placeholder at index 0 and selects it; a list of 3 makes becomes 4 items with
            ' the blank first.
            ddlVehicleMake.Items.Clear()
            ddlVehicleMake.DataSource = value
            ddlVehicleMake.DataValueField = "Value"
            ddlVehicleMake.DataTextField = "Text"
            ddlVehicleMake.DataBind()
            ddlVehicleMake.Items.Insert(0, New ListItem("", "-1"))
            ddlVehicleMake.SelectedIndex = 0
        End Set
    End Property

    Public WriteOnly Property VehicleModels() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep1View.VehicleModels
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            ddlVehicleModel.Items.Clear()
            ddlVehicleModel.DataSource = value
            ddlVehicleModel.DataValueField = "Value"
            ddlVehicleModel.DataTextField = "Text"
            ddlVehicleModel.DataBind()
            ddlVehicleModel.Items.Insert(0, New ListItem("", "-1"))
            ddlVehicleModel.SelectedIndex = 0
        End Set
    End Property

    Public WriteOnly Property VehicleYears() As System.Collections.Generic.List(Of BusinessObjects.GenericListItem) Implements IStep1View.VehicleYears
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.GenericListItem))
            ' With the default AppendDataBoundItems of False, DataBind replaces the blank item
            ' added before it, so the placeholder that remains is the one inserted after binding.
            ddlVehicleYear.Items.Clear()
            ddlVehicleYear.Items.Add(New ListItem(String.Empty, "-1"))
            ddlVehicleYear.DataSource = value
            ddlVehicleYear.DataValueField = "Value"
            ddlVehicleYear.DataTextField = "Text"
            ddlVehicleYear.DataBind()
            ddlVehicleYear.Items.Insert(0, New ListItem("", "-1"))
            ddlVehicleYear.SelectedIndex = 0
        End Set
    End Property

    Public WriteOnly Property Promotions() As System.Collections.Generic.List(Of BusinessObjects.Promotion) Implements IStep1View.Promotions
        Set(ByVal value As System.Collections.Generic.List(Of BusinessObjects.Promotion))
        End Set
    End Property


    Public Property UserID As String
        Get
            ' In VB a Nothing string equals "", so a missing value also triggers the ViewState
            ' read, which may itself return Nothing.
            If _userID = "" Then
                _userID = CType(ViewState("UserID"), String)
            End If
            Return _userID
        End Get
        Set(ByVal Value As String)
            _userID = Value
            ViewState("UserID") = Value
        End Set
    End Property

    Public Property CartID As Integer
        Get
            ' CType of a missing ViewState entry to Integer gives 0, so a cart id that was never
            ' stored reads as 0.
            If _cartID = 0 Then
                _cartID = CType(ViewState("CartID"), Integer)
            End If
            Return _cartID
        End Get
        Set(ByVal Value As Integer)
            _cartID = Value
            ViewState("CartID") = Value
        End Set
    End Property


    Public Property UniqueIdentifierID As Integer
        Get
            ' A stored -1 for anonymous users is non-zero and is kept in the field once read.
            If _uniqueIdentifierID = 0 Then
                _uniqueIdentifierID = CType(ViewState("UniqueIdentifierID"), Integer)
            End If
            Return _uniqueIdentifierID
        End Get
        Set(ByVal Value As Integer)
            _uniqueIdentifierID = Value
            ViewState("UniqueIdentifierID") = Value
        End Set
    End Property

    Public Property Step1ValidationResult As Integer
        Get
            ' Unlike the other properties it reads ViewState on every get, and the field only
            ' mirrors the last value.
            _step1ValidationResult = CType(ViewState("Step1ValidationResult"), Integer)
            Return _step1ValidationResult
        End Get
        Set(ByVal Value As Integer)
            _step1ValidationResult = Value
            ViewState("Step1ValidationResult") = Value
        End Set
    End Property


    Protected Sub LoadPromotionData()
        AddTraceInfo(Me.GetType.Name, "LoadPromotionData", String.Empty)
        ' The presenter receives fixed arguments here; any data it returns comes back through the
        ' view setters, not as a return value.
        step1Presenter.GetPromotions(2, 1)
    End Sub

    Protected Sub LoadVehicleMakeData(ByVal yearID As Integer)
        Dim debugInfo As String = String.Empty
        ' Logged as for example "yearID=7" before the presenter fills VehicleMakes.
        debugInfo = "yearID=" & yearID.ToString

        AddTraceInfo(Me.GetType.Name, "LoadVehicleMakeData", debugInfo)
        step1Presenter.GetVehicleMakes(-1, yearID)
    End Sub

    Protected Sub LoadVehicleModelData(ByVal promotionID As Integer, ByVal makeID As Integer, ByVal yearID As Integer)
        Dim debugInfo As String = String.Empty
        ' Builds a trace string such as "promotionID=-1;makeID=12;yearID=7".
        debugInfo = "promotionID=" & promotionID.ToString
        debugInfo &= ";makeID=" & makeID.ToString
        debugInfo &= ";yearID=" & yearID.ToString

        AddTraceInfo(Me.GetType.Name, "LoadVehicleModelData", debugInfo)
        step1Presenter.GetVehicleModels(promotionID, makeID, yearID)
    End Sub

    Protected Sub LoadSurveyData(ByVal promotionID As Integer)
        Dim debugInfo As String = String.Empty
        debugInfo = "promotionID=" & promotionID.ToString
        AddTraceInfo(Me.GetType().Name, "LoadSurveyData", debugInfo)

        ' The questions are loaded first so that the two question lists already hold their answers
        ' before stored values are assigned to them below.
        step1Presenter.GetSurveyConfigurables(promotionID)

        ' Request.Browser.Cookies reports the browser's declared capability and picks the same
        ' store that SavePageData writes to.
        If Request.Browser.Cookies = True Then
            ' read cookies
            Dim surveyData As HttpCookie = Request.Cookies("survey")

            If Not surveyData Is Nothing Then
                ' A missing key falls back to the "-1" placeholder; a real year then calls the
                ' change handler directly to rebuild the make list before the stored make is
                ' assigned.
                ddlVehicleYear.SelectedValue = IIf(surveyData("vyear") Is Nothing, "-1", surveyData("vyear"))
                If ddlVehicleYear.SelectedValue <> "-1" Then
                    ddlVehicleYear_SelectedIndexChanged(Nothing, Nothing)
                End If

                ddlVehicleMake.SelectedValue = IIf(surveyData("vmake") Is Nothing, "-1", surveyData("vmake"))
                If ddlVehicleMake.SelectedValue <> "-1" Then
                    ddlVehicleMake_SelectedIndexChanged(Nothing, Nothing)
                End If

                ' The model is assigned only after the make handler has loaded models for the
                ' restored year and make.
                ddlVehicleModel.SelectedValue = IIf(surveyData("vmodel") Is Nothing, "-1", surveyData("vmodel"))
                ddlHasMichTires.SelectedValue = IIf(surveyData("hasmich") Is Nothing, "-1", surveyData("hasmich"))
                ddlExpectToPurchase.SelectedValue = IIf(surveyData("expect") Is Nothing, "-1", surveyData("expect"))
            End If
        Else
            ' read session
            ddlVehicleYear.SelectedValue = IIf(Session("vyear") Is Nothing, "-1", Session("vyear"))
            ' Same order as the cookie branch: year, then its cascade, make, then its cascade, and
            ' only then model and the two answers.
            If ddlVehicleYear.SelectedValue <> "-1" Then
                ddlVehicleYear_SelectedIndexChanged(Nothing, Nothing)
            End If

            ddlVehicleMake.SelectedValue = IIf(Session("vmake") Is Nothing, "-1", Session("vmake"))
            If ddlVehicleMake.SelectedValue <> "-1" Then
                ddlVehicleMake_SelectedIndexChanged(Nothing, Nothing)
            End If

            ddlVehicleModel.SelectedValue = IIf(Session("vmodel") Is Nothing, "-1", Session("vmodel"))
            ddlHasMichTires.SelectedValue = IIf(Session("hasmich") Is Nothing, "-1", Session("hasmich"))
            ddlExpectToPurchase.SelectedValue = IIf(Session("expect") Is Nothing, "-1", Session("expect"))
        End If
    End Sub

    Protected Sub SavePageData()
        AddTraceInfo(Me.GetType().Name, "SavePageData", String.Empty)
        ' The cookie-or-session choice matches LoadSurveyData, so the answers are read back from
        ' the store they were written to.
        If Request.Browser.Cookies = True Then
            ' cookies
            Dim surveyData As HttpCookie = Request.Cookies("survey")
            ' A new cookie lasts 30 days and is marked Secure, so the browser returns it only over
            ' HTTPS.
            If surveyData Is Nothing Then
                surveyData = New HttpCookie("survey")
                surveyData.Expires = DateTime.Now.AddDays(30)
                surveyData.Secure = True

                surveyData.Values.Add("vyear", ddlVehicleYear.SelectedValue)
                surveyData.Values.Add("vmake", ddlVehicleMake.SelectedValue)
                surveyData.Values.Add("vmodel", ddlVehicleModel.SelectedValue)
                surveyData.Values.Add("hasmich", ddlHasMichTires.SelectedValue)
                surveyData.Values.Add("expect", ddlExpectToPurchase.SelectedValue)

                Response.Cookies.Add(surveyData)
            Else
                ' A cookie read from the request carries no expiry, so the expiry and Secure flag
                ' are set again before Set sends it back; without this the reply would be a
                ' session-only cookie.
                surveyData.Expires = DateTime.Now.AddDays(30)
                surveyData.Secure = True
                surveyData.Values("vyear") = ddlVehicleYear.SelectedValue
                surveyData.Values("vmake") = ddlVehicleMake.SelectedValue
                surveyData.Values("vmodel") = ddlVehicleModel.SelectedValue
                surveyData.Values("hasmich") = ddlHasMichTires.SelectedValue
                surveyData.Values("expect") = ddlExpectToPurchase.SelectedValue

                Response.Cookies.Set(surveyData)
            End If
        Else
            ' session
            Session("vyear") = ddlVehicleYear.SelectedValue
            ' Session keys match the cookie subkeys, so both stores share the five names vyear,
            ' vmake, vmodel, hasmich and expect.
            Session("vmake") = ddlVehicleMake.SelectedValue
            Session("vmodel") = ddlVehicleModel.SelectedValue
            Session("hasmich") = ddlHasMichTires.SelectedValue
            Session("expect") = ddlExpectToPurchase.SelectedValue
        End If
    End Sub


    ''' <summary>
    ''' Requests the promotions first, then the saved values for the current CartID through the
    ''' presenter.
    ''' </summary>
    Protected Sub LoadSavedData()
        AddTraceInfo(Me.GetType.Name, "LoadSavedData", String.Empty)

        LoadPromotionData()
        step1Presenter.LoadSavedData(CartID)
    End Sub

    Protected Sub LoadValidatedData(ByVal dataReturn As Step1ValidationItems)
        Step1ValidationResult = dataReturn.Valid
    End Sub

    Protected Sub DisplaySurveyConfigurables(ByVal configurables As List(Of BusinessObjects.SurveyQuestion))
        Dim debugInfo As String = String.Empty
        debugInfo = "configurables=" & configurables.ToString
        AddTraceInfo(Me.GetType().Name, "DisplaySurveyConfigurables", debugInfo)

        ' Question number 4 fills the first answer list and number 5 the second; SingleOrDefault
        ' throws InvalidOperationException if two questions share a number, and a missing number
        ' leaves that label and list unchanged.
        Dim vehicleQuestion As SurveyQuestion = configurables.Where(Function(x) x.Number = 4).SingleOrDefault
        If Not vehicleQuestion Is Nothing Then
            DisplaySurveyQuestionDropDown(vehicleQuestion, lblHasMichTires, ddlHasMichTires)
            ' The placeholder is inserted after DisplaySurveyQuestionDropDown because its
            ' DataBind, under the default AppendDataBoundItems, removes the blank item added
            ' before binding.
            ddlHasMichTires.Items.Insert(0, New ListItem("", "-1"))
        End If

        vehicleQuestion = configurables.Where(Function(x) x.Number = 5).SingleOrDefault
        If Not vehicleQuestion Is Nothing Then
            DisplaySurveyQuestionDropDown(vehicleQuestion, lblExpectToPurchase, ddlExpectToPurchase)
            ddlExpectToPurchase.Items.Insert(0, New ListItem("", "-1"))
        End If
    End Sub

    ''' <summary>
    ''' Copies the question text to the label and binds the answers by their Value and Text members;
    ''' setting SelectedIndex to -1 clears any selection, so the browser shows the first item.
    ''' </summary>
    Protected Sub DisplaySurveyQuestionDropDown(ByVal question As BusinessObjects.SurveyQuestion, ByVal lbl As Label, ByVal ddl As DropDownList)
        ' set properties
        lbl.Text = question.Text

        ' set values
        ddl.Items.Clear()
        ddl.Items.Add(New ListItem(String.Empty, "-1"))
        ddl.DataSource = question.Answers
        ddl.DataValueField = "Value"
        ddl.DataTextField = "Text"
        ddl.DataBind()
        ddl.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Binds the answers the same way as the drop-down version but adds no placeholder and leaves
    ''' the checked state to the bound items.
    ''' </summary>
    Protected Sub DisplaySurveyQuestionCheckBoxes(ByVal question As BusinessObjects.SurveyQuestion, ByVal lbl As Label, ByVal cbl As CheckBoxList)
        ' set properties
        lbl.Text = question.Text

        ' set values
        cbl.Items.Clear()
        cbl.DataSource = question.Answers
        cbl.DataValueField = "Value"
        cbl.DataTextField = "Text"
        cbl.DataBind()
    End Sub

#End Region

End Class
