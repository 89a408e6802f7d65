Namespace Training
Public Class CertPrint
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim strData As String, strUserID As String, strQuizID As String, arrParams() As String
        If Not IsNothing(Request.QueryString.Item("data")) Then

            strData = Common.Decrypt(Request.QueryString.Item("data"))
            ' The decrypted text is expected to hold uid=...&qid=..., so splitting on & puts the
            ' user part at index 0 and the quiz part at index 1.
            arrParams = Split(strData, "&")

            strUserID = Replace(arrParams(0), "uid=", "")
            strQuizID = Replace(arrParams(1), "qid=", "")

            ' An ID left empty after its prefix is stripped, such as in uid=&qid=5, shows the
            ' message instead of building a certificate.
            If Len(strUserID) < 1 Or Len(strQuizID) < 1 Then
                lblMsg.Text = "Parameters were not supplied."
            Else
                Common.log.Info("certs/" & Common.CreateCertificate(strUserID, strQuizID))
                Response.Redirect("certs/" & Common.CreatePDFCert(strUserID, strQuizID, Common.CreateCertificate(strUserID, strQuizID)))
            End If
        Else
            lblMsg.Text = "Parameters were not supplied."
        End If

    End Sub

End Class
End Namespace
