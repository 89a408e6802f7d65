Namespace Training
Public Class Video
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' These three fields stay empty unless SetVideoInfo finds a row.
    ''' </summary>
    Public fNameWExt As String
    Public fName As String
    Public vName As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsNothing(Request.QueryString("vif")) Then
            SetVideoInfo(CInt(Request.QueryString("vif")))
        Else
            ' Without a vif value no lookup is made and no player panel is changed.
            Response.Write("Data required to run this page is missing. Please close window.")
        End If

    End Sub

    ''' <summary>
    ''' If several rows come back, the last one's values win; with no rows, iType stays empty and
    ''' the Case Else error panel is shown.
    ''' </summary>
    Private Sub SetVideoInfo(ByVal vif As Integer)
        Dim dt As DataTable = Common.GetVideoInfo(vif)
        Dim iType As String = String.Empty
        For Each dr As DataRow In dt.Rows
            iType = CStr(dr("Format"))
            fNameWExt = dr("FilePath")  'Set public filename with extension
            ' Strips the last four characters, so "intro.wmv" becomes "intro"; a longer extension
            ' would leave part of it behind.
            fName = Replace(fNameWExt, Right(fNameWExt, 4), "") 'Remove extension from filename
            vName = dr("VideoName") 'Set public videoname value
        Next
        Select Case iType
            Case ".swf"
                flasher.Visible = True
                wmvdiv.Visible = False
                err.Visible = False
            Case ".wmv"
                flasher.Visible = False
                wmvdiv.Visible = True
                err.Visible = False
            Case ".pdf"
                ' PDFs are not played in a panel; the browser is redirected to the file under the
                ' video folder.
                Response.Redirect("video/" & fNameWExt)

            Case Else
                flasher.Visible = False
                wmvdiv.Visible = False
                err.Visible = True
        End Select

    End Sub

End Class
End Namespace
