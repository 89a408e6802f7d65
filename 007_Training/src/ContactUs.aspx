<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.ContactUs" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Contact Us</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Contact Us</h1>
        <asp:GridView ID="gvContactUs" runat="server" DataSourceID="dsContactUs" AutoGenerateColumns="false" EmptyDataText="No contacts.">
            <Columns>
                <asp:BoundField DataField="ContactName" HeaderText="Name" />
                <asp:BoundField DataField="Title" HeaderText="Title" />
                <asp:BoundField DataField="Phone" HeaderText="Phone" />
                <asp:HyperLinkField DataTextField="Email" DataNavigateUrlFields="Email" DataNavigateUrlFormatString="mailto:{0}" HeaderText="E-mail" />
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="dsContactUs" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT ContactName, Title, Phone, Email FROM Contacts ORDER BY ContactName" />
        <p><a href="Default.aspx">Back</a></p>
        <p><asp:Label ID="lblVersion" runat="server" Text="Training, version 1.0" /></p>
    </form>
</body>
</html>
