Namespace Training
Public Class ViewUserResults
    Inherits System.Web.UI.Page

    Public uName As String
    ''' <summary>
    ''' The value is read again from the query string on every load, because page fields do not keep
    ''' their values across postbacks.
    ''' </summary>
    Private uid As Integer

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsNothing(Request.QueryString("uid")) And Not IsNothing(Request.QueryString("unm")) Then
            uid = Request.QueryString("uid")
            uName = Request.QueryString("unm")
        Else
            Response.Redirect("Users.aspx")
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' This depends on Page_Load having set uid from the query string earlier in this same
        ' postback request.
        Common.DeleteAllUserQuizData(uid)
        Response.Redirect("Users.aspx")
    End Sub

End Class
End Namespace
