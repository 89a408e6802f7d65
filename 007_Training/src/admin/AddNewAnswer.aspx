<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddNewAnswer" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Add Answer</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Add Answer</h2>
        <p><a href="Answers.aspx">Answers</a></p>
        <p>Answer: <asp:TextBox ID="tbAnswer" runat="server" MaxLength="150" Columns="60" />
            <asp:RequiredFieldValidator ID="rfAnswer" runat="server" ControlToValidate="tbAnswer" ErrorMessage="The answer is required." Display="Dynamic" /></p>
        <p><asp:Button ID="btnAdd" runat="server" Text="Add Answer" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
    </form>
</body>
</html>
