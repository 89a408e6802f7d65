<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.tester" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Test</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Test</h2>
        <p>Quiz ID: <asp:TextBox ID="tbQuizID" runat="server" Columns="6" />
            <asp:RequiredFieldValidator ID="rfQuizID" runat="server" ControlToValidate="tbQuizID" ErrorMessage="Quiz ID is required." Display="Dynamic" />
            <asp:Button ID="btnQuizPassing" runat="server" Text="Passing figure" />
            <asp:Label ID="lblPassing" runat="server" /></p>
        <p>Name: <asp:TextBox ID="tbName" runat="server" Columns="40" />
            <asp:Button ID="btnImager" runat="server" Text="Draw certificate" CausesValidation="false" /></p>
        <p><asp:HyperLink ID="hypEnc" runat="server" Text="Encrypted link" /></p>
        <p><asp:Label ID="lblRef" runat="server" /></p>
    </form>
</body>
</html>
