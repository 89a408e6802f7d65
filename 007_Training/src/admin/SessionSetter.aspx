<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.SessionSetter" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training</title></head>
<body>
    <form id="form1" runat="server"></form>
</body>
</html>
