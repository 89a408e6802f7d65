<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.Users" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Users</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Users</h1>
        <p><a href="Default.aspx">Administration</a> | <a href="AddUser.aspx">Add User</a></p>
        <p>Group: <asp:DropDownList ID="ddlGroups" runat="server" DataSourceID="dsGroups" DataTextField="GroupName" DataValueField="GroupID" AutoPostBack="true" /></p>
        <p>Search: <asp:TextBox ID="tbUserSearch" runat="server" />
            <asp:RequiredFieldValidator ID="rfSearch" runat="server" ControlToValidate="tbUserSearch" ErrorMessage="Enter a name, login or e-mail" Display="Dynamic" />
            <asp:Button ID="btnSearch" runat="server" Text="Search" />
            <asp:Label ID="lblMsg" runat="server" ForeColor="Red" /></p>
        <asp:GridView ID="gvUsers" runat="server" DataSourceID="dsUsers" AutoGenerateColumns="false" DataKeyNames="UserID" EmptyDataText="No users in this group.">
            <Columns>
                <asp:BoundField DataField="FullName" HeaderText="Name" />
                <asp:BoundField DataField="LoginName" HeaderText="Login" />
                <asp:BoundField DataField="Email" HeaderText="E-mail" />
                <asp:TemplateField>
                    <ItemTemplate>
                        <%# "<a href=\"EditGroupUser.aspx?uid=" + Eval("UserID") + "&amp;unm=" + Server.UrlEncode(Eval("FullName").ToString()) + "\">Edit</a>" %>
                        | <%# "<a href=\"DeleteGroupUser.aspx?uid=" + Eval("UserID") + "&amp;unm=" + Server.UrlEncode(Eval("FullName").ToString()) + "\">Delete</a>" %>
                        | <%# "<a href=\"ViewUserResults.aspx?uid=" + Eval("UserID") + "&amp;unm=" + Server.UrlEncode(Eval("FullName").ToString()) + "\">Results</a>" %>
                    </ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="dsGroups" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT GroupID, GroupName FROM Groups ORDER BY GroupName" />
        <asp:SqlDataSource ID="dsUsers" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT u.UserID, u.FirstName || ' ' || u.LastName AS FullName, m.Username AS LoginName, u.Email FROM GroupUsers u JOIN Users m ON m.pId = u.MembershipID WHERE u.GroupID = @GroupID ORDER BY u.LastName, u.FirstName">
            <SelectParameters>
                <asp:ControlParameter Name="GroupID" ControlID="ddlGroups" PropertyName="SelectedValue" Type="Int32" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
