<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.Quiz" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Quiz</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Image ID="imgLogo" runat="server" Visible="false" AlternateText="group logo" />
        <h1><asp:Label ID="lblQuizTitle" runat="server" /></h1>
        <p id="allQs" runat="server">Answer every question, then press Complete Quiz.</p>
        <div id="main" runat="server">
            <asp:Repeater ID="rptQuestions" runat="server" EnableViewState="false">
                <ItemTemplate>
                    <p><%# ShowThumb(Eval("QuestionImage"), Eval("ImagePlacement")) %><b><%# Container.ItemIndex + 1 %>. <%# Eval("Question") %></b></p>
                    <%# CreateQuestionRBL(Convert.ToInt32(Eval("QuestionID"))) %>
                </ItemTemplate>
            </asp:Repeater>
        </div>
        <div id="interact" runat="server">
            <p><asp:Label ID="lblResult" runat="server" ForeColor="Red" /></p>
            <asp:Button ID="btnComplete" runat="server" Text="Complete Quiz" />
            <asp:Button ID="btnCancel" runat="server" Text="Cancel" CausesValidation="false" />
        </div>
        <div id="postquiz" runat="server" visible="false">
            <asp:Label ID="lblPostMsg" runat="server" />
            <div id="missing" runat="server" visible="false">
                <h3>Questions missed</h3>
                <asp:Repeater ID="rptMissed" runat="server" Visible="false">
                    <ItemTemplate><p><%# Eval("Question") %></p></ItemTemplate>
                </asp:Repeater>
            </div>
            <p><asp:HyperLink ID="hypCert" runat="server" Text="View or Print your Certificate" /></p>
            <p><asp:HyperLink ID="hypRetake" runat="server" Text="Retake the Quiz" /></p>
            <div id="acro" runat="server" visible="false">The certificate opens as a PDF file; you need a PDF reader to view and print it.</div>
            <p><a href="Training.aspx">Return to Training Page</a></p>
        </div>
        <p><asp:LoginStatus ID="LoginStatus2" runat="server" LogoutAction="RedirectToLoginPage" OnLoggedOut="LoginStatus2_LoggedOut" /></p>
    </form>
</body>
</html>
