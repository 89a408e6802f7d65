' Declares the report page with no members, leaving only base Page behaviour.
Imports System.Web
Imports System.Data.SqlClient
Namespace Training
Public Class GroupUSerReport
    Inherits System.Web.UI.Page

End Class
End Namespace
