<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.ViewUserResults" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - User Results</title></head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h1>Quiz Results of <%= Server.HtmlEncode(uName) %></h1>
        <p><a href="Users.aspx">Users</a></p>
        <asp:GridView ID="gvResults" runat="server" DataSourceID="dsResults" AutoGenerateColumns="false" EmptyDataText="No quiz results.">
            <Columns>
                <asp:BoundField DataField="QuizName" HeaderText="Quiz" HtmlEncode="false" />
                <asp:BoundField DataField="Correct" HeaderText="Correct answers" />
                <asp:BoundField DataField="Answered" HeaderText="Questions answered" />
                <asp:BoundField DataField="Result" HeaderText="Result" />
                <asp:BoundField DataField="CompletedDate" HeaderText="Completed" />
            </Columns>
        </asp:GridView>
        <p><asp:Button ID="btnDelete" runat="server" Text="Delete All Results" />
        <AjaxControlToolkit:ConfirmButtonExtender ID="btnDelete_ConfirmButtonExtender" runat="server" TargetControlID="btnDelete" ConfirmText="Delete all quiz results of this user?" /></p>
        <asp:SqlDataSource ID="dsResults" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT q.QuizName, SUM(r.CorrectAnswer) AS Correct, COUNT(*) AS Answered, CASE (SELECT c.Passed FROM CompletedQuizzes c WHERE c.UserID = r.UserID AND c.QuizID = r.QuizID ORDER BY c.CompletedDate DESC LIMIT 1) WHEN 1 THEN 'Passed' WHEN 0 THEN 'Failed' ELSE 'Not completed' END AS Result, (SELECT MAX(c.CompletedDate) FROM CompletedQuizzes c WHERE c.UserID = r.UserID AND c.QuizID = r.QuizID) AS CompletedDate FROM UserQuizResponses r JOIN Quizzes q ON q.QuizID = r.QuizID WHERE r.UserID = @UserID GROUP BY r.UserID, r.QuizID, q.QuizName ORDER BY q.QuizName">
            <SelectParameters>
                <asp:QueryStringParameter Name="UserID" QueryStringField="uid" Type="Int32" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
