' ViewImage is called from bound markup with a question's image name. It returns a "view" link
' that opens the full-size image in a popup window, or an empty string when the field is null.
Namespace Training
Partial Class Questions
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Public Function ViewImage(ByVal inm As Object) As String
        Dim imgLink As String = String.Empty
        If inm Is DBNull.Value Then
            imgLink = String.Empty
        Else
            ' The name is JavaScript-encoded first for the quoted literal in window.open. It is
            ' then attribute-encoded, because the script sits inside the onclick attribute.
            Dim imgName As String = System.Web.HttpUtility.HtmlAttributeEncode(System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(inm)))
            imgLink = "<a href=""javascript:void(0);"" onclick=""window.open('../images/quizzes/full/" & imgName & "','_blank','width=500,height=600,menubar=0,location=0,resizable=0,scrollbars=0');"">view</a>"
        End If
        Return imgLink
    End Function
End Class
End Namespace
