Namespace Training
Public Class AddNewAnswer
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub InsertAnswer()
        ' Common.InsertNewAnswer returning 0 is the success case here; any other value shows the
        ' error and leaves the typed answer in place so it can be retried.
        Dim intRows As Integer = Common.InsertNewAnswer(tbAnswer.Text)
        If intRows = 0 Then
            lblMsg.Text = "Answer was inserted. You may add another."
            tbAnswer.Text = String.Empty
        Else
            lblMsg.Text = "There was an error inserting. Please try again."
        End If
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        ' The answer is inserted only when every validator on the page has passed.
        If Me.Page.IsValid Then
            InsertAnswer()
        End If
    End Sub
End Class
End Namespace
