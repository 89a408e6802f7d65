<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.EditAnswer" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Edit Answer</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h2>Edit Answer</h2>
        <p><a href="Answers.aspx">Answers</a></p>
        <p>Answer: <asp:TextBox ID="tbAnswer" runat="server" MaxLength="150" Columns="60" />
            <asp:RequiredFieldValidator ID="rfAnswer" runat="server" ControlToValidate="tbAnswer" ErrorMessage="The answer is required." Display="Dynamic" /></p>
        <p><asp:Button ID="btnEdt" runat="server" Text="Update Answer" />
            <asp:Button ID="btnDel" runat="server" Text="Delete Answer" CausesValidation="false" />
            <AjaxControlToolkit:ConfirmButtonExtender ID="btnDel_ConfirmButtonExtender" runat="server" TargetControlID="btnDel" ConfirmText="Delete this answer from every quiz?" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
    </form>
</body>
</html>
