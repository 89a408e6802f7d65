<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.Video" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Video</title></head>
<body>
    <form id="form1" runat="server">
        <h2><%= Server.HtmlEncode(vName) %></h2>
        <div id="flasher" runat="server" visible="false">
            <object type="application/x-shockwave-flash" data="video/<%= fName %>.swf" width="640" height="480">
                <param name="movie" value="video/<%= fName %>.swf" />
                <param name="quality" value="high" />
                <a href="video/<%= fName %>.swf">Download <%= Server.HtmlEncode(vName) %></a>
            </object>
        </div>
        <div id="wmvdiv" runat="server" visible="false">
            <object type="video/x-ms-wmv" data="video/<%= fName %>.wmv" width="640" height="480">
                <param name="src" value="video/<%= fName %>.wmv" />
                <param name="autostart" value="true" />
                <param name="controller" value="true" />
                <a href="video/<%= fName %>.wmv">Download <%= Server.HtmlEncode(vName) %></a>
            </object>
        </div>
        <div id="err" runat="server" visible="false">
            <asp:Label ID="lblErr" runat="server" Text="This file's format cannot be played here. Please close this window." />
        </div>
    </form>
</body>
</html>
