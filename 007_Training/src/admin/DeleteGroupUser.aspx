<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.DeleteGroupUser" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Delete User</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Delete User</h1>
        <p>Delete the user <b><%= Server.HtmlEncode(uName) %></b> with his login and quiz results?</p>
        <asp:Button ID="btnDelete" runat="server" Text="Delete" />
        <AjaxControlToolkit:ConfirmButtonExtender ID="btnDelete_ConfirmButtonExtender" runat="server" TargetControlID="btnDelete" ConfirmText="Delete this user? This cannot be undone." />
        <asp:Button ID="btnCancel" runat="server" Text="Cancel" />
    </form>
</body>
</html>
