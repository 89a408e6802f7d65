Namespace Training
Public Class EditQuizQuestAns
    Inherits System.Web.UI.Page
    Dim qid As Integer
    Dim qsid As Integer
    Dim qs As String
    Dim aid As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Session holds the quiz and question context across postbacks and delete links. When it
        ' is missing, all five query values must be present to seed it, otherwise the page
        ' redirects.
        If IsNothing(Session.Item("qid")) Or IsNothing(Session.Item("qnm")) Or IsNothing(Session.Item("qst")) Or IsNothing(Session.Item("qor")) Then
            If Not (IsNothing(Request.QueryString.Item("qid")) Or IsNothing(Request.QueryString.Item("qsid")) Or IsNothing(Request.QueryString.Item("qnm")) Or IsNothing(Request.QueryString.Item("qst")) Or IsNothing(Request.QueryString.Item("qor"))) Then
                Session.Item("qid") = Request.QueryString.Item("qid")
                Session.Item("qsid") = Request.QueryString.Item("qsid")
                Session.Item("qnm") = Request.QueryString.Item("qnm")
                Session.Item("qst") = Request.QueryString.Item("qst")
                Session.Item("qor") = Request.QueryString.Item("qor")
                lblQuiz.Text = Server.HtmlEncode(CStr(Session.Item("qnm")))
                lblQuest.Text = Server.HtmlEncode(CStr(Session.Item("qst")))
            Else
                Response.Redirect("QuizControl.aspx")
            End If
        Else
            ' A delete link carries only aid and depends on the session for the quiz and question.
            ' The postback check stops a later button postback on the same URL from deleting
            ' again.
            If Not IsNothing(Request.QueryString.Item("aid")) Then
                If Not Page.IsPostBack Then
                    aid = Request.QueryString.Item("aid")
                    DeleteAnswer(aid)
                End If
            End If
            ' Once the session is seeded, the qid, qnm and similar query values are no longer
            ' read, and the labels come from the session.
            lblQuiz.Text = Server.HtmlEncode(CStr(Session.Item("qnm")))
            lblQuest.Text = Server.HtmlEncode(CStr(Session.Item("qst")))
        End If
    End Sub

    Public Function DeleteLink(ByVal anid As Integer) As String
        ' The link points back to this page, so a click deletes the row through Page_Load.
        Return "<a href=""EditQuizQuestAns.aspx?aid=" & anid & """>delete</a>"
    End Function

    Private Sub DeleteAnswer(ByVal aid As Integer)
        ' The cross-reference row is identified by quiz, question and answer together. The data
        ' source and grid are then rebound so the removed row disappears.
        Common.DeleteQuizAnsQuesXRef(CInt(Session.Item("qid")), CInt(Session.Item("qsid")), aid)
        dsQuestionAnswers.DataBind()
        gvAnswers.DataBind()
    End Sub

    Private Sub AddQuizQuestion()
        Dim QuizID As Integer = CInt(Session.Item("qid"))
        Dim QuestionID As Integer = CInt(Session.Item("qsid"))
        Dim AnswerID As Integer = CInt(ddlAnswer.SelectedValue)
        Dim AnswerOrder As Integer
        Dim QuestionOrder As Integer = CInt(Session.Item("qor"))
        Dim Correct As Boolean

        ' A non-numeric order leaves without inserting, and the caller still clears the fields
        ' afterwards.
        If Not IsNumeric(tbOrder.Text) Then
            lblMsg.Text = "Answer Order MUST be numeric"
            Exit Sub
        End If
        AnswerOrder = CInt(tbOrder.Text)

        ' Value 1 in the list means correct, and any other value, such as the "-1" placeholder, is
        ' stored as incorrect.
        If ddlCorrect.SelectedValue = 1 Then
            Correct = True
        Else
            Correct = False
        End If
        ' A nonzero return from InsertQuizQAXRef is reported as a failed insert.
        If Not Common.InsertQuizQAXRef(QuizID, QuestionID, AnswerID, Correct, AnswerOrder, QuestionOrder) = 0 Then lblMsg.Text = "Error inserting Question/Answer. Please try again."
    End Sub

    Private Sub ResetFields()
        ' "-1" must exist as an item in both lists, because setting a SelectedValue that is not in
        ' the list raises an exception.
        ddlAnswer.SelectedValue = "-1"
        tbOrder.Text = String.Empty
        ddlCorrect.SelectedValue = "-1"
    End Sub

    Private Sub btnComplete_Click(sender As Object, e As System.EventArgs) Handles btnComplete.Click
        ' The quiz name is URL-encoded so that spaces or ampersands in it cannot break the query
        ' string.
        Response.Redirect("AddEditQuizQuestions.aspx?qid=" & Session.Item("qid") & "&qnm=" & HttpUtility.UrlEncode(CStr(Session.Item("qnm"))))
    End Sub

    Private Sub btnContinue_Click(sender As Object, e As System.EventArgs) Handles btnContinue.Click
        AddQuizQuestion()
        ResetFields()
        ' Rebinding after the insert shows the new answer in the grid on this same postback.
        dsQuestionAnswers.DataBind()
        gvAnswers.DataBind()
    End Sub
End Class
End Namespace
