<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.GroupTraining" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Group Training</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Training of Group <%= Server.HtmlEncode(gName) %></h1>
        <p><a href="Groups.aspx">Groups</a></p>
        <p><asp:Label ID="lblCurrent" runat="server" Text="No module selected." /><asp:Label ID="lblUpdate" runat="server" ForeColor="Red" /></p>
        <p>Change module:
            <asp:DropDownList ID="ddlModules" runat="server" AppendDataBoundItems="true">
                <asp:ListItem Value="0">-- Select a module --</asp:ListItem>
            </asp:DropDownList>
            <asp:RangeValidator ID="rvChange" runat="server" ControlToValidate="ddlModules" Type="Integer" MinimumValue="1" MaximumValue="2147483647" ErrorMessage="Select a module" Display="Dynamic" />
            <asp:Button ID="btnChange" runat="server" Text="Change" /></p>
        <h3>Quizzes</h3>
        <asp:Repeater ID="rptQuiz" runat="server">
            <HeaderTemplate><ul></HeaderTemplate>
            <ItemTemplate><li><%# Eval("QuizName") %></li></ItemTemplate>
            <FooterTemplate></ul></FooterTemplate>
        </asp:Repeater>
        <h3>Videos</h3>
        <asp:Repeater ID="rptVideo" runat="server">
            <HeaderTemplate><ul></HeaderTemplate>
            <ItemTemplate><li><%# Eval("VideoName") %></li></ItemTemplate>
            <FooterTemplate></ul></FooterTemplate>
        </asp:Repeater>
        <asp:Button ID="btnAddModule" runat="server" Text="Add Module" CausesValidation="false" />
    </form>
</body>
</html>
