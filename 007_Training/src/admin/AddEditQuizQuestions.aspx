<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddEditQuizQuestions" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Quiz Questions</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Questions of <asp:Label ID="lblQuiz" runat="server" /></h2>
        <p><a href="QuizControl.aspx">Quizzes</a></p>
        <asp:GridView ID="gvQuestions" runat="server" DataSourceID="dsQuestions" AutoGenerateColumns="false" EmptyDataText="This quiz has no questions yet.">
            <Columns>
                <asp:BoundField DataField="QuestionOrder" HeaderText="Order" />
                <asp:BoundField DataField="Question" HeaderText="Question" />
                <asp:TemplateField HeaderText="Image"><ItemTemplate><%# ViewImage(Eval("QuestionImage")) %></ItemTemplate></asp:TemplateField>
                <asp:TemplateField HeaderText="Answers"><ItemTemplate><%# AnswersLink(Convert.ToInt32(Eval("QuestionID")), Convert.ToString(Eval("Question")), Convert.ToInt32(Eval("QuestionOrder"))) %></ItemTemplate></asp:TemplateField>
                <asp:TemplateField><ItemTemplate><%# DeleteLink(Convert.ToInt32(Eval("QuestionID"))) %></ItemTemplate></asp:TemplateField>
            </Columns>
        </asp:GridView>
        <p><asp:HyperLink ID="hypAddQuizQuestion" runat="server" Text="Add a question to this quiz" /></p>
        <asp:SqlDataSource ID="dsQuestions" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT x.QuestionID, q.Question, q.QuestionImage, MIN(x.QuestionOrder) AS QuestionOrder FROM QuizQAXRef x JOIN Questions q ON q.QuestionID = x.QuestionID WHERE x.QuizID = @QuizID GROUP BY x.QuestionID, q.Question, q.QuestionImage ORDER BY MIN(x.QuestionOrder), x.QuestionID">
            <SelectParameters>
                <asp:QueryStringParameter Name="QuizID" QueryStringField="qid" Type="Int32" />
            </SelectParameters>
        </asp:SqlDataSource>
    </form>
</body>
</html>
