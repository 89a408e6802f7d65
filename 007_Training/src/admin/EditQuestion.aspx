<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.EditQuestion" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Edit Question</title></head>
<body>
    <form id="form1" runat="server" enctype="multipart/form-data">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <h2>Edit Question</h2>
        <p><a href="Questions.aspx">Questions</a></p>
        <p>Question:<br /><asp:TextBox ID="tbQuestion" runat="server" TextMode="MultiLine" Rows="4" Columns="60" />
            <asp:RequiredFieldValidator ID="rfQuest" runat="server" ControlToValidate="tbQuestion" ErrorMessage="The question is required." Display="Dynamic" /></p>
        <p>Image: <asp:Label ID="lblImage" runat="server" /></p>
        <p><asp:CheckBox ID="cbImages" runat="server" AutoPostBack="true" Text="New images" /></p>
        <p>Full size image (.gif, .jpg, .png): <asp:FileUpload ID="fuImage" runat="server" Enabled="false" />
            <asp:RequiredFieldValidator ID="rfFullImg" runat="server" ControlToValidate="fuImage" Enabled="false" ErrorMessage="Choose the full size image." Display="Dynamic" /></p>
        <p>Thumbnail (same file name): <asp:FileUpload ID="fuThumb" runat="server" Enabled="false" />
            <asp:RequiredFieldValidator ID="rfThumbImg" runat="server" ControlToValidate="fuThumb" Enabled="false" ErrorMessage="Choose the thumbnail." Display="Dynamic" /></p>
        <p>Image placement: <asp:DropDownList ID="ddlPlacement" runat="server" Enabled="false">
                <asp:ListItem Value="-1" Text="-- Select --" />
                <asp:ListItem Value="0" Text="Right of the question" />
                <asp:ListItem Value="1" Text="Above the question" />
            </asp:DropDownList>
            <asp:RangeValidator ID="rvPlace" runat="server" ControlToValidate="ddlPlacement" Type="Integer" MinimumValue="0" MaximumValue="1" Enabled="false" ErrorMessage="Choose the placement." Display="Dynamic" /></p>
        <p><asp:Button ID="btnEdit" runat="server" Text="Update Question" />
            <asp:Button ID="btnDelete" runat="server" Text="Delete Question" CausesValidation="false" />
            <AjaxControlToolkit:ConfirmButtonExtender ID="btnDelete_ConfirmButtonExtender" runat="server" TargetControlID="btnDelete" ConfirmText="Delete this question from every quiz?" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
    </form>
</body>
</html>
