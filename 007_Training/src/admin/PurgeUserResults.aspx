<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.PurgeUserResults" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Purge User Results</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Purge User Results</h1>
        <p>Group: <b><asp:Label ID="lblGroup" runat="server" /></b></p>
        <div id="pre" runat="server">
            <p>Delete the quiz results of every user in this group?</p>
            <asp:Button ID="btnDelete" runat="server" Text="Purge Results" />
            <AjaxControlToolkit:ConfirmButtonExtender ID="btnDelete_ConfirmButtonExtender" runat="server" TargetControlID="btnDelete" ConfirmText="Delete all quiz results of this group's users? This cannot be undone." />
            <asp:Button ID="btnCancel" runat="server" Text="Cancel" />
        </div>
        <div id="post" runat="server" visible="false">
            <p>The quiz results of this group's users have been deleted.</p>
            <p><a href="Groups.aspx">Back to Groups</a></p>
        </div>
    </form>
</body>
</html>
