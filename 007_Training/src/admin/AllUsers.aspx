<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AllUsers" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - All Logins</title></head>
<body>
    <form id="form1" runat="server">
        <h1>All Logins</h1>
        <p><a href="Default.aspx">Administration</a></p>
        <asp:GridView ID="GridView1" runat="server" DataSourceID="UsersInfoDataSource" AutoGenerateColumns="false" DataKeyNames="UserName">
            <Columns>
                <asp:BoundField DataField="UserName" HeaderText="Login" />
                <asp:BoundField DataField="Email" HeaderText="E-mail" />
                <asp:TemplateField HeaderText="Approved">
                    <ItemTemplate><asp:CheckBox ID="chkApproved" runat="server" AutoPostBack="true" Checked='<%# Eval("IsApproved") %>' OnCheckedChanged="ToggleApproved" /></ItemTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Administrator">
                    <ItemTemplate><asp:CheckBox ID="chkAdministrator" runat="server" AutoPostBack="true" Checked='<%# System.Web.Security.Roles.IsUserInRole(Eval("UserName").ToString(), "Administrator") %>' OnCheckedChanged="ToggleAdministrator" /></ItemTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Locked out">
                    <ItemTemplate><%# (bool)Eval("IsLockedOut") ? "Yes" : "No" %>
                        <asp:LinkButton ID="btnUnlock" runat="server" CommandName="UnlockUser" Text="Unlock" Visible='<%# Eval("IsLockedOut") %>' /></ItemTemplate>
                </asp:TemplateField>
                <asp:BoundField DataField="LastLoginDate" HeaderText="Last login" />
            </Columns>
        </asp:GridView>
        <asp:ObjectDataSource ID="UsersInfoDataSource" runat="server" TypeName="System.Web.Security.Membership" SelectMethod="GetAllUsers" />
    </form>
</body>
</html>
