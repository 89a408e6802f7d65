<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddGroup" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Add Group</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Add Group</h1>
        <p><a href="Default.aspx">Administration</a> | <a href="Groups.aspx">Groups</a></p>
        <p><asp:Label ID="lblReturn" runat="server" ForeColor="Red" /></p>
        <table>
            <tr><td>Group name</td><td><asp:RequiredFieldValidator ID="rfGroup" runat="server" ControlToValidate="tbGroup" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbGroup" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Login name</td><td><asp:RequiredFieldValidator ID="rfLogin" runat="server" ControlToValidate="tbLogin" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbLogin" runat="server" MaxLength="255" /></td></tr>
            <tr><td>Password</td><td><asp:RequiredFieldValidator ID="rfPass" runat="server" ControlToValidate="tbPass" ErrorMessage="*" Display="Dynamic" />
                <AjaxControlToolkit:PasswordStrength ID="PasswordStrength1" runat="server" TargetControlID="tbPass" PreferredPasswordLength="8" MinimumNumericCharacters="1" MinimumSymbolCharacters="1" TextStrengthDescriptions="Very Poor;Weak;Average;Strong;Excellent" DisplayPosition="RightSide" StrengthIndicatorType="Text" PrefixText="Strength: " />
                <asp:TextBox ID="tbPass" runat="server" TextMode="Password" /></td></tr>
            <tr><td>Confirm password</td><td><asp:RequiredFieldValidator ID="rfPConf" runat="server" ControlToValidate="tbPConf" ErrorMessage="*" Display="Dynamic" />
                <asp:CompareValidator ID="cvPassword" runat="server" ControlToValidate="tbPConf" ControlToCompare="tbPass" ErrorMessage="Passwords do not match" Display="Dynamic" />
                <asp:TextBox ID="tbPConf" runat="server" TextMode="Password" /></td></tr>
            <tr><td>E-mail</td><td><asp:RequiredFieldValidator ID="rfEmail" runat="server" ControlToValidate="tbEmail" ErrorMessage="*" Display="Dynamic" />
                <asp:RegularExpressionValidator ID="reEmail" runat="server" ControlToValidate="tbEmail" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="Invalid e-mail address" Display="Dynamic" />
                <asp:TextBox ID="tbEmail" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Confirm e-mail</td><td><asp:RequiredFieldValidator ID="rfEConf" runat="server" ControlToValidate="tbEConf" ErrorMessage="*" Display="Dynamic" />
                <asp:CompareValidator ID="cvEmail" runat="server" ControlToValidate="tbEConf" ControlToCompare="tbEmail" ErrorMessage="E-mail addresses do not match" Display="Dynamic" />
                <asp:TextBox ID="tbEConf" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Logo (optional)</td><td><asp:FileUpload ID="fuLogo" runat="server" /></td></tr>
        </table>
        <asp:Button ID="btnAddGroup" runat="server" Text="Add Group" />
        <asp:Button ID="btnClear" runat="server" Text="Clear" CausesValidation="false" />
    </form>
</body>
</html>
