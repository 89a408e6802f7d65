' Copies five query values into session under the same keys, then sends the user to
' EditQuizQuestAns.aspx, which reads them there.
Imports System.Data.SqlClient

Namespace Training
Partial Class SessionSetter
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A key missing from the query string stores Nothing.
        Session("qid") = Request.QueryString("qid")
        Session("qsid") = Request.QueryString("qsid")
        Session("qnm") = Request.QueryString("qnm")
        Session("qst") = Request.QueryString("qst")
        Session("qor") = Request.QueryString("qor")

        Response.Redirect("EditQuizQuestAns.aspx")
    End Sub

End Class
End Namespace
