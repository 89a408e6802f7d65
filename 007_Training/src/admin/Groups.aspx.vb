' Declares the groups page; its empty Load handler runs no code.
Imports System.Data.SqlClient
Imports Training

Namespace Training
Public Class Groups
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
End Namespace
