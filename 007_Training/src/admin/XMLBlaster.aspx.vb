' Admin page whose button loads eTest.xml from the page's folder, sends it through the service
' proxy, and shows the returned string in a label.
Imports System.Xml
Imports Training.GarreRioEntry

Namespace Training
     Partial Public Class XMLBlaster
        Inherits System.Web.UI.Page

         Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        End Sub

        Private Sub btnBlaster_Click(sender As Object, e As EventArgs) Handles btnBlaster.Click
            Dim oService As New GarreRioEntry.GarreRioSingleEntry
            Dim xml As New XmlDocument
            ' Without a resolver, Load does not fetch external DTDs or entities.
            xml.XmlResolver = Nothing
            xml.Load(Server.MapPath("eTest.xml"))
            ' Blocks the request until the service replies; any SOAP or network error propagates
            ' from here.
            Dim str As String = oService.ProcessXML(xml)
            If InStr(str, "http://") > 0 Then
                lblMsg.Text = str
            Else
                lblMsg.Text = str
            End If
        End Sub
     End Class
End Namespace
