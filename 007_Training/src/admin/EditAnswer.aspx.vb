Namespace Training
Public Class EditAnswer
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Answer id read from the query string on every request, postbacks included, so UpdateAnswer
    ''' and DeleteAnswer act on the answer the page was opened for.
    ''' </summary>
    Dim aid As Integer
    Dim ans As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If IsNothing(Request.QueryString("aid")) Or IsNothing(Request.QueryString("ans")) Then

            Response.Redirect("Answers.aspx")

        Else
            aid = Request.QueryString("aid")
            ans = Request.QueryString("ans")

        End If

        ' The box is filled only on the first request, so on postback the user's edited text stays
        ' in tbAnswer for UpdateAnswer to read.
        If Not Page.IsPostBack Then
            tbAnswer.Text = ans
        End If

    End Sub

    Private Sub UpdateAnswer()

        ' UpdateQuizAnswer signals success by returning 0, and any other value shows the error
        ' message.
        If UpdateQuizAnswer(aid, tbAnswer.Text) = 0 Then
            lblMsg.Text = "Answer was updated successfully."
        Else
            lblMsg.Text = "Error updating answer, please try again."
        End If

    End Sub

    Private Sub DeleteAnswer()

        DeleteQuizAnswer(aid)
        lblMsg.Text = "Quiz Answer has been deleted."

    End Sub

    Private Sub btnEdt_Click(sender As Object, e As EventArgs) Handles btnEdt.Click

        If Page.IsValid Then

            UpdateAnswer()

        End If

    End Sub

    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click

        DeleteAnswer()

    End Sub

End Class
End Namespace
