' Confirms removal of a question from a quiz: Page_Load shows the question and quiz from
' query-string values, and the delete button unlinks the pair, returning to quiz control on
' success.
Namespace Training
Public Class DeleteQuizQuestion
    Inherits System.Web.UI.Page
    Dim qid As Integer
    Dim qsid As Integer
    Dim qnm As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsNothing(Request.QueryString("qid")) Or _
            IsNothing(Request.QueryString("qsid")) Or _
            IsNothing(Request.QueryString("qnm")) _
            Then Response.Redirect("QuizControl.aspx") : Exit Sub
        qid = Request.QueryString("qid")
        qsid = Request.QueryString("qsid")
        qnm = Request.QueryString("qnm")

            lblQuestion.Text = Common.GetQuestionTextByQuestionID(qsid)
            ' qnm comes from the URL, so it is HTML-encoded for display.
            lblQuiz.Text = Server.HtmlEncode(qnm)

    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Response.Redirect("QuizControl.aspx")
    End Sub
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        ' A return of 0 counts as success; any other value keeps the admin on this page with an
        ' error message.
        If Common.DeleteXRefQuizQuest(qid, qsid) = 0 Then
            Response.Redirect("QuizControl.aspx")
        Else : lblMsg.Text = "Error deleting Quiz Question. Please try again."
        End If

    End Sub
End Class
End Namespace
