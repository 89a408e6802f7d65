<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.UserSearchResults" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - User Search</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Users matching &quot;<%= Server.HtmlEncode(Request.QueryString["sch"]) %>&quot;</h1>
        <p><a href="Users.aspx">Users</a></p>
        <asp:GridView ID="gvResults" runat="server" DataSourceID="dsSchResults" AutoGenerateColumns="false" DataKeyNames="UserID" EmptyDataText="No users found.">
            <Columns>
                <asp:BoundField DataField="FullName" HeaderText="Name" />
                <asp:BoundField DataField="LoginName" HeaderText="Login" />
                <asp:BoundField DataField="Email" HeaderText="E-mail" />
                <asp:BoundField DataField="GroupName" HeaderText="Group" />
                <asp:TemplateField>
                    <ItemTemplate>
                        <%# "<a href=\"EditGroupUser.aspx?uid=" + Eval("UserID") + "&amp;unm=" + Server.UrlEncode(Eval("FullName").ToString()) + "\">Edit</a>" %>
                        | <%# "<a href=\"DeleteGroupUser.aspx?uid=" + Eval("UserID") + "&amp;unm=" + Server.UrlEncode(Eval("FullName").ToString()) + "\">Delete</a>" %>
                        | <%# "<a href=\"ViewUserResults.aspx?uid=" + Eval("UserID") + "&amp;unm=" + Server.UrlEncode(Eval("FullName").ToString()) + "\">Results</a>" %>
                    </ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="dsSchResults" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT u.UserID, u.FirstName || ' ' || u.LastName AS FullName, m.Username AS LoginName, u.Email, g.GroupName FROM GroupUsers u JOIN Users m ON m.pId = u.MembershipID JOIN Groups g ON g.GroupID = u.GroupID WHERE u.FirstName || ' ' || u.LastName LIKE '%' || @sch || '%' OR u.Email LIKE '%' || @sch || '%' OR m.Username LIKE '%' || @sch || '%' OR u.SiteCode LIKE '%' || @sch || '%' ORDER BY u.LastName, u.FirstName">
            <SelectParameters>
                <asp:QueryStringParameter Name="sch" QueryStringField="sch" Type="String" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
