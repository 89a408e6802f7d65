' The trainee and group pages: Training, Quiz, RetakeQuiz, CertPrint, Video, CreateUserAccount,
' recoverPassword, ContactUs.
<Collection("site")>
Public Class TraineeTests
    ''' <summary>
    ''' Eight hex characters that are new for each test, since xUnit creates one instance per test.
    ''' Logins and names therefore don't collide with other tests or earlier runs against the same
    ''' database.
    ''' </summary>
    Private ReadOnly tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)

    ' Group "Group <t>" with login "g<t>" and module "Module <t>" holding "Quiz <t>" of two questions
    ' ("Question 1 of <t>", ...), each with a right and a wrong answer. Returns {QuizID, QuestionID 1, right 1, wrong 1, QuestionID 2, right 2, wrong 2}.
    Private Shared Function AddGroupWithQuiz(ByVal t As String, Optional ByVal logo As String = Nothing, Optional ByVal certImage As String = Nothing) As String()
        ' The group's login gets role "group", and its Guid bytes become MembershipID, linking
        ' login and group. A logo of Nothing is stored as NULL.
        Dim gid = Db.Scalar("INSERT INTO Groups (GroupName, MembershipID, GroupLogo) VALUES (@p0, @p1, @p2) RETURNING GroupID", "Group " & t, AddLogin("g" & t, "Group#2026", "group").ToByteArray(), logo)
        Dim mid = Db.Scalar("INSERT INTO Modules (ModuleName) VALUES (@p0) RETURNING ModuleID", "Module " & t)
        Db.Scalar("INSERT INTO GroupModuleXRef (GroupID, ModuleID) VALUES (@p0, @p1)", gid, mid)
        ' A pass mark of 100 means both questions must be answered right.
        Dim qid = Db.Scalar("INSERT INTO Quizzes (QuizName, PassPercentage, CertificateImage) VALUES (@p0, 100, @p1) RETURNING QuizID", "Quiz " & t, certImage)
        Db.Scalar("INSERT INTO ModuleQuizXRef (ModuleID, QuizID) VALUES (@p0, @p1)", mid, qid)
        ' r(0) is the QuizID. Each question then adds its QuestionID, its right AnswerID and its
        ' wrong AnswerID: indexes 1 to 3 for question 1 and 4 to 6 for question 2.
        Dim r As New List(Of String) From {qid.ToString()}
        For q = 1 To 2
            Dim qsid = Db.Scalar("INSERT INTO Questions (Question) VALUES (@p0) RETURNING QuestionID", "Question " & q & " of " & t)
            r.Add(qsid.ToString())
            For Each ans In {"Right", "Wrong"}
                Dim aid = Db.Scalar("INSERT INTO Answers (Answer) VALUES (@p0) RETURNING AnswerID", ans & " " & q)
                ' AnswerOrder is r.Count before the answer is added, giving 2 and 3 for question 1
                ' and 5 and 6 for question 2. The right answer therefore comes first, and
                ' CorrectAnswer is True only for it.
                Db.Scalar("INSERT INTO QuizQAXRef (QuizID, QuestionID, AnswerID, CorrectAnswer, AnswerOrder, QuestionOrder) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", qid, qsid, aid, ans = "Right", r.Count, q)
                r.Add(aid.ToString())
            Next
        Next
        Return r.ToArray()
    End Function

    ' The group login "g<t>" signs in (Default sends it to CreateUserAccount, or to the given address) and creates login "t<t>".
    Private Shared Function CreateTrainee(ByVal t As String, Optional ByVal page As String = Nothing) As Browser
        Dim b = Browser.SignedIn("g" & t, "Group#2026"), login = "t" & t
        ' When a page is given, the form posted is that page's rather than the one the sign-in
        ' landed on.
        If page IsNot Nothing Then b.Get(page)
        b.Post(New Dictionary(Of String, String) From {{"tbFname", "Tess"}, {"tbLname", "Trainee"}, {"tbComp", "Acme"}, {"ddlState", "5"}, {"tbZip", "12345"},
               {"tbPhone", "555-0101"}, {"tbLogin", login}, {"tbPass", "Trainee#1"}, {"tbPConf", "Trainee#1"}, {"tbEmail", login & "@example.com"},
               {"tbEConf", login & "@example.com"}, {"btnCreateLogin", "Create Login"}})
        Return b
    End Function

    ' The trainee signs in (landing on Training.aspx), opens the quiz from there and submits the given answers.
    Private Function TakeQuiz(ByVal d As String(), ByVal answers As Dictionary(Of String, String)) As Browser
        Dim b = Browser.SignedIn("t" & tag, "Trainee#1")
        ' Finds the quiz link on the landing page by QuizID. The link is decoded because its & is
        ' written as &amp; in the HTML.
        b.Get(WebUtility.HtmlDecode(Regex.Match(b.Html, "Quiz\.aspx\?qid=" & d(0) & "&[^""]*").Value))
        ' Adds the Complete button to the caller's dictionary, whose keys
        ' "rptQuestions$<QuestionID>" map to the chosen AnswerID.
        answers("btnComplete") = "Complete Quiz"
        b.Post(answers)
        Return b
    End Function

    <Fact>
    Public Sub GroupLoginCreatesTraineeWhoCanSignIn()
        AddGroupWithQuiz(tag)
        Dim b = CreateTrainee(tag)
        Assert.EndsWith("/CreateUserAccount.aspx", b.Url.AbsolutePath)
        Assert.Contains("Your individual account is now active", b.Text())
        Assert.EndsWith("/Training.aspx", Browser.SignedIn("t" & tag, "Trainee#1").Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub GroupCreatesTraineesOnlyInItsOwnGroup()
        AddGroupWithQuiz(tag)
        ' A group with no login. Its id is put in the address to see whether the form can be
        ' steered to another group.
        Dim other = Db.Scalar("INSERT INTO Groups (GroupName) VALUES (@p0) RETURNING GroupID", "Other " & tag)
        CreateTrainee(tag, "/CreateUserAccount.aspx?gid=" & other.ToString())
        ' The trainee must still land in the group whose login created it.
        Assert.Equal("Group " & tag, CStr(Db.Scalar("SELECT g.GroupName FROM GroupUsers u JOIN Groups g ON g.GroupID = u.GroupID WHERE u.Email = @p0", "t" & tag & "@example.com")))
    End Sub

    <Fact>
    Public Sub LoginNameOrEmailInUseIsRefused()
        AddGroupWithQuiz(tag)
        CreateTrainee(tag)
        ' A second attempt with the same login name and email.
        Dim b = CreateTrainee(tag)
        Assert.Contains("Login name is in use", b.Text())
        Assert.Contains("Email address is in use", b.Text())
        ' COUNT(*) comes back as a Long, so 1L is compared; only the first attempt's row exists.
        Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM GroupUsers WHERE Email = @p0", "t" & tag & "@example.com"))
    End Sub

    <Fact>
    Public Sub TrainingShowsTheGroupsModulesAndOnlyItsOwnLogo()
        AddGroupWithQuiz(tag, "logo" & tag & ".png")
        AddGroupWithQuiz(tag & "b")
        CreateTrainee(tag)
        CreateTrainee(tag & "b")
        Dim a = Browser.SignedIn("t" & tag, "Trainee#1")
        Assert.Contains("Module " & tag, a.Text())
        Assert.Contains("Quiz " & tag, a.Text())
        Assert.Contains("images/logos/logo" & tag & ".png", a.Html)
        Dim b = Browser.SignedIn("t" & tag & "b", "Trainee#1")
        Assert.Contains("Module " & tag & "b", b.Text())
        ' The trailing space keeps "Module <t>" from matching "Module <t>b".
        Assert.DoesNotContain("Module " & tag & " ", b.Text())
        Assert.DoesNotContain("images/logos/", b.Html)
    End Sub

    <Fact>
    Public Sub PassingTraineeGetsPdfCertificate()
        Dim img = Path.Combine(SiteFixture.SiteRoot, "images", "cert" & tag & ".bmp")
        ' A white 200 x 150 24-bit bitmap for the certificate to be drawn on.
        Dim bmp As New List(Of Byte)(Text.Encoding.ASCII.GetBytes("BM"))
        ' Each value is written as a four-byte integer after the "BM" signature, and 90000 bytes
        ' of 255 follow as pixel data.
        For Each v In {54 + 90000, 0, 54, 40, 200, 150, &H180001, 0, 90000, 2835, 2835, 0, 0}
            bmp.AddRange(BitConverter.GetBytes(v))
        Next
        ' The image goes into the site's images folder and is deleted in Finally, even when an
        ' assertion fails.
        File.WriteAllBytes(img, bmp.Concat(Enumerable.Repeat(CByte(255), 90000)).ToArray())
        Try
            Dim d = AddGroupWithQuiz(tag, Nothing, "cert" & tag & ".bmp")
            CreateTrainee(tag)
            ' d(2) and d(5) are the right answers to both questions, which meets the 100 pass
            ' mark.
            Dim b = TakeQuiz(d, New Dictionary(Of String, String) From {{"rptQuestions$" & d(1), d(2)}, {"rptQuestions$" & d(4), d(5)}})
            Assert.Contains("Congratulations, you passed.", b.Text())
            ' Following the certificate link ends, after redirects, at the generated PDF, whose
            ' path holds the QuizID.
            b.Get(WebUtility.HtmlDecode(Regex.Match(b.Html, "CertPrint\.aspx\?data=[^""]*").Value))
            Assert.Matches("/certs/\d+_" & d(0) & "_cert\.pdf$", b.Url.AbsolutePath)
            Assert.StartsWith("%PDF", b.Html)
            ' Without its data parameter, the certificate page gives a message instead of a PDF.
            b.Get("/CertPrint.aspx")
            Assert.Contains("Parameters were not supplied.", b.Text())
        Finally
            File.Delete(img)
        End Try
    End Sub

    <Fact>
    Public Sub FailingTraineeSeesMissedQuestionAndRetakes()
        Dim d = AddGroupWithQuiz(tag)
        CreateTrainee(tag)
        ' Question 2 gets its wrong answer, d(6).
        Dim b = TakeQuiz(d, New Dictionary(Of String, String) From {{"rptQuestions$" & d(1), d(2)}, {"rptQuestions$" & d(4), d(6)}})
        Assert.Contains("you missed too many questions", b.Text())
        Assert.Contains("Question 2 of " & tag, b.Element("missing"))
        Assert.DoesNotContain("Question 1 of " & tag, b.Element("missing"))
        ' The retake page clears this trainee's results for the quiz and then redirects to
        ' Quiz.aspx.
        b.Get(WebUtility.HtmlDecode(Regex.Match(b.Html, "RetakeQuiz\.aspx\?[^""]*").Value))
        Assert.EndsWith("/Quiz.aspx", b.Url.AbsolutePath)
        Assert.Contains("Question 2 of " & tag, b.Text())
        ' The QuizID is new for this test, so a total of zero shows that the retake removed every
        ' stored response and completion.
        Assert.Equal(0L, Db.Scalar("SELECT (SELECT COUNT(*) FROM UserQuizResponses WHERE QuizID = @p0) + (SELECT COUNT(*) FROM CompletedQuizzes WHERE QuizID = @p0)", d(0)))
    End Sub

    <Fact>
    Public Sub UnansweredQuestionIsRefused()
        Dim d = AddGroupWithQuiz(tag)
        CreateTrainee(tag)
        ' Only question 1 is answered, so the page refuses the submission and stores nothing.
        Dim b = TakeQuiz(d, New Dictionary(Of String, String) From {{"rptQuestions$" & d(1), d(2)}})
        Assert.Contains("All Questions MUST be answered. Question Missed: Question 2 of " & tag, b.Text())
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM UserQuizResponses WHERE QuizID = @p0", d(0)))
        b.Post(New Dictionary(Of String, String) From {{"btnCancel", "Cancel"}})
        Assert.EndsWith("/Training.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub PasswordRecoveryMailsANewPasswordThatSignsIn()
        AddLogin("r" & tag, "Old#2026", "user")
        Dim b As New Browser()
        b.Get("recoverPassword.aspx")
        ' Field names are those of the password recovery control.
        b.Post(New Dictionary(Of String, String) From {{"PasswordRecovery1$ctl00$UserName", "r" & tag}, {"PasswordRecovery1$ctl00$SubmitButton", "Submit"}})
        Assert.Contains("A new password has been sent", b.Text())
        Dim mail = ""
        ' The mail may be written after the response arrives, so the folder is polled up to 20
        ' times at 250 ms, about five seconds in total.
        For i = 1 To 20
            mail = Mails("r" & tag & "@example.com").FirstOrDefault()
            If mail IsNot Nothing Then Exit For
            Threading.Thread.Sleep(250)
        Next
        Dim pwd = Regex.Match(mail, "Password: *(\S+)").Groups(1).Value
        Assert.NotEqual("", pwd)
        ' The mailed password counts as working if signing in with it does not end on the login
        ' page.
        Assert.DoesNotContain("/login.aspx", Browser.SignedIn("r" & tag, pwd).Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub VideoPageShowsEachFormat()
        Dim vid = Db.Scalar("INSERT INTO Videos (VideoName) VALUES (@p0) RETURNING VideoID", "Video " & tag)
        Dim b = Browser.SignedIn("admin", "Admin#2026")
        ' Each call adds a new file row of the given format to the same video and opens Video.aspx
        ' for that row, updating b.
        Dim show = Function(fmt As String) b.Get("/Video.aspx?vif=" & Db.Scalar("INSERT INTO VideoFiles (VideoID, Description, Format, FilePath) VALUES (@p0, 'file', @p1, @p2) RETURNING VideoFileID", vid, fmt, "v" & tag & fmt).ToString())
        show(".swf")
        Assert.Contains("id=""flasher""", b.Html)
        Assert.Contains("video/v" & tag & ".swf", b.Html)
        show(".wmv")
        Assert.Contains("id=""wmvdiv""", b.Html)
        Assert.Contains("video/v" & tag & ".wmv", b.Html)
        Assert.DoesNotContain("id=""flasher""", b.Html)
        Dim pdf = Path.Combine(SiteFixture.SiteRoot, "video", "v" & tag & ".pdf")
        ' The PDF format redirects to the file itself, so the file must exist while it is shown.
        File.WriteAllText(pdf, "%PDF-1.4 test")
        show(".pdf")
        Assert.EndsWith("/video/v" & tag & ".pdf", b.Url.AbsolutePath)
        Assert.StartsWith("%PDF", b.Html)
        File.Delete(pdf)
        show(".mov")
        Assert.Contains("cannot be played", b.Element("err"))
    End Sub

    <Fact>
    Public Sub ContactUsListsTheSeededContact()
        Dim b = Browser.SignedIn("admin", "Admin#2026")
        b.Get("/ContactUs.aspx")
        ' These come from the site's seeded contact data, not from anything this test adds.
        Assert.Contains("Training Support", b.Element("gvContactUs"))
        Assert.Contains("you@yourdomain.com", b.Element("gvContactUs"))
        Assert.NotEqual("", b.Element("lblVersion"))
    End Sub
End Class
