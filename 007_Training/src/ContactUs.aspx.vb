' Code-behind for the contact page; its load handler does nothing.
Imports System.Data.SqlClient

Namespace Training
Partial Class ContactUs
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
End Namespace
