<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.Questions" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Questions</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Questions</h2>
        <p><a href="Default.aspx">Administration</a> | <a href="AddNewQuestion.aspx">Add Question</a></p>
        <asp:GridView ID="gvQuestions" runat="server" DataSourceID="dsQuestions" AutoGenerateColumns="false" EmptyDataText="No questions.">
            <Columns>
                <asp:BoundField DataField="QuestionID" HeaderText="ID" />
                <asp:BoundField DataField="Question" HeaderText="Question" />
                <asp:TemplateField HeaderText="Image"><ItemTemplate><%# ViewImage(Eval("QuestionImage")) %></ItemTemplate></asp:TemplateField>
                <asp:HyperLinkField Text="edit" DataNavigateUrlFields="QuestionID" DataNavigateUrlFormatString="EditQuestion.aspx?qsid={0}" />
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="dsQuestions" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT QuestionID, Question, QuestionImage FROM Questions ORDER BY QuestionID" />
    </form>
</body>
</html>
