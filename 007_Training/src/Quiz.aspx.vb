' Runs a quiz for a signed-in user in the "user" role: it shows the questions, records the chosen
' answers, marks the quiz complete with a pass or fail result, and then shows either a certificate
' link or a retake link with the missed questions. Page_Load checks the role and the query string
' and turns away users who have already completed the quiz. It then binds the questions repeater,
' whose radio lists CreateQuestionRBL builds. The complete button runs GetAnswers, which ends in
' iPass or iFail. The qid and qnm fields are set from the query string on each load, and the click
' handlers read them afterwards.
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Training.Common

Namespace Training
Partial Public Class Quiz
    Inherits Page
    ''' <summary>
    ''' Filled in Page_Load on every request, including postbacks, so the button handlers that run
    ''' after Load see the current quiz ID.
    ''' </summary>
    Private qid As Integer
    ''' <summary>
    ''' Quiz name, used HTML-encoded in the title and URL-encoded in the retake link.
    ''' </summary>
    Private qnm As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The role is checked before any query-string value is read.
        If Not User.IsInRole("user") Then
            Response.Redirect("login.aspx")
        ElseIf (Not IsNothing(Request.QueryString("qid")) And Not IsNothing(Request.QueryString("qnm"))) Then
            qnm = Request.QueryString("qnm")
            lblQuizTitle.Text = "Quiz for " & Server.HtmlEncode(qnm)

            If (Not IsNothing(Session("logo"))) Then
                imgLogo.Visible = True
                ' The logo file name stored in session is appended to the images/logos/ folder.
                imgLogo.ImageUrl = "images/logos/" & Session("logo")
            End If

            'call function to return a datset and load questions.
            qid = CInt(Request.QueryString("qid"))
            ' A quiz the user has already completed sends them back to the training page instead
            ' of showing it again.
            If (CheckCompletedQuizForUser(CInt(Session("uid")), qid)) Then
                Response.Redirect("Training.aspx")
            End If
            ' Questions are rebound on every load, postbacks included.
            LoadQuestions(qid)
        Else
            Response.Redirect("Training.aspx")
        End If
    End Sub

    Protected Sub LoginStatus2_LoggedOut(sender As Object, e As EventArgs)
        Session.Abandon()

    End Sub

    Private Sub LoadQuestions(qid As Integer)
        rptQuestions.DataSource = GetQuizQuestionsByQuizID(qid)
        rptQuestions.DataBind()
    End Sub

    ''' <summary>
    ''' Works in two passes over the questions: the first stops at the first one with no selected
    ''' answer and shows its text, and the second stores the responses only once every question has
    ''' an answer.
    ''' </summary>
    Private Sub GetAnswers(qid As Integer)
        'Validate answer submission for questions
        Dim dtQuestions As New DataTable
        dtQuestions = GetQuizQuestionsByQuizID(qid)
        Dim drow As DataRow
        Dim nid As Integer
        lblResult.Text = ""
        Dim submitted As Boolean = True

        For Each drow In dtQuestions.Rows

            nid = CInt(drow("QuestionID"))
            ' The radio list is found by an ID equal to the question ID (question 12 gives control
            ' "12"), matching the rad.ID set in CreateQuestionRBL.
            Dim rbl As RadioButtonList = rptQuestions.FindControl(CStr(nid))
            If Len(rbl.SelectedValue) = 0 Then
                lblResult.Text = "All Questions MUST be answered. <br />Question Missed: " & GetQuestionTextByQuestionID(nid)
                submitted = False 'flags result to false so do not parse input below
                Exit Sub

            End If

        Next

        If submitted = True Then
            For Each drow In dtQuestions.Rows
                nid = CInt(drow("QuestionID"))
                Dim rbl As RadioButtonList = rptQuestions.FindControl(CStr(nid))
                ' Each response is stored together with the correctness result from
                ' CheckUserQuestionResponse.
                InsertUserQuizQuestionResponse(CInt(Session("uid")), qid, nid, CInt(rbl.SelectedValue), CheckUserQuestionResponse(nid, CInt(rbl.SelectedValue)))
            Next
            ' Passing is checked only after every response is inserted, so both the completion
            ' record and the pass/fail branch reflect this submission.
            MarkQuizCompleteForUser(CInt(Session("uid")), qid, CheckUserQuizPassing(CInt(Session("uid")), qid))
            If CheckUserQuizPassing(CInt(Session("uid")), qid) Then
                iPass()
            Else
                iFail()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds one radio list per question from its answers, with AnswerID as the value and Answer
    ''' as the text, and adds it to the repeater's controls; the returned empty string adds no text.
    ''' </summary>
    Function CreateQuestionRBL(qsd As Integer) As String
        'automatically generates radio buttons for button list
        Dim rad As New RadioButtonList
        rad.ID = CStr(qsd)
        rad.DataSource = GetQuizQuestionAnswersByQID(qsd, qid)
        rad.DataValueField = "AnswerID"
        rad.DataTextField = "Answer"
        rad.DataBind()
        rptQuestions.Controls.Add(rad)

        Return String.Empty

    End Function

    Private Sub btnComplete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnComplete.Click
        GetAnswers(qid)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Response.Redirect("Training.aspx")
    End Sub

    ''' <summary>
    ''' Returns nothing for a DBNull image; otherwise a thumbnail link that opens the full image in
    ''' a new window.
    ''' </summary>
    Function ShowThumb(ByVal img As Object, pos As Object) As String
        If img Is DBNull.Value Then
            Return String.Empty
        End If
        ' For the onclick script the name is JavaScript-encoded and then attribute-encoded; the
        ' src only needs attribute encoding.
        Dim full As String = HttpUtility.HtmlAttributeEncode(HttpUtility.JavaScriptStringEncode(img))
        img = HttpUtility.HtmlAttributeEncode(img)
        If pos Is DBNull.Value Then
            'return a default
            Return "<a href=""javascript:void(0);"" onclick=""window.open('images/quizzes/full/" & full & "','_blank','menubar=0,location=0,scrollbars=1,resizable=1,width=350,height=480')""><img src=""images/quizzes/thumb/" & img & """ alt=""click image for larger view"" class=""imgTop"" /></a><br/>"
        End If

        ' A position of 0 floats the thumbnail right with no line break; a DBNull or any other
        ' position puts it on top followed by a break.
        If (pos = 0) Then
            Return "<a href=""javascript:void(0);"" onclick=""window.open('images/quizzes/full/" & full & "','_blank','menubar=0,location=0,scrollbars=1,resizable=1,width=350,height=480')""><img src=""images/quizzes/thumb/" & img & """ alt=""click image for larger view"" class=""imgRight"" /></a>"
        Else
            Return "<a href=""javascript:void(0);"" onclick=""window.open('images/quizzes/full/" & full & "','_blank','menubar=0,location=0,scrollbars=1,resizable=1,width=350,height=480')""><img src=""images/quizzes/thumb/" & img & """ alt=""click image for larger view"" class=""imgTop"" /></a><br />"
        End If

    End Function

    Private Sub iPass()
        main.Visible = False
        interact.Visible = False
        postquiz.Visible = True
        hypRetake.Visible = False
        allQs.Visible = False
        acro.Visible = True
        ' For example, "uid=5&qid=3" is encrypted and then URL-encoded into the certificate link.
        Dim qset As String = "uid=" & Session("uid") & "&qid=" & qid
        lblPostMsg.Text = "<h1>Congratulations, you passed.</h1>Use the link below to View or Print your Certificate."
        hypCert.Target = "_blank"
        hypCert.NavigateUrl = "CertPrint.aspx?data=" & Server.UrlEncode(Encrypt(qset))
    End Sub

    Private Sub iFail()
        main.Visible = False
        interact.Visible = False
        postquiz.Visible = True
        hypCert.Visible = False
        acro.Visible = False
        ' For example, "qid=3&qnm=Fire+Safety" gives the retake link its quiz ID and name.
        Dim qset As String = "qid=" & qid & "&qnm=" & Server.UrlEncode(qnm)
        lblPostMsg.Text = "We're sorry, you missed too many questions to pass the quiz.<br />You did not receive a passing grade.<br />Click the link below to take the quiz again<br />or click &quot;Return to Training Page&quot; and view the training media again.<br />You will be able to retake the quiz from the training page."
        hypRetake.NavigateUrl = "RetakeQuiz.aspx?" & qset
        missing.Visible = True
        rptMissed.Visible = True
        MissedThese(CInt(Session("uid")), qid) 'show the questions missed and answer chosen.
    End Sub

    Private Sub MissedThese(uid As Integer, qid As Integer)
        rptMissed.DataSource = MissedQuestions(uid, qid)
        rptMissed.DataBind()

    End Sub

End Class
End Namespace
