<%@ Page Language="C#" Inherits="mobile_Obsalia_user_survey2" %>
<%@ Register TagPrefix="uc" TagName="GenericPopupMobile" Src="~/GenericPopupMobile.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <style>.requiredCSS { border: 1px solid #c00; } .selectedCSS { border: 1px solid #080; }</style>
</head>
<body>
<form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="upSurvey" runat="server">
        <ContentTemplate>
            <p>Vehicle year<br />
                <asp:DropDownList ID="ddlVehicleYear" runat="server" AutoPostBack="true" />
                <asp:RequiredFieldValidator ID="rfvVehicleYear" runat="server" ControlToValidate="ddlVehicleYear" InitialValue="-1" Display="None" ErrorMessage="Please select your vehicle's year." /></p>
            <p>Vehicle make<br />
                <asp:DropDownList ID="ddlVehicleMake" runat="server" AutoPostBack="true" />
                <asp:RequiredFieldValidator ID="rfvVehicleMake" runat="server" ControlToValidate="ddlVehicleMake" InitialValue="-1" Display="None" ErrorMessage="Please select your vehicle's make." /></p>
            <p>Vehicle model<br />
                <asp:DropDownList ID="ddlVehicleModel" runat="server" />
                <asp:RequiredFieldValidator ID="rfvVehicleModel" runat="server" ControlToValidate="ddlVehicleModel" InitialValue="-1" Display="None" ErrorMessage="Please select your vehicle's model." /></p>
            <p><asp:Label ID="lblHasMichTires" runat="server" /><br />
                <asp:DropDownList ID="ddlHasMichTires" runat="server" />
                <asp:RequiredFieldValidator ID="rfvHasMichTires" runat="server" ControlToValidate="ddlHasMichTires" InitialValue="-1" Display="None" ErrorMessage="Please answer the question about your tires." /></p>
            <p><asp:Label ID="lblExpectToPurchase" runat="server" /><br />
                <asp:DropDownList ID="ddlExpectToPurchase" runat="server" />
                <asp:RequiredFieldValidator ID="rfvExpectToPurchase" runat="server" ControlToValidate="ddlExpectToPurchase" InitialValue="-1" Display="None" ErrorMessage="Please tell us when you expect to buy tires." /></p>
            <asp:Button ID="btnBack" runat="server" Text="Back" CausesValidation="false" OnClick="btnBack_Click" />
            <asp:Button ID="btnNext" runat="server" Text="Next" CausesValidation="false" OnClick="btnNext_Click" />
            <uc:GenericPopupMobile ID="ModalPopup" runat="server" />
        </ContentTemplate>
    </asp:UpdatePanel>
    <asp:UpdateProgress ID="uprStep1" runat="server" AssociatedUpdatePanelID="upSurvey">
        <ProgressTemplate>Loading...</ProgressTemplate>
    </asp:UpdateProgress>
</form>
</body>
</html>
