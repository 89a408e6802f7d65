<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddModule" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Add Module</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Add Module</h2>
        <p><a href="Default.aspx">Administration</a></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
        <div id="main" runat="server">
            <p>Module name: <asp:TextBox ID="tbMName" runat="server" MaxLength="150" Columns="50" />
                <asp:RequiredFieldValidator ID="rfMName" runat="server" ControlToValidate="tbMName" ErrorMessage="Module name is required." Display="Dynamic" /></p>
            <p>Quizzes (one or more):<br /><asp:ListBox ID="lbQuiz" runat="server" SelectionMode="Multiple" Rows="8" /></p>
            <p>Videos (one or more):<br /><asp:ListBox ID="lbVideo" runat="server" SelectionMode="Multiple" Rows="8" /></p>
        </div>
        <p><asp:Button ID="btnAdd" runat="server" Text="Add Module" />
            <asp:Button ID="btnFile" runat="server" Text="Upload a video file" CausesValidation="false" /></p>
        <div id="resp" runat="server" visible="false">
            <p><asp:Label ID="lblResponse" runat="server" /></p>
        </div>
    </form>
</body>
</html>
