<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.BulkUserUpload" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Bulk User Upload</title></head>
<body>
    <form id="form1" runat="server" enctype="multipart/form-data">
        <h1>Bulk User Upload</h1>
        <p>Upload a CSV file whose first line names the columns: first name, last name, address, city, zip, e-mail.
            Each trainee gets a login in the chosen group and a welcome e-mail with the password.</p>
        <table>
            <tr>
                <td>Group:</td>
                <td>
                    <asp:DropDownList ID="ddlGroups" runat="server" DataSourceID="dsGetAllGroups" DataTextField="GroupName" DataValueField="GroupID" AppendDataBoundItems="true">
                        <asp:ListItem Value="0">-- Select a group --</asp:ListItem>
                    </asp:DropDownList>
                    <asp:RangeValidator ID="rvGroup" runat="server" ControlToValidate="ddlGroups" Type="Integer" MinimumValue="1" MaximumValue="2147483647" ErrorMessage="Select a group." Display="Dynamic" />
                </td>
            </tr>
            <tr>
                <td>State:</td>
                <td>
                    <asp:DropDownList ID="ddlState" runat="server" DataSourceID="dsStates" DataTextField="StateName" DataValueField="StateID" AppendDataBoundItems="true">
                        <asp:ListItem Value="0">-- Select a state --</asp:ListItem>
                    </asp:DropDownList>
                    <asp:RangeValidator ID="rvState" runat="server" ControlToValidate="ddlState" Type="Integer" MinimumValue="1" MaximumValue="2147483647" ErrorMessage="Select a state." Display="Dynamic" />
                </td>
            </tr>
            <tr>
                <td>CSV file:</td>
                <td>
                    <asp:FileUpload ID="fuMain" runat="server" />
                    <asp:RequiredFieldValidator ID="rfUpload" runat="server" ControlToValidate="fuMain" ErrorMessage="Choose a CSV file." Display="Dynamic" />
                </td>
            </tr>
        </table>
        <p><asp:Button ID="btnInsert" runat="server" Text="Upload Users" /></p>
        <p><asp:Label ID="lblResults" runat="server" /></p>
        <p><asp:Label ID="lblProcessing" runat="server" /></p>
        <p><a href="Default.aspx">Administration home</a></p>
        <asp:SqlDataSource ID="dsGetAllGroups" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT GroupID, GroupName FROM Groups ORDER BY GroupName" />
        <asp:SqlDataSource ID="dsStates" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT StateID, StateName FROM States ORDER BY StateName" />
    </form>
</body>
</html>
