Imports System.Web.Configuration
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Configuration
Imports System.Drawing
Imports System.Drawing.Imaging
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Web
Imports System.Web.Security
Imports System.Net.Mail

Namespace Training
''' <summary>
''' Shared data-access and utility members for a training site. Each database method opens its own
''' SqlConnection from the "Conn" connection string and runs one stored procedure. On an exception
''' it logs through log and returns a default such as 0, False, String.Empty or an empty table, so
''' nothing is thrown to the caller. The ThreadStatic fields are output slots: the loader subs write
''' into them and the caller reads them afterward on the same thread. Each thread has its own copy,
''' and a thread that never ran a loader sees Nothing or 0.
''' </summary>
Public Class Common

    'External Login User Variables
    <ThreadStatic> Public Shared membershipid, firstname, lastname, groupid, address, city, state, zipcode, phone, email, company, groupname, sitecode, grouplogo As String
    ''' <summary>
    ''' Set from CreatedDate by both single-user loaders. It keeps the thread's previous value when
    ''' a loader finds no matching row.
    ''' </summary>
    <ThreadStatic> Public Shared createddate As DateTime
    'Internal User ID for system users
    <ThreadStatic> Public Shared aUserID As Integer
    ''' <summary>
    ''' stateid holds -1 when the State column is NULL, which is the same value AddGenericUser,
    ''' AddGroupUser and UpdateUserInfo turn back into NULL, so a loaded value can be saved back
    ''' unchanged. active is 1 when the Active bit is true and 0 otherwise, the same 1/0 those save
    ''' methods accept.
    ''' </summary>
    <ThreadStatic> Public Shared stateid, active As Integer

    'Declare the logger.
    Public Shared ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger("GarreRioLogger")


    'Log4Net Logging Method
    'Parameter logType is a string variable that specifies what type of log it is... ie error, warning, info
    'Parameter msg is a string variable that holds the message you want to display at the error, warning, info level.
    Sub Logger(ByVal logType As String, ByVal msg As String)

        ' Only the exact lowercase strings "info" and "error" produce output. Any other logType,
        ' such as "Error" or "warning", matches no Case and the message is dropped without notice.
        ' Logger is an instance Sub, so calling it needs a Common instance, while the shared
        ' methods below write to log directly.
        Select Case logType
            Case "info"
                ' The log4net call sets the level and the prefix only tags the text. Whether Info
                ' lines are written at all depends on the configured threshold.
                log.Info("Training Info * " + msg)
            Case "error"
                log.Error("Training Error * " + msg)
        End Select
    End Sub

    'Send Email
    Public Shared Sub SendEmail(ByVal eTo As String, ByVal sbj As String, ByVal msg As String)

        ' The message goes out from a fixed sender with IsBodyHtml set, so msg is treated as
        ' markup. Plain text containing angle brackets or line breaks will be shown as HTML would
        ' show it.
        Dim objEmail As New MailMessage()
        objEmail.From = New MailAddress("yourname@yourdomain.com")
        ' To.Add accepts a comma-separated list, so eTo may name several recipients. A malformed
        ' address throws FormatException here, before any connection is made.
        objEmail.To.Add(eTo)
        objEmail.Subject = sbj
        objEmail.Body = msg
        objEmail.IsBodyHtml = True

        ' Send is not inside a Try, so network or server errors reach the caller. This includes
        ' the Catch block in ChangeMembershipPassword, which calls this method.
        Dim smtp As New SmtpClient("smtphost")
        smtp.Send(objEmail)

        objEmail.Dispose()


    End Sub

    'CRYPTO FUNCTIONS

    Public Shared Function Decrypt(ByVal stringToDecrypt As String) As String


        ' Reverses Encrypt: Base64 text is decoded, DES-decrypted with the key from the
        ' "encrypter" setting and the IV below, and read back as UTF-8. Round-tripping works only
        ' while both methods use the same setting and the same IV bytes. Every failure inside the
        ' Try returns String.Empty.
        Dim key() As Byte = {}
        ' A Nothing argument makes .Length throw here, outside the Try, so the
        ' NullReferenceException reaches the caller instead of becoming String.Empty. The array is
        ' later replaced by the decoded Base64 bytes.
        Dim stringToDecryptArray(stringToDecrypt.Length) As Byte
        ' DES works on 8-byte blocks, so the IV is 8 bytes. It must match the IV in Encrypt byte
        ' for byte, or every value stored earlier can no longer be decrypted.
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}

        ' A missing setting gives Nothing, which Left turns into "". The failure then shows up
        ' inside the Try as an invalid key length and returns String.Empty.
        Dim encrypterConfig As String = ConfigurationManager.AppSettings("encrypter")

        Try
            ' DES needs exactly an 8-byte key. Left keeps at most 8 characters, so an ASCII
            ' setting of 8 or more characters gives 8 bytes. A shorter setting (5 characters gives
            ' 5 bytes), or non-ASCII characters that take more than one UTF-8 byte, gives the
            ' wrong length. CreateDecryptor then throws and the method returns String.Empty.
            key = System.Text.Encoding.UTF8.GetBytes(Left(encrypterConfig, 8))

            Dim des As New DESCryptoServiceProvider ' declare a new DES object

            ' Malformed Base64, such as a wrong length or stray characters, throws
            ' FormatException, which the Catch turns into String.Empty.
            stringToDecryptArray = Convert.FromBase64String(stringToDecrypt)

            Dim ms As New MemoryStream ' declare a new Memory Stream which will be used to hold encrypted data
            ' In Write mode the CryptoStream transforms whatever is written to it and pushes the
            ' plaintext into ms. ms holds the complete result only after the final block is
            ' flushed.
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(key, IV), CryptoStreamMode.Write)

            cs.Write(stringToDecryptArray, 0, stringToDecryptArray.Length)
            ' FlushFinalBlock decrypts the last block and removes its padding, which is PKCS7 by
            ' default. A wrong key or corrupted ciphertext usually fails the padding check here
            ' with a CryptographicException.
            cs.FlushFinalBlock()

            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray())

        Catch e As Exception
            ' Every failure becomes String.Empty. Callers cannot tell this apart from a value that
            ' was an empty string before encryption.
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Returns Base64 text of the DES-CBC ciphertext of the UTF-8 input. Padding rounds the
    ''' ciphertext up to the next multiple of 8 bytes and adds a whole block when the input is
    ''' already aligned. For example, "hello" (5 bytes) becomes 8 bytes, or 12 Base64 characters; an
    ''' 8-byte input becomes 16 bytes, or 24 characters.
    ''' </summary>
    Public Shared Function Encrypt(ByVal stringToEncrypt As String) As String

        Dim key() As Byte = {}
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}

        Dim encrypterConfig As String = ConfigurationManager.AppSettings("encrypter")

        Try

            ' Same key derivation as Decrypt, with the same 8-byte rule. The two must stay
            ' identical or values written by one cannot be read by the other.
            key = System.Text.Encoding.UTF8.GetBytes(Left(encrypterConfig, 8))

            Dim des As New DESCryptoServiceProvider ' declare a new DES object
            ' A Nothing input throws ArgumentNullException here. Because this is inside the Try,
            ' the method returns String.Empty instead of throwing.
            Dim stringToEncryptArray() As Byte = UTF8Encoding.UTF8.GetBytes(stringToEncrypt)


            Dim ms As New MemoryStream ' declare a new Memory Stream which will be used to hold encrypted data
            ' The encryptor writes ciphertext into ms as plaintext is written to cs.
            ' FlushFinalBlock below adds the padding block that Decrypt later strips.
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(key, IV), CryptoStreamMode.Write)

            cs.Write(stringToEncryptArray, 0, stringToEncryptArray.Length)
            cs.FlushFinalBlock()

            ' ToArray copies the whole buffer no matter where the stream position is, so the
            ' stream does not need to be rewound first.
            Return Convert.ToBase64String(ms.ToArray())

        Catch e As Exception
            ' As in Decrypt, any failure inside the Try, most often a key of the wrong length,
            ' gives String.Empty rather than an exception.
            Return String.Empty
        End Try

    End Function

    Public Shared Function CheckDomain() As Boolean

        ' A request with no Referer header, such as a typed URL, returns False. The call also
        ' needs an active HttpContext; outside a request HttpContext.Current is Nothing and this
        ' line throws.
        If HttpContext.Current.Request.UrlReferrer Is Nothing Then Return False
        Dim url As String = HttpContext.Current.Request.UrlReferrer.ToString

        ' Replace removes the scheme strings wherever they occur in the URL, not only at the
        ' start.
        url = Replace(Replace(url, "https://", ""), "http://", "")

        Dim refs() As String = Split(url, "/")

        If refs(0) = "yourdomain.com" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Inserts a user with no membership account into group 1 and returns the procedure's scalar,
    ''' or 0 on failure. Optional text fields that are blank after trimming are sent as NULL, but
    ''' non-blank values are stored untrimmed. The names, company and email are always trimmed.
    ''' </summary>
    Public Shared Function AddGenericUser(ByVal fname As String, ByVal lname As String, ByVal eml As String, ByVal cmp As String, ByVal adr As String, ByVal cty As String, ByVal ste As Integer, ByVal zip As String, ByVal phn As String) As Integer

        Dim uid As Integer
        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_InsertGenericUser")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        ' VB's Trim returns "" for Nothing, so a missing name is sent as an empty string, not
        ' NULL.
        command.Parameters.Add("@FirstName", SqlDbType.NVarChar, 50).Value = Trim(fname)
        command.Parameters.Add("@LastName", SqlDbType.NVarChar, 50).Value = Trim(lname)
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = 1
        ' No size is given here, so ADO.NET infers the parameter size from the value. The length
        ' limit is then enforced only by the database.
        command.Parameters.Add("@CompanyName", SqlDbType.NVarChar).Value = Trim(cmp)
        If Trim(adr) <> "" Then
            command.Parameters.Add("@Address", SqlDbType.NVarChar, 500).Value = adr
        Else
            command.Parameters.Add("@Address", SqlDbType.NVarChar, 500).Value = DBNull.Value
        End If
        If Trim(cty) <> "" Then
            command.Parameters.Add("@City", SqlDbType.NVarChar, 50).Value = cty
        Else
            command.Parameters.Add("@City", SqlDbType.NVarChar, 50).Value = DBNull.Value
        End If
        ' -1 means no state was chosen and is sent as NULL. Any other number, including 0, is
        ' passed through as a state id.
        If ste <> -1 Then
            command.Parameters.Add("@State", SqlDbType.Int).Value = ste
        Else
            command.Parameters.Add("@State", SqlDbType.Int).Value = DBNull.Value
        End If
        If Trim(zip) <> "" Then
            command.Parameters.Add("@Zip", SqlDbType.NVarChar, 20).Value = zip
        Else
            command.Parameters.Add("@Zip", SqlDbType.NVarChar, 20).Value = DBNull.Value
        End If
        If Trim(phn) <> "" Then
            command.Parameters.Add("@Phone", SqlDbType.NVarChar, 20).Value = phn
        Else
            command.Parameters.Add("@Phone", SqlDbType.NVarChar, 20).Value = DBNull.Value
        End If
        command.Parameters.Add("@Email", SqlDbType.NVarChar, 50).Value = Trim(eml)
        ' The output parameter is declared, but this method never reads it. The result comes from
        ' the first column of the first row returned.
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        uid = 0

        Try
            connection.Open()
            ' The Object result is converted to Integer when assigned. No row gives Nothing, which
            ' becomes 0. A numeric identity value is converted to its integer. DBNull throws
            ' InvalidCastException, which is logged and leaves uid at 0.
            uid = command.ExecuteScalar()
        Catch ex As Exception
            ' The full exception text, including the stack trace, goes to the log and is then
            ' swallowed. The caller sees only the 0 result.
            log.Error("ERROR * " & ex.ToString())
        Finally
            ' Runs whether Open, the call or the conversion failed. Closing a connection that
            ' never opened does no harm.
            connection.Close()
            command.Dispose()
        End Try

        Return uid

    End Function

    ''' <summary>
    ''' Returns the group id for a membership account GUID, or 0 when the call fails or finds no
    ''' row.
    ''' </summary>
    Public Shared Function GetGroupIDByUserID(ByVal uid As String) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetGroupIDForUser")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        ' The GUID string is parsed while the parameter is built, before the Try. A malformed uid
        ' throws FormatException and Nothing throws ArgumentNullException, and both reach the
        ' caller instead of giving 0. Every GUID-taking method here has the same behavior.
        command.Parameters.Add("@UserID", SqlDbType.UniqueIdentifier).Value = New System.Guid(uid)

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Maps a membership GUID to the internal integer user id, returning 0 on failure or when
    ''' nothing matches. The GUID is parsed outside the Try, as in GetGroupIDByUserID.
    ''' </summary>
    Public Shared Function GetUserIDByMembershipID(ByVal uid As String) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetUserIDByMembership")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.UniqueIdentifier).Value = New System.Guid(uid)

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Loads group details for a membership GUID into the shared fields instead of returning them.
    ''' After the call, read aUserID, groupid, groupname and grouplogo on the same thread. If no row
    ''' matches, all four keep whatever this thread last stored.
    ''' </summary>
    Public Shared Sub GetUserGroupInfo(ByVal uid As String)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetUserGroupInfo")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@MembershipID", SqlDbType.UniqueIdentifier).Value = New System.Guid(uid)

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            ' Only the first row is read; any further rows from the procedure are ignored.
            If dr.HasRows Then
                dr.Read()
                aUserID = dr.Item("UserID")
                ' groupid is a String field, so the integer column is stored as text: 12 becomes
                ' "12".
                groupid = dr.Item("GroupID")
                groupname = dr.Item("GroupName")
                ' A NULL logo becomes Nothing, not String.Empty, so callers must check for Nothing
                ' before building a path from it.
                grouplogo = If(IsDBNull(dr.Item("GroupLogo")), Nothing, dr.Item("GroupLogo"))
                dr.Close()
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the procedure's scalar for the trimmed group name, or 0 when the call fails or
    ''' returns no row. A caller that reads 0 as "name is free" cannot tell it apart from a database
    ''' error.
    ''' </summary>
    Public Shared Function CheckGroupName(ByVal gName As String) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_CheckGroupName")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupName", SqlDbType.NVarChar, 50).Value = Trim(gName)

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result


    End Function

    ''' <summary>
    ''' Creates a group linked to the membership GUID and returns the procedure's scalar, or 0 on
    ''' failure. uid is parsed outside the Try.
    ''' </summary>
    Public Shared Function AddGroupAccount(ByVal gName As String, ByVal uid As String, ByVal logo As String) As Integer

        Dim gid As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddGroup")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupName", SqlDbType.NVarChar, 50).Value = Trim(gName)
        command.Parameters.Add("@UserID", SqlDbType.UniqueIdentifier).Value = New System.Guid(uid)
        ' VB string equality treats Nothing as "", so both Nothing and an empty logo are sent as
        ' NULL.
        If logo = String.Empty Then
            command.Parameters.Add("@GroupLogo", SqlDbType.VarChar, 50).Value = DBNull.Value
        Else
            command.Parameters.Add("@GroupLogo", SqlDbType.VarChar, 50).Value = logo
        End If
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        gid = 0

        Try
            connection.Open()
            gid = command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return gid
    End Function

    ''' <summary>
    ''' Returns 1 when the update ran without an exception, however many rows it changed, and 0 when
    ''' it threw. Unlike AddGroupAccount, glogo is sent as given, with no empty-to-NULL mapping.
    ''' </summary>
    Public Shared Function UpdateGroupLogo(ByVal gid As Integer, ByVal glogo As String) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_UpdateGroupLogo")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid
        command.Parameters.Add("@GroupLogo", SqlDbType.VarChar, 50).Value = glogo

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            command.ExecuteNonQuery()
            result = 1
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Checks a trimmed login name. It returns 0 on error, the same convention as CheckGroupName.
    ''' </summary>
    Public Shared Function CheckLoginName(ByVal lName As String) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_CheckLoginName")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserName", SqlDbType.NVarChar, 256).Value = Trim(lName)

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Checks a trimmed email the same way. A 0 result can mean either no match or a failed query.
    ''' </summary>
    Public Shared Function CheckMemberEmail(ByVal eml As String) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_CheckMemberEmail")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@Email", SqlDbType.NVarChar, 256).Value = Trim(eml)

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Creates an ASP.NET membership account and returns a message for the user instead of a status
    ''' code. status starts at its default value, MembershipCreateStatus.Success (0). So when
    ''' CreateUser throws nothing, the first Case returns the success text.
    ''' </summary>
    Public Shared Function AddGroupLogin(ByVal lname As String, ByVal pwd As String, ByVal eml As String) As String

        Dim status As MembershipCreateStatus

        Try
            Membership.CreateUser(lname, pwd, eml)

        Catch ex As MembershipCreateUserException
            ' CreateUser signals rejections such as a duplicate name by throwing
            ' MembershipCreateUserException. Its StatusCode picks the message below.
            status = ex.StatusCode
            log.Error("Group Membership Account Creation ERROR * " & ex.ToString())
        Catch ex As Exception
            ' Any other exception, such as a database or configuration failure, is reported as
            ' ProviderError.
            status = MembershipCreateStatus.ProviderError
            log.Error("Group Membership Account Creation ERROR * " & ex.ToString())
        End Try

        ' Only text is returned, so any code that branches on the outcome depends on these exact
        ' strings. Rewording one changes that code's behavior.
        Select Case status
            Case MembershipCreateStatus.Success
                Return "Account Creation was successful."
            Case MembershipCreateStatus.DuplicateUserName
                Return "Username already exists. Please enter a different user name."
            Case MembershipCreateStatus.DuplicateEmail
                Return "A username for that e-mail address already exists. Please enter a different e-mail address."
            Case MembershipCreateStatus.InvalidPassword
                Return "The password provided is invalid. Please enter a valid password value."
            Case MembershipCreateStatus.InvalidEmail
                Return "The e-mail address provided is invalid. Please check the value and try again."
            Case MembershipCreateStatus.InvalidAnswer
                Return "The password retrieval answer provided is invalid. Please check the value and try again."
            Case MembershipCreateStatus.InvalidQuestion
                Return "The password retrieval question provided is invalid. Please check the value and try again."
            Case MembershipCreateStatus.InvalidUserName
                Return "The user name provided is invalid. Please check the value and try again."
            Case MembershipCreateStatus.ProviderError
                Return "The authentication provider returned an error. Please verify your entry and try again. If the problem persists, please contact your system administrator."
            Case MembershipCreateStatus.UserRejected
                Return "The user creation request has been canceled. Please verify your entry and try again. If the problem persists, please contact your system administrator."
            Case Else
                Return "An unknown error occurred. Please verify your entry and try again. If the problem persists, please contact your system administrator."
        End Select

    End Function

    ''' <summary>
    ''' Sets a new password without knowing the old one. ResetPassword creates and returns a random
    ''' password, which is then passed as the "old" password to ChangePassword. The provider must
    ''' allow password reset without a security answer; otherwise ResetPassword throws and the
    ''' method returns False.
    ''' </summary>
    Public Shared Function ChangeMembershipPassword(ByVal unm As String, ByVal pwd As String) As Boolean

        Dim result As Boolean = True
        Try
            ' GetUser returns Nothing for an unknown name. The next line then throws
            ' NullReferenceException, and the method reports False.
            Dim mu As MembershipUser = Membership.GetUser(unm)

            mu.ChangePassword(mu.ResetPassword(), pwd)
        Catch ex As Exception
            log.Error("ERROR * Changing Password " + ex.ToString())
            ' The failure is also emailed. SendEmail has no Try of its own, so a mail error here
            ' escapes this Catch and reaches the caller instead of returning False.
            SendEmail("yourname@yourdomain.com", "Training Change Password Error", "Error: " + ex.ToString())
            result = False
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Inserts a user linked to a membership GUID and returns the procedure's scalar, or 0 on
    ''' failure. Unlike AddGenericUser, optional strings become NULL only when they are Nothing. An
    ''' empty string is stored as "", and only the names and email are trimmed.
    ''' </summary>
    Public Shared Function AddGroupUser(ByVal muid As String, ByVal fn As String, ByVal ln As String, ByVal gid As Integer, ByVal cnm As String, ByVal adr As String, ByVal cty As String, ByVal ste As Integer, ByVal zip As String, ByVal phn As String, ByVal eml As String, ByVal scd As String, ByVal act As Integer) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddGroupUser")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@MembershipID", SqlDbType.UniqueIdentifier).Value = New System.Guid(muid)
        command.Parameters.Add("@FirstName", SqlDbType.NVarChar, 50).Value = Trim(fn)
        command.Parameters.Add("@LastName", SqlDbType.NVarChar, 50).Value = Trim(ln)
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid
        If IsNothing(cnm) = True Then
            command.Parameters.Add("@CompanyName", SqlDbType.NVarChar, 150).Value = DBNull.Value
        Else
            command.Parameters.Add("@CompanyName", SqlDbType.NVarChar, 150).Value = cnm
        End If
        If IsNothing(adr) = True Then
            command.Parameters.Add("@Address", SqlDbType.NVarChar, 500).Value = DBNull.Value
        Else
            command.Parameters.Add("@Address", SqlDbType.NVarChar, 500).Value = adr
        End If
        If IsNothing(cty) = True Then
            command.Parameters.Add("@City", SqlDbType.NVarChar, 50).Value = DBNull.Value
        Else
            command.Parameters.Add("@City", SqlDbType.NVarChar, 50).Value = cty
        End If
        ' -1 again means no state and is sent as NULL, matching the stateid value GetUserInfo
        ' produces.
        If ste = -1 Then
            command.Parameters.Add("@State", SqlDbType.Int).Value = DBNull.Value
        Else
            command.Parameters.Add("@State", SqlDbType.Int).Value = ste
        End If
        If IsNothing(zip) = True Then
            command.Parameters.Add("@Zip", SqlDbType.NVarChar, 20).Value = DBNull.Value
        Else
            command.Parameters.Add("@Zip", SqlDbType.NVarChar, 20).Value = zip
        End If
        If IsNothing(phn) = True Then
            command.Parameters.Add("@Phone", SqlDbType.NVarChar, 20).Value = DBNull.Value
        Else
            command.Parameters.Add("@Phone", SqlDbType.NVarChar, 20).Value = phn
        End If
        command.Parameters.Add("@Email", SqlDbType.NVarChar, 50).Value = Trim(eml)
        ' Only exactly 1 counts as active. 0, 2 or -1 all store false.
        If act = 1 Then
            command.Parameters.Add("@Active", SqlDbType.Bit).Value = True
        Else
            command.Parameters.Add("@Active", SqlDbType.Bit).Value = False
        End If
        If IsNothing(scd) = True Then
            command.Parameters.Add("@SiteCode", SqlDbType.NVarChar, 50).Value = DBNull.Value
        Else
            command.Parameters.Add("@SiteCode", SqlDbType.NVarChar, 50).Value = scd
        End If
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Attaches a membership GUID and email to an existing internal user id and sets Active the
    ''' same way as AddGroupUser. Returns the procedure's scalar, or 0 on failure. eml is sent
    ''' untrimmed, and muid is parsed outside the Try.
    ''' </summary>
    Public Shared Function UpdateUserWithMembership(ByVal uid As Integer, ByVal muid As String, ByVal eml As String, ByVal act As Integer) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_UpdateUserForMembership")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@MembershipID", SqlDbType.UniqueIdentifier).Value = New System.Guid(muid)
        command.Parameters.Add("@Email", SqlDbType.NVarChar, 50).Value = eml
        If act = 1 Then
            command.Parameters.Add("@Active", SqlDbType.Bit).Value = True
        Else
            command.Parameters.Add("@Active", SqlDbType.Bit).Value = False
        End If
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Loads one user's contact details into the shared fields. Unlike GetUserInfo, State goes into
    ''' the text field state ("" when NULL) rather than stateid. membershipid, groupid, sitecode and
    ''' active are not touched, so they keep earlier values on this thread.
    ''' </summary>
    Public Shared Sub GetUserForReview(ByVal uid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetAccessReviewUser")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                ' FirstName, LastName and Email are read without NULL checks. A NULL in any of
                ' them throws on conversion and is logged, and the fields after it are not set in
                ' this call.
                firstname = dr.Item("FirstName")
                lastname = dr.Item("LastName")

                If dr.Item("Address") Is DBNull.Value Then
                    address = String.Empty
                Else
                    address = dr.Item("Address")
                End If

                If dr.Item("City") Is DBNull.Value Then
                    city = String.Empty
                Else
                    city = dr.Item("City")
                End If

                ' state is a String, so a numeric state id is stored as text: 5 becomes "5".
                If dr.Item("State") Is DBNull.Value Then
                    state = String.Empty
                Else
                    state = dr.Item("State")
                End If

                If dr.Item("Zip") Is DBNull.Value Then
                    zipcode = String.Empty
                Else
                    zipcode = dr.Item("Zip")
                End If

                If dr.Item("Phone") Is DBNull.Value Then
                    phone = String.Empty
                Else
                    phone = dr.Item("Phone")
                End If

                email = dr.Item("Email")
                ' Same NULL-to-empty rule as the fields above, written as an inline If.
                company = If(IsDBNull(dr.Item("CompanyName")), String.Empty, dr.Item("CompanyName"))

                ' A NULL CreatedDate cannot convert to DateTime. It throws and is logged like the
                ' name fields.
                createddate = dr.Item("CreatedDate")
                dr.Close()
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the full set of shared user fields for an internal id. The values line up with
    ''' UpdateUserInfo's parameters (stateid -1 for no state, active 1 or 0), so a caller can load,
    ''' edit and save them back. If no row matches, nothing is changed.
    ''' </summary>
    Public Shared Sub GetUserInfo(ByVal uid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetUserInformation")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                ' ToString gives the GUID's text form, which the GUID-taking methods here can
                ' parse again. A NULL MembershipID becomes "", which those methods cannot parse.
                membershipid = dr.Item("MembershipID").ToString
                firstname = dr.Item("FirstName")
                lastname = dr.Item("LastName")
                groupid = dr.Item("GroupID")

                If dr.Item("Address") Is DBNull.Value Then
                    address = String.Empty
                Else
                    address = dr.Item("Address")
                End If

                If dr.Item("City") Is DBNull.Value Then
                    city = String.Empty
                Else
                    city = dr.Item("City")
                End If

                ' Unlike the text fields, a missing state becomes -1 rather than "". This keeps it
                ' compatible with the -1 check in the save methods.
                If dr.Item("State") Is DBNull.Value Then
                    stateid = -1
                Else
                    stateid = dr.Item("State")
                End If

                If dr.Item("Zip") Is DBNull.Value Then
                    zipcode = String.Empty
                Else
                    zipcode = dr.Item("Zip")
                End If

                If dr.Item("Phone") Is DBNull.Value Then
                    phone = String.Empty
                Else
                    phone = dr.Item("Phone")
                End If

                email = dr.Item("Email")

                If dr.Item("CompanyName") Is DBNull.Value Then
                    company = String.Empty
                Else
                    company = dr.Item("CompanyName")
                End If

                createddate = dr.Item("CreatedDate")

                If dr.Item("SiteCode") Is DBNull.Value Then
                    sitecode = String.Empty
                Else
                    sitecode = dr.Item("SiteCode")
                End If

                ' The Active bit is reduced to the same 1 or 0 integer that AddGroupUser and
                ' UpdateUserInfo accept as act.
                If dr.Item("Active") = True Then
                    active = 1
                Else
                    active = 0
                End If
                dr.Close()
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Runs the delete procedure for an internal user id. The scalar result is ignored and errors
    ''' are only logged, so the caller gets no signal of success or failure.
    ''' </summary>
    Public Shared Sub DeleteNonMemberUser(ByVal uid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteUserNoMembership")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid

        Try
            connection.Open()
            command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Removes every user of a group. For each row it deletes the user's quiz and module data, then
    ''' the membership account by UserName, then the user row, in that order. The group row, its
    ''' module links and its own login are left in place; DeleteGroupModules, DeleteGroupLogin and
    ''' DeleteGroupByID remove those.
    ''' </summary>
    Public Shared Sub DeleteGroupUsersAndData(ByVal gid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetGroupUsersInfo")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid

        Try
            connection.Open()
            ' The open reader keeps this connection busy for the whole loop. That is why each
            ' delete helper called inside it opens its own connection instead of using this one.
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    ' DeleteUserQuizModuleData and DeleteUserByID catch and log their own errors,
                    ' so a failure in them does not stop the loop. An exception from
                    ' Membership.DeleteUser, or from converting a NULL UserID, reaches the outer
                    ' Catch. That ends the loop and leaves the remaining users in place.
                    DeleteUserQuizModuleData(dr.Item("UserID"))
                    Membership.DeleteUser(dr.Item("UserName"))
                    DeleteUserByID(dr.Item("UserID"))
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes one user's quiz and module data by internal id. DeleteGroupUsersAndData calls it
    ''' first for each user.
    ''' </summary>
    Public Shared Sub DeleteUserQuizModuleData(ByVal uid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteQuizModuleDataByUserID")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes a user's quiz data through a separate procedure. Like the other deletes, it returns
    ''' nothing and only logs failures.
    ''' </summary>
    Public Shared Sub DeleteAllUserQuizData(ByVal uid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteAllUserQuizData")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Deletes the user row itself. DeleteGroupUsersAndData calls it last for each user, after the
    ''' user's data and membership account are gone.
    ''' </summary>
    Public Shared Sub DeleteUserByID(ByVal uid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteUserByID")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Removes all module links for a group in one call. AddGroupModule can then add a fresh set.
    ''' </summary>
    Public Shared Sub DeleteGroupModules(ByVal gid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteGroupModuleXRef")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the group's login name and deletes that membership account. If the lookup returns
    ''' no row, unm is Nothing and Membership.DeleteUser throws ArgumentNullException. A NULL name
    ''' fails the String conversion instead. Both are logged and swallowed.
    ''' </summary>
    Public Shared Sub DeleteGroupLogin(ByVal gid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetGroupLoginName")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid

        Try
            connection.Open()
            ' The same procedure as GetGroupLogin. Calling that method would give "" on failure
            ' instead of Nothing.
            Dim unm As String = command.ExecuteScalar

            Membership.DeleteUser(unm)

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Returns the group's login name, or String.Empty if the call fails. A query with no row sets
    ''' unm to Nothing, so callers should test with String.IsNullOrEmpty.
    ''' </summary>
    Public Shared Function GetGroupLogin(ByVal gid As Integer) As String

        Dim unm As String = String.Empty

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetGroupLoginName")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid

        Try
            connection.Open()
            unm = command.ExecuteScalar

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return unm

    End Function

    ''' <summary>
    ''' Returns the login name for an internal user id, following the same "" on failure and Nothing
    ''' on no row pattern as GetGroupLogin.
    ''' </summary>
    Public Shared Function GetUserLogin(ByVal uid As Integer) As String

        Dim unm As String = String.Empty

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetGroupUserLoginName")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid

        Try
            connection.Open()
            unm = command.ExecuteScalar

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return unm

    End Function

    ''' <summary>
    ''' Deletes the group row only. Users, module links and the group login are removed by the
    ''' separate methods above.
    ''' </summary>
    Public Shared Sub DeleteGroupByID(ByVal gid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteGroupByID")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Saves edits for an existing user. Optional strings equal to "" or Nothing become NULL,
    ''' because VB's &lt;&gt; treats Nothing as "". Whitespace-only strings are stored as given, and
    ''' no field is trimmed, unlike the insert methods. State -1 and act values other than 1 are
    ''' handled as in AddGroupUser. Returns the procedure's scalar, or 0 on failure.
    ''' </summary>
    Public Shared Function UpdateUserInfo(ByVal uid As Integer, ByVal fn As String, ByVal ln As String, ByVal gid As Integer, ByVal adr As String, ByVal cty As String, ByVal ste As Integer, ByVal zip As String, ByVal phn As String, ByVal eml As String, ByVal scd As String, ByVal act As Integer) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_UpdateUserInfo")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@FirstName", SqlDbType.NVarChar, 50).Value = fn
        command.Parameters.Add("@LastName", SqlDbType.NVarChar, 50).Value = ln
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid
        If adr <> "" Then
            command.Parameters.Add("@Address", SqlDbType.NVarChar, 500).Value = adr
        Else
            command.Parameters.Add("@Address", SqlDbType.NVarChar, 500).Value = DBNull.Value
        End If
        If cty <> "" Then
            command.Parameters.Add("@City", SqlDbType.NVarChar, 50).Value = cty
        Else
            command.Parameters.Add("@City", SqlDbType.NVarChar, 50).Value = DBNull.Value
        End If
        If ste <> -1 Then
            command.Parameters.Add("@State", SqlDbType.Int).Value = ste
        Else
            command.Parameters.Add("@State", SqlDbType.Int).Value = DBNull.Value
        End If
        If zip <> "" Then
            command.Parameters.Add("@Zip", SqlDbType.NVarChar, 20).Value = zip
        Else
            command.Parameters.Add("@Zip", SqlDbType.NVarChar, 20).Value = DBNull.Value
        End If
        If phn <> "" Then
            command.Parameters.Add("@Phone", SqlDbType.NVarChar, 20).Value = phn
        Else
            command.Parameters.Add("@Phone", SqlDbType.NVarChar, 20).Value = DBNull.Value
        End If
        command.Parameters.Add("@Email", SqlDbType.NVarChar, 50).Value = eml
        If act = 1 Then
            command.Parameters.Add("@Active", SqlDbType.Bit).Value = True
        Else
            command.Parameters.Add("@Active", SqlDbType.Bit).Value = False
        End If
        If scd <> "" Then
            command.Parameters.Add("@SiteCode", SqlDbType.NVarChar, 50).Value = scd
        Else
            command.Parameters.Add("@SiteCode", SqlDbType.NVarChar, 50).Value = DBNull.Value
        End If
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Lists all modules as a two-column DataTable. Columns added by name only are String-typed, so
    ''' values are stored as text (ModuleID 7 becomes "7") and callers must convert them before
    ''' numeric use. A table is always returned: empty on no rows or on error, never Nothing.
    ''' </summary>
    Public Shared Function GetAllModules() As DataTable

        Dim dtmods As New DataTable

        dtmods.Columns.Add("ModuleID")
        dtmods.Columns.Add("ModuleName")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetAllModules")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtmods.NewRow
                    ' The row is filled column by column and added only after both values are set.
                    ' A conversion error stops the loop, but rows already added are kept.
                    drow("ModuleID") = dr.Item("ModuleID")
                    drow("ModuleName") = dr.Item("ModuleName")
                    dtmods.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtmods

    End Function

    ''' <summary>
    ''' Maps a membership GUID to its group id, returning 0 on failure or no row. The GUID is parsed
    ''' outside the Try, so bad input throws to the caller.
    ''' </summary>
    Public Shared Function GetGroupIDByMembershipID(ByVal muid As String) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetGroupIDByMembership")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.UniqueIdentifier).Value = New System.Guid(muid)

        Dim gid As Integer = 0

        Try
            connection.Open()
            gid = command.ExecuteScalar

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return gid

    End Function

    Public Shared Function AddGroupModule(ByVal gid As Integer, ByVal mdid As Integer) As Integer

        Dim result As Integer = 0

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_InsertGroupModule")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid
        command.Parameters.Add("@ModuleID", SqlDbType.Int).Value = mdid
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output
        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Runs the update procedure for a group and module pair, returning its scalar, or 0 on
    ''' failure.
    ''' </summary>
    Public Shared Function UpdateGroupModule(ByVal gid As Integer, ByVal mdid As Integer) As Integer

        Dim result As Integer = 0

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_UpdateGroupModule")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid
        command.Parameters.Add("@ModuleID", SqlDbType.Int).Value = mdid
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output
        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Lists quizzes for selection. The literal entity text "&amp;trade;" and "&amp;reg;" is
    ''' removed from names, so "Safety&amp;trade; Basics" becomes "Safety Basics". GetModuleQuizzes
    ''' does not strip these, so the same quiz can read differently in the two lists.
    ''' </summary>
    Public Shared Function GetAllQuizzes() As DataTable

        Dim dtmods As New DataTable

        dtmods.Columns.Add("QuizID")
        dtmods.Columns.Add("QuizName")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetAllQuizzes")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim qn As String
                    ' A NULL QuizName fails the String conversion and ends the loop. Rows already
                    ' added are still returned.
                    qn = dr.Item("QuizName")
                    qn = Replace(qn, "&trade;", "")
                    qn = Replace(qn, "&reg;", "")
                    Dim drow As DataRow = dtmods.NewRow
                    drow("QuizID") = dr.Item("QuizID")
                    drow("QuizName") = qn
                    dtmods.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtmods

    End Function

    ''' <summary>
    ''' Lists videos, removing the same "&amp;trade;" and "&amp;reg;" text from names as
    ''' GetAllQuizzes. IDs are stored as strings in the String-typed columns.
    ''' </summary>
    Public Shared Function GetAllVideos() As DataTable

        Dim dtvids As New DataTable

        dtvids.Columns.Add("VideoID")
        dtvids.Columns.Add("VideoName")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetAllVideos")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim vn As String
                    vn = dr.Item("VideoName")
                    vn = Replace(vn, "&trade;", "")
                    vn = Replace(vn, "&reg;", "")
                    Dim drow As DataRow = dtvids.NewRow
                    drow("VideoID") = dr.Item("VideoID")
                    drow("VideoName") = vn
                    dtvids.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtvids

    End Function

    ''' <summary>
    ''' Creates a module and returns the scalar id. mdid starts at Integer's default of 0, which is
    ''' also what a failed call returns.
    ''' </summary>
    Public Shared Function AddModuleGetID(ByVal mname As String) As Integer

        Dim mdid As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddModule")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@ModuleName", SqlDbType.NVarChar, 150).Value = mname

        Try
            connection.Open()
            mdid = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return mdid

    End Function

    ''' <summary>
    ''' Adds one quiz to a module. Errors are only logged, so a failed link goes unnoticed by the
    ''' caller.
    ''' </summary>
    Public Shared Sub AddQuizToModule(ByVal mdid As Integer, ByVal qid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddQuizForModule")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@ModuleID", SqlDbType.Int).Value = mdid
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Adds one video to a module. As with quizzes, failures are only logged.
    ''' </summary>
    Public Shared Sub AddVideoToModule(ByVal mdid As Integer, ByVal vid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddVideoForModule")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@ModuleID", SqlDbType.Int).Value = mdid
        command.Parameters.Add("@VideoID", SqlDbType.Int).Value = vid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Renames a group. The procedure's scalar is treated as an error code, where 0 means success
    ''' and gives True. A call that returns no row gives Nothing, which converts to 0 and also
    ''' counts as success. An exception sets err to 1 and gives False.
    ''' </summary>
    Public Shared Function UpdateGroupName(ByVal gnm As String, ByVal gid As Integer) As Boolean

        Dim result As Boolean = False

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_UpdateGroupName")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupName", SqlDbType.NVarChar, 50).Value = gnm
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        Dim err As Integer = 0

        Try
            connection.Open()
            err = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
            ' This forces a failure result, since err would otherwise keep its initial 0 and read
            ' as success.
            err = 1
        Finally
            connection.Close()
            command.Dispose()
        End Try

        If err = 0 Then
            result = True
        End If

        Return result

    End Function

    ''' <summary>
    ''' Fills aUserID, firstname and lastname for an email. Unlike the other loaders, it clears them
    ''' when nothing matches (aUserID 0, names Nothing), so a caller can test aUserID = 0 for "not
    ''' found". After an exception the fields keep their earlier values.
    ''' </summary>
    Public Shared Sub GetUserIDByEmail(ByVal eml As String)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetUserIDByEmail")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@Email", SqlDbType.NVarChar, 50).Value = eml

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                aUserID = dr.Item("UserID")
                firstname = dr.Item("FirstName")
                lastname = dr.Item("LastName")
                dr.Close()
            Else
                firstname = Nothing
                lastname = Nothing
                aUserID = 0

            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the quiz results of every user in a group with a single procedure call. Users and
    ''' their accounts are kept.
    ''' </summary>
    Public Shared Sub DeleteGroupUserResults(ByVal gid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteGroupUserQuizResults")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Creates a video record and returns its scalar id, or 0 on failure. AddVideoFile attaches
    ''' files to that id.
    ''' </summary>
    Public Shared Function AddNewVideo(ByVal vnm As String) As Integer

        Dim vid As Integer
        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddNewVideo")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@VideoName", SqlDbType.NVarChar, 150).Value = vnm

        vid = 0

        Try
            connection.Open()
            vid = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return vid

    End Function

    ''' <summary>
    ''' Adds one file (description, format, path) to a video and returns the scalar file id, or 0 on
    ''' failure. GetVideoFilesForVideo and GetVideoInfo read these rows back.
    ''' </summary>
    Public Shared Function AddVideoFile(ByVal vid As Integer, ByVal desc As String, ByVal fmt As String, ByVal path As String) As Integer

        Dim fid As Integer
        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddNewVideoFile")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@VideoID", SqlDbType.Int).Value = vid
        command.Parameters.Add("@Description", SqlDbType.NVarChar, 150).Value = desc
        command.Parameters.Add("@Format", SqlDbType.NVarChar, 150).Value = fmt
        command.Parameters.Add("@FilePath", SqlDbType.NVarChar, 150).Value = path
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        fid = 0

        Try
            connection.Open()
            fid = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return fid

    End Function

    ''' <summary>
    ''' Creates a quiz and returns its scalar id, or 0 on failure. pp is a whole percentage such as
    ''' 75, which GetPassingPercentage divides by 100. cim is sent as the CertificateImage value, a
    ''' file name under images/ like the one CreateCertificate loads.
    ''' </summary>
    Public Shared Function AddNewQuiz(ByVal qnm As String, ByVal pp As Integer, ByVal cim As String) As Integer

        Dim qid As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddNewQuiz")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuizName", SqlDbType.NVarChar, 120).Value = qnm
        command.Parameters.Add("@PassPercentage", SqlDbType.Int).Value = pp
        command.Parameters.Add("@CertificateImage", SqlDbType.NVarChar, 256).Value = cim
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        qid = 0

        Try
            connection.Open()
            qid = command.ExecuteScalar

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return qid


    End Function

    ''' <summary>
    ''' Deletes a quiz with one procedure call. The scalar result is discarded and failures are only
    ''' logged.
    ''' </summary>
    Public Shared Sub DeleteQuiz(ByVal qid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteQuizAndAllRelated")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Try
            connection.Open()
            command.ExecuteScalar()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Updates a quiz's name, pass percentage and certificate image, returning the procedure's
    ''' scalar, or 0 on failure. The values follow the same rules as in AddNewQuiz.
    ''' </summary>
    Public Shared Function UpdateQuizInfo(ByVal qid As Integer, ByVal qnm As String, ByVal pp As Integer, ByVal cim As String) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_UpdateQuiz")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid
        command.Parameters.Add("@QuizName", SqlDbType.NVarChar, 120).Value = qnm
        command.Parameters.Add("@PassPercentage", SqlDbType.Int).Value = pp
        command.Parameters.Add("@CertificateImage", SqlDbType.NVarChar, 256).Value = cim
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Creates a question and returns its scalar id, or 0 on failure. An empty image name is stored
    ''' as NULL. Image placement is accepted only as 0 or 1; any other value, such as -1 or 2, is
    ''' stored as NULL.
    ''' </summary>
    Public Shared Function AddNewQuestionData(ByVal q As String, ByVal img As String, ByVal plc As Integer) As Integer

        Dim qsid As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_InsertQuestionData")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@Question", SqlDbType.NVarChar, 1500).Value = q
        If img <> "" Then
            command.Parameters.Add("@QuestionImage", SqlDbType.NVarChar, 256).Value = img
        Else
            command.Parameters.Add("@QuestionImage", SqlDbType.NVarChar, 256).Value = DBNull.Value
        End If
        If plc = 1 Or plc = 0 Then
            command.Parameters.Add("@ImagePlacement", SqlDbType.Int).Value = plc
        Else
            command.Parameters.Add("@ImagePlacement", SqlDbType.Int).Value = DBNull.Value
        End If
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        qsid = 0

        Try
            connection.Open()
            qsid = command.ExecuteScalar

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return qsid

    End Function

    ''' <summary>
    ''' Returns a three-element String array, because VB's (2) is the upper bound, not the length.
    ''' Index 0 holds the question text, 1 the image name or "", and 2 the placement as text ("0" or
    ''' "1") or "". The declared type is Array, so callers cast it to String() or index it
    ''' late-bound. With no matching row, all three elements stay Nothing.
    ''' </summary>
    Public Shared Function GetQuestionData(ByVal qsid As Integer) As Array

        Dim aQsInfo(2) As String

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetQuestionData")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsid
        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                aQsInfo(0) = dr.Item("Question")

                If dr.Item("QuestionImage") Is DBNull.Value Then
                    aQsInfo(1) = String.Empty
                Else
                    aQsInfo(1) = dr.Item("QuestionImage")
                End If

                If dr.Item("ImagePlacement") Is DBNull.Value Then
                    aQsInfo(2) = String.Empty
                Else
                    ' The integer placement is converted to text for the String array: 1 becomes
                    ' "1".
                    aQsInfo(2) = dr.Item("ImagePlacement")
                End If
                dr.Close()
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return aQsInfo
    End Function

    ''' <summary>
    ''' Updates a question with the same mapping as AddNewQuestionData: placement 0 or 1 is kept,
    ''' anything else becomes NULL, and an empty image name becomes NULL.
    ''' </summary>
    Public Shared Function UpdateQuestionData(ByVal qsid As Integer, ByVal q As String, ByVal img As String, ByVal plc As Integer) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_UpdateQuestionData")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsid
        command.Parameters.Add("@Question", SqlDbType.NVarChar, 1500).Value = q
        If img <> "" Then
            command.Parameters.Add("@QuestionImage", SqlDbType.NVarChar, 256).Value = img
        Else
            command.Parameters.Add("@QuestionImage", SqlDbType.NVarChar, 256).Value = DBNull.Value
        End If
        If plc = 1 Or plc = 0 Then
            command.Parameters.Add("@ImagePlacement", SqlDbType.Int).Value = plc
        Else
            command.Parameters.Add("@ImagePlacement", SqlDbType.Int).Value = DBNull.Value
        End If
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Deletes a question by id and returns the procedure's scalar, or 0 on failure.
    ''' </summary>
    Public Shared Function DeleteQuestionByID(ByVal qsid As Integer) As Integer

        Dim result As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteQuizQuestion")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsid
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Inserts answer text on its own and returns its id, or 0 on failure. The answer is linked to
    ''' a quiz and question only through InsertQuizQAXRef.
    ''' </summary>
    Public Shared Function InsertNewAnswer(ByVal ans As String) As Integer

        Dim aid As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_InsertNewAnswer")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@Answer", SqlDbType.NVarChar, 150).Value = ans
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output


        aid = 0

        Try
            connection.Open()
            aid = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return aid
    End Function

    ''' <summary>
    ''' Changes an answer's text in place. Every quiz link to that answer id sees the new text.
    ''' </summary>
    Public Shared Function UpdateQuizAnswer(ByVal aid As Integer, ByVal ans As String) As Integer

        Dim result As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_UpdateAnswer")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@AnswerID", SqlDbType.Int).Value = aid
        command.Parameters.Add("@Answer", SqlDbType.NVarChar, 150).Value = ans
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output


        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Deletes an answer by id, only logging failures.
    ''' </summary>
    Public Shared Sub DeleteQuizAnswer(ByVal aid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteAnswer")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@AnswerID", SqlDbType.Int).Value = aid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try


    End Sub

    ''' <summary>
    ''' Records one answer choice for a question within a quiz. ca marks the choice as correct, aod
    ''' is its position among the answers, and qod is the question's position in the quiz. A
    ''' question with four answers needs four calls, each repeating the same qod.
    ''' </summary>
    Public Shared Function InsertQuizQAXRef(ByVal qid As Integer, ByVal qsid As Integer, ByVal aid As Integer, ByVal ca As Boolean, ByVal aod As Integer, ByVal qod As Integer) As Integer

        Dim result As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_AddQuizQAXRef")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsid
        command.Parameters.Add("@AnswerID", SqlDbType.Int).Value = aid
        command.Parameters.Add("@CorrectAnswer", SqlDbType.Bit).Value = ca
        command.Parameters.Add("@AnswerOrder", SqlDbType.Int).Value = aod
        command.Parameters.Add("@QuestionOrder", SqlDbType.Int).Value = qod
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Removes a question's link to one quiz, returning the procedure's scalar, or 0 on failure.
    ''' </summary>
    Public Shared Function DeleteXRefQuizQuest(ByVal qid As Integer, ByVal qsid As Integer) As Integer

        Dim result As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteXRefQuestionForQuiz")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsid
        command.Parameters.Add("@iError", SqlDbType.Int).Direction = ParameterDirection.Output

        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Removes the link for a single answer under one question of one quiz. The answer row itself
    ''' stays.
    ''' </summary>
    Public Shared Sub DeleteQuizAnsQuesXRef(ByVal qid As Integer, ByVal qsid As Integer, ByVal aid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteAnswerXRefForQuizQuestion")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsid
        command.Parameters.Add("@AnswerID", SqlDbType.Int).Value = aid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Lists the modules assigned to a group, using the same String-typed columns as GetAllModules.
    ''' </summary>
    Public Shared Function GetModulesForGroup(ByVal gid As Integer) As DataTable

        Dim dtmods As New DataTable

        dtmods.Columns.Add("ModuleID")
        dtmods.Columns.Add("ModuleName")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetModulesForGroup")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@GroupID", SqlDbType.Int).Value = gid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtmods.NewRow
                    drow("ModuleID") = dr.Item("ModuleID")
                    drow("ModuleName") = dr.Item("ModuleName")
                    dtmods.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtmods

    End Function

    ''' <summary>
    ''' Lists the quizzes in a module. Names are copied unchanged, so any "&amp;trade;" or
    ''' "&amp;reg;" text stays in them.
    ''' </summary>
    Public Shared Function GetModuleQuizzes(ByVal modid As Integer) As DataTable

        Dim dtmqs As New DataTable

        dtmqs.Columns.Add("QuizID")
        dtmqs.Columns.Add("QuizName")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetQuizzesForModule")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@ModuleID", SqlDbType.Int).Value = modid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtmqs.NewRow
                    drow("QuizID") = dr.Item("QuizID")
                    drow("QuizName") = dr.Item("QuizName")
                    dtmqs.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtmqs

    End Function

    ''' <summary>
    ''' Lists the videos in a module with their names unchanged.
    ''' </summary>
    Public Shared Function GetModuleVideos(ByVal modid As Integer) As DataTable

        Dim dtmvs As New DataTable

        dtmvs.Columns.Add("VideoID")
        dtmvs.Columns.Add("VideoName")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetVideoNamesByModuleID")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@ModuleID", SqlDbType.Int).Value = modid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtmvs.NewRow
                    drow("VideoID") = dr.Item("VideoID")
                    drow("VideoName") = dr.Item("VideoName")
                    dtmvs.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtmvs

    End Function

    ''' <summary>
    ''' Lists a quiz's questions. A NULL image or placement is copied into the row as DBNull, so
    ''' callers must test for it, whereas GetQuestionData turns NULLs into "".
    ''' </summary>
    Public Shared Function GetQuizQuestionsByQuizID(ByVal qid As Integer) As DataTable

        Dim dtqs As New DataTable

        dtqs.Columns.Add("QuestionID")
        dtqs.Columns.Add("Question")
        dtqs.Columns.Add("QuestionImage")
        dtqs.Columns.Add("ImagePlacement")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetQuizQuestionsByQuizID")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtqs.NewRow
                    drow("QuestionID") = dr.Item("QuestionID")
                    drow("Question") = dr.Item("Question")
                    drow("QuestionImage") = dr.Item("QuestionImage")
                    drow("ImagePlacement") = dr.Item("ImagePlacement")
                    dtqs.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtqs

    End Function

    ''' <summary>
    ''' Lists a video's files by id and description. Their format and path come from GetVideoInfo.
    ''' </summary>
    Public Shared Function GetVideoFilesForVideo(ByVal vid As Integer) As DataTable

        Dim dtvfs As New DataTable

        dtvfs.Columns.Add("VideoFileID")
        dtvfs.Columns.Add("Description")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetVideoFilesByVideoID")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@VideoID", SqlDbType.Int).Value = vid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtvfs.NewRow
                    drow("VideoFileID") = dr.Item("VideoFileID")
                    drow("Description") = dr.Item("Description")
                    dtvfs.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtvfs

    End Function

    ''' <summary>
    ''' Lists the answers for one question within a quiz. The question id comes first here, the
    ''' reverse of the quiz-then-question order used by the other link methods.
    ''' </summary>
    Public Shared Function GetQuizQuestionAnswersByQID(ByVal qsd As Integer, ByVal qid As Integer) As DataTable

        Dim dtqas As New DataTable

        dtqas.Columns.Add("AnswerID")
        dtqas.Columns.Add("Answer")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetQuizQuestionAnswersByQID")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsd
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtqas.NewRow
                    drow("AnswerID") = dr.Item("AnswerID")
                    drow("Answer") = dr.Item("Answer")
                    dtqas.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtqas

    End Function

    ''' <summary>
    ''' Returns the correct answer id for a question, looked up by question alone. caid starts at
    ''' Integer's default of 0 and stays 0 when the call fails or returns no row.
    ''' </summary>
    Public Shared Function GetCorrectAnswerToQuestion(ByVal qsd As Integer) As Integer

        Dim caid As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetCorrectAnswerIDForQuestion")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsd

        Try
            connection.Open()
            caid = command.ExecuteScalar

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return caid

    End Function

    ''' <summary>
    ''' Returns True when aid equals the stored correct answer: with a correct id of 42, aid 42
    ''' gives True and aid 17 gives False. Each call makes one database round trip.
    ''' </summary>
    Public Shared Function CheckUserQuestionResponse(ByVal qsd As Integer, ByVal aid As Integer) As Boolean

        If GetCorrectAnswerToQuestion(qsd) = aid Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Stores one response from a user. ca is supplied by the caller, for example from
    ''' CheckUserQuestionResponse.
    ''' </summary>
    Public Shared Sub InsertUserQuizQuestionResponse(ByVal uid As Integer, ByVal qid As Integer, ByVal qsd As Integer, ByVal aid As Integer, ByVal ca As Boolean)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_InsertUserQuizQuestionResponses")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsd
        command.Parameters.Add("@AnswerID", SqlDbType.Int).Value = aid
        command.Parameters.Add("@CorrectAnswer", SqlDbType.Bit).Value = ca

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Records the quiz as finished for the user, with p as the pass flag, such as the result of
    ''' CheckUserQuizPassing.
    ''' </summary>
    Public Shared Sub MarkQuizCompleteForUser(ByVal uid As Integer, ByVal qid As Integer, ByVal p As Boolean)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_MarkQuizCompleteForUser")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid
        command.Parameters.Add("@Passed", SqlDbType.Bit).Value = p

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    Public Shared Function CheckCompletedQuizForUser(ByVal uid As Integer, ByVal qid As Integer) As Boolean


        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_CheckCompletedQuizForUser")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid
        Dim result As Integer = 0
        Dim checker As Boolean = False
        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        ' Any positive scalar counts as completed. No row, zero or a failed call all give False.
        If result > 0 Then
            checker = True
        End If

        Return checker

    End Function

    ''' <summary>
    ''' Despite its name, this returns the number of correct answers needed to pass, not a
    ''' percentage: NumQuestions × PCT / 100. VB's "/" is floating-point division, so 12 questions
    ''' at 75 gives 9.0. With 7 questions at 80 it gives 5.6, which a whole-number count of correct
    ''' answers first reaches at 6.
    ''' </summary>
    Public Shared Function GetPassingPercentage(ByVal qid As Integer) As Double

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetQuizPassPercentage")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Dim nq As Integer
        Dim pct As Integer
        Dim passperc As Double

        passperc = 0

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            ' With no row, nq and pct stay 0, so the threshold is 0. CheckUserQuizPassing then
            ' returns True for any count.
            If dr.HasRows Then
                dr.Read()
                nq = dr.Item("NumQuestions")
                pct = dr.Item("PCT")
                dr.Close()
            End If

            passperc = nq * (pct / 100)
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return passperc

    End Function

    ''' <summary>
    ''' Returns the user's count of correct responses for a quiz, or 0 on failure or no row.
    ''' </summary>
    Public Shared Function GetCountUserCorrectQuizResponses(ByVal uid As Integer, ByVal qid As Integer) As Integer

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetUserCorrectQuizResponses")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Dim result As Integer
        result = 0

        Try
            connection.Open()
            result = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return result

    End Function

    Public Shared Function CheckUserQuizPassing(ByVal uid As Integer, ByVal qid As Integer) As Boolean

        Dim result As Boolean = False
        Dim reqpass, actpass As Double

        reqpass = GetPassingPercentage(qid)
        actpass = GetCountUserCorrectQuizResponses(uid, qid)

        ' Compares the user's count with the threshold using >=, so meeting it exactly passes: 9
        ' correct against 9.0 gives True, 8 gives False. The count is widened to Double so it can
        ' be compared with fractional thresholds such as 5.6.
        If actpass >= reqpass Then
            result = True
        End If

        Return result

    End Function

    ''' <summary>
    ''' Lists the questions the user answered incorrectly in a quiz, with IDs stored as strings.
    ''' </summary>
    Public Shared Function MissedQuestions(ByVal uid As Integer, ByVal qid As Integer) As DataTable

        Dim dtqs As New DataTable

        dtqs.Columns.Add("QuestionID")
        dtqs.Columns.Add("Question")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetIncorrectQuizQuestions")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtqs.NewRow
                    drow("QuestionID") = dr.Item("QuestionID")
                    drow("Question") = dr.Item("Question")
                    dtqs.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtqs

    End Function

    ''' <summary>
    ''' Returns the details of one video file id together with its video's name. Usually this is one
    ''' row, but the loop copies every row the procedure returns.
    ''' </summary>
    Public Shared Function GetVideoInfo(ByVal vif As Integer) As DataTable

        Dim dtvi As New DataTable

        dtvi.Columns.Add("VideoID")
        dtvi.Columns.Add("Description")
        dtvi.Columns.Add("Format")
        dtvi.Columns.Add("FilePath")
        dtvi.Columns.Add("VideoName")

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetVideoFileInformation")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@VideoFileID", SqlDbType.Int).Value = vif

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                While dr.Read
                    Dim drow As DataRow = dtvi.NewRow
                    drow("VideoID") = dr.Item("VideoID")
                    drow("Description") = dr.Item("Description")
                    drow("Format") = dr.Item("Format")
                    drow("FilePath") = dr.Item("FilePath")
                    drow("VideoName") = dr.Item("VideoName")
                    dtvi.Rows.Add(drow)
                End While
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return dtvi

    End Function

    ''' <summary>
    ''' Draws a certificate for a user's completed quiz and saves it as a JPEG under certs/. It
    ''' returns the file name, or "" if saving fails. The name, completion date and template image
    ''' name come from the database, and the name and date are drawn onto the template at fixed
    ''' pixel positions.
    ''' </summary>
    Public Shared Function CreateCertificate(ByVal uid As Integer, ByVal qid As Integer) As String

        Dim fullname As String = String.Empty
        ' Now is the date printed if the info query fails or returns no row.
        Dim compdate As DateTime = Now()
        Dim certpath As String
        Dim certimg As String = String.Empty
        certpath = String.Empty

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetCertificateInfo")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Try
            connection.Open()
            Dim dr As SqlDataReader = command.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                fullname = dr.Item("FullName")
                compdate = dr.Item("CompletedDate")
                certpath = dr.Item("QuizName")
                certimg = dr.Item("CertificateImage")
                dr.Close()
            End If

        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()

        End Try

        Dim templateimage As String
        ' MapPath with a relative path resolves against the current request's folder. The images
        ' and certs folders must therefore sit beside the calling page, and an active HttpContext
        ' is required.
        templateimage = HttpContext.Current.Server.MapPath("images/")

        'Load template image
        Dim objImage As New System.Drawing.Bitmap(templateimage & certimg)
        ' The Bitmap above is created outside any Try. A missing template, or an empty certimg
        ' after a failed query, throws ArgumentException to the caller. Graphics.FromImage also
        ' throws for indexed-pixel formats, so the template must be a non-indexed image.
        Dim objGraphicImage As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(objImage)

        Dim line1Text As String
        line1Text = fullname
        Dim sFontFamily As String
        sFontFamily = "Times New Roman"

        Dim objColor As System.Drawing.Color
        Dim objColorBrushWhite As New System.Drawing.SolidBrush(objColor)
        Dim objColorBrushRed As New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        Dim objFont1 As New System.Drawing.Font(sFontFamily, 36)
        Dim objPoint1 As New System.Drawing.PointF(600, 490)
        ' ShortDate follows the current thread's culture, so the printed date format changes with
        ' the server's culture setting.
        Dim compdatestr As String = FormatDateTime(compdate, DateFormat.ShortDate)


        Dim objColorBrushGreen As New System.Drawing.SolidBrush(objColor)
        Dim objColorBrushText As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim objFont2 As New System.Drawing.Font("Arial", 19)
        Dim objPoint2 As New System.Drawing.PointF(820, 738)

        objGraphicImage.FillRectangle(objColorBrushWhite, 0, 0, 468, 60)
        ' Anti-aliasing smooths text edges. It applies only to DrawString calls made after this
        ' line.
        objGraphicImage.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

        Dim sf As New StringFormat
        ' Center alignment makes objPoint1 the horizontal center of the name, so names of any
        ' length stay centered on x = 600. The date is drawn without a StringFormat and starts at
        ' x = 820.
        sf.Alignment = StringAlignment.Center

        ' The name is drawn in red at size 36 and the date in black at size 19. Both sizes are in
        ' points, so their pixel height depends on the template's resolution.
        objGraphicImage.DrawString(line1Text, objFont1, objColorBrushRed, objPoint1, sf)
        objGraphicImage.DrawString(compdatestr, objFont2, objColorBrushText, objPoint2)

        'Need to make file name unique so that one user can not access another users earned certificate
        'This will also give us the ability to re-create earned certificates and store them without any conflicts on file system.

        Dim fname As String = uid & "_" & qid & "_cert_img.jpg"

        Try
            ' Save overwrites any file of the same name, so running this again for the same user
            ' and quiz replaces the earlier image.
            objImage.Save(HttpContext.Current.Server.MapPath("certs/" & fname), ImageFormat.Jpeg)
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
            fname = String.Empty
        End Try
        ' Disposing the bitmap releases the lock GDI+ keeps on the template file while the Bitmap
        ' is alive.
        objGraphicImage.Dispose()
        objImage.Dispose()

        Return fname

    End Function

    ''' <summary>
    ''' Wraps a certificate image in a one-page PDF named uid_qid_cert.pdf in the certs folder and
    ''' returns that name, or "" on failure. cImage is a file name relative to certs/, such as the
    ''' one CreateCertificate returns. The page runs from (0,30) to (1250,1027), which is 1250 by
    ''' 997 points.
    ''' </summary>
    Public Shared Function CreatePDFCert(ByVal uid As Integer, ByVal qid As Integer, ByVal cImage As String) As String

        Dim rectangle As iTextSharp.text.Rectangle = New iTextSharp.text.Rectangle(0, 30, 1250, 1027)
        Dim document As New Document(rectangle)
        Dim path As String = HttpContext.Current.Server.MapPath("certs/")
        Dim fileName As String = uid & "_" & qid & "_cert.pdf"
        Dim stream As FileStream = Nothing
        Try
            ' FileMode.Create truncates an existing file, so generating the certificate again
            ' replaces the old PDF.
            stream = New FileStream(path & fileName, FileMode.Create)
            PdfWriter.GetInstance(document, stream)
            document.Open()
            Dim image As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(path & cImage)
            document.Add(image)
            ' Closing the document writes the PDF's final structures. With the writer's default
            ' settings it also closes the FileStream.
            document.Close()
            fileName = uid & "_" & qid & "_cert.pdf"
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
            ' On failure the stream is closed here so the file handle is released. Any partly
            ' written file stays on disk.
            If stream IsNot Nothing Then stream.Close()
            fileName = String.Empty
        End Try

        Return fileName

    End Function

    ''' <summary>
    ''' Clears one user's stored results for one quiz. Failures are only logged.
    ''' </summary>
    Public Shared Sub DeleteUserQuizData(ByVal uid As Integer, ByVal qid As Integer)

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_DeleteQuizResultsForUser")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@UserID", SqlDbType.Int).Value = uid
        command.Parameters.Add("@QuizID", SqlDbType.Int).Value = qid

        Try
            connection.Open()
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Returns a question's text. It gives "" when the call fails and Nothing when no row matches.
    ''' </summary>
    Public Shared Function GetQuestionTextByQuestionID(ByVal qsd As Integer) As String

        Dim connection As New SqlConnection(WebConfigurationManager.ConnectionStrings("Conn").ConnectionString)
        Dim command As New SqlCommand("proc_GetQuizQuestionByQuestionID")
        command.CommandType = CommandType.StoredProcedure
        command.Connection = connection
        command.Parameters.Add("@QuestionID", SqlDbType.Int).Value = qsd

        Dim vq As String = String.Empty

        Try
            connection.Open()
            vq = command.ExecuteScalar
        Catch ex As Exception
            log.Error("ERROR * " & ex.ToString())
        Finally
            connection.Close()
            command.Dispose()
        End Try

        Return vq
    End Function

    'Readies typed text to travel in a query string.
    Public Shared Function SpecialCharacters(ByVal str As String) As String
        ' UrlEncode turns spaces into "+" and reserved characters into UTF-8 %XX escapes, so "a
        ' b&c" becomes "a+b%26c". Request.QueryString decodes the value back automatically.
        Return HttpUtility.UrlEncode(str)
    End Function

End Class
End Namespace
