<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.EditGroup" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Edit Group</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Edit Group <%= Server.HtmlEncode(gName) %></h1>
        <p><a href="Default.aspx">Administration</a> | <a href="Groups.aspx">Groups</a></p>
        <p><asp:Label ID="lblReturn" runat="server" ForeColor="Red" /></p>
        <table>
            <tr><td>Group name</td><td><asp:RequiredFieldValidator ID="rfGroup" runat="server" ControlToValidate="tbGroup" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbGroup" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Login name</td><td><asp:TextBox ID="tbLogin" runat="server" ReadOnly="true" /></td></tr>
            <tr><td colspan="2"><asp:CheckBox ID="cbEmail" runat="server" AutoPostBack="true" Text="Change e-mail" /></td></tr>
            <tr><td>E-mail</td><td><asp:RequiredFieldValidator ID="rfEmail" runat="server" ControlToValidate="tbEmail" ErrorMessage="*" Display="Dynamic" Enabled="false" />
                <asp:RegularExpressionValidator ID="reEmail" runat="server" ControlToValidate="tbEmail" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="Invalid e-mail address" Display="Dynamic" Enabled="false" />
                <asp:TextBox ID="tbEmail" runat="server" MaxLength="50" Enabled="false" /></td></tr>
            <tr><td>Confirm e-mail</td><td><asp:RequiredFieldValidator ID="rfEConf" runat="server" ControlToValidate="tbEConf" ErrorMessage="*" Display="Dynamic" Enabled="false" />
                <asp:CompareValidator ID="cvEmail" runat="server" ControlToValidate="tbEConf" ControlToCompare="tbEmail" ErrorMessage="E-mail addresses do not match" Display="Dynamic" Enabled="false" />
                <asp:TextBox ID="tbEConf" runat="server" MaxLength="50" Enabled="false" /></td></tr>
            <tr><td colspan="2"><asp:CheckBox ID="cbPassword" runat="server" AutoPostBack="true" Text="Change password" /></td></tr>
            <tr><td>Password</td><td><asp:RequiredFieldValidator ID="rfPass" runat="server" ControlToValidate="tbPass" ErrorMessage="*" Display="Dynamic" Enabled="false" />
                <asp:TextBox ID="tbPass" runat="server" TextMode="Password" Enabled="false" />
                <AjaxControlToolkit:PasswordStrength ID="tbPass_PasswordStrength" runat="server" TargetControlID="tbPass" PreferredPasswordLength="8" MinimumNumericCharacters="1" MinimumSymbolCharacters="1" TextStrengthDescriptions="Very Poor;Weak;Average;Strong;Excellent" DisplayPosition="RightSide" StrengthIndicatorType="Text" PrefixText="Strength: " /></td></tr>
            <tr><td>Confirm password</td><td><asp:RequiredFieldValidator ID="rfPConf" runat="server" ControlToValidate="tbPConf" ErrorMessage="*" Display="Dynamic" Enabled="false" />
                <asp:CompareValidator ID="cvPassword" runat="server" ControlToValidate="tbPConf" ControlToCompare="tbPass" ErrorMessage="Passwords do not match" Display="Dynamic" Enabled="false" />
                <asp:TextBox ID="tbPConf" runat="server" TextMode="Password" Enabled="false" /></td></tr>
            <tr><td colspan="2"><asp:CheckBox ID="cbLogo" runat="server" AutoPostBack="true" Text="Change logo" /></td></tr>
            <tr><td>Logo</td><td><asp:RequiredFieldValidator ID="rfLogo" runat="server" ControlToValidate="fuLogo" ErrorMessage="*" Display="Dynamic" Enabled="false" />
                <asp:FileUpload ID="fuLogo" runat="server" Enabled="false" /></td></tr>
        </table>
        <asp:Button ID="btnUpdateGroup" runat="server" Text="Update Group" />
    </form>
</body>
</html>
