<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.QuestionAnswerSelect" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Question Answers</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Answers: <asp:Label ID="lblQuiz" runat="server" /></h2>
        <p>Question: <asp:Label ID="lblQuest" runat="server" /></p>
        <asp:GridView ID="gvAnswers" runat="server" DataSourceID="dsQuestionAnswers" AutoGenerateColumns="false" EmptyDataText="No answers set yet.">
            <Columns>
                <asp:BoundField DataField="AnswerOrder" HeaderText="Order" />
                <asp:BoundField DataField="Answer" HeaderText="Answer" />
                <asp:BoundField DataField="CorrectAnswer" HeaderText="Correct" />
            </Columns>
        </asp:GridView>
        <p>Answer: <asp:DropDownList ID="ddlAnswer" runat="server" DataSourceID="dsAnswers" DataTextField="Answer" DataValueField="AnswerID" AppendDataBoundItems="true">
                <asp:ListItem Value="-1" Text="-- Select an answer --" />
            </asp:DropDownList>
            <asp:RangeValidator ID="rvAnswer" runat="server" ControlToValidate="ddlAnswer" Type="Integer" MinimumValue="1" MaximumValue="2147483647" ErrorMessage="Select an answer." Display="Dynamic" /></p>
        <p>Answer order: <asp:TextBox ID="tbOrder" runat="server" Columns="4" />
            <asp:RequiredFieldValidator ID="rfOrder" runat="server" ControlToValidate="tbOrder" ErrorMessage="Order is required." Display="Dynamic" /></p>
        <p>Correct answer: <asp:DropDownList ID="ddlCorrect" runat="server">
                <asp:ListItem Value="-1" Text="-- Select --" />
                <asp:ListItem Value="1" Text="Yes" />
                <asp:ListItem Value="0" Text="No" />
            </asp:DropDownList>
            <asp:RangeValidator ID="rvCorrect" runat="server" ControlToValidate="ddlCorrect" Type="Integer" MinimumValue="0" MaximumValue="1" ErrorMessage="Say whether it is correct." Display="Dynamic" /></p>
        <p><asp:Button ID="btnContinue" runat="server" Text="Add Answer" />
            <asp:Button ID="btnComplete" runat="server" Text="Done" CausesValidation="false" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
        <asp:SqlDataSource ID="dsQuestionAnswers" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT x.AnswerID, a.Answer, x.AnswerOrder, x.CorrectAnswer FROM QuizQAXRef x JOIN Answers a ON a.AnswerID = x.AnswerID WHERE x.QuizID = @QuizID AND x.QuestionID = @QuestionID ORDER BY x.AnswerOrder, x.XRefID">
            <SelectParameters>
                <asp:SessionParameter Name="QuizID" SessionField="qid" Type="Int32" />
                <asp:SessionParameter Name="QuestionID" SessionField="qst" Type="Int32" />
            </SelectParameters>
        </asp:SqlDataSource>
        <asp:SqlDataSource ID="dsAnswers" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT AnswerID, Answer FROM Answers ORDER BY Answer" />
    </form>
</body>
</html>
