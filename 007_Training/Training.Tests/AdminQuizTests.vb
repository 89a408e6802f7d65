' The admin pages for quizzes, questions, answers, modules and video files, and admin/Test.aspx.
<Collection("site")>
Public Class AdminQuizTests
    ''' <summary>
    ''' Eight hex characters from a fresh GUID. They make every quiz, question, answer, module and
    ''' uploaded file name unique to this test, and the uploaded files are later found and deleted
    ''' by this suffix.
    ''' </summary>
    Private ReadOnly tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' The administrator's browser for this test instance. Every admin page step below goes through
    ''' it.
    ''' </summary>
    Private ReadOnly b As Browser = Browser.SignedIn("admin", "Admin#2026")

    ' Uploads: field name, then file name; the bytes don't matter to the pages.
    Private Shared Function Up(ParamArray kv() As String) As Dictionary(Of String, Tuple(Of String, Byte()))
        ' Each file gets the same four bytes. An odd number of arguments fails on kv(i + 1). A
        ' repeated field name keeps only the last file given for it.
        Dim d As New Dictionary(Of String, Tuple(Of String, Byte()))
        For i = 0 To kv.Length - 1 Step 2
            d(kv(i)) = Tuple.Create(kv(i + 1), New Byte() {66, 77, 1, 2})
        Next
        Return d
    End Function

    ' Follows the first link of the current page whose address matches the pattern.
    Private Sub Follow(ByVal pattern As String)
        ' The pattern is inserted as raw regex, so callers escape dots and question marks and
        ' write "&amp;" as it appears in the HTML. Either quote style is accepted, and the first
        ' link in the page wins.
        Dim m = Regex.Match(b.Html, "href=[""'](" & pattern & ")[""']")
        ' A missing link fails the test with the pattern in the message, instead of requesting an
        ' empty address.
        Assert.True(m.Success, "no link " & pattern)
        ' HtmlDecode turns "&amp;" into "&" before the request.
        b.Get(WebUtility.HtmlDecode(m.Groups(1).Value))
    End Sub

    <Fact>
    Public Sub QuizIsAddedWithItsImageEditedAndDeleted()
        Dim name = "Quiz " & tag
        b.Get("/admin/AddQuiz.aspx")
        b.Post(F("tbQuizName", name, "tbPass", 70, "btnAdd", "Add Quiz"), Up("fuCert", "a" & tag & ".bmp"))
        Assert.Contains("Quiz - " & name & " - Added", b.Text())
        b.Get("/admin/QuizControl.aspx")
        ' The question-editing link carries the quiz name form-encoded, with "+" for the space.
        Assert.Matches("AddEditQuizQuestions\.aspx\?qid=\d+&amp;qnm=Quiz\+" & tag, b.Html)
        ' The edit link carries the quiz's name, pass percentage and certificate image in its
        ' query string.
        Follow("EditQuiz\.aspx\?qid=\d+&amp;qn=Quiz\+" & tag & "&amp;pp=70&amp;ci=a" & tag & "\.bmp")
        Assert.Equal(name, b.FormFields()("tbQuizName"))
        ' Ticking cbImage enables the certificate upload that the update post replaces.
        b.PostBack("cbImage", "", F("cbImage", "on"))
        b.Post(F("tbQuizName", name & "b", "tbPass", 80, "btnUpdate", "Update Quiz"), Up("fuCert", "e" & tag & ".bmp"))
        Assert.Contains("was successfully updated", b.Text())
        ' Pass mark and image are joined into one string, so a single comparison checks both: "80
        ' e<tag>.bmp".
        Assert.Equal("80 e" & tag & ".bmp", CStr(Db.Scalar("SELECT PassPercentage || ' ' || CertificateImage FROM Quizzes WHERE QuizName = @p0", name & "b")))
        ' Both uploaded certificates are removed from images before the quiz itself is deleted.
        For Each x In {"a", "e"}
            File.Delete(Path.Combine(SiteFixture.SiteRoot, "images", x & tag & ".bmp"))
        Next
        ' Delete is posted from the edit page that is still open.
        b.Post(F("btnDelete", "Delete Quiz"))
        Assert.Contains("Deleted QuizID", b.Text())
        ' LIKE "name%" covers both the original name and the renamed one ending in "b".
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM Quizzes WHERE QuizName LIKE @p0", name & "%"))
    End Sub

    <Fact>
    Public Sub QuizQuestionIsBuiltChangedAndRemoved()
        ' The "&" in the quiz name must survive the links' encoding, as the label checks further
        ' down show.
        Dim qnm = "Quiz & " & tag
        Dim qid = Db.Scalar("INSERT INTO Quizzes (QuizName, PassPercentage) VALUES (@p0, 50) RETURNING QuizID", qnm)
        Dim qsid = Db.Scalar("INSERT INTO Questions (Question) VALUES (@p0) RETURNING QuestionID", "Which " & tag & "?")
        Dim other = Db.Scalar("INSERT INTO Questions (Question) VALUES (@p0) RETURNING QuestionID", "Other " & tag & "?")
        Dim yes = Db.Scalar("INSERT INTO Answers (Answer) VALUES (@p0) RETURNING AnswerID", "Yes " & tag)
        Dim no = Db.Scalar("INSERT INTO Answers (Answer) VALUES (@p0) RETURNING AnswerID", "No " & tag)
        ' Run again on every call, this lambda gives one
        ' "AnswerID:AnswerOrder:CorrectAnswer:QuestionOrder" entry per link row, separated by
        ' spaces. With no rows group_concat yields NULL, so the empty case is checked as DBNull.
        Dim xrefs = Function() Db.Scalar("SELECT group_concat(AnswerID || ':' || AnswerOrder || ':' || CorrectAnswer || ':' || QuestionOrder, ' ') FROM QuizQAXRef WHERE QuizID = @p0", qid)
        b.Get("/admin/QuizControl.aspx")
        ' Path taken: quiz list, this quiz's question editor, the new-question page, then the link
        ' for question "other".
        Follow("AddEditQuizQuestions\.aspx\?qid=" & qid & "&amp;qnm=[^""]*")
        Follow("AddNewQuizQuestion\.aspx\?qid=[^""]*")
        Follow("AddNewQuizQuestion\.aspx\?qsid=" & other)
        ' The posted tbQuestion names question qsid, and the next label shows "Which", so the
        ' posted value decides the question. Order 4 becomes the QuestionOrder seen in xrefs.
        b.Post(F("tbQuestion", qsid, "tbOrder", 4, "btnContinue", "Continue to answers"))
        Assert.Equal("Which " & tag & "?", b.Element("lblQuest"))
        b.Post(F("ddlAnswer", yes, "tbOrder", "x", "ddlCorrect", 1, "btnContinue", "Add Answer"))
        ' A non-numeric answer order is refused, and no link row is written.
        Assert.Contains("Answer Order MUST be numeric", b.Text())
        Assert.IsType(Of DBNull)(xrefs())
        ' "Yes" is correct at order 1 and "No" is wrong at order 2.
        b.Post(F("ddlAnswer", yes, "tbOrder", 1, "ddlCorrect", 1, "btnContinue", "Add Answer"))
        b.Post(F("ddlAnswer", no, "tbOrder", 2, "ddlCorrect", 0, "btnContinue", "Add Answer"))
        Assert.Contains("No " & tag, b.Element("gvAnswers"))
        b.Post(F("btnComplete", "Done"))
        Assert.Equal(qnm, b.Element("lblQuiz"))
        Assert.Contains("Which " & tag, b.Element("gvQuestions"))
        Follow("EditQuizQuestAns\.aspx\?qid=[^""]*")
        Follow("EditQuizQuestAns\.aspx\?aid=" & no)
        ' Editing "No" to order 3 and correct. The result still has two entries, so the row was
        ' changed rather than added.
        b.Post(F("ddlAnswer", no, "tbOrder", 3, "ddlCorrect", 1, "btnContinue", "Add Answer"))
        Assert.Equal(yes & ":1:1:4 " & no & ":3:1:4", xrefs())
        b.Post(F("btnComplete", "Done"))
        Assert.Equal(qnm, b.Element("lblQuiz"))
        Follow("DeleteQuizQuestion\.aspx\?[^""]*")
        Assert.Equal("Which " & tag & "?", b.Element("lblQuestion"))
        ' Removing the question returns to QuizControl and leaves no link rows for the quiz.
        b.Post(F("btnDelete", "Remove"))
        Assert.EndsWith("/QuizControl.aspx", b.Url.AbsolutePath)
        Assert.IsType(Of DBNull)(xrefs())
    End Sub

    <Fact>
    Public Sub MarkupInQuizNamesAndImageNamesIsShownAsText()
        ' The name holds the literal characters "&amp;". The labels must show them exactly, which
        ' means the pages encode the name instead of passing it through as markup.
        Dim name = "Fish &amp; chips " & tag
        b.Get("/admin/AddQuiz.aspx")
        b.Post(F("tbQuizName", name, "tbPass", 70, "btnAdd", "Add Quiz"), Up("fuCert", "m" & tag & ".bmp"))
        ' The upload is deleted at once. Only the page's message matters to this test.
        File.Delete(Path.Combine(SiteFixture.SiteRoot, "images", "m" & tag & ".bmp"))
        Assert.Contains("Quiz - " & name & " - Added", b.Element("lblMsg"))
        ' The quiz name travels URL-encoded in qnm and must come back unchanged in lblQuiz.
        b.Get("/admin/AddNewQuizQuestion.aspx?qid=1&qnm=" & WebUtility.UrlEncode(name))
        Assert.Equal(name, b.Element("lblQuiz"))
        Db.Scalar("INSERT INTO Questions (Question, QuestionImage) VALUES ('Q', @p0)", "O'Neil " & tag & ".png")
        b.Get("/admin/AddNewQuizQuestion.aspx")
        Assert.Contains("full/O\u0027Neil " & tag & ".png'", b.Html)
    End Sub

    <Fact>
    Public Sub EditQuizRefusesOtherFilesAndAPassThatIsNoNumber()
        Dim qid = Db.Scalar("INSERT INTO Quizzes (QuizName, PassPercentage, CertificateImage) VALUES (@p0, 50, 'cert.bmp') RETURNING QuizID", "Quiz " & tag)
        ' Opens EditQuiz directly with the query string its list link would carry.
        b.Get("/admin/EditQuiz.aspx?qid=" & qid & "&qn=Quiz+" & tag & "&pp=50&ci=cert.bmp")
        ' A pass mark that is not a number aborts the update.
        b.Post(F("tbPass", "most", "btnUpdate", "Update Quiz"))
        Assert.Contains("Validation failed. Update aborted.", b.Text())
        b.PostBack("cbImage", "", F("cbImage", "on"))
        ' With the image input enabled, a .txt file is refused and is not written to images.
        b.Post(F("tbPass", 60, "btnUpdate", "Update Quiz"), Up("fuCert", "x" & tag & ".txt"))
        Assert.Contains("Wrong Image Type. bmp only.", b.Text())
        Assert.False(File.Exists(Path.Combine(SiteFixture.SiteRoot, "images", "x" & tag & ".txt")))
    End Sub

    <Fact>
    Public Sub UploadsOverAnEarlierFileOfTheSameNameAreRefused()
        ' The same file name is uploaded twice. The second post's response is the one checked
        ' below.
        For i = 1 To 2
            b.Get("/admin/AddFileForm.aspx")
            b.Post(F("tbCname", "Video " & tag, "tbDesc", "Clip " & tag, "btnAddFile", "Upload"), Up("FileUpload1", "s" & tag & ".wmv"))
        Next
        Assert.Contains("A file with this name already exists. Upload aborted.", b.Text())
        ' The same repeat for question images. The file names start with "s" and "t".
        For i = 1 To 2
            b.Get("/admin/AddNewQuestion.aspx")
            b.PostBack("cbImages", "", F("cbImages", "on"))
            b.Post(F("tbQuestion", "Question " & tag, "ddlPlacement", 1, "btnAdd", "Add Question"), Up("fuImage", "s" & tag & ".png", "fuThumb", "t" & tag & ".png"))
        Next
        Assert.Contains("An image with this name already exists. Upload aborted.", b.Text())
        ' One video and one question must exist, so the second upload of each left no row.
        Assert.Equal(2L, Db.Scalar("SELECT (SELECT COUNT(*) FROM Videos WHERE VideoName = @p0) + (SELECT COUNT(*) FROM Questions WHERE Question = @p1)", "Video " & tag, "Question " & tag))
        ' "?" matches the one-letter prefix. This deletes every s<tag> and t<tag> upload anywhere
        ' under the site root.
        For Each upload In Directory.GetFiles(SiteFixture.SiteRoot, "?" & tag & ".*", SearchOption.AllDirectories)
            File.Delete(upload)
        Next
    End Sub

    <Fact>
    Public Sub QuestionWithImagesIsAddedEditedAndDeleted()
        ' The upper-case ".JPEG" extension must be accepted, and the same file serves as both full
        ' image and thumbnail.
        Dim q = "Which way " & tag & "?", img = "i" & tag & ".JPEG"
        b.Get("/admin/AddNewQuestion.aspx")
        b.PostBack("cbImages", "", F("cbImages", "on"))
        b.Post(F("tbQuestion", q, "ddlPlacement", 1, "btnAdd", "Add Question"), Up("fuImage", img, "fuThumb", img))
        Assert.Contains("was inserted", b.Text())
        ' The image is saved under both images/quizzes/full and images/quizzes/thumb.
        For Each d In {"full", "thumb"}
            Assert.True(File.Exists(Path.Combine(SiteFixture.SiteRoot, "images", "quizzes", d, img)))
        Next
        Dim qsid = Db.Scalar("SELECT QuestionID FROM Questions WHERE Question = @p0", q)
        b.Get("/admin/Questions.aspx")
        Assert.Contains("../images/quizzes/full/" & img, b.Html)
        Follow("EditQuestion\.aspx\?qsid=" & qsid)
        Assert.Equal(img, b.Element("lblImage"))
        ' Only the text changes. The check below expects image and placement 1 to be kept.
        b.Post(F("tbQuestion", q & "!", "btnEdit", "Update Question"))
        Assert.Contains("was updated", b.Text())
        Assert.Equal(q & "! " & img & " 1", CStr(Db.Scalar("SELECT Question || ' ' || QuestionImage || ' ' || ImagePlacement FROM Questions WHERE QuestionID = @p0", qsid)))
        ' Delete is posted from the same edit page.
        b.Post(F("btnDelete", "Delete Question"))
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM Questions WHERE QuestionID = @p0", qsid))
    End Sub

    <Fact>
    Public Sub AnswerIsAddedEditedAndDeleted()
        b.Get("/admin/AddNewAnswer.aspx")
        b.Post(F("tbAnswer", "Maybe & " & tag, "btnAdd", "Add Answer"))
        Assert.Contains("Answer was inserted", b.Text())
        b.Get("/admin/Answers.aspx")
        ' In the edit link the "&" in the answer is encoded as "%26" and spaces as "+".
        Follow("EditAnswer\.aspx\?aid=\d+&amp;ans=Maybe\+%26\+" & tag)
        Assert.Equal("Maybe & " & tag, b.FormFields()("tbAnswer"))
        b.Post(F("tbAnswer", "Perhaps " & tag, "btnEdt", "Update Answer"))
        Assert.Contains("Answer was updated successfully", b.Text())
        Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM Answers WHERE Answer = @p0", "Perhaps " & tag))
        b.Post(F("btnDel", "Delete Answer"))
        ' LIKE "%tag" matches both the original and the renamed answer, so neither may remain.
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM Answers WHERE Answer LIKE @p0", "%" & tag))
    End Sub

    <Fact>
    Public Sub ModuleWithQuizAndVideosReachesTraineesOfItsGroup()
        Dim qid = Db.Scalar("INSERT INTO Quizzes (QuizName, PassPercentage) VALUES (@p0, 50) RETURNING QuizID", "Quiz " & tag)
        b.Get("/admin/AddModule.aspx")
        ' Goes from the module form to its upload step. After the upload, hfVID holds the new
        ' video's id for the module form.
        b.Post(F("btnFile", "Upload a video file"))
        b.Post(F("tbCname", "Video " & tag, "tbDesc", "Clip " & tag, "btnAddFile", "Upload"), Up("FileUpload1", "v" & tag & ".wmv"))
        Assert.Contains("File Uploaded", b.Text())
        Dim vid = b.FormFields()("hfVID")
        b.Get("/admin/AddModule.aspx")
        ' Picks the quiz and the just-uploaded video for the new module.
        b.Post(F("tbMName", "Module " & tag, "lbQuiz", qid, "lbVideo", vid, "btnAdd", "Add Module"))
        Assert.Contains("Module -Module " & tag & "- has been added.", b.Text())
        Dim mid = Db.Scalar("SELECT ModuleID FROM Modules WHERE ModuleName = @p0", "Module " & tag)
        b.Get("/admin/AddFileForm.aspx")
        b.Post(F("tbCname", "Notes " & tag, "tbDesc", "Handout " & tag, "btnAddFile", "Upload"), Up("FileUpload1", "n" & tag & ".pdf"))
        ' A second file, a PDF uploaded through AddFileForm, is attached to the module.
        b.Post(F("ddlModule", mid, "btnAssoc", "Attach to Module"))
        Assert.Contains("File has been Associated to Module", b.Text())
        ' The attached handout is stored under the video folder.
        Assert.True(File.Exists(Path.Combine(SiteFixture.SiteRoot, "video", "n" & tag & ".pdf")))
        ' A trainee of a group on the module, straight in the database.
        Dim login = "t" & tag, pid = Db.AddLogin(login, "Trainee#1", "user").ToByteArray()
        Dim gid = Db.Scalar("INSERT INTO Groups (GroupName) VALUES (@p0) RETURNING GroupID", "Group " & tag)
        Db.Scalar("INSERT INTO GroupModuleXRef (GroupID, ModuleID) VALUES (@p0, @p1)", gid, mid)
        Db.Scalar("INSERT INTO GroupUsers (MembershipID, FirstName, LastName, GroupID, Email, Active) VALUES (@p0, 'Tess', 'Trainee', @p1, @p2, 1)", pid, gid, login & "@example.com")
        Dim t = Browser.SignedIn(login, "Trainee#1")
        ' The trainee signs in and lands on Training.aspx.
        Assert.EndsWith("/Training.aspx", t.Url.AbsolutePath)
        ' The training page must show the module, its quiz, the video's description and the
        ' handout's description.
        For Each s In {"Module " & tag, "Quiz " & tag, "Clip " & tag, "Handout " & tag}
            Assert.Contains(s, t.Text())
        Next
    End Sub

    <Fact>
    Public Sub ModuleNeedsAQuizAndAVideo()
        Dim qid = Db.Scalar("INSERT INTO Quizzes (QuizName, PassPercentage) VALUES (@p0, 50) RETURNING QuizID", "Quiz " & tag)
        b.Get("/admin/AddModule.aspx")
        ' Only a quiz is chosen. With no video the module is refused and no row is written.
        b.Post(F("tbMName", "Module " & tag, "lbQuiz", qid, "btnAdd", "Add Module"))
        Assert.Contains("You must select at least one Quiz and one Video", b.Text())
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM Modules WHERE ModuleName = @p0", "Module " & tag))
    End Sub

    <Fact>
    Public Sub UploadsOfOtherFileTypesAreRefused()
        b.Get("/admin/AddQuiz.aspx")
        ' A .gif certificate is refused.
        b.Post(F("tbQuizName", "Quiz " & tag, "tbPass", 70, "btnAdd", "Add Quiz"), Up("fuCert", "a" & tag & ".gif"))
        Assert.Contains("File type is not supported. Upload aborted.", b.Text())
        b.Get("/admin/AddNewQuestion.aspx")
        b.PostBack("cbImages", "", F("cbImages", "on"))
        ' .bmp question images are refused with a different message.
        b.Post(F("tbQuestion", "Question " & tag, "ddlPlacement", 0, "btnAdd", "Add Question"), Up("fuImage", "a" & tag & ".bmp", "fuThumb", "a" & tag & ".bmp"))
        Assert.Contains("An upload issue occured, insert was not successful.", b.Text())
        b.Get("/admin/AddFileForm.aspx")
        ' An .exe file is refused.
        b.Post(F("tbCname", "Video " & tag, "tbDesc", "Clip " & tag, "btnAddFile", "Upload"), Up("FileUpload1", "a" & tag & ".exe"))
        Assert.Contains("File type is not supported. Upload aborted.", b.Text())
        ' None of the three refused uploads left a quiz, question or video row.
        Assert.Equal(0L, Db.Scalar("SELECT (SELECT COUNT(*) FROM Quizzes WHERE QuizName = @p0) + (SELECT COUNT(*) FROM Questions WHERE Question = @p1) + (SELECT COUNT(*) FROM Videos WHERE VideoName = @p2)", "Quiz " & tag, "Question " & tag, "Video " & tag))
        ' None of the three refused uploads left a file anywhere under the site root.
        Assert.Empty(Directory.GetFiles(SiteFixture.SiteRoot, "a" & tag & ".*", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub TestPageGivesThePassingFigureAndDrawsACertificate()
        Dim qid = Db.Scalar("INSERT INTO Quizzes (QuizName, PassPercentage) VALUES (@p0, 50) RETURNING QuizID", "Quiz " & tag)
        Dim qsid = Db.Scalar("INSERT INTO Questions (Question) VALUES (@p0) RETURNING QuestionID", "Question " & tag)
        Dim aid = Db.Scalar("INSERT INTO Answers (Answer) VALUES (@p0) RETURNING AnswerID", "Answer " & tag)
        ' One question with one correct answer, placed first, on a quiz with a 50 percent pass
        ' mark.
        Db.Scalar("INSERT INTO QuizQAXRef (QuizID, QuestionID, AnswerID, CorrectAnswer, AnswerOrder, QuestionOrder) VALUES (@p0, @p1, @p2, 1, 1, 1)", qid, qsid, aid)
        b.Get("/admin/Test.aspx")
        b.Post(F("tbQuizID", qid, "btnQuizPassing", "Passing figure"))
        ' The 50 percent pass mark is shown as "0.5".
        Assert.Equal("0.5", b.Element("lblPassing"))
        b.Post(F("tbName", "Ann " & tag, "btnImager", "Draw certificate"))
        ' The certificate link is expected to be named "ann_<tag>_cert_img.jpg" for the name "Ann
        ' <tag>". The image is fetched as raw bytes.
        Dim jpg = b.GetBytes(Regex.Match(b.Html, "href=""([^""]*ann_" & tag & "_cert_img\.jpg)""").Groups(1).Value)
        ' Only the first two bytes of the image are checked, not its whole content.
        Assert.Equal(New Byte() {&HFF, &HD8}, jpg.Take(2).ToArray())
    End Sub
End Class
