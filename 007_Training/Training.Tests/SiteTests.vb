' The site as a browser meets it: sign in, the login page's refusal, anonymous requests, log out, the privacy header.
<Collection("site")>
Public Class SiteTests

    <Fact>
    Public Sub AdministratorSignsInAndLandsOnTheAdminHome()
        ' Signing in follows the login redirect, so Url ends where the site sends an
        ' administrator.
        Dim b = Browser.SignedIn("admin", "Admin#2026")
        Assert.EndsWith("/admin/default.aspx", b.Url.AbsolutePath, StringComparison.OrdinalIgnoreCase)
        Assert.Contains("Training Administration", b.Text())
        Assert.Contains("AllUsers.aspx", b.Html)
    End Sub

    <Fact>
    Public Sub EveryAnswerCarriesTheCompactPrivacyPolicy()
        Using c As New HttpClient()
            ' Uses a plain client with no cookies. Single fails the test if the header is missing
            ' or appears more than once.
            Assert.Equal("CP=""IDC DSP COR ADM DEVi TAIi PSA PSD IVAi IVDi CONi HIS OUR IND CNT""", c.GetAsync(Browser.Root & "login.aspx").Result.Headers.GetValues("p3p").Single())
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordStaysOnTheLoginPage()
        Dim b As New Browser()
        b.LogIn("admin", "not-the-password")
        Assert.EndsWith("/login.aspx", b.Url.AbsolutePath)
        Assert.Contains("Your login attempt was not successful", b.Text())
    End Sub

    <Fact>
    Public Sub AnonymousRequestGoesToTheLoginPage()
        Dim b As New Browser()
        ' The protected page redirects an anonymous request to the login page.
        b.Get("admin/Groups.aspx")
        Assert.EndsWith("/login.aspx", b.Url.AbsolutePath)
        b.Get("Login.aspx")
        Assert.Contains("Login1_UserName", b.Html)
    End Sub

    <Fact>
    Public Sub LogOutEndsTheSession()
        Dim b = Browser.SignedIn("admin", "Admin#2026")
        ' Raises the login status control's postback, which logs the user out.
        b.PostBack("LoginStatus1$ctl00")
        ' With the session ended, the admin page sends the browser back to login.
        b.Get("admin/Default.aspx")
        Assert.EndsWith("/login.aspx", b.Url.AbsolutePath)
    End Sub
End Class
