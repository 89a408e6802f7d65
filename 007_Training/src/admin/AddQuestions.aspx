<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training.AddQuestions" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Add Questions</title></head>
<body>
    <form id="form1" runat="server">
        <h2><asp:Label ID="lblSection" runat="server" Text="Add Questions" /></h2>
        <p>Category: <asp:RequiredFieldValidator ID="rfCategory" runat="server" ControlToValidate="ddlCategories" InitialValue="-1" ErrorMessage="Choose a category." Display="Dynamic" />
            <asp:SqlDataSource ID="dsCategories" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
                SelectCommand="SELECT CategoryID, CategoryName FROM Categories ORDER BY CategoryName" />
            <asp:DropDownList ID="ddlCategories" runat="server" DataSourceID="dsCategories" DataTextField="CategoryName" DataValueField="CategoryID" AppendDataBoundItems="true" AutoPostBack="true">
                <asp:ListItem Value="-1" Text="-- Select a category --" />
            </asp:DropDownList></p>
        <p>Topic: <asp:RequiredFieldValidator ID="rfTopic" runat="server" ControlToValidate="ddlTopics" ErrorMessage="Choose a topic." Display="Dynamic" />
            <asp:SqlDataSource ID="dsTopics" runat="server" ConnectionString="<%$ ConnectionStrings:Conn %>"
                SelectCommand="SELECT TopicID, TopicName FROM Topics WHERE CategoryID = @CategoryID ORDER BY TopicName">
                <SelectParameters>
                    <asp:ControlParameter Name="CategoryID" ControlID="ddlCategories" PropertyName="SelectedValue" Type="Int32" />
                </SelectParameters>
            </asp:SqlDataSource>
            <asp:DropDownList ID="ddlTopics" runat="server" DataSourceID="dsTopics" DataTextField="TopicName" DataValueField="TopicID" /></p>
        <p>Question:<br /><asp:TextBox ID="tbQuestion" runat="server" TextMode="MultiLine" Rows="4" Columns="60" />
            <asp:RequiredFieldValidator ID="rfQuestion" runat="server" ControlToValidate="tbQuestion" ErrorMessage="The question is required." Display="Dynamic" /></p>
        <p><asp:Button ID="btnSubmit" runat="server" Text="Continue" /></p>
        <p><asp:Label ID="lblMsg" runat="server" /></p>
        <p><asp:Label ID="lblTest" runat="server" /></p>
    </form>
</body>
</html>
