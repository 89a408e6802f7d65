<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.XMLBlaster" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - XML Blaster</title></head>
<body>
    <form id="form1" runat="server">
        <h1>XML Blaster</h1>
        <p>Sends eTest.xml to the GarreRio Single Entry service and shows its reply.</p>
        <p><asp:Button ID="btnBlaster" runat="server" Text="Send XML" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
        <p><a href="Default.aspx">Administration home</a></p>
    </form>
</body>
</html>
