Namespace Training
Public Class _Default1
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub LoginStatus1_LoggedOut(sender As Object, e As EventArgs) Handles LoginStatus1.LoggedOut
        ' Abandoning the session on logout keeps session values from carrying over to the next
        ' login.
        Session.Abandon()
    End Sub
End Class
End Namespace
