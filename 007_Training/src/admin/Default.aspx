<%@ Page Language="C#" AutoEventWireup="false" Inherits="Training._Default1" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Training - Administration</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Training Administration</h1>
        <asp:LoginView ID="LoginView1" runat="server">
            <LoggedInTemplate>
                <h3>Groups</h3>
                <a href="Groups.aspx">Groups</a> | <a href="AddGroup.aspx">Add Group</a>
                <h3>Users</h3>
                <a href="Users.aspx">Users</a> | <a href="AddUser.aspx">Add User</a> | <a href="AccountRequests.aspx">Account Requests</a> | <a href="BulkUserUpload.aspx">Bulk User Upload</a>
                <asp:LoginView ID="lvSuperAdmin" runat="server">
                    <RoleGroups>
                        <asp:RoleGroup Roles="superadmin">
                            <ContentTemplate>| <a href="AllUsers.aspx">All Logins</a></ContentTemplate>
                        </asp:RoleGroup>
                    </RoleGroups>
                </asp:LoginView>
                <h3>Quizzes</h3>
                <a href="QuizControl.aspx">Quizzes</a> | <a href="AddQuiz.aspx">Add Quiz</a> | <a href="Questions.aspx">Questions</a> | <a href="AddNewQuestion.aspx">Add Question</a> | <a href="Answers.aspx">Answers</a> | <a href="AddNewAnswer.aspx">Add Answer</a>
                <h3>Modules and Videos</h3>
                <a href="AddModule.aspx">Add Module</a> | <a href="AddFileForm.aspx">Add Video File</a>
                <h3>Services</h3>
                <a href="XMLBlaster.aspx">XML Blaster</a>
            </LoggedInTemplate>
        </asp:LoginView>
        <p><asp:LoginStatus ID="LoginStatus1" runat="server" LogoutAction="RedirectToLoginPage" /></p>
    </form>
</body>
</html>
