<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.DeleteQuizQuestion" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Remove Quiz Question</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h2>Remove a question from a quiz</h2>
        <p>Question: <asp:Label ID="lblQuestion" runat="server" /></p>
        <p>Quiz: <asp:Label ID="lblQuiz" runat="server" /></p>
        <p><asp:Button ID="btnDelete" runat="server" Text="Remove" />
            <AjaxControlToolkit:ConfirmButtonExtender ID="btnDelete_ConfirmButtonExtender" runat="server" TargetControlID="btnDelete" ConfirmText="Remove this question and its answers from the quiz?" />
            <asp:Button ID="btnCancel" runat="server" Text="Cancel" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
    </form>
</body>
</html>
