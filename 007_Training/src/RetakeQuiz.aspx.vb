Namespace Training
Public Class RetakeQuiz
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not User.IsInRole("user") Then
            Response.Redirect("login.aspx")
        Else
            'clear the user's results for the quiz, then open the quiz again
            Common.DeleteUserQuizData(CInt(Session("uid")), CInt(Request.QueryString("qid")))
            Response.Redirect("Quiz.aspx?qid=" & Request.QueryString("qid") & "&qnm=" & Server.UrlEncode(Request.QueryString("qnm")))
        End If
    End Sub

End Class
End Namespace
