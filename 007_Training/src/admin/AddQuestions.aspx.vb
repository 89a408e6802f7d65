' The submit button turns the chosen category, topic and typed question into query values and
' hands them to AddEditOneQuestionAnswer.aspx. The form itself saves nothing.
Imports System.Data.SqlClient

Namespace Training
Partial Class AddQuestions
    Inherits System.Web.UI.Page

#Region "Form Submission"
    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        ' CInt throws if a list's selected value is not numeric.
        Dim cid As Integer = CInt(ddlCategories.SelectedValue)
        Dim tid As Integer = CInt(ddlTopics.SelectedValue)
        ' The question is trimmed, then passed through SpecialCharacters before it goes into the
        ' query string.
        Dim qst As String = SpecialCharacters(Trim(tbQuestion.Text))

        Response.Redirect("AddEditOneQuestionAnswer.aspx?cid=" & cid & "&tid=" & tid & "&qst=" & qst)
    End Sub
#End Region

#Region "Subs"
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub
#End Region

End Class
End Namespace
