<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AccountRequests" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Account Requests</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Account Requests</h1>
        <p><a href="Default.aspx">Administration</a></p>
        <asp:GridView ID="gvRequests" runat="server" DataSourceID="dsAccountRequests" AutoGenerateColumns="false" DataKeyNames="UserID" EmptyDataText="No account requests.">
            <Columns>
                <asp:HyperLinkField DataTextField="FullName" DataNavigateUrlFields="UserID" DataNavigateUrlFormatString="AccountRequestReview.aspx?uid={0}" HeaderText="Name" />
                <asp:BoundField DataField="CompanyName" HeaderText="Company" />
                <asp:BoundField DataField="Email" HeaderText="E-mail" />
                <asp:BoundField DataField="CreatedDate" HeaderText="Requested" />
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="dsAccountRequests" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT UserID, FirstName || ' ' || LastName AS FullName, CompanyName, Email, CreatedDate FROM GroupUsers WHERE MembershipID IS NULL ORDER BY CreatedDate" />
    </form>
</body>
</html>
