Imports System.Web.Mail
Imports System.IO
Imports System.Web.Security
Imports System.Data
Imports System.Data.Odbc
Imports System.IO.Path
Imports System.Web
Imports System.Web.UI.WebControls

Namespace Training
Public Class BulkUserUpload
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Holds the saved upload's file name, with "]" replaced by "_". UploadFile sets it and
    ''' GetDataFromExcel reads it as the table name, so UploadFile must run first.
    ''' </summary>
    Dim ftprcs As String

    Dim uCreated As Boolean

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub btnInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        ' Upload comes before import because GetDataFromExcel reads the file name that UploadFile
        ' stores.
        If Page.IsValid Then
            UploadFile()
            processData(GetDataFromExcel)
        Else
            lblResults.Text = "Page validation failed, no action was performed."
        End If
    End Sub

    Private Sub UploadFile()
        Dim Success As Boolean = False
        Dim fname As String = fuMain.PostedFile.FileName
        Dim UploadPath As String = Server.MapPath("csvs")
        Try
            ' Only the file-name part of the client path is kept. Any "]" is replaced because the
            ' name is later placed inside square brackets in the query.
            fuMain.PostedFile.SaveAs(UploadPath & "\" & System.IO.Path.GetFileName(fname).Replace("]", "_"))
            Success = True
            ftprcs = System.IO.Path.GetFileName(fname).Replace("]", "_")
        Catch ex As Exception
            Success = False
            ' Rethrowing makes a save error leave btnInsert_Click before any rows are processed.
            Throw ex
        End Try
        If Success Then
            lblResults.Text = "file uploaded"
        Else
            lblResults.Text = "upload failure"
        End If
    End Sub

    Function GetDataFromExcel() As DataTable

        Dim path As String
        Dim filename As String
        Dim dt As New DataTable

        path = Server.MapPath("csvs")
        filename = ftprcs

        Dim MyConnection As System.Data.Odbc.OdbcConnection
        Dim MyCommand As System.Data.Odbc.OdbcDataAdapter

        Dim ConnectionString As String
        ' The text driver treats the folder as the database and each file in it as a table, so Dbq
        ' gets the folder and the query names the file.
        ConnectionString = "Driver={Microsoft Text Driver (*.txt; *.csv)};Dbq=" & path & ";"

        MyConnection = New System.Data.Odbc.OdbcConnection(ConnectionString)

        MyCommand = New System.Data.Odbc.OdbcDataAdapter("select * from [" & filename & "]", MyConnection)
        ' Fill opens and closes the connection itself when it is closed.
        MyCommand.Fill(dt)

        Return dt

    End Function

    ''' <summary>
    ''' Columns are read by position. For example, "Ann","Lee" gives login "Ann.Lee". If that login
    ''' is taken, a random number from 1 to 998 is appended, giving "Ann.Lee417", and the name is
    ''' checked once more. If it is still taken, the row is reported by email as a duplicate.
    ''' </summary>
    Private Sub processData(dt As DataTable)
        '0 - FirstName
        '1 - Last Name
        '2 - Shipping address 1
        '3 - Shipping City
        '4 - Shipping Zip
        '5 - Email Address
        For Each row As DataRow In dt.Rows
            Dim available As Boolean = False
            Dim check As Boolean = False
            Dim message As String
            Dim login As String = row(0) & "." & row(1)
            Dim aFName As String = row(0)
            Dim aLName As String = row(1)
            Dim aAddr1 As String = row(2)
            Dim aCity As String = row(3)
            Dim aZip As String = row(4)
            Dim aEmail As String = row(5)
            If CheckLoginName(login) = 0 Then
                available = True
            Else
                login &= RandomNumber(1, 999)
                If CheckLoginName(login) = 0 Then
                    available = True
                End If
            End If
            If available = True Then

                ' The password is six characters long, with a minimum of zero non-alphanumeric
                ' characters.
                Dim Pwd As String = Membership.GeneratePassword(6, 0)
                Membership.CreateUser(login, Pwd, aEmail)
                ' The "user" role is the one the site root sends to Training.aspx.
                Roles.AddUserToRole(login, "user")
                Dim myID As MembershipUser = Membership.GetUser(login)
                Dim myKey As String = myID.ProviderUserKey.ToString
                ' A nonzero result means the group record failed. The new membership user is then
                ' deleted and the row is skipped without an email.
                If AddGroupUser(myKey, aFName, aLName, ddlGroups.SelectedValue, "", aAddr1, aCity, ddlState.SelectedValue, aZip, "", aEmail, "", 1) <> 0 Then
                    Response.Write("ERROR creating group account for " & HttpUtility.HtmlEncode(login))
                    Membership.DeleteUser(login)
                    Continue For
                End If

                message = "Your Training account is now active.<br />Your login name is: " & login & "<br />Your login password is: " & Pwd & "<br />Contact you@yourdomain.com if you experience problems logging in."
                SendEmail(aEmail, "Your Training Account", message)
            Else
                message = "DUPLICATE USER in bulk user creation. Account for: " & login & " could not be created."
                SendEmail("group@yourdomain.com", "Bulk User Creation Error", message)
            End If
        Next
        lblProcessing.Text = "User processing complete."
    End Sub

    ''' <summary>
    ''' Arguments come in as (max, min), and the call with (1, 999) is swapped into the range 1 to
    ''' 999. Next excludes its upper bound, so results run from 1 to 998. The seed is the current
    ''' millisecond, so two calls within the same millisecond return the same number.
    ''' </summary>
    Function RandomNumber(ByVal MaxNumber As Integer, ByVal MinNumber As Integer) As Integer
        'initialize random number generator
        Dim r As New Random(System.DateTime.Now.Millisecond)

        'if passed incorrect arguments, swap them
        If MinNumber > MaxNumber Then
            Dim t As Integer = MinNumber
            MinNumber = MaxNumber
            MaxNumber = t
        End If

        Return r.Next(MinNumber, MaxNumber)
    End Function

End Class
End Namespace
