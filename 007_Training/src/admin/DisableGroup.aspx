<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.DisableGroup" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Disable Group</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Disable or Enable Group Login</h1>
        <p><a href="Groups.aspx">Groups</a></p>
        <p><asp:Label ID="lblCurrent" runat="server" /></p>
        <asp:Button ID="btnDisable" runat="server" Text="Disable Login" />
        <AjaxControlToolkit:ConfirmButtonExtender ID="btnDisable_ConfirmButtonExtender" runat="server" TargetControlID="btnDisable" ConfirmText="Lock this group's login?" />
        <asp:Button ID="btnEnable" runat="server" Text="Enable Login" />
    </form>
</body>
</html>
