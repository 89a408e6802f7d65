<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.Training" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Image ID="imgLogo" runat="server" Visible="false" AlternateText="group logo" />
        <h1>Training for <%= Server.HtmlEncode(gname) %></h1>
        <asp:Repeater ID="rptModules" runat="server">
            <ItemTemplate>
                <h3><%# Eval("ModuleName") %></h3>
                <h4>Quizzes</h4>
                <%# ModuleQuizzes(Convert.ToInt32(Eval("ModuleID"))) %>
                <h4>Videos</h4>
                <%# ModuleVideos(Convert.ToInt32(Eval("ModuleID"))) %>
            </ItemTemplate>
        </asp:Repeater>
        <div id="acro" runat="server">Certificates open as PDF files; you need a PDF reader to view and print them.</div>
        <p><a href="ContactUs.aspx">Contact Us</a> | <asp:LoginStatus ID="LoginStatus2" runat="server" LogoutAction="RedirectToLoginPage" OnLoggedOut="LoginStatus2_LoggedOut" /></p>
    </form>
</body>
</html>
