' Lets an admin view and change the training module assigned to one group, named by the gid and nm
' query values; if either value is missing, the page redirects to Groups.aspx. Each load shows the
' group's current module and binds its quizzes and videos to the repeaters. The module list is
' bound only on the first load. The change button saves the selected module and then reloads this
' page so the new module is shown.
Imports System.Data.SqlClient
Imports Training

Namespace Training
Public Class GroupTraining
    Inherits System.Web.UI.Page

    Public gName As String
    Dim gid As Integer
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsNothing(Request.QueryString("gid")) And Not IsNothing(Request.QueryString("nm")) Then
            'Display the module currently selected
            'Allow Admin to change or update the current selected
            gName = Request.QueryString("nm")
            gid = CInt(Request.QueryString("gid"))
            GetGroupModule()
            ' Binding only on the first load keeps the admin's dropdown choice across the
            ' postback, so btnChange_Click reads the chosen value instead of a freshly rebound
            ' default.
            If Not Page.IsPostBack Then
                BindDropDown()
            End If
        Else
            Response.Redirect("Groups.aspx")
        End If
    End Sub

    Private Sub GetGroupModule()
        Dim dtGroupModule As DataTable = Common.GetModulesForGroup(gid)
        ' If there are several rows, the label and repeaters end up showing the last one; if there
        ' are none, the label keeps its markup text and the repeaters stay unbound.
        For Each row As DataRow In dtGroupModule.Rows
            lblCurrent.Text = "Currently selected Module: <b>" & row("ModuleName") & "</b>"
            'Bind repeater for quiz
            GetModuleQuizNames(row("ModuleID"))
            GetModuleVideoNames(row("ModuleID"))
        Next
    End Sub
    Private Sub GetModuleQuizNames(mdid As Integer)
        Dim dtQuiz As DataTable = Common.GetModuleQuizzes(mdid)
        rptQuiz.DataSource = dtQuiz
        rptQuiz.DataBind()
    End Sub
    Private Sub GetModuleVideoNames(mdid As Integer)
        Dim dtVideo As DataTable = Common.GetModuleVideos(mdid)
        rptVideo.DataSource = dtVideo
        rptVideo.DataBind()
    End Sub

    Private Sub BindDropDown()
        ddlModules.DataSource = Common.GetAllModules
        ddlModules.DataTextField = "ModuleName"
        ddlModules.DataValueField = "ModuleID"
        ddlModules.DataBind()
    End Sub

    Private Sub btnChange_Click(sender As Object, e As System.EventArgs) Handles btnChange.Click
        ' Any result above zero counts as failure; zero or less counts as success.
        If Common.UpdateGroupModule(gid, ddlModules.SelectedValue) > 0 Then
            lblUpdate.Text = "<br/>Error Updating Group Module. Error has been logged."
        Else
            ' Load has already filled the label with the old module before this handler runs, so
            ' reloading the page shows the new one.
            Response.Redirect("GroupTraining.aspx?gid=" & gid & "&nm=" & Server.UrlEncode(gName))
        End If
    End Sub

    Private Sub btnAddModule_Click(sender As Object, e As EventArgs) Handles btnAddModule.Click
        Response.Redirect("AddModule.aspx")
    End Sub

End Class
End Namespace
