Imports System.Drawing
Namespace Training
Public Class tester
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ustring As String = "uid=22&qid=1"

        hypEnc.NavigateUrl = "Test2.aspx?data=" + Common.Encrypt(ustring)

        Dim ref As String = Convert.ToString(System.Web.HttpContext.Current.Request.UrlReferrer)
        ref = Replace(ref, "http://", "")
        Dim vals As Array = Split(ref, "/")
        lblRef.Text = "You are with " & vals(0)

    End Sub

    Private Sub btnQuizPassing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuizPassing.Click
        lblPassing.Text = Common.GetPassingPercentage(Trim(tbQuizID.Text))
    End Sub

    Private Sub btnImager_Click(sender As Object, e As EventArgs) Handles btnImager.Click
        'Path to save generated image (needs IUSR write permissions)
        Dim p As String = Server.MapPath("/images/")

        'Create image instance from template cert file (located in /images dir of app)
        Dim image As New Bitmap(p & "cert.bmp")

        'Setup graphics for drawing text onto image
        Dim gr As Graphics = Graphics.FromImage(image)

        Dim txt As String = tbName.Text
        Dim fnt As String = "Times New Roman"

        Dim backColor As Color
        Dim backBrush As New SolidBrush(backColor)
        Dim foreBrush As New SolidBrush(Color.Red)
        Dim font As New Font(fnt, 36)
        Dim tPoint As New PointF(600, 430)
        
        '**************************************************'

        Dim value As String = FormatDateTime(Now(), DateFormat.ShortDate)
        Dim backBrush2 As New SolidBrush(backColor)
        Dim foreBrush2 As New SolidBrush(Color.Black)
        Dim font2 As New Font("Arial", 19)
        Dim tPoint2 As New PointF(820, 708)

        '************************************************'

        Dim value2 As String = "Completed alleNor OFD Training"
        Dim backBrush3 As New SolidBrush(backColor)
        Dim foreBrush3 As New SolidBrush(Color.DarkBlue)
        Dim font3 As New Font("Arial", 32)
        Dim tPoint3 As New PointF(600, 480)


        'Draw the transparent rectangle over upper part of image
        gr.FillRectangle(backBrush, 0, 0, 468, 60)

        'Draw antialiased text
        gr.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        gr.DrawString(txt, font, foreBrush, tPoint, sf)
        gr.DrawString(value, font2, foreBrush2, tPoint2)
        gr.DrawString(value2, font3, foreBrush3, tPoint3, sf)




        'Create the new image file name
        Dim imgName As String = Replace(tbName.Text, " ", "_") & "_cert_img" & ".jpg"
        imgName = LCase(imgName)
        imgName = Replace(imgName, "'", "")
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            imgName = imgName.Replace(c.ToString(), "")
        Next

        'Save the image to the /certs dir
        image.Save(Server.MapPath("/certs/" & imgName), System.Drawing.Imaging.ImageFormat.Jpeg)
        gr.Dispose()
        image.Dispose()

        'Output the location link of the new image (with target to open in new window)
        Response.Write("View the generated image <a target=""_blank"" href=""/certs/" & imgName & """>here</a>")
    End Sub

End Class
End Namespace
