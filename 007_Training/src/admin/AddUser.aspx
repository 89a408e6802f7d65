<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddUser" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Add User</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Add User</h1>
        <p><a href="Default.aspx">Administration</a> | <a href="Users.aspx">Users</a></p>
        <p><asp:Label ID="lblAlert" runat="server" ForeColor="Red" /></p>
        <table>
            <tr><td>First name</td><td><asp:RequiredFieldValidator ID="rfFname" runat="server" ControlToValidate="tbFname" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbFname" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Last name</td><td><asp:RequiredFieldValidator ID="rfLname" runat="server" ControlToValidate="tbLname" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbLname" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Company</td><td><asp:RequiredFieldValidator ID="rfCompany" runat="server" ControlToValidate="tbComp" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbComp" runat="server" MaxLength="150" /></td></tr>
            <tr><td>Address</td><td><asp:TextBox ID="tbAdr" runat="server" MaxLength="500" /></td></tr>
            <tr><td>City</td><td><asp:TextBox ID="tbCity" runat="server" MaxLength="50" /></td></tr>
            <tr><td>State</td><td><asp:DropDownList ID="ddlState" runat="server" DataSourceID="dsStates" DataTextField="StateName" DataValueField="StateID" AppendDataBoundItems="true">
                    <asp:ListItem Value="-1">Select a State</asp:ListItem>
                </asp:DropDownList></td></tr>
            <tr><td>Zip</td><td><asp:RequiredFieldValidator ID="rfZip" runat="server" ControlToValidate="tbZip" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbZip" runat="server" MaxLength="20" /></td></tr>
            <tr><td>Phone</td><td><asp:RequiredFieldValidator ID="rfPhone" runat="server" ControlToValidate="tbPhone" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbPhone" runat="server" MaxLength="20" /></td></tr>
            <tr><td>Group</td><td><asp:RangeValidator ID="rvGroup" runat="server" ControlToValidate="ddlGroup" Type="Integer" MinimumValue="1" MaximumValue="2147483647" ErrorMessage="Select a group" Display="Dynamic" />
                <asp:DropDownList ID="ddlGroup" runat="server" DataSourceID="dsGetAllGroups" DataTextField="GroupName" DataValueField="GroupID" AppendDataBoundItems="true">
                    <asp:ListItem Value="-1">Select a Group</asp:ListItem>
                </asp:DropDownList></td></tr>
            <tr><td>Status</td><td><asp:RadioButtonList ID="rblActive" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="1" Selected="True">Active</asp:ListItem>
                    <asp:ListItem Value="0">Inactive</asp:ListItem>
                </asp:RadioButtonList></td></tr>
            <tr><td>Site code</td><td><asp:TextBox ID="tbSiteCode" runat="server" MaxLength="50" /></td></tr>
            <tr><td>Login name</td><td><asp:RequiredFieldValidator ID="rfLogin" runat="server" ControlToValidate="tbLogin" ErrorMessage="*" Display="Dynamic" />
                <asp:TextBox ID="tbLogin" runat="server" MaxLength="255" /></td></tr>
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
        <asp:Button ID="btnAddUser" runat="server" Text="Add User" />
        <asp:Button ID="btnClear" runat="server" Text="Clear" CausesValidation="false" />
        <asp:SqlDataSource ID="dsStates" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT StateID, StateName FROM States ORDER BY StateName" />
        <asp:SqlDataSource ID="dsGetAllGroups" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT GroupID, GroupName FROM Groups ORDER BY GroupName" />
    </form>
</body>
</html>
