<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.CertPrint" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Certificate</title></head>
<body>
    <form id="form1" runat="server">
        <p><asp:Label ID="lblMsg" runat="server" /></p>
    </form>
</body>
</html>
