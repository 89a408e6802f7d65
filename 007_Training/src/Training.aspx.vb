Imports System.Web.Security
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Web.UI.WebControls
Namespace Training
Public Class Training
    Inherits System.Web.UI.Page
    Public gname As String
    Dim usr As MembershipUser = Membership.GetUser()

    ''' <summary>
    ''' Users outside the "user" role are sent to the login page; everyone else gets their group
    ''' data loaded into session before anything reads it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not User.IsInRole("user") Then

            Response.Redirect("login.aspx")
        Else
            'get userid and groupid and store values in session obj
            GetIDs()

            ' A missing gid gives CInt(Nothing) = 0, which takes the group-name branch; only group
            ' 1 shows the member's own user name.
            If Not CInt(Session("gid")) = 1 Then
                gname = Session("gname") 'get group name for user
            Else
                ' usr is fetched once, when the page object is built, and is reused here and in
                ' GetIDs.
                gname = usr.UserName 'get user name back
            End If

            'check to see if session contains logo, if yes then display it
            If Not IsNothing(Session("logo")) Then
                imgLogo.Visible = True
                ' The session value is a file name appended to the logo folder, so "acme.png"
                ' gives "images/logos/acme.png".
                imgLogo.ImageUrl = "images/logos/" & Session("logo")
            End If

            ' Runs after GetIDs, so the group id read here is the one just stored.
            rptModules.DataSource = Common.GetModulesForGroup(CType(Session("gid"), Integer))
            rptModules.DataBind()

        End If
    End Sub

    ''' <summary>
    ''' Abandoning the session drops the uid, gid, gname and logo values stored by GetIDs, so a
    ''' later login on the same browser reloads them.
    ''' </summary>
    Protected Sub LoginStatus2_LoggedOut(ByVal sender As Object, ByVal e As EventArgs) 'handles loginstatus
        Session.Abandon()
    End Sub

    ''' <summary>
    ''' GetUserGroupInfo fills shared members of Common, which are copied into session right after;
    ''' the call must come first or stale or empty values are stored.
    ''' </summary>
    Private Sub GetIDs()
        Dim gUserId As String = usr.ProviderUserKey.ToString()
        Common.GetUserGroupInfo(gUserId)
        Session("uid") = Common.aUserID
        Session("gid") = Common.groupid
        Session("gname") = Common.groupname
        Session("logo") = Common.grouplogo
    End Sub

    ''' <summary>
    ''' Builds one HTML line per quiz in the module, choosing a link set by the user's state:
    ''' completed and passed, completed and failed, or not yet taken; no quiz rows give an empty
    ''' string.
    ''' </summary>
    Public Function ModuleQuizzes(ByVal mdid As Integer) As String
        Dim dt As DataTable = Common.GetModuleQuizzes(mdid)
        Dim iQuizData As String = String.Empty
        For Each dr As DataRow In dt.Rows
            If Common.CheckCompletedQuizForUser(Session("uid"), CInt(dr("QuizID"))) Then 'if quiz completed, then show print link
                If Common.CheckUserQuizPassing(Session("uid"), CInt(dr("QuizID"))) Then 'if student passed quiz, then allow print
                    ' For uid 22 and quiz 1 this is "uid=22&qid=1", which is encrypted and then
                    ' URL-encoded so it survives the query string.
                    Dim strQuizChecks As String = "uid=" & Session("uid") & "&qid=" & dr("QuizID")
                    iQuizData &= "* <i>" & dr("QuizName") & "</i> " & _
                    "<img src=""images/quizComplete.gif"" alt=""complete"" border=""0"" /> " & _
                    "<a href=""CertPrint.aspx?data=" & Server.UrlEncode(Common.Encrypt(strQuizChecks)) & """ target=""_blank""><img src=""images/printCert.gif"" alt=""print certificate"" border=""0"" /></a>" & _
                    "<a href=""RetakeQuiz.aspx?qid=" & dr("QuizID") & "&qnm=" & Server.UrlEncode(dr("QuizName")) & """><img src=""images/retake.gif"" alt=""retake"" border=""0"" /></a>" & _
                    "<br />"
                Else 'student did not pass quiz, then show redo link
                    ' A failed attempt shows only the name and a retake link, with no certificate
                    ' link.
                    iQuizData &= "* <i>" & dr("QuizName") & "</i> " & _
                    "<a href=""RetakeQuiz.aspx?qid=" & dr("QuizID") & "&qnm=" & Server.UrlEncode(dr("QuizName")) & """><img src=""images/reload.gif"" alt=""retake"" border=""0"" /></a>" & _
                    "<br />"
                End If


            Else 'if quiz uncompleted, then no print link
                ' An untaken quiz links straight to Quiz.aspx, passing its id and encoded name.
                iQuizData &= "* <a href=""Quiz.aspx?qid=" & dr("QuizID") & "&qnm=" & Server.UrlEncode(dr("QuizName")) & """>" & dr("QuizName") & "</a>" & _
                "<br />"
            End If
        Next
        Return iQuizData
    End Function

    ''' <summary>
    ''' Concatenates the file links of every video in the module, in row order.
    ''' </summary>
    Public Function ModuleVideos(ByVal mdid As Integer) As String
        Dim dt As DataTable = Common.GetModuleVideos(mdid)
        Dim iVideoData As String = String.Empty
        For Each dr As DataRow In dt.Rows
            iVideoData &= VideoFiles(CInt(dr("VideoID")))
        Next
        Return iVideoData
    End Function

    Public Function VideoFiles(ByVal vid As Integer) As String
        Dim dt As DataTable = Common.GetVideoFilesForVideo(vid)
        Dim iVideoFiles As String = String.Empty
        For Each dr As DataRow In dt.Rows
            ' Each file opens in a new window through Video.aspx, keyed by its file id.
            iVideoFiles &= "* <a href=""Video.aspx?vif=" & dr("VideoFileID") & """ target=""_blank"">" & dr("Description") & "</a><br />"
        Next
        Return iVideoFiles
    End Function

End Class
End Namespace
