<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.QuizControl" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Quizzes</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Quizzes</h2>
        <p><a href="Default.aspx">Administration</a> | <a href="AddQuiz.aspx">Add Quiz</a></p>
        <asp:GridView ID="gvQuizzes" runat="server" DataSourceID="dsQuizzes" AutoGenerateColumns="false" EmptyDataText="No quizzes.">
            <Columns>
                <asp:BoundField DataField="QuizID" HeaderText="ID" />
                <asp:BoundField DataField="QuizName" HeaderText="Quiz" />
                <asp:BoundField DataField="PassPercentage" HeaderText="Pass %" />
                <asp:BoundField DataField="CertificateImage" HeaderText="Certificate" />
                <asp:TemplateField HeaderText="Questions">
                    <ItemTemplate><%# EditLink(Convert.ToInt32(Eval("QuizID")), Convert.ToString(Eval("QuizName"))) %></ItemTemplate>
                </asp:TemplateField>
                <asp:TemplateField HeaderText="Quiz">
                    <ItemTemplate><a href='EditQuiz.aspx?qid=<%# Eval("QuizID") %>&amp;qn=<%# HttpUtility.UrlEncode(Convert.ToString(Eval("QuizName"))) %>&amp;pp=<%# Eval("PassPercentage") %>&amp;ci=<%# HttpUtility.UrlEncode(Convert.ToString(Eval("CertificateImage"))) %>'>edit</a></ItemTemplate>
                </asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="dsQuizzes" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT QuizID, QuizName, PassPercentage, CertificateImage FROM Quizzes ORDER BY QuizName" />
    </form>
</body>
</html>
