<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.recoverPassword" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Recover Password</title></head>
<body>
    <form id="form1" runat="server">
        <asp:PasswordRecovery ID="PasswordRecovery1" runat="server"
            SuccessText="A new password has been sent to your e-mail address.">
            <MailDefinition Subject="Your Training password" />
        </asp:PasswordRecovery>
        <p><a href="login.aspx">Back to the login page</a></p>
    </form>
</body>
</html>
