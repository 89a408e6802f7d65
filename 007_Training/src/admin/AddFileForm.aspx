<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddFileForm" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Add Video File</title></head>
<body>
    <form id="form1" runat="server" enctype="multipart/form-data">
        <h2>Add Video File</h2>
        <p><a href="Default.aspx">Administration</a> | <a href="AddModule.aspx">Add Module</a></p>
        <p><asp:Label ID="lblReturn" runat="server" /></p>
        <div id="add" runat="server">
            <p>File (.pdf, .swf, .wmv): <asp:FileUpload ID="FileUpload1" runat="server" />
                <asp:RequiredFieldValidator ID="rfFile" runat="server" ControlToValidate="FileUpload1" ErrorMessage="Choose a file." Display="Dynamic" /></p>
            <p>Video name: <asp:TextBox ID="tbCname" runat="server" MaxLength="150" Columns="50" />
                <asp:RequiredFieldValidator ID="rfName" runat="server" ControlToValidate="tbCname" ErrorMessage="Video name is required." Display="Dynamic" /></p>
            <p>Description: <asp:TextBox ID="tbDesc" runat="server" MaxLength="150" Columns="50" />
                <asp:RequiredFieldValidator ID="rfDesc" runat="server" ControlToValidate="tbDesc" ErrorMessage="Description is required." Display="Dynamic" /></p>
        </div>
        <div id="after" runat="server" visible="false">
            <asp:HiddenField ID="hfVID" runat="server" />
            <p>Attach to module: <asp:DropDownList ID="ddlModule" runat="server" DataSourceID="dsModule" DataTextField="ModuleName" DataValueField="ModuleID" AppendDataBoundItems="true">
                    <asp:ListItem Value="-1" Text="-- Select a module --" />
                </asp:DropDownList>
                <asp:RangeValidator ID="rvModule" runat="server" ControlToValidate="ddlModule" Type="Integer" MinimumValue="1" MaximumValue="2147483647" ErrorMessage="Select a module." Display="Dynamic" /></p>
            <asp:SqlDataSource ID="dsModule" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
                SelectCommand="SELECT ModuleID, ModuleName FROM Modules ORDER BY ModuleName" />
        </div>
        <p><asp:Button ID="btnAddFile" runat="server" Text="Upload" />
            <asp:Button ID="btnAssoc" runat="server" Text="Attach to Module" Visible="false" /></p>
    </form>
</body>
</html>
