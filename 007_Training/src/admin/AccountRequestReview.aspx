<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AccountRequestReview" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Account Request Review</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Account Request Review</h1>
        <p><a href="AccountRequests.aspx">Account Requests</a></p>
        <table>
            <tr><td>First name</td><td><asp:Label ID="lblFname" runat="server" /></td></tr>
            <tr><td>Last name</td><td><asp:Label ID="lblLname" runat="server" /></td></tr>
            <tr><td>Company</td><td><asp:Label ID="lblCompany" runat="server" /></td></tr>
            <tr><td>E-mail</td><td><asp:Label ID="lblEmail" runat="server" /></td></tr>
            <tr><td>Address</td><td><asp:Label ID="lblAddress" runat="server" /></td></tr>
            <tr><td>City</td><td><asp:Label ID="lblCity" runat="server" /></td></tr>
            <tr><td>State</td><td><asp:Label ID="lblState" runat="server" /></td></tr>
            <tr><td>Zip</td><td><asp:Label ID="lblZip" runat="server" /></td></tr>
            <tr><td>Phone</td><td><asp:Label ID="lblPhone" runat="server" /></td></tr>
            <tr><td>Requested</td><td><asp:Label ID="lblCreated" runat="server" /></td></tr>
        </table>
        <h3>Login</h3>
        <p><asp:Label ID="lblAlert" runat="server" ForeColor="Red" /></p>
        <table>
            <tr><td>Login name</td><td><asp:RequiredFieldValidator ID="rfLogin" runat="server" ControlToValidate="tbLogin" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbLogin" runat="server" MaxLength="255" /></td></tr>
            <tr><td>Status</td><td><asp:RadioButtonList ID="rblActive" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="1" Selected="True">Active</asp:ListItem>
                    <asp:ListItem Value="0">Inactive</asp:ListItem>
                </asp:RadioButtonList></td></tr>
            <tr><td>Password</td><td><asp:RequiredFieldValidator ID="rfPass" runat="server" ControlToValidate="tbPass" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbPass" runat="server" TextMode="Password" />
                <AjaxControlToolkit:PasswordStrength ID="tbPass_PasswordStrength" runat="server" TargetControlID="tbPass" PreferredPasswordLength="8" MinimumNumericCharacters="1" MinimumSymbolCharacters="1" TextStrengthDescriptions="Very Poor;Weak;Average;Strong;Excellent" DisplayPosition="RightSide" StrengthIndicatorType="Text" PrefixText="Strength: " /></td></tr>
            <tr><td>Confirm password</td><td><asp:RequiredFieldValidator ID="rfPConf" runat="server" ControlToValidate="tbPConf" ErrorMessage="*" Display="Dynamic" />
                <asp:CompareValidator ID="cvPassword" runat="server" ControlToValidate="tbPConf" ControlToCompare="tbPass" ErrorMessage="Passwords do not match" Display="Dynamic" />
                <asp:TextBox ID="tbPConf" runat="server" TextMode="Password" /></td></tr>
            <tr><td>E-mail</td><td><asp:RequiredFieldValidator ID="rfEmail" runat="server" ControlToValidate="tbEmail" ErrorMessage="*" Display="Dynamic" />
                <asp:RegularExpressionValidator ID="reEmail" runat="server" ControlToValidate="tbEmail" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="Invalid e-mail address" Display="Dynamic" />
                <asp:TextBox ID="tbEmail" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Confirm e-mail</td><td><asp:RequiredFieldValidator ID="rfEConf" runat="server" ControlToValidate="tbEConf" ErrorMessage="*" Display="Dynamic" />
                <asp:CompareValidator ID="cvEmail" runat="server" ControlToValidate="tbEConf" ControlToCompare="tbEmail" ErrorMessage="E-mail addresses do not match" Display="Dynamic" />
                <asp:TextBox ID="tbEConf" runat="server" MaxLength="50" /></td></tr>
        </table>
        <asp:Button ID="btnUpdate" runat="server" Text="Create Login" />
        <asp:Button ID="btnDelete" runat="server" Text="Delete Request" CausesValidation="false" />
        <AjaxControlToolkit:ConfirmButtonExtender ID="btnDelete_ConfirmButtonExtender" runat="server" TargetControlID="btnDelete" ConfirmText="Delete this account request?" />
        <asp:Button ID="btnClear" runat="server" Text="Clear" CausesValidation="false" />
    </form>
</body>
</html>
