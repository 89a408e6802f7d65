Imports System.Web.HttpServerUtility
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Training
''' <summary>
''' Lists a quiz's questions for admin editing; the quiz id and name arrive on the query string and
''' are passed on to every add, edit and delete link the page builds.
''' </summary>
Public Class AddEditQuizQuestions
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Set in Page_Load from the query string and read by AnswersLink and DeleteLink, so those
    ''' links carry correct values only after Page_Load has run; before that qid is 0 and qnm is
    ''' Nothing.
    ''' </summary>
    Dim qid As Integer
    Dim qnm As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Or evaluates both checks, and a missing qid or qnm sends the user back to
        ' QuizControl.aspx. Response.Redirect ends the response by default, so the session
        ' clearing below is skipped in that case.
        If IsNothing(Request.QueryString("qid")) Or IsNothing(Request.QueryString("qnm")) Then
            Response.Redirect("QuizControl.aspx")
        Else
            qnm = Request.QueryString("qnm")
            lblQuiz.Text = HttpUtility.HtmlEncode(qnm)
            ' CInt throws if qid is not numeric.
            qid = CInt(Request.QueryString("qid"))
            hypAddQuizQuestion.NavigateUrl = "AddNewQuizQuestion.aspx?qid=" & qid & "&qnm=" & HttpUtility.UrlEncode(qnm)
        End If
        ' These session keys are cleared on every load that is not redirected away.
        Session("qid") = Nothing
        Session("qsid") = Nothing
        Session("qnm") = Nothing
        Session("qst") = Nothing
        Session("qor") = Nothing
    End Sub

    Public Function ViewImage(ByVal inm As Object) As String
        Dim img As String = String.Empty
        ' A DBNull image column yields an empty string, so questions without an image show no
        ' link.
        If inm Is DBNull.Value Then
            img = String.Empty
        Else
            ' The file name is JavaScript-encoded because it sits inside a quoted window.open
            ' argument, then attribute-encoded because that script is inside the onclick
            ' attribute.
            img = "<a href=" & Chr(34) & "javascript:void(0);" & Chr(34) & " onclick=""window.open('../images/quizzes/full/" & System.Web.HttpUtility.HtmlAttributeEncode(System.Web.HttpUtility.JavaScriptStringEncode(Convert.ToString(inm))) & "','_blank','width=500,height=600,menubar=0,location=0,resizable=0,scrollbars=0');"">view</a>"
        End If
        Return img
    End Function
    Public Function AnswersLink(ByVal qsid As Integer, ByVal qs As String, ByVal qor As Integer) As String
        ' Question marks are removed before URL encoding, so "What is X?" is passed as
        ' qst=What+is+X.
        AnswersLink = "<a href=" & Chr(34) & "EditQuizQuestAns.aspx?qid=" & qid & "&qsid=" & qsid & "&qnm=" & HttpUtility.UrlEncode(qnm) & "&qst=" & HttpUtility.UrlEncode(Replace(qs, "?", "")) & "&qor=" & qor & "" & Chr(34) & ">edit</a>"
    End Function
    Public Function DeleteLink(ByVal qsid As Integer) As String
        DeleteLink = "<a href=" & Chr(34) & "DeleteQuizQuestion.aspx?qid=" & qid & "&qsid=" & qsid & "&qnm=" & HttpUtility.UrlEncode(qnm) & "" & Chr(34) & ">delete</a>"
    End Function

End Class
End Namespace
