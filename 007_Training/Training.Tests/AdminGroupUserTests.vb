' The admin pages for groups, users, logins and account requests, clicked through as the administrator.
<Collection("site")>
Public Class AdminGroupUserTests
    ''' <summary>
    ''' Eight hex characters from a fresh GUID. Every group, login, email, quiz and file name below
    ''' embeds them, so each test finds its own rows in the shared site database and never trips
    ''' over another test's names.
    ''' </summary>
    Private ReadOnly t As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' Each test instance gets its own browser, already signed in as the administrator, and every
    ''' admin page step goes through it.
    ''' </summary>
    Private ReadOnly admin As Browser = Browser.SignedIn("admin", "Admin#2026")

    ' Opens a list page and follows its link that starts with the given text.
    Private Sub Follow(ByVal list As String, ByVal link As String)
        admin.Get(list)
        ' HtmlDecode turns the page's "&amp;" back into "&" before the address is requested.
        admin.Get(WebUtility.HtmlDecode(Regex.Match(admin.Html, "href=""(" & Regex.Escape(link) & "(&[^""]*)?)""").Groups(1).Value))
    End Sub

    ''' <summary>
    ''' A brand-new browser is used, so the admin session is untouched. Any landing page other than
    ''' the login page counts as a successful sign-in.
    ''' </summary>
    Private Shared Function SignsIn(ByVal login As String, ByVal pwd As String) As Boolean
        Return Not Browser.SignedIn(login, pwd).Url.AbsolutePath.EndsWith("/login.aspx")
    End Function

    ' Group "Group <t>" with login "g<t>" / Group#2026 through AddGroup.aspx.
    Private Function AddGroup(Optional ByVal files As IDictionary(Of String, Tuple(Of String, Byte())) = Nothing) As Integer
        admin.Get("/admin/AddGroup.aspx")
        ' Password and email are each given twice with matching confirmations. The login "g<t>" is
        ' what later tests sign in with and what the duplicate-name test reuses.
        admin.Post(F("tbGroup", "Group " & t, "tbLogin", "g" & t, "tbPass", "Group#2026", "tbPConf", "Group#2026", "tbEmail", "g" & t & "@example.com",
                     "tbEConf", "g" & t & "@example.com", "btnAddGroup", "Add Group"), files)
        ' The id is read back by the unique group name. If the lookup yields Nothing, the If turns
        ' it into 0, which is how a refused creation shows up.
        Return CInt(If(Db.Scalar("SELECT GroupID FROM Groups WHERE GroupName = @p0", "Group " & t), 0))
    End Function

    ' User "Ann U<t>" with login "u<t>" / User#2026 through AddUser.aspx.
    Private Function AddUser(ByVal gid As Integer, Optional ByVal login As String = Nothing, Optional ByVal state As String = "5") As Integer
        ' The default login is "u<t>". A caller can pass an existing login, as
        ' NamesAndEmailsInUseAreRefused does with "g<t>".
        login = If(login, "u" & t)
        admin.Get("/admin/AddUser.aspx")
        ' State "5" is the default. AddedUserIsFoundBySearchAndByGroup passes "-1" and expects the
        ' row's State to be NULL.
        admin.Post(F("tbFname", "Ann", "tbLname", "U" & t, "tbComp", "Acme", "ddlState", state, "tbZip", "12345", "tbPhone", "555-0100", "ddlGroup", gid.ToString(),
                     "tbLogin", login, "tbPass", "User#2026", "tbPConf", "User#2026", "tbEmail", login & "@example.com", "tbEConf", login & "@example.com", "btnAddUser", "Add User"))
        ' The lookup is by last name "U<t>", not by login. When the page refuses the user no row
        ' matches, and the result is 0.
        Return CInt(If(Db.Scalar("SELECT UserID FROM GroupUsers WHERE LastName = @p0", "U" & t), 0))
    End Function

    ' A passed quiz "Quiz <t>" of one correctly answered question (the quiz pages make these rows).
    Private Sub AddResults(ByVal uid As Integer)
        ' The quiz is created with a 50 percent pass mark. Question and answer are placeholders
        ' that are only referenced by id.
        Dim qid = Db.Scalar("INSERT INTO Quizzes (QuizName, PassPercentage) VALUES (@p0, 50) RETURNING QuizID", "Quiz " & t)
        Dim qsid = Db.Scalar("INSERT INTO Questions (Question) VALUES ('Q') RETURNING QuestionID")
        Dim aid = Db.Scalar("INSERT INTO Answers (Answer) VALUES ('A') RETURNING AnswerID")
        ' One response marked correct. Db.Scalar also runs these statements, which return nothing.
        Db.Scalar("INSERT INTO UserQuizResponses (UserID, QuizID, QuestionID, AnswerID, CorrectAnswer) VALUES (@p0, @p1, @p2, @p3, 1)", uid, qid, qsid, aid)
        ' Together with the response row this gives the user exactly two result rows, so Results
        ' goes from 0 to 2.
        Db.Scalar("INSERT INTO CompletedQuizzes (UserID, QuizID, Passed) VALUES (@p0, @p1, 1)", uid, qid)
    End Sub

    Private Shared Function Results(ByVal uid As Integer) As Long
        ' Adds the user's rows in both results tables. A purge counts only when both reach 0.
        Return CLng(Db.Scalar("SELECT (SELECT COUNT(*) FROM UserQuizResponses WHERE UserID = @p0) + (SELECT COUNT(*) FROM CompletedQuizzes WHERE UserID = @p0)", uid))
    End Function

    ' An account request as Common.AddGenericUser files it: group 1, no login.
    Private Function AddRequest() As Integer
        ' No MembershipID is set, which leaves the request without a login.
        ' AccountRequestBecomesALoginThatSignsIn expects the review page to propose "rreq<t>" for
        ' Rita Req<t>.
        Return CInt(Db.Scalar("INSERT INTO GroupUsers (FirstName, LastName, GroupID, CompanyName, State, Email) VALUES ('Rita', @p0, 1, 'Acme', 5, @p1) RETURNING UserID", "Req" & t, "r" & t & "@example.com"))
    End Function

    <Fact>
    Public Sub AddedGroupWithLogoIsListed()
        ' A four-byte payload under the name logo.png goes in the fuLogo field.
        Dim gid = AddGroup(New Dictionary(Of String, Tuple(Of String, Byte())) From {{"fuLogo", Tuple.Create("logo.png", New Byte() {137, 80, 78, 71})}})
        Assert.Contains("Account Creation was successful.", admin.Text())
        ' Reads the logo file name the page stored and checks that the file exists under
        ' images/logos. This covers both saving the file and recording its name.
        Assert.True(File.Exists(Path.Combine(SiteFixture.SiteRoot, "images", "logos", CStr(Db.Scalar("SELECT GroupLogo FROM Groups WHERE GroupID = @p0", gid)))))
        ' Db.Scalar yields only the first row. The check is that the new group's first linked
        ' module is 1.
        Assert.Equal(1L, Db.Scalar("SELECT ModuleID FROM GroupModuleXRef WHERE GroupID = @p0", gid))
        ' Exactly one role row must tie the new login to role "group".
        Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM UsersInRoles WHERE Username = @p0 AND Rolename = 'group'", "g" & t))
        admin.Get("/admin/Groups.aspx")
        ' Text() puts the group name and its login side by side, separated by a space.
        Assert.Contains("Group " & t & " g" & t, admin.Text())
    End Sub

    <Fact>
    Public Sub EditGroupChangesNameEmailAndPassword()
        Dim gid = AddGroup()
        Follow("/admin/Groups.aspx", "EditGroup.aspx?gid=" & gid)
        ' Each check box is posted back before the update. These postbacks switch on the password,
        ' email and logo inputs that the next post fills in.
        admin.PostBack("cbPassword", "", F("cbPassword", "on"))
        admin.PostBack("cbEmail", "", F("cbEmail", "on"))
        admin.PostBack("cbLogo", "", F("cbLogo", "on"))
        admin.Post(F("tbGroup", "Renamed " & t, "tbEmail", "n" & t & "@example.com", "tbEConf", "n" & t & "@example.com", "tbPass", "New#2026", "tbPConf", "New#2026", "btnUpdateGroup", "Update Group"),
                   New Dictionary(Of String, Tuple(Of String, Byte())) From {{"fuLogo", Tuple.Create(t & ".gif", New Byte() {71, 73, 70})}})
        ' The page reports each change in this order: name, email, password, logo.
        Assert.Contains("Group name has been changed to Renamed " & t & " Email has been updated. Password has been updated. logo was uploaded and updated.", admin.Text())
        Assert.Equal(t & ".gif", CStr(Db.Scalar("SELECT GroupLogo FROM Groups WHERE GroupID = @p0", gid)))
        Assert.Equal("n" & t & "@example.com", CStr(Db.Scalar("SELECT Email FROM Users WHERE Username = @p0", "g" & t)))
        ' Both sides are compared as strings because gid is an Integer while Db.Scalar returns its
        ' own numeric type. An unchanged id shows the group was renamed rather than re-created.
        Assert.Equal(gid.ToString(), Db.Scalar("SELECT GroupID FROM Groups WHERE GroupName = @p0", "Renamed " & t).ToString())
        Assert.True(SignsIn("g" & t, "New#2026"))
    End Sub

    <Fact>
    Public Sub ChangeGroupPasswordLetsTheGroupSignInWithTheNewOne()
        Dim gid = AddGroup()
        Follow("/admin/Groups.aspx", "ChangeGroupPassword.aspx?gid=" & gid)
        admin.Post(F("tbPass", "Other#2026", "tbPConf", "Other#2026", "btnChangePass", "Change Password"))
        Assert.Contains("Password for Group " & t & " has been changed", admin.Text())
        Assert.True(SignsIn("g" & t, "Other#2026"))
        ' The old password must also be refused, not only the new one accepted.
        Assert.False(SignsIn("g" & t, "Group#2026"))
    End Sub

    <Fact>
    Public Sub DisabledGroupIsRefusedUntilEnabled()
        Dim gid = AddGroup()
        Follow("/admin/Groups.aspx", "DisableGroup.aspx?gid=" & gid)
        admin.Post(F("btnDisable", "Disable Login"))
        Assert.False(SignsIn("g" & t, "Group#2026"))
        ' Reopening the page shows the lockout state it reads for the group login.
        Follow("/admin/Groups.aspx", "DisableGroup.aspx?gid=" & gid)
        Assert.Contains("is currently locked out", admin.Text())
        admin.Post(F("btnEnable", "Enable Login"))
        Assert.True(SignsIn("g" & t, "Group#2026"))
    End Sub

    <Fact>
    Public Sub GroupTrainingChangesTheModule()
        Dim gid = AddGroup()
        Dim mid = Db.Scalar("INSERT INTO Modules (ModuleName) VALUES (@p0) RETURNING ModuleID", "Module " & t)
        ' The inner insert creates the quiz and hands its id straight to the link row.
        Db.Scalar("INSERT INTO ModuleQuizXRef (ModuleID, QuizID) VALUES (@p0, @p1)", mid, Db.Scalar("INSERT INTO Quizzes (QuizName, PassPercentage) VALUES (@p0, 50) RETURNING QuizID", "Quiz " & t))
        Db.Scalar("INSERT INTO ModuleVideoXRef (ModuleID, VideoID) VALUES (@p0, @p1)", mid, Db.Scalar("INSERT INTO Videos (VideoName) VALUES (@p0) RETURNING VideoID", "Video " & t))
        Follow("/admin/Groups.aspx", "GroupTraining.aspx?gid=" & gid)
        ' A new group starts on the module called "Administrator Pre-registration".
        Assert.Contains("Currently selected Module: Administrator Pre-registration", admin.Text())
        admin.Post(F("ddlModules", mid.ToString(), "btnChange", "Change"))
        Assert.Contains("Currently selected Module: Module " & t, admin.Text())
        ' The page lists the module's quiz, then a "Videos" heading, then the video name.
        Assert.Contains("Quiz " & t & " Videos Video " & t, admin.Text())
    End Sub

    <Fact>
    Public Sub PurgeUserResultsClearsTheGroupsResults()
        ' The user is created in the new group, so purging that group's results must reach this
        ' user.
        Dim gid = AddGroup(), uid = AddUser(gid)
        AddResults(uid)
        Follow("/admin/Groups.aspx", "PurgeUserResults.aspx?gid=" & gid)
        admin.Post(F("btnDelete", "Purge Results"))
        Assert.Contains("have been deleted", admin.Text())
        Assert.Equal(0L, Results(uid))
    End Sub

    <Fact>
    Public Sub DeleteGroupRemovesItsUsersAndLogins()
        Dim gid = AddGroup(), uid = AddUser(gid)
        AddResults(uid)
        Follow("/admin/Groups.aspx", "DeleteGroup.aspx?gid=" & gid)
        admin.Post(F("btnDelete", "Delete"))
        ' Deleting sends the browser back to the group list.
        Assert.EndsWith("/admin/Groups.aspx", admin.Url.AbsolutePath)
        ' The group row, its users and its module links are summed, so all three must be gone for
        ' the total to be 0.
        Assert.Equal(0L, Db.Scalar("SELECT (SELECT COUNT(*) FROM Groups WHERE GroupID = @p0) + (SELECT COUNT(*) FROM GroupUsers WHERE GroupID = @p0) + (SELECT COUNT(*) FROM GroupModuleXRef WHERE GroupID = @p0)", gid))
        ' Both the group's login and its user's login must be removed from Users.
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM Users WHERE Username IN (@p0, @p1)", "g" & t, "u" & t))
    End Sub

    <Fact>
    Public Sub AddedUserIsFoundBySearchAndByGroup()
        Dim gid = AddGroup(), uid = AddUser(gid, state:="-1")
        Assert.Contains("Account Creation was successful.", admin.Text())
        Assert.Equal(DBNull.Value, Db.Scalar("SELECT State FROM GroupUsers WHERE UserID = @p0", uid))
        Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM UsersInRoles WHERE Username = @p0 AND Rolename = 'user'", "u" & t))
        admin.Get("/admin/Users.aspx")
        ' The search text is lower case while the name is "Ann U<t>", so the search must ignore
        ' case.
        admin.Post(F("tbUserSearch", "ann u" & t, "btnSearch", "Search"))
        Assert.Contains("Ann U" & t & " u" & t, admin.Text())
        ' In the raw HTML the link's "&" is written "&amp;" and the space in the name is
        ' form-encoded as "+".
        Assert.Contains("EditGroupUser.aspx?uid=" & uid & "&amp;unm=Ann+U" & t, admin.Html)
        admin.Get("/admin/Users.aspx")
        ' Choosing the group in the drop-down posts back and lists only that group's users.
        admin.PostBack("ddlGroups", "", F("ddlGroups", gid.ToString()))
        Assert.Contains("Ann U" & t & " u" & t, admin.Text())
    End Sub

    <Fact>
    Public Sub EditGroupUserUpdatesInformationAndLogin()
        Dim uid = AddUser(AddGroup())
        ' Goes from the search results for the tag to this user's edit link.
        Follow("/admin/UserSearchResults.aspx?sch=" & t, "EditGroupUser.aspx?uid=" & uid)
        ' The login appears as a label, not as an editable field.
        Assert.Contains("u" & t, admin.Element("lblLogin"))
        admin.Post(F("tbCity", "Fresno", "tbEmail", "e" & t & "@example.com", "btnUserInfo", "Update User Information"))
        Assert.Contains("User Information has been updated.", admin.Text())
        Assert.Equal("Fresno", CStr(Db.Scalar("SELECT City FROM GroupUsers WHERE UserID = @p0", uid)))
        Assert.Equal("e" & t & "@example.com", CStr(Db.Scalar("SELECT Email FROM Users WHERE Username = @p0", "u" & t)))
        ' Ticking cbPassword enables the password fields for the login update.
        admin.PostBack("cbPassword", "", F("cbPassword", "on"))
        ' The two passwords differ on purpose. The page must refuse them, and the first one must
        ' not become valid.
        admin.Post(F("tbPass", "Odd#2026", "tbPConf", "Even#2026", "btnLoginInfo", "Update Login"))
        Assert.Contains("There was a problem validating form fields.", admin.Element("lblLoginMsg"))
        Assert.False(SignsIn("u" & t, "Odd#2026"))
        ' The same page, now with matching passwords, does accept the change.
        admin.Post(F("tbPass", "New#2026", "tbPConf", "New#2026", "btnLoginInfo", "Update Login"))
        Assert.Contains("Login Information has been updated.", admin.Text())
        Assert.True(SignsIn("u" & t, "New#2026"))
    End Sub

    <Fact>
    Public Sub ViewUserResultsShowsAndDeletesThem()
        Dim uid = AddUser(AddGroup())
        AddResults(uid)
        Follow("/admin/UserSearchResults.aspx?sch=" & t, "ViewUserResults.aspx?uid=" & uid)
        ' The row shows quiz name, one correct answer, one answer and "Passed", matching what
        ' AddResults inserted.
        Assert.Contains("Quiz " & t & " 1 1 Passed", admin.Text())
        admin.Post(F("btnDelete", "Delete All Results"))
        Assert.Equal(0L, Results(uid))
    End Sub

    <Fact>
    Public Sub DeleteGroupUserRemovesUserAndLogin()
        Dim uid = AddUser(AddGroup())
        Follow("/admin/UserSearchResults.aspx?sch=" & t, "DeleteGroupUser.aspx?uid=" & uid)
        admin.Post(F("btnDelete", "Delete"))
        ' The user row and its login are counted together, so both must be gone.
        Assert.Equal(0L, Db.Scalar("SELECT (SELECT COUNT(*) FROM GroupUsers WHERE UserID = @p0) + (SELECT COUNT(*) FROM Users WHERE Username = @p1)", uid, "u" & t))
    End Sub

    ' Finds the grid row of login u<t> and posts back its control (a check box is posted as changed).
    Private Sub RowPostBack(ByVal control As String, ByVal value As String)
        ' The (?!</tr>) guard stops the match from running across a row end. What remains is the
        ' single row that holds the cell starting with "u<t>". Singleline lets "." cross line
        ' breaks inside the row.
        Dim row = Regex.Match(admin.Html, "<tr[^>]*>(?:(?!</tr>).)*>u" & t & "<.*?</tr>", RegexOptions.Singleline).Value
        ' Takes the row's naming prefix, such as "GridView1$ctl03$", and appends the control. For
        ' example "chkApproved" becomes "GridView1$ctl03$chkApproved".
        Dim name = Regex.Match(row, "(GridView1\$ctl\d+\$)").Value & control
        ' The tests pass Nothing to post a check box as unticked, and "on" to tick it.
        admin.PostBack(name, "", F(name, value))
    End Sub

    <Fact>
    Public Sub AllUsersApprovesMakesAdministratorAndUnlocks()
        AddUser(AddGroup())
        admin.Get("/admin/AllUsers.aspx")
        ' Unticking Approved must stop the login from signing in.
        RowPostBack("chkApproved", Nothing)
        Assert.False(SignsIn("u" & t, "User#2026"))
        RowPostBack("chkApproved", "on")
        RowPostBack("chkAdministrator", "on")
        Dim u = Browser.SignedIn("u" & t, "User#2026")
        u.Get("/admin/AllUsers.aspx")
        ' The new administrator is expected to end at /admin/Default.aspx instead of the login
        ' page.
        Assert.EndsWith("/admin/Default.aspx", u.Url.AbsolutePath)
        Db.Scalar("UPDATE Users SET IsLockedOut = 1 WHERE Username = @p0", "u" & t) ' this provider counts no failed logins
        Assert.False(SignsIn("u" & t, "User#2026"))
        admin.Get("/admin/AllUsers.aspx")
        ' The row's Unlock button clears the lockout that was set directly in the database.
        RowPostBack("btnUnlock", Nothing)
        Assert.True(SignsIn("u" & t, "User#2026"))
    End Sub

    <Fact>
    Public Sub AccountRequestBecomesALoginThatSignsIn()
        Dim uid = AddRequest(), login = "rreq" & t
        ' The request is reached from the requests list by its uid link.
        Follow("/admin/AccountRequests.aspx", "AccountRequestReview.aspx?uid=" & uid)
        Assert.Equal("Req" & t, admin.Element("lblLname"))
        admin.Post(F("tbPass", "Req#2026", "tbPConf", "Req#2026", "btnUpdate", "Create Login"))
        Assert.Contains("Account Creation was successful.", admin.Text())
        ' Joins the request row to its new login through MembershipID = pId. The request must now
        ' be active and tied to login rreq<t>.
        Assert.Equal(1L, Db.Scalar("SELECT Active FROM GroupUsers u JOIN Users m ON m.pId = u.MembershipID WHERE u.UserID = @p0 AND m.Username = @p1", uid, login))
        ' At least one mail must carry the new login name.
        Assert.NotEmpty(Mails("Login Name: " & login))
        Assert.True(SignsIn(login, "Req#2026"))
    End Sub

    <Fact>
    Public Sub DeletedAccountRequestIsGone()
        Dim uid = AddRequest()
        ' The review page is opened directly by uid, without going through the list.
        admin.Get("/admin/AccountRequestReview.aspx?uid=" & uid)
        admin.Post(F("btnDelete", "Delete Request"))
        Assert.EndsWith("/admin/AccountRequests.aspx", admin.Url.AbsolutePath)
        Assert.Equal(0L, Db.Scalar("SELECT COUNT(*) FROM GroupUsers WHERE UserID = @p0", uid))
    End Sub

    <Fact>
    Public Sub NamesAndEmailsInUseAreRefused()
        AddGroup()
        ' The second call repeats the first call's group name, login and email.
        AddGroup()
        ' All three clashes are reported together, in this order.
        Assert.Contains("Group name is in use, please enter a different group name. Login name is in use, please enter a different login name. Email address is in use", admin.Text())
        ' The refused second group left no extra row.
        Assert.Equal(1L, Db.Scalar("SELECT COUNT(*) FROM Groups WHERE GroupName = @p0", "Group " & t))
        ' The group's login is reused as a user login in group 1. AddUser returns 0 because no
        ' user row was written.
        Assert.Equal(0, AddUser(1, "g" & t))
        Assert.Contains("Login name is in use", admin.Text())
        Dim uid = AddRequest()
        admin.Get("/admin/AccountRequestReview.aspx?uid=" & uid)
        ' The request is given the group's login and email, so both clash.
        admin.Post(F("tbLogin", "g" & t, "tbEmail", "g" & t & "@example.com", "tbEConf", "g" & t & "@example.com", "tbPass", "Req#2026", "tbPConf", "Req#2026", "btnUpdate", "Create Login"))
        Assert.Contains("Login name is in use, please enter a different login name. Email address is in use", admin.Text())
        ' A refused request keeps its NULL MembershipID, meaning no login was attached.
        Assert.Equal(DBNull.Value, Db.Scalar("SELECT MembershipID FROM GroupUsers WHERE UserID = @p0", uid))
    End Sub

    <Fact>
    Public Sub GroupUserReportOpens()
        ' The page address is used with its mixed case as it stands.
        admin.Get("/admin/GroupUSerReport.aspx")
        Assert.Contains("Group User Report", admin.Text())
    End Sub
End Class
