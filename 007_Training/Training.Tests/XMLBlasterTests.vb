' admin/XMLBlaster.aspx sends admin/eTest.xml to the GarreRio Single Entry service and shows its reply.
<Collection("site")>
Public Class XMLBlasterTests

    <Fact>
    Public Sub ButtonShowsTheServiceReplyToETestXml()
        Dim b = Browser.SignedIn("admin", "Admin#2026")
        b.Get("/admin/XMLBlaster.aspx")
        ' Posting the button's value is what makes the page send the XML.
        b.Post(New Dictionary(Of String, String) From {{"btnBlaster", "Send XML"}})
        Dim reply = b.Element("lblMsg")
        Dim entry = XDocument.Load(IO.Path.Combine(SiteFixture.SiteRoot, "admin", "eTest.xml")).Root
        ' The expected reply is built from eTest.xml itself: the root element's name, then
        ' name=value for each child element.
        Assert.StartsWith("Entry " & entry.Name.LocalName & " received", reply)
        For Each field In entry.Elements()
            Assert.Contains(field.Name.LocalName & "=" & field.Value, reply)
        Next
    End Sub
End Class
