' These helpers are called from bound markup. EditLink builds the add/edit link for a quiz,
' passing its id and a cleaned, URL-encoded name.
Imports System.Data.SqlClient

Namespace Training
Partial Class QuizControl
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Public Function CleanName(ByVal nm As String) As String
        Dim newName As String = nm
        ' Only these two entities are removed. For example, "Safety&trade; Quiz" becomes "Safety
        ' Quiz", and other entities stay as they are.
        newName = Replace(newName, "&trade;", "")
        newName = Replace(newName, "&reg;", "")
        Return newName
    End Function

    Public Function EditLink(ByVal qid As Integer, ByVal qnm As String) As String
        Dim cleanedName As String = CleanName(qnm)
        ' &amp; is the escaped separator because this string is written into an href attribute.
        Return "<a href=""AddEditQuizQuestions.aspx?qid=" & qid & "&amp;qnm=" & System.Web.HttpUtility.UrlEncode(cleanedName) & """>add/edit</a>"
    End Function
End Class
End Namespace
