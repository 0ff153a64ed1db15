<%@ Control Language="C#" Inherits="GenericPopupMobile" %>
<asp:Panel ID="pnlPopup" runat="server" Visible="false" EnableViewState="false" CssClass="popup"
    style="position:fixed;top:20%;left:10%;right:10%;padding:1em;background:#fff;border:2px solid #c00">
    <asp:Label ID="lblIcon" runat="server" />
    <strong><asp:Label ID="lblTitle" runat="server" /></strong>
    <p><asp:Label ID="lblMessage" runat="server" /></p>
    <input type="button" id="btnClose" runat="server" onclick="this.parentNode.style.display='none'" />
</asp:Panel>
