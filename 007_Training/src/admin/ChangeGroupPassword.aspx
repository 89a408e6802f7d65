<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.ChangeGroupPassword" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Change Group Password</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Change Password of Group <%= Server.HtmlEncode(gName) %></h1>
        <p><a href="Groups.aspx">Groups</a></p>
        <p><asp:Label ID="lblResponse" runat="server" /></p>
        <table>
            <tr><td>New password</td><td><asp:RequiredFieldValidator ID="rfPass" runat="server" ControlToValidate="tbPass" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbPass" runat="server" TextMode="Password" />
                <AjaxControlToolkit:PasswordStrength ID="tbPass_PasswordStrength" runat="server" TargetControlID="tbPass" PreferredPasswordLength="8" MinimumNumericCharacters="1" MinimumSymbolCharacters="1" TextStrengthDescriptions="Very Poor;Weak;Average;Strong;Excellent" DisplayPosition="RightSide" StrengthIndicatorType="Text" PrefixText="Strength: " /></td></tr>
            <tr><td>Confirm password</td><td><asp:RequiredFieldValidator ID="rfPConf" runat="server" ControlToValidate="tbPConf" ErrorMessage="*" Display="Dynamic" />
                <asp:CompareValidator ID="cvPassword" runat="server" ControlToValidate="tbPConf" ControlToCompare="tbPass" ErrorMessage="Passwords do not match" Display="Dynamic" />
                <asp:TextBox ID="tbPConf" runat="server" TextMode="Password" /></td></tr>
        </table>
        <asp:Button ID="btnChangePass" runat="server" Text="Change Password" />
    </form>
</body>
</html>
