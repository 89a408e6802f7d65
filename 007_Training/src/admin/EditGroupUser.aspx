<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.EditGroupUser" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Edit User</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Edit User <%= Server.HtmlEncode(uName) %></h1>
        <p><a href="Default.aspx">Administration</a> | <a href="Users.aspx">Users</a></p>
        <h3>User information</h3>
        <p><asp:Label ID="lblInfoMsg" runat="server" ForeColor="Red" /></p>
        <table>
            <tr><td>First name</td><td><asp:RequiredFieldValidator ID="rfFname" runat="server" ControlToValidate="tbFname" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbFname" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Last name</td><td><asp:RequiredFieldValidator ID="rfLname" runat="server" ControlToValidate="tbLname" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbLname" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Address</td><td><asp:TextBox ID="tbAddress" runat="server" MaxLength="500" /></td></tr>
            <tr><td>City</td><td><asp:TextBox ID="tbCity" runat="server" MaxLength="50" /></td></tr>
            <tr><td>State</td><td><asp:DropDownList ID="ddlState" runat="server" DataSourceID="dsStates" DataTextField="StateName" DataValueField="StateID" AppendDataBoundItems="true">
                    <asp:ListItem Value="-1">Select a State</asp:ListItem>
                </asp:DropDownList></td></tr>
            <tr><td>Zip</td><td><asp:TextBox ID="tbZip" runat="server" MaxLength="20" /></td></tr>
            <tr><td>Phone</td><td><asp:TextBox ID="tbPhone" runat="server" MaxLength="20" /></td></tr>
            <tr><td>E-mail</td><td><asp:RequiredFieldValidator ID="rfEmail" runat="server" ControlToValidate="tbEmail" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbEmail" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Group</td><td><asp:DropDownList ID="ddlGroup" runat="server" DataSourceID="dsGroups" DataTextField="GroupName" DataValueField="GroupID" /></td></tr>
            <tr><td>Status</td><td><asp:RadioButtonList ID="rblActive" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="1">Active</asp:ListItem>
                    <asp:ListItem Value="0">Inactive</asp:ListItem>
                </asp:RadioButtonList></td></tr>
            <tr><td>Site code</td><td><asp:TextBox ID="tbSiteCode" runat="server" MaxLength="50" /></td></tr>
        </table>
        <asp:Button ID="btnUserInfo" runat="server" Text="Update User Information" />
        <h3>Login</h3>
        <p><asp:Label ID="lblLoginMsg" runat="server" ForeColor="Red" /></p>
        <table>
            <tr><td>Login name</td><td><asp:Label ID="lblLogin" runat="server" /></td></tr>
            <tr><td colspan="2"><asp:CheckBox ID="cbPassword" runat="server" AutoPostBack="true" Text="Change password" /></td></tr>
            <tr><td>Password</td><td><asp:RequiredFieldValidator ID="rfPasword" runat="server" ControlToValidate="tbPass" ErrorMessage="*" Display="Dynamic" Enabled="false" ValidationGroup="login" />
                <asp:TextBox ID="tbPass" runat="server" TextMode="Password" Enabled="false" />
                <AjaxControlToolkit:PasswordStrength ID="tbPass_PasswordStrength" runat="server" TargetControlID="tbPass" PreferredPasswordLength="8" MinimumNumericCharacters="1" MinimumSymbolCharacters="1" TextStrengthDescriptions="Very Poor;Weak;Average;Strong;Excellent" DisplayPosition="RightSide" StrengthIndicatorType="Text" PrefixText="Strength: " /></td></tr>
            <tr><td>Confirm password</td><td><asp:RequiredFieldValidator ID="rfPassConf" runat="server" ControlToValidate="tbPConf" ErrorMessage="*" Display="Dynamic" Enabled="false" ValidationGroup="login" />
                <asp:CompareValidator ID="cvPass" runat="server" ControlToValidate="tbPConf" ControlToCompare="tbPass" ErrorMessage="Passwords do not match" Display="Dynamic" Enabled="false" ValidationGroup="login" />
                <asp:TextBox ID="tbPConf" runat="server" TextMode="Password" Enabled="false" /></td></tr>
            <tr><td colspan="2"><asp:CheckBox ID="cbEmail" runat="server" AutoPostBack="true" Text="Change login e-mail" /></td></tr>
            <tr><td>Login e-mail</td><td><asp:RequiredFieldValidator ID="rfLEmail" runat="server" ControlToValidate="tbLEmail" ErrorMessage="*" Display="Dynamic" Enabled="false" ValidationGroup="login" />
                <asp:RegularExpressionValidator ID="reLEmail" runat="server" ControlToValidate="tbLEmail" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="Invalid e-mail address" Display="Dynamic" Enabled="false" ValidationGroup="login" />
                <asp:TextBox ID="tbLEmail" runat="server" MaxLength="50" Enabled="false" /></td></tr>
            <tr><td>Confirm e-mail</td><td><asp:RequiredFieldValidator ID="rfEConf" runat="server" ControlToValidate="tbEConf" ErrorMessage="*" Display="Dynamic" Enabled="false" ValidationGroup="login" />
                <asp:CompareValidator ID="cvEmail" runat="server" ControlToValidate="tbEConf" ControlToCompare="tbLEmail" ErrorMessage="E-mail addresses do not match" Display="Dynamic" Enabled="false" ValidationGroup="login" />
                <asp:TextBox ID="tbEConf" runat="server" MaxLength="50" Enabled="false" /></td></tr>
        </table>
        <asp:Button ID="btnLoginInfo" runat="server" Text="Update Login" ValidationGroup="login" />
        <asp:SqlDataSource ID="dsStates" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT StateID, StateName FROM States ORDER BY StateName" />
        <asp:SqlDataSource ID="dsGroups" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT GroupID, GroupName FROM Groups ORDER BY GroupName" />
    </form>
</body>
</html>
