<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.Answers" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Answers</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Answers</h2>
        <p><a href="Default.aspx">Administration</a> | <a href="AddNewAnswer.aspx">Add Answer</a></p>
        <asp:GridView ID="gvAnswers" runat="server" DataSourceID="dsAnswers" AutoGenerateColumns="false" EmptyDataText="No answers.">
            <Columns>
                <asp:BoundField DataField="AnswerID" HeaderText="ID" />
                <asp:BoundField DataField="Answer" HeaderText="Answer" />
                <asp:TemplateField><ItemTemplate><a href='EditAnswer.aspx?aid=<%# Eval("AnswerID") %>&amp;ans=<%# HttpUtility.UrlEncode(Convert.ToString(Eval("Answer"))) %>'>edit</a></ItemTemplate></asp:TemplateField>
            </Columns>
        </asp:GridView>
        <asp:SqlDataSource ID="dsAnswers" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
            SelectCommand="SELECT AnswerID, Answer FROM Answers ORDER BY Answer" />
    </form>
</body>
</html>
