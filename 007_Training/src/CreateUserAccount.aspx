<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.CreateUserAccount" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Create User Account</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <p>Welcome, <asp:LoginName ID="LoginName1" runat="server" />. Create your individual login for the training below.</p>
        <p><asp:Label ID="lblAlert" runat="server" ForeColor="Red" /></p>
        <table>
            <tr><td>First Name</td><td><asp:TextBox ID="tbFname" runat="server" MaxLength="50" />
                <asp:RequiredFieldValidator ID="rfFname" runat="server" ControlToValidate="tbFname" ErrorMessage="First name is required." Text="*" /></td></tr>
            <tr><td>Last Name</td><td><asp:TextBox ID="tbLname" runat="server" MaxLength="50" />
                <asp:RequiredFieldValidator ID="rfLname" runat="server" ControlToValidate="tbLname" ErrorMessage="Last name is required." Text="*" /></td></tr>
            <tr><td>Company</td><td><asp:TextBox ID="tbComp" runat="server" MaxLength="150" />
                <asp:RequiredFieldValidator ID="rfCompany" runat="server" ControlToValidate="tbComp" ErrorMessage="Company is required." Text="*" /></td></tr>
            <tr><td>Address</td><td><asp:TextBox ID="tbAdr" runat="server" MaxLength="500" /></td></tr>
            <tr><td>City</td><td><asp:TextBox ID="tbCity" runat="server" MaxLength="50" /></td></tr>
            <tr><td>State</td><td><asp:DropDownList ID="ddlState" runat="server" DataSourceID="dsStates" DataTextField="StateName" DataValueField="StateID" AppendDataBoundItems="true">
                <asp:ListItem Value="-1" Text="Select a State" />
            </asp:DropDownList></td></tr>
            <tr><td>Zip</td><td><asp:TextBox ID="tbZip" runat="server" MaxLength="20" />
                <asp:RequiredFieldValidator ID="rfZip" runat="server" ControlToValidate="tbZip" ErrorMessage="Zip is required." Text="*" /></td></tr>
            <tr><td>Phone</td><td><asp:TextBox ID="tbPhone" runat="server" MaxLength="20" />
                <asp:RequiredFieldValidator ID="rfPhone" runat="server" ControlToValidate="tbPhone" ErrorMessage="Phone is required." Text="*" /></td></tr>
            <tr><td>Login Name</td><td><asp:TextBox ID="tbLogin" runat="server" MaxLength="50" />
                <asp:RequiredFieldValidator ID="rfLogin" runat="server" ControlToValidate="tbLogin" ErrorMessage="Login name is required." Text="*" /></td></tr>
            <tr><td>Site Code</td><td><asp:TextBox ID="tbSiteCode" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Password</td><td><asp:TextBox ID="tbPass" runat="server" TextMode="Password" />
                <AjaxControlToolkit:PasswordStrength ID="tbPass_PasswordStrength" runat="server" TargetControlID="tbPass" PreferredPasswordLength="8" MinimumNumericCharacters="1" />
                <asp:RequiredFieldValidator ID="rfPass" runat="server" ControlToValidate="tbPass" ErrorMessage="Password is required." Text="*" /></td></tr>
            <tr><td>Confirm Password</td><td><asp:TextBox ID="tbPConf" runat="server" TextMode="Password" />
                <asp:RequiredFieldValidator ID="rfPConf" runat="server" ControlToValidate="tbPConf" ErrorMessage="Please confirm the password." Text="*" />
                <asp:CompareValidator ID="cvPassword" runat="server" ControlToValidate="tbPConf" ControlToCompare="tbPass" ErrorMessage="The passwords do not match." Text="Passwords do not match." /></td></tr>
            <tr><td>E-mail</td><td><asp:TextBox ID="tbEmail" runat="server" MaxLength="50" />
                <asp:RequiredFieldValidator ID="rfEmail" runat="server" ControlToValidate="tbEmail" ErrorMessage="E-mail is required." Text="*" />
                <asp:RegularExpressionValidator ID="reEmail" runat="server" ControlToValidate="tbEmail" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="Enter a valid e-mail address." Text="Invalid e-mail address." /></td></tr>
            <tr><td>Confirm E-mail</td><td><asp:TextBox ID="tbEConf" runat="server" MaxLength="50" />
                <asp:RequiredFieldValidator ID="rfEConf" runat="server" ControlToValidate="tbEConf" ErrorMessage="Please confirm the e-mail address." Text="*" />
                <asp:CompareValidator ID="cvEmail" runat="server" ControlToValidate="tbEConf" ControlToCompare="tbEmail" ErrorMessage="The e-mail addresses do not match." Text="E-mail addresses do not match." /></td></tr>
        </table>
        <asp:Button ID="btnCreateLogin" runat="server" Text="Create Login" />
        <p><asp:LoginStatus ID="LoginStatus2" runat="server" LogoutAction="RedirectToLoginPage" OnLoggedOut="LoginStatus2_LoggedOut" /></p>
        <asp:SqlDataSource ID="dsStates" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT StateID, StateName FROM States ORDER BY StateName" />
    </form>
</body>
</html>
