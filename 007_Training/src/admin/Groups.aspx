<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.Groups" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Groups</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Groups</h1>
        <p><a href="Default.aspx">Administration</a> | <a href="AddGroup.aspx">Add Group</a></p>
        <asp:GridView ID="gvGroups" runat="server" DataSourceID="dsGroups" AutoGenerateColumns="false" DataKeyNames="GroupID" EmptyDataText="No groups.">
            <Columns>
                <asp:BoundField DataField="GroupName" HeaderText="Group" />
                <asp:BoundField DataField="LoginName" HeaderText="Login" />
                <asp:BoundField DataField="Users" HeaderText="Users" />
                <asp:TemplateField>
                    <ItemTemplate>
                        <%# "<a href=\"EditGroup.aspx?gid=" + Eval("GroupID") + "&amp;gnm=" + Server.UrlEncode(Eval("GroupName").ToString()) + "\">Edit</a>" %>
                        | <%# "<a href=\"DeleteGroup.aspx?gid=" + Eval("GroupID") + "&amp;nm=" + Server.UrlEncode(Eval("GroupName").ToString()) + "\">Delete</a>" %>
                        <%-- Disable/Enable and Password act on the group's login; the group of individual users has none. --%>
                        <%# Eval("LoginName") is DBNull ? "" : "| <a href=\"DisableGroup.aspx?gid=" + Eval("GroupID") + "&amp;nm=" + Server.UrlEncode(Eval("GroupName").ToString()) + "\">Disable/Enable</a>"
                            + " | <a href=\"ChangeGroupPassword.aspx?gid=" + Eval("GroupID") + "&amp;nm=" + Server.UrlEncode(Eval("GroupName").ToString()) + "\">Password</a>" %>
                        | <%# "<a href=\"GroupTraining.aspx?gid=" + Eval("GroupID") + "&amp;nm=" + Server.UrlEncode(Eval("GroupName").ToString()) + "\">Training</a>" %>
                        | <%# "<a href=\"PurgeUserResults.aspx?gid=" + Eval("GroupID") + "&amp;nm=" + Server.UrlEncode(Eval("GroupName").ToString()) + "\">Purge Results</a>" %>
                    </ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="dsGroups" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT g.GroupID, g.GroupName, m.Username AS LoginName, (SELECT COUNT(*) FROM GroupUsers u WHERE u.GroupID = g.GroupID) AS Users FROM Groups g LEFT JOIN Users m ON m.pId = g.MembershipID ORDER BY g.GroupName" />
    </form>
</body>
</html>
