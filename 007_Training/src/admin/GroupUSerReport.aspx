<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.GroupUSerReport" %>
<!DOCTYPE html>
<html>
<head><title>Training - Group User Report</title></head>
<body>
    <h1>Group User Report</h1>
    <p><a href="Groups.aspx">Groups</a></p>
</body>
</html>
