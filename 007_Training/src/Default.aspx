<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training._Default" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <asp:LoginView ID="LoginView1" runat="server">
            <LoggedInTemplate>Welcome, <asp:LoginName ID="LoginName1" runat="server" />.</LoggedInTemplate>
            <AnonymousTemplate><a href="login.aspx">Log in</a></AnonymousTemplate>
        </asp:LoginView>
    </form>
</body>
</html>
