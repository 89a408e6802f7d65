' admin/BulkUserUpload.aspx: a CSV of trainees (read back through the Text ODBC driver) becomes
' logins in role user in the chosen group, each told its password by mail.
<Collection("site")>
Public Class BulkUploadTests
    ''' <summary>
    ''' Eight hex characters from a fresh GUID. They go into last names, emails and the CSV file
    ''' name, so each test's logins and mails are its own.
    ''' </summary>
    Private ReadOnly tag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly admin As Browser = Browser.SignedIn("admin", "Admin#2026")

    ''' <summary>
    ''' Uploads two trainees with the same last name to the given group with state 5. It returns the
    ''' processing label's text.
    ''' </summary>
    Private Function Upload(ByVal groupId As Object) As String
        ' Ann's address is quoted and contains a comma. Reading it back whole shows the CSV is
        ' split by fields, not by every comma.
        Dim csv = "FirstName,LastName,Address,City,Zip,Email" & vbCrLf &
                  "Ann,Bu" & tag & ",""12 Main St, Apt 4"",Springfield,62701,ann" & tag & "@example.com" & vbCrLf &
                  "Bob,Bu" & tag & ",9 Elm Rd,Shelbyville,62565,bob" & tag & "@example.com" & vbCrLf
        admin.Get("/admin/BulkUserUpload.aspx")
        Dim name = "bulk" & tag & ".csv"
        admin.Post(New Dictionary(Of String, String) From {{"ddlGroups", groupId.ToString()}, {"ddlState", "5"}, {"btnInsert", "Upload Users"}},
                   New Dictionary(Of String, Tuple(Of String, Byte())) From {{"fuMain", Tuple.Create(name, Text.Encoding.ASCII.GetBytes(csv))}})
        ' The saved CSV under admin/csvs is deleted after the post, so a second upload of the same
        ' name starts afresh.
        File.Delete(Path.Combine(SiteFixture.SiteRoot, "admin", "csvs", name))
        Return admin.Element("lblProcessing")
    End Function

    Private Function NewGroup() As Object
        ' The new group id is read in the same command and returned as Object. Upload calls
        ' ToString on it.
        Return Db.Scalar("INSERT INTO Groups (GroupName) VALUES (@p0); SELECT last_insert_rowid()", "Bulk " & tag)
    End Function

    <Fact>
    Public Sub UploadedTraineesJoinTheGroupAndSignInWithTheMailedPassword()
        Dim gid = NewGroup()
        Assert.Equal("User processing complete.", Upload(gid))
        ' Each pair holds a first name and the expected "Address|City|Zip|Email" text, with the
        ' tag and domain added below.
        For Each t In {New String() {"Ann", "12 Main St, Apt 4|Springfield|62701|ann"}, New String() {"Bob", "9 Elm Rd|Shelbyville|62565|bob"}}
            ' Logins take the form First.Last, for example "Ann.Bu<tag>".
            Dim login = t(0) & ".Bu" & tag
            ' The joins also require role "user" and the chosen group, not only the stored fields.
            Assert.Equal(t(1) & tag & "@example.com", CStr(Db.Scalar("SELECT u.Address || '|' || u.City || '|' || u.Zip || '|' || u.Email FROM GroupUsers u JOIN Users m ON m.pId = u.MembershipID " &
                "JOIN UsersInRoles r ON r.Username = m.Username AND r.Rolename = 'user' WHERE m.Username = @p0 AND u.GroupID = @p1", login, gid)))
            Dim mail = Assert.Single(Mails("Your login name is: " & login & "<br />"))
            ' The mailed password is taken as the six non-space characters before "<br />".
            Dim pwd = Regex.Match(mail, "Your login password is: (\S{6})<br />").Groups(1).Value
            Dim b = Browser.SignedIn(login, pwd)
            Assert.EndsWith("/Training.aspx", b.Url.AbsolutePath)
        Next
    End Sub

    <Fact>
    Public Sub SecondUploadOfTheSameNamesAddsANumberOrReportsTheDuplicate()
        Dim gid = NewGroup()
        Upload(gid)
        Assert.Equal("User processing complete.", Upload(gid))
        For Each first In {"Ann", "Bob"}
            Dim login = first & ".Bu" & tag
            ' GLOB counts logins made of the base name followed by a digit, for example
            ' "Ann.Bu<tag>2", in this group.
            Dim numbered = CLng(Db.Scalar("SELECT COUNT(*) FROM Users m JOIN GroupUsers u ON u.MembershipID = m.pId WHERE m.Username GLOB @p0 AND u.GroupID = @p1", login & "[0-9]*", gid))
            Dim duplicate = Mails("DUPLICATE USER in bulk user creation. Account for: " & login).Length
            ' For each name, the second upload must either number a new login or mail a duplicate
            ' report, never both and never neither.
            Assert.Equal(1, numbered + duplicate)
        Next
    End Sub

    <Fact>
    Public Sub MissingFileIsRefused()
        admin.Get("/admin/BulkUserUpload.aspx")
        ' No file is posted. Validation fails, and the processing label stays empty.
        admin.Post(New Dictionary(Of String, String) From {{"ddlGroups", "1"}, {"ddlState", "5"}, {"btnInsert", "Upload Users"}})
        Assert.Equal("Page validation failed, no action was performed.", admin.Element("lblResults"))
        Assert.Equal("", admin.Element("lblProcessing"))
    End Sub
End Class
