' The page builds one quiz question's answers from the quiz id, quiz name, question id and
' question order held in session. Without them it sends the user back to QuizControl.aspx. Each
' Continue inserts one answer cross-reference, clears the inputs and rebinds the answer grid.
' Complete returns to AddEditQuizQuestions.aspx with the quiz id and name.
Namespace Training
Partial Class QuestionAnswerSelect
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Or evaluates all four checks. Any one missing key is enough to redirect.
        If IsNothing(Session("qid")) Or IsNothing(Session("qnm")) Or IsNothing(Session("qst")) Or IsNothing(Session("qor")) Then
            Response.Redirect("QuizControl.aspx")
        Else
            lblQuiz.Text = System.Web.HttpUtility.HtmlEncode(CStr(Session("qnm")))
            lblQuest.Text = Common.GetQuestionTextByQuestionID(CInt(Session("qst")))
        End If
    End Sub

    Private Sub AddQuizQuestion()
        Dim aid, aord As Integer
        Dim isCorrect As Boolean
        Dim qid As Integer = CInt(Session("qid"))
        Dim qor As Integer
        Dim qst As Integer = CInt(Session("qst"))
        aid = CInt(ddlAnswer.SelectedValue)
        qor = CInt(Session("qor"))

        ' A non-numeric order only shows a message. No insert is attempted.
        If Not IsNumeric(tbOrder.Text) Then
            lblMsg.Text = "Answer Order MUST be numeric"
        Else
            aord = CInt(tbOrder.Text)
            ' The string value is compared with the number 1. So "1" marks the answer correct, and
            ' any other value marks it incorrect.
            If ddlCorrect.SelectedValue = 1 Then
                isCorrect = True
            Else
                isCorrect = False
            End If

            ' Any nonzero return from InsertQuizQAXRef is reported as a failed insert.
            If Common.InsertQuizQAXRef(qid, qst, aid, isCorrect, aord, qor) <> 0 Then
                lblMsg.Text = "Error inserting Question/Answer. Please try again."
            End If
        End If
    End Sub

    Private Sub ResetFields()
        ddlAnswer.SelectedValue = "-1"
        tbOrder.Text = String.Empty
        ddlCorrect.SelectedValue = "-1"
    End Sub

    Private Sub btnComplete_Click(sender As Object, e As EventArgs) Handles btnComplete.Click
        Response.Redirect("AddEditQuizQuestions.aspx?qid=" & System.Web.HttpUtility.UrlEncode(CStr(Session("qid"))) & "&qnm=" & System.Web.HttpUtility.UrlEncode(CStr(Session("qnm"))))
    End Sub

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        lblMsg.Text = String.Empty
        AddQuizQuestion()
        ResetFields()
        ' The data source is rebound before the grid, so the grid shows the newly inserted row.
        dsQuestionAnswers.DataBind()
        gvAnswers.DataBind()
    End Sub
End Class
End Namespace
