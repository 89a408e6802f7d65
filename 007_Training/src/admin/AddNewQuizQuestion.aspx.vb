Namespace Training
Public Class AddNewQuizQuestion
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The quiz id and name live in session. If either is missing, both are taken from the
        ' query string, and when the query string lacks either one the user is sent back to
        ' QuizControl.aspx.
        If IsNothing(Session("qid")) Or IsNothing(Session("qnm")) Then
            If IsNothing(Request.QueryString("qid")) Or IsNothing(Request.QueryString("qnm")) Then
                Response.Redirect("QuizControl.aspx")
            Else
                Session("qid") = Request.QueryString("qid")
                Session("qnm") = Request.QueryString("qnm")
                lblQuiz.Text = Server.HtmlEncode(Session("qnm").ToString)
            End If
        ElseIf Not IsPostBack Then
            If IsNothing(Request.QueryString("qsid")) Then
                Session("qst") = String.Empty
            Else
                tbQuestion.Text = Request.QueryString("qsid")
                lblQuiz.Text = Server.HtmlEncode(Session("qnm").ToString)
            End If
        End If
    End Sub

    Public Function ViewImage(ByVal inm As Object) As String
        Dim strHTML As String = String.Empty
        If inm Is System.DBNull.Value Then
            strHTML = String.Empty
        Else
            ' The name is JavaScript-string encoded first and then HTML-attribute encoded, because
            ' it sits inside a quoted script string that is itself inside the onclick attribute.
            strHTML = "<a href=""javascript:void(0);"" onclick=""window.open('../images/quizzes/full/" & System.Web.HttpUtility.HtmlAttributeEncode(System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(inm))) & "','_blank','width=500,height=600,menubar=0,location=0,resizable=0,scrollbars=0');"">view</a>"
        End If
        Return strHTML
    End Function

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        ' The question text and order are handed to QuestionAnswerSelect.aspx through session,
        ' alongside qid and qnm.
        Session("qst") = tbQuestion.Text
        Session("qor") = tbOrder.Text
        Response.Redirect("QuestionAnswerSelect.aspx")
    End Sub
End Class
End Namespace
