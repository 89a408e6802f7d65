<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.EditQuiz" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Edit Quiz</title></head>
<body>
    <form id="form1" runat="server" enctype="multipart/form-data">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h2>Edit Quiz</h2>
        <p><a href="QuizControl.aspx">Quizzes</a></p>
        <p>Quiz name: <asp:TextBox ID="tbQuizName" runat="server" MaxLength="120" Columns="50" />
            <asp:RequiredFieldValidator ID="rfQuizName" runat="server" ControlToValidate="tbQuizName" ErrorMessage="Quiz name is required." Display="Dynamic" /></p>
        <p>Pass percentage: <asp:TextBox ID="tbPass" runat="server" MaxLength="3" Columns="4" />
            <asp:RequiredFieldValidator ID="rfPass" runat="server" ControlToValidate="tbPass" ErrorMessage="Pass percentage is required." Display="Dynamic" />
            <asp:CompareValidator ID="cvPass" runat="server" ControlToValidate="tbPass" Operator="DataTypeCheck" Type="Integer" ErrorMessage="Pass percentage must be a number." Display="Dynamic" /></p>
        <p>Certificate image: <asp:Label ID="lblImage" runat="server" /></p>
        <p><asp:CheckBox ID="cbImage" runat="server" AutoPostBack="true" Text="New certificate image" /></p>
        <p>New image (.bmp): <asp:FileUpload ID="fuCert" runat="server" Enabled="false" />
            <asp:RequiredFieldValidator ID="rfFileUpload" runat="server" ControlToValidate="fuCert" Enabled="false" ErrorMessage="Choose the new image." Display="Dynamic" /></p>
        <p><asp:Button ID="btnUpdate" runat="server" Text="Update Quiz" />
            <asp:Button ID="btnDelete" runat="server" Text="Delete Quiz" CausesValidation="false" />
            <AjaxControlToolkit:ConfirmButtonExtender ID="btnDelete_ConfirmButtonExtender" runat="server" TargetControlID="btnDelete" ConfirmText="Delete this quiz with its questions, answers and results?" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
    </form>
</body>
</html>
