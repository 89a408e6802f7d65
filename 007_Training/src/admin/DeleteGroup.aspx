<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.DeleteGroup" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Delete Group</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Delete Group</h1>
        <p>Delete the group <b><%= Server.HtmlEncode(gName) %></b> with its users, their quiz results, its modules and its login?</p>
        <asp:Button ID="btnDelete" runat="server" Text="Delete" />
        <AjaxControlToolkit:ConfirmButtonExtender ID="btnDelete_ConfirmButtonExtender" runat="server" TargetControlID="btnDelete" ConfirmText="Delete this group and all of its users? This cannot be undone." />
        <asp:Button ID="btnCancel" runat="server" Text="Cancel" />
    </form>
</body>
</html>
