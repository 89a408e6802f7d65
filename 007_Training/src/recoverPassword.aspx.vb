' Code-behind for the password recovery page; its load handler does nothing.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Training
Partial Public Class recoverPassword
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
End Namespace
