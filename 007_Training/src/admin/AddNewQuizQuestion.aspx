<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddNewQuizQuestion" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Add Quiz Question</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Add a question to <asp:Label ID="lblQuiz" runat="server" /></h2>
        <p><a href="QuizControl.aspx">Quizzes</a></p>
        <p>Question ID: <asp:TextBox ID="tbQuestion" runat="server" Columns="6" />
            <asp:RequiredFieldValidator ID="rfQuizID" runat="server" ControlToValidate="tbQuestion" ErrorMessage="Pick a question below." Display="Dynamic" /></p>
        <asp:GridView ID="gvQuestions" runat="server" DataSourceID="dsQuestions" AutoGenerateColumns="false" EmptyDataText="No questions. Add some first.">
            <Columns>
                <asp:BoundField DataField="QuestionID" HeaderText="ID" />
                <asp:BoundField DataField="Question" HeaderText="Question" />
                <asp:TemplateField HeaderText="Image"><ItemTemplate><%# ViewImage(Eval("QuestionImage")) %></ItemTemplate></asp:TemplateField>
                <asp:TemplateField><ItemTemplate><a href='AddNewQuizQuestion.aspx?qsid=<%# Eval("QuestionID") %>'>pick</a></ItemTemplate></asp:TemplateField>
            </Columns>
        </asp:GridView>
        <p>Question order in the quiz: <asp:TextBox ID="tbOrder" runat="server" Columns="4" />
            <asp:RequiredFieldValidator ID="rfOrder" runat="server" ControlToValidate="tbOrder" ErrorMessage="Order is required." Display="Dynamic" /></p>
        <p><asp:Button ID="btnContinue" runat="server" Text="Continue to answers" /></p>
        <asp:SqlDataSource ID="dsQuestions" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT QuestionID, Question, QuestionImage FROM Questions ORDER BY QuestionID" />
    </form>
</body>
</html>
