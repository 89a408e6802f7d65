<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddQuiz" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Add Quiz</title></head>
<body>
    <form id="form1" runat="server" enctype="multipart/form-data">
        <h2>Add Quiz</h2>
        <p><a href="QuizControl.aspx">Quizzes</a></p>
        <p>Quiz name: <asp:TextBox ID="tbQuizName" runat="server" MaxLength="120" Columns="50" />
            <asp:RequiredFieldValidator ID="rfQuizName" runat="server" ControlToValidate="tbQuizName" ErrorMessage="Quiz name is required." Display="Dynamic" /></p>
        <p>Pass percentage: <asp:TextBox ID="tbPass" runat="server" MaxLength="3" Columns="4" />
            <asp:RequiredFieldValidator ID="rfPass" runat="server" ControlToValidate="tbPass" ErrorMessage="Pass percentage is required." Display="Dynamic" /></p>
        <p>Certificate image (.bmp): <asp:FileUpload ID="fuCert" runat="server" />
            <asp:RequiredFieldValidator ID="rfFileUpload" runat="server" ControlToValidate="fuCert" ErrorMessage="Certificate image is required." Display="Dynamic" /></p>
        <p><asp:Button ID="btnAdd" runat="server" Text="Add Quiz" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
    </form>
</body>
</html>
