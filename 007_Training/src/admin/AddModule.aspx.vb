Imports System
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Security

Namespace Training
Public Class AddModule
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Holds the ID of the module created by the current click, which is passed to both link
    ''' routines.
    ''' </summary>
    Dim mdid As Integer

    ''' <summary>
    ''' The lists are filled only on first load, so selections made by the user survive postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.Page.IsPostBack = False Then
            LoadQuizzes()
            LoadVideos()
        End If
    End Sub

#Region "MainCode"
    ''' <summary>
    ''' The list shows QuizName while each item's value holds QuizID, which AddTheQuizzes converts
    ''' back to Integer.
    ''' </summary>
    Private Sub LoadQuizzes()
        lbQuiz.DataSource = Common.GetAllQuizzes
        lbQuiz.DataTextField = "QuizName"
        lbQuiz.DataValueField = "QuizID"
        lbQuiz.DataBind()
    End Sub

    Private Sub LoadVideos()
        lbVideo.DataSource = Common.GetAllVideos
        lbVideo.DataTextField = "VideoName"
        lbVideo.DataValueField = "VideoID"
        lbVideo.DataBind()
    End Sub

#End Region

#Region "buttons"

    ''' <summary>
    ''' Creates the module first, then links each selected quiz and video to the new module ID. The
    ''' link steps need that ID, so this order is required.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        If Me.Page.IsValid = True Then
            If CheckListBoxes() = True Then
                mdid = CreateModule(tbMName.Text)
                AddTheQuizzes(mdid)
                AddTheVideos(mdid)
            Else
                lblMsg.Text = "You must select at least one Quiz and one Video"
            End If
        Else
            lblMsg.Text = "Validation of the form failed. Please try again."
        End If
    End Sub

    Private Function CheckListBoxes() As Boolean
        Dim result As Boolean
        ' SelectedValue is the value of the first selected item, or empty when nothing is
        ' selected, so this demands at least one selection in each list.
        If lbQuiz.SelectedValue = "" Or lbVideo.SelectedValue = "" Then
            result = False
        Else
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Hides the entry form and add button and shows the confirmation panel before inserting.
    ''' Returns the new module's ID from AddModuleGetID.
    ''' </summary>
    Private Function CreateModule(mnm As String) As Integer
        main.Visible = False
        btnAdd.Visible = False
        resp.Visible = True
        lblMsg.Visible = False

        lblResponse.Text = "Module -" + tbMName.Text + "- has been added."
        Return Common.AddModuleGetID(tbMName.Text)

    End Function

    ''' <summary>
    ''' Walks every item instead of using SelectedValue so that multiple selections are handled, and
    ''' each selected quiz gets its own link.
    ''' </summary>
    Private Sub AddTheQuizzes(mdid As Integer)
        For Each item As ListItem In lbQuiz.Items
            If item.Selected Then
                Common.AddQuizToModule(mdid, CInt(item.Value))
            End If
        Next
    End Sub

    Private Sub AddTheVideos(mdid As Integer)
        For Each item As ListItem In lbVideo.Items
            If item.Selected Then
                Common.AddVideoToModule(mdid, CInt(item.Value))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Server.Transfer passes the request to AddFileForm.aspx on the server without a browser
    ''' redirect, so the address in the browser stays the same.
    ''' </summary>
    Private Sub btnFile_Click(sender As Object, e As EventArgs) Handles btnFile.Click
        Server.Transfer("AddFileForm.aspx")
    End Sub
#End Region

End Class
End Namespace
