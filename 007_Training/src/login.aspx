<%@ Page Language="C#" AutoEventWireup="false" ValidateRequest="false" Inherits="System.Web.UI.Page" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Login</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Login ID="Login1" runat="server" DisplayRememberMe="false" />
        <p><a href="recoverPassword.aspx">Forgot your password?</a></p>
    </form>
</body>
</html>
