-- Training database: schema, seed rows and stored procedures.
-- The SQL Server stand-in (stubs/SqlServer) runs this script on a new SQLite file.
-- Batches are separated by lines holding only GO. A batch that defines a stored
-- procedure holds SQLite statements separated by semicolons, with the parameters written
-- @Name; SET @Name = <expr> stores a variable (and the value of an output parameter).
-- Every other batch runs as-is.
-- Text columns compared by name or e-mail use NOCASE, as SQL Server compares them.

-- Tables of Mono's System.Web.Security.SqliteMembershipProvider and SqliteRoleProvider
-- (the columns their SQL names). pId is UNIQUEIDENTIFIER so that ProviderUserKey comes
-- back as a Guid; it holds the 16 bytes of the Guid in .NET order. The provider stores
-- a NULL PasswordAnswer when there is no question and answer, and its ResetPassword
-- (MembershipUser.ResetPassword, used by Common.ChangeMembershipPassword) reads that
-- column as a string: NOT NULL ON CONFLICT REPLACE turns the NULL into ''.
CREATE TABLE Users (
    pId UNIQUEIDENTIFIER NOT NULL PRIMARY KEY,
    Username NVARCHAR(255) NOT NULL COLLATE NOCASE,
    ApplicationName NVARCHAR(255) NOT NULL,
    Email NVARCHAR(128) COLLATE NOCASE,
    Comment NVARCHAR(255),
    Password NVARCHAR(255) NOT NULL,
    PasswordQuestion NVARCHAR(255),
    PasswordAnswer NVARCHAR(255) NOT NULL ON CONFLICT REPLACE DEFAULT '',
    IsApproved BIT,
    LastActivityDate DATETIME,
    LastLoginDate DATETIME,
    LastPasswordChangedDate DATETIME,
    CreationDate DATETIME,
    IsOnLine BIT,
    IsLockedOut BIT,
    LastLockedOutDate DATETIME,
    FailedPasswordAttemptCount INTEGER,
    FailedPasswordAttemptWindowStart DATETIME,
    FailedPasswordAnswerAttemptCount INTEGER,
    FailedPasswordAnswerAttemptWindowStart DATETIME,
    UNIQUE (Username, ApplicationName)
);
CREATE TABLE Roles (
    Rolename NVARCHAR(255) NOT NULL COLLATE NOCASE,
    ApplicationName NVARCHAR(255) NOT NULL,
    PRIMARY KEY (Rolename, ApplicationName)
);
CREATE TABLE UsersInRoles (
    Username NVARCHAR(255) NOT NULL COLLATE NOCASE,
    Rolename NVARCHAR(255) NOT NULL COLLATE NOCASE,
    ApplicationName NVARCHAR(255) NOT NULL,
    PRIMARY KEY (Username, Rolename, ApplicationName)
);
-- Membership.DeleteUser removes only the Users row; its role entries go with it, so that
-- a later login of the same name starts without roles.
CREATE TRIGGER Users_Delete_Roles AFTER DELETE ON Users
BEGIN
    DELETE FROM UsersInRoles WHERE Username = OLD.Username AND ApplicationName = OLD.ApplicationName;
END;
GO
-- The site's own tables.
CREATE TABLE States (
    StateID INTEGER PRIMARY KEY,
    StateName NVARCHAR(50) NOT NULL,
    StateAbbr NVARCHAR(2) NOT NULL
);
-- A group's login is the membership user MembershipID (Users.pId).
CREATE TABLE Groups (
    GroupID INTEGER PRIMARY KEY AUTOINCREMENT,
    GroupName NVARCHAR(50) NOT NULL COLLATE NOCASE,
    MembershipID UNIQUEIDENTIFIER,
    GroupLogo VARCHAR(50),
    CreatedDate DATETIME NOT NULL DEFAULT (datetime('now', 'localtime'))
);
-- The site's users (not "Users": that name belongs to the membership provider).
-- MembershipID is NULL for an account request that has no login yet.
CREATE TABLE GroupUsers (
    UserID INTEGER PRIMARY KEY AUTOINCREMENT,
    MembershipID UNIQUEIDENTIFIER,
    FirstName NVARCHAR(50) NOT NULL,
    LastName NVARCHAR(50) NOT NULL,
    GroupID INT NOT NULL REFERENCES Groups (GroupID),
    CompanyName NVARCHAR(150),
    Address NVARCHAR(500),
    City NVARCHAR(50),
    State INT REFERENCES States (StateID),
    Zip NVARCHAR(20),
    Phone NVARCHAR(20),
    Email NVARCHAR(50) COLLATE NOCASE,
    SiteCode NVARCHAR(50),
    Active BIT NOT NULL DEFAULT 0,
    CreatedDate DATETIME NOT NULL DEFAULT (datetime('now', 'localtime'))
);
CREATE INDEX IX_GroupUsers_MembershipID ON GroupUsers (MembershipID);
CREATE INDEX IX_GroupUsers_GroupID ON GroupUsers (GroupID);
GO
CREATE TABLE Modules (
    ModuleID INTEGER PRIMARY KEY AUTOINCREMENT,
    ModuleName NVARCHAR(150) NOT NULL
);
CREATE TABLE Quizzes (
    QuizID INTEGER PRIMARY KEY AUTOINCREMENT,
    QuizName NVARCHAR(120) NOT NULL,
    PassPercentage INT NOT NULL,
    CertificateImage NVARCHAR(256)
);
CREATE TABLE Videos (
    VideoID INTEGER PRIMARY KEY AUTOINCREMENT,
    VideoName NVARCHAR(150) NOT NULL
);
-- Format is the file extension (".wmv", ".swf", ".pdf"), FilePath the file name in video/.
CREATE TABLE VideoFiles (
    VideoFileID INTEGER PRIMARY KEY AUTOINCREMENT,
    VideoID INT NOT NULL REFERENCES Videos (VideoID),
    Description NVARCHAR(150),
    Format NVARCHAR(150),
    FilePath NVARCHAR(150)
);
CREATE TABLE GroupModuleXRef (
    GroupID INT NOT NULL REFERENCES Groups (GroupID),
    ModuleID INT NOT NULL REFERENCES Modules (ModuleID),
    PRIMARY KEY (GroupID, ModuleID)
);
CREATE TABLE ModuleQuizXRef (
    ModuleID INT NOT NULL REFERENCES Modules (ModuleID),
    QuizID INT NOT NULL REFERENCES Quizzes (QuizID),
    PRIMARY KEY (ModuleID, QuizID)
);
CREATE TABLE ModuleVideoXRef (
    ModuleID INT NOT NULL REFERENCES Modules (ModuleID),
    VideoID INT NOT NULL REFERENCES Videos (VideoID),
    PRIMARY KEY (ModuleID, VideoID)
);
GO
-- Questions and answers stand alone; QuizQAXRef puts them into quizzes.
-- ImagePlacement: 0 = image right of the question, 1 = above it, NULL = no choice.
-- The image file name is the same in images/quizzes/full and images/quizzes/thumb.
CREATE TABLE Categories (
    CategoryID INTEGER PRIMARY KEY AUTOINCREMENT,
    CategoryName NVARCHAR(100) NOT NULL
);
CREATE TABLE Topics (
    TopicID INTEGER PRIMARY KEY AUTOINCREMENT,
    CategoryID INT NOT NULL REFERENCES Categories (CategoryID),
    TopicName NVARCHAR(100) NOT NULL
);
CREATE TABLE Questions (
    QuestionID INTEGER PRIMARY KEY AUTOINCREMENT,
    Question NVARCHAR(1500) NOT NULL,
    QuestionImage NVARCHAR(256),
    ImagePlacement INT
);
CREATE TABLE Answers (
    AnswerID INTEGER PRIMARY KEY AUTOINCREMENT,
    Answer NVARCHAR(150) NOT NULL
);
CREATE TABLE QuizQAXRef (
    XRefID INTEGER PRIMARY KEY AUTOINCREMENT,
    QuizID INT NOT NULL REFERENCES Quizzes (QuizID),
    QuestionID INT NOT NULL REFERENCES Questions (QuestionID),
    AnswerID INT NOT NULL REFERENCES Answers (AnswerID),
    CorrectAnswer BIT NOT NULL DEFAULT 0,
    AnswerOrder INT,
    QuestionOrder INT
);
CREATE INDEX IX_QuizQAXRef_Quiz ON QuizQAXRef (QuizID, QuestionID);
GO
-- A user's answers to a quiz and the quiz's completion (Passed 1/0).
CREATE TABLE UserQuizResponses (
    ResponseID INTEGER PRIMARY KEY AUTOINCREMENT,
    UserID INT NOT NULL REFERENCES GroupUsers (UserID),
    QuizID INT NOT NULL REFERENCES Quizzes (QuizID),
    QuestionID INT NOT NULL REFERENCES Questions (QuestionID),
    AnswerID INT NOT NULL REFERENCES Answers (AnswerID),
    CorrectAnswer BIT NOT NULL DEFAULT 0,
    ResponseDate DATETIME NOT NULL DEFAULT (datetime('now', 'localtime'))
);
CREATE INDEX IX_UserQuizResponses_User ON UserQuizResponses (UserID, QuizID);
CREATE TABLE CompletedQuizzes (
    CompletedID INTEGER PRIMARY KEY AUTOINCREMENT,
    UserID INT NOT NULL REFERENCES GroupUsers (UserID),
    QuizID INT NOT NULL REFERENCES Quizzes (QuizID),
    Passed BIT NOT NULL DEFAULT 0,
    CompletedDate DATETIME NOT NULL DEFAULT (datetime('now', 'localtime'))
);
CREATE INDEX IX_CompletedQuizzes_User ON CompletedQuizzes (UserID, QuizID);
-- Shown by ContactUs.aspx.
CREATE TABLE Contacts (
    ContactID INTEGER PRIMARY KEY AUTOINCREMENT,
    ContactName NVARCHAR(100) NOT NULL,
    Title NVARCHAR(100),
    Phone NVARCHAR(20),
    Email NVARCHAR(100)
);
GO
-- Seed rows.
-- Roles the code uses. AllUsers.aspx writes "Administrator": names compare without case.
INSERT INTO Roles (Rolename, ApplicationName) VALUES
('user', '/'),
('group', '/'),
('administrator', '/'),
('superadmin', '/');
-- The administrator login "admin" (login and password are in the README), in the roles
-- administrator and superadmin. The Password value is what Mono's SqliteMembershipProvider
-- itself stored for that password (passwordFormat="Hashed", applicationName="/") with the
-- machineKey validationKey of web.config: Base64 of HMAC-SHA1, keyed with the hex bytes
-- of the validationKey, over the UTF-16LE password, no salt. A new validationKey needs a
-- new value here. pId is the Guid 0fee248f-6b19-4fec-911e-13e462747c8d.
INSERT INTO Users (pId, Username, ApplicationName, Email, Comment, Password, PasswordQuestion,
    PasswordAnswer, IsApproved, LastActivityDate, LastLoginDate, LastPasswordChangedDate,
    CreationDate, IsOnLine, IsLockedOut, LastLockedOutDate, FailedPasswordAttemptCount,
    FailedPasswordAttemptWindowStart, FailedPasswordAnswerAttemptCount,
    FailedPasswordAnswerAttemptWindowStart)
VALUES (X'8F24EE0F196BEC4F911E13E462747C8D', 'admin', '/', 'admin@example.com', NULL,
    'wygNf0jvajI+MaRyAbfzmGBFHOw=', NULL, '', 1, '2026-01-01 00:00:00', NULL,
    '2026-01-01 00:00:00', '2026-01-01 00:00:00', NULL, 0, '2026-01-01 00:00:00', 0,
    '2026-01-01 00:00:00', 0, '2026-01-01 00:00:00');
INSERT INTO UsersInRoles (Username, Rolename, ApplicationName) VALUES
('admin', 'administrator', '/'),
('admin', 'superadmin', '/');
GO
-- Group 1 holds the individual users (no group login): Training.aspx shows their own
-- login name instead of a group name, and AddGenericUser files account requests there.
INSERT INTO Groups (GroupID, GroupName, MembershipID, GroupLogo) VALUES (1, 'Individual Users', NULL, NULL);
-- Module 1 is the pre-registration module AddGroup.aspx gives every new group.
INSERT INTO Modules (ModuleID, ModuleName) VALUES (1, 'Administrator Pre-registration');
INSERT INTO Contacts (ContactName, Title, Phone, Email) VALUES ('Training Support', 'Training Administrator', '555-0100', 'you@yourdomain.com');
INSERT INTO States (StateID, StateName, StateAbbr) VALUES
(1, 'Alabama', 'AL'),
(2, 'Alaska', 'AK'),
(3, 'Arizona', 'AZ'),
(4, 'Arkansas', 'AR'),
(5, 'California', 'CA'),
(6, 'Colorado', 'CO'),
(7, 'Connecticut', 'CT'),
(8, 'Delaware', 'DE'),
(9, 'District of Columbia', 'DC'),
(10, 'Florida', 'FL'),
(11, 'Georgia', 'GA'),
(12, 'Hawaii', 'HI'),
(13, 'Idaho', 'ID'),
(14, 'Illinois', 'IL'),
(15, 'Indiana', 'IN'),
(16, 'Iowa', 'IA'),
(17, 'Kansas', 'KS'),
(18, 'Kentucky', 'KY'),
(19, 'Louisiana', 'LA'),
(20, 'Maine', 'ME'),
(21, 'Maryland', 'MD'),
(22, 'Massachusetts', 'MA'),
(23, 'Michigan', 'MI'),
(24, 'Minnesota', 'MN'),
(25, 'Mississippi', 'MS'),
(26, 'Missouri', 'MO'),
(27, 'Montana', 'MT'),
(28, 'Nebraska', 'NE'),
(29, 'Nevada', 'NV'),
(30, 'New Hampshire', 'NH'),
(31, 'New Jersey', 'NJ'),
(32, 'New Mexico', 'NM'),
(33, 'New York', 'NY'),
(34, 'North Carolina', 'NC'),
(35, 'North Dakota', 'ND'),
(36, 'Ohio', 'OH'),
(37, 'Oklahoma', 'OK'),
(38, 'Oregon', 'OR'),
(39, 'Pennsylvania', 'PA'),
(40, 'Rhode Island', 'RI'),
(41, 'South Carolina', 'SC'),
(42, 'South Dakota', 'SD'),
(43, 'Tennessee', 'TN'),
(44, 'Texas', 'TX'),
(45, 'Utah', 'UT'),
(46, 'Vermont', 'VT'),
(47, 'Virginia', 'VA'),
(48, 'Washington', 'WA'),
(49, 'West Virginia', 'WV'),
(50, 'Wisconsin', 'WI'),
(51, 'Wyoming', 'WY');
GO
CREATE PROCEDURE proc_InsertGenericUser (@FirstName, @LastName, @GroupID, @CompanyName, @Address, @City, @State, @Zip, @Phone, @Email, @iError OUTPUT) AS
INSERT INTO GroupUsers (MembershipID, FirstName, LastName, GroupID, CompanyName, Address, City, State, Zip, Phone, Email, Active, CreatedDate)
VALUES (NULL, @FirstName, @LastName, @GroupID, @CompanyName, @Address, @City, @State, @Zip, @Phone, @Email, 0, datetime('now', 'localtime'));
SET @iError = 0;
SELECT CAST(last_insert_rowid() AS INTEGER) AS UserID;
GO
CREATE PROCEDURE proc_GetGroupIDForUser (@UserID) AS
SELECT GroupID FROM Groups WHERE MembershipID = @UserID;
GO
CREATE PROCEDURE proc_GetGroupIDByMembership (@UserID) AS
SELECT GroupID FROM Groups WHERE MembershipID = @UserID;
GO
CREATE PROCEDURE proc_GetUserIDByMembership (@UserID) AS
SELECT UserID FROM GroupUsers WHERE MembershipID = @UserID;
GO
CREATE PROCEDURE proc_GetUserGroupInfo (@MembershipID) AS
SELECT u.UserID, u.GroupID, g.GroupName, g.GroupLogo
FROM GroupUsers u JOIN Groups g ON g.GroupID = u.GroupID
WHERE u.MembershipID = @MembershipID;
GO
CREATE PROCEDURE proc_CheckGroupName (@GroupName) AS
SELECT COUNT(*) AS NameCount FROM Groups WHERE GroupName = @GroupName;
GO
CREATE PROCEDURE proc_CheckLoginName (@UserName) AS
SELECT COUNT(*) AS NameCount FROM Users WHERE Username = @UserName;
GO
CREATE PROCEDURE proc_CheckMemberEmail (@Email) AS
SELECT COUNT(*) AS EmailCount FROM Users WHERE Email = @Email;
GO
CREATE PROCEDURE proc_AddGroup (@GroupName, @UserID, @GroupLogo, @iError OUTPUT) AS
INSERT INTO Groups (GroupName, MembershipID, GroupLogo, CreatedDate)
VALUES (@GroupName, @UserID, @GroupLogo, datetime('now', 'localtime'));
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_UpdateGroupLogo (@GroupID, @GroupLogo) AS
UPDATE Groups SET GroupLogo = @GroupLogo WHERE GroupID = @GroupID;
GO
CREATE PROCEDURE proc_AddGroupUser (@MembershipID, @FirstName, @LastName, @GroupID, @CompanyName, @Address, @City, @State, @Zip, @Phone, @Email, @Active, @SiteCode, @iError OUTPUT) AS
INSERT INTO GroupUsers (MembershipID, FirstName, LastName, GroupID, CompanyName, Address, City, State, Zip, Phone, Email, SiteCode, Active, CreatedDate)
VALUES (@MembershipID, @FirstName, @LastName, @GroupID, @CompanyName, @Address, @City, @State, @Zip, @Phone, @Email, @SiteCode, @Active, datetime('now', 'localtime'));
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_UpdateUserForMembership (@UserID, @MembershipID, @Email, @Active, @iError OUTPUT) AS
UPDATE GroupUsers SET MembershipID = @MembershipID, Email = @Email, Active = @Active WHERE UserID = @UserID;
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_GetAccessReviewUser (@UserID) AS
SELECT u.FirstName, u.LastName, u.Address, u.City, s.StateName AS State, u.Zip, u.Phone, u.Email, u.CompanyName, u.CreatedDate
FROM GroupUsers u LEFT JOIN States s ON s.StateID = u.State
WHERE u.UserID = @UserID;
GO
CREATE PROCEDURE proc_GetUserInformation (@UserID) AS
SELECT MembershipID, FirstName, LastName, GroupID, Address, City, State, Zip, Phone, Email, CompanyName, CreatedDate, SiteCode, Active
FROM GroupUsers WHERE UserID = @UserID;
GO
CREATE PROCEDURE proc_DeleteUserNoMembership (@UserID) AS
DELETE FROM GroupUsers WHERE UserID = @UserID AND MembershipID IS NULL;
GO
CREATE PROCEDURE proc_GetGroupUsersInfo (@GroupID) AS
SELECT u.UserID, m.Username AS UserName
FROM GroupUsers u JOIN Users m ON m.pId = u.MembershipID
WHERE u.GroupID = @GroupID;
GO
CREATE PROCEDURE proc_DeleteQuizModuleDataByUserID (@UserID) AS
DELETE FROM UserQuizResponses WHERE UserID = @UserID;
DELETE FROM CompletedQuizzes WHERE UserID = @UserID;
GO
CREATE PROCEDURE proc_DeleteAllUserQuizData (@UserID) AS
DELETE FROM UserQuizResponses WHERE UserID = @UserID;
DELETE FROM CompletedQuizzes WHERE UserID = @UserID;
GO
CREATE PROCEDURE proc_DeleteUserByID (@UserID) AS
DELETE FROM UserQuizResponses WHERE UserID = @UserID;
DELETE FROM CompletedQuizzes WHERE UserID = @UserID;
DELETE FROM GroupUsers WHERE UserID = @UserID;
GO
CREATE PROCEDURE proc_DeleteGroupModuleXRef (@GroupID) AS
DELETE FROM GroupModuleXRef WHERE GroupID = @GroupID;
GO
CREATE PROCEDURE proc_DeleteGroupByID (@GroupID) AS
DELETE FROM UserQuizResponses WHERE UserID IN (SELECT UserID FROM GroupUsers WHERE GroupID = @GroupID);
DELETE FROM CompletedQuizzes WHERE UserID IN (SELECT UserID FROM GroupUsers WHERE GroupID = @GroupID);
DELETE FROM GroupUsers WHERE GroupID = @GroupID;
DELETE FROM GroupModuleXRef WHERE GroupID = @GroupID;
DELETE FROM Groups WHERE GroupID = @GroupID;
GO
CREATE PROCEDURE proc_DeleteGroupUserQuizResults (@GroupID) AS
DELETE FROM UserQuizResponses WHERE UserID IN (SELECT UserID FROM GroupUsers WHERE GroupID = @GroupID);
DELETE FROM CompletedQuizzes WHERE UserID IN (SELECT UserID FROM GroupUsers WHERE GroupID = @GroupID);
GO
CREATE PROCEDURE proc_DeleteQuizResultsForUser (@UserID, @QuizID) AS
DELETE FROM UserQuizResponses WHERE UserID = @UserID AND QuizID = @QuizID;
DELETE FROM CompletedQuizzes WHERE UserID = @UserID AND QuizID = @QuizID;
GO
CREATE PROCEDURE proc_GetGroupLoginName (@GroupID) AS
SELECT m.Username FROM Groups g JOIN Users m ON m.pId = g.MembershipID WHERE g.GroupID = @GroupID;
GO
CREATE PROCEDURE proc_GetGroupUserLoginName (@UserID) AS
SELECT m.Username FROM GroupUsers u JOIN Users m ON m.pId = u.MembershipID WHERE u.UserID = @UserID;
GO
CREATE PROCEDURE proc_UpdateUserInfo (@UserID, @FirstName, @LastName, @GroupID, @Address, @City, @State, @Zip, @Phone, @Email, @Active, @SiteCode, @iError OUTPUT) AS
UPDATE GroupUsers SET FirstName = @FirstName, LastName = @LastName, GroupID = @GroupID, Address = @Address, City = @City,
    State = @State, Zip = @Zip, Phone = @Phone, Email = @Email, Active = @Active, SiteCode = @SiteCode
WHERE UserID = @UserID;
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_GetAllModules AS
SELECT ModuleID, ModuleName FROM Modules ORDER BY ModuleName;
GO
CREATE PROCEDURE proc_GetAllQuizzes AS
SELECT QuizID, QuizName FROM Quizzes ORDER BY QuizName;
GO
CREATE PROCEDURE proc_GetAllVideos AS
SELECT VideoID, VideoName FROM Videos ORDER BY VideoName;
GO
CREATE PROCEDURE proc_InsertGroupModule (@GroupID, @ModuleID, @iError OUTPUT) AS
INSERT INTO GroupModuleXRef (GroupID, ModuleID) VALUES (@GroupID, @ModuleID);
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_UpdateGroupModule (@GroupID, @ModuleID, @iError OUTPUT) AS
DELETE FROM GroupModuleXRef WHERE GroupID = @GroupID;
INSERT INTO GroupModuleXRef (GroupID, ModuleID) VALUES (@GroupID, @ModuleID);
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_AddModule (@ModuleName) AS
INSERT INTO Modules (ModuleName) VALUES (@ModuleName);
SELECT CAST(last_insert_rowid() AS INTEGER) AS ModuleID;
GO
CREATE PROCEDURE proc_AddQuizForModule (@ModuleID, @QuizID) AS
INSERT OR IGNORE INTO ModuleQuizXRef (ModuleID, QuizID) VALUES (@ModuleID, @QuizID);
GO
CREATE PROCEDURE proc_AddVideoForModule (@ModuleID, @VideoID) AS
INSERT OR IGNORE INTO ModuleVideoXRef (ModuleID, VideoID) VALUES (@ModuleID, @VideoID);
GO
CREATE PROCEDURE proc_UpdateGroupName (@GroupName, @GroupID, @iError OUTPUT) AS
UPDATE Groups SET GroupName = @GroupName WHERE GroupID = @GroupID;
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_GetUserIDByEmail (@Email) AS
SELECT UserID, FirstName, LastName FROM GroupUsers WHERE Email = @Email ORDER BY UserID LIMIT 1;
GO
CREATE PROCEDURE proc_AddNewVideo (@VideoName) AS
INSERT INTO Videos (VideoName) VALUES (@VideoName);
SELECT CAST(last_insert_rowid() AS INTEGER) AS VideoID;
GO
CREATE PROCEDURE proc_AddNewVideoFile (@VideoID, @Description, @Format, @FilePath, @iError OUTPUT) AS
INSERT INTO VideoFiles (VideoID, Description, Format, FilePath) VALUES (@VideoID, @Description, @Format, @FilePath);
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_AddNewQuiz (@QuizName, @PassPercentage, @CertificateImage, @iError OUTPUT) AS
INSERT INTO Quizzes (QuizName, PassPercentage, CertificateImage) VALUES (@QuizName, @PassPercentage, @CertificateImage);
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_UpdateQuiz (@QuizID, @QuizName, @PassPercentage, @CertificateImage, @iError OUTPUT) AS
UPDATE Quizzes SET QuizName = @QuizName, PassPercentage = @PassPercentage, CertificateImage = @CertificateImage WHERE QuizID = @QuizID;
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_DeleteQuizAndAllRelated (@QuizID) AS
DELETE FROM UserQuizResponses WHERE QuizID = @QuizID;
DELETE FROM CompletedQuizzes WHERE QuizID = @QuizID;
DELETE FROM QuizQAXRef WHERE QuizID = @QuizID;
DELETE FROM ModuleQuizXRef WHERE QuizID = @QuizID;
DELETE FROM Quizzes WHERE QuizID = @QuizID;
GO
CREATE PROCEDURE proc_InsertQuestionData (@Question, @QuestionImage, @ImagePlacement, @iError OUTPUT) AS
INSERT INTO Questions (Question, QuestionImage, ImagePlacement) VALUES (@Question, @QuestionImage, @ImagePlacement);
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_UpdateQuestionData (@QuestionID, @Question, @QuestionImage, @ImagePlacement, @iError OUTPUT) AS
UPDATE Questions SET Question = @Question, QuestionImage = COALESCE(@QuestionImage, QuestionImage),
    ImagePlacement = COALESCE(@ImagePlacement, ImagePlacement)
WHERE QuestionID = @QuestionID;
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_DeleteQuizQuestion (@QuestionID, @iError OUTPUT) AS
DELETE FROM UserQuizResponses WHERE QuestionID = @QuestionID;
DELETE FROM QuizQAXRef WHERE QuestionID = @QuestionID;
DELETE FROM Questions WHERE QuestionID = @QuestionID;
SET @iError = 0;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_GetQuestionData (@QuestionID) AS
SELECT Question, QuestionImage, ImagePlacement FROM Questions WHERE QuestionID = @QuestionID;
GO
CREATE PROCEDURE proc_InsertNewAnswer (@Answer, @iError OUTPUT) AS
INSERT INTO Answers (Answer) VALUES (@Answer);
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_UpdateAnswer (@AnswerID, @Answer, @iError OUTPUT) AS
UPDATE Answers SET Answer = @Answer WHERE AnswerID = @AnswerID;
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_DeleteAnswer (@AnswerID) AS
DELETE FROM UserQuizResponses WHERE AnswerID = @AnswerID;
DELETE FROM QuizQAXRef WHERE AnswerID = @AnswerID;
DELETE FROM Answers WHERE AnswerID = @AnswerID;
GO
CREATE PROCEDURE proc_AddQuizQAXRef (@QuizID, @QuestionID, @AnswerID, @CorrectAnswer, @AnswerOrder, @QuestionOrder, @iError OUTPUT) AS
INSERT INTO QuizQAXRef (QuizID, QuestionID, AnswerID, CorrectAnswer, AnswerOrder, QuestionOrder)
VALUES (@QuizID, @QuestionID, @AnswerID, @CorrectAnswer, @AnswerOrder, @QuestionOrder);
SET @iError = CASE WHEN changes() = 1 THEN 0 ELSE 1 END;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_DeleteXRefQuestionForQuiz (@QuizID, @QuestionID, @iError OUTPUT) AS
DELETE FROM UserQuizResponses WHERE QuizID = @QuizID AND QuestionID = @QuestionID;
DELETE FROM QuizQAXRef WHERE QuizID = @QuizID AND QuestionID = @QuestionID;
SET @iError = 0;
SELECT @iError AS iError;
GO
CREATE PROCEDURE proc_DeleteAnswerXRefForQuizQuestion (@QuizID, @QuestionID, @AnswerID) AS
DELETE FROM UserQuizResponses WHERE QuizID = @QuizID AND QuestionID = @QuestionID AND AnswerID = @AnswerID;
DELETE FROM QuizQAXRef WHERE QuizID = @QuizID AND QuestionID = @QuestionID AND AnswerID = @AnswerID;
GO
CREATE PROCEDURE proc_GetModulesForGroup (@GroupID) AS
SELECT m.ModuleID, m.ModuleName
FROM GroupModuleXRef x JOIN Modules m ON m.ModuleID = x.ModuleID
WHERE x.GroupID = @GroupID ORDER BY m.ModuleName;
GO
CREATE PROCEDURE proc_GetQuizzesForModule (@ModuleID) AS
SELECT q.QuizID, q.QuizName
FROM ModuleQuizXRef x JOIN Quizzes q ON q.QuizID = x.QuizID
WHERE x.ModuleID = @ModuleID ORDER BY q.QuizName;
GO
CREATE PROCEDURE proc_GetVideoNamesByModuleID (@ModuleID) AS
SELECT v.VideoID, v.VideoName
FROM ModuleVideoXRef x JOIN Videos v ON v.VideoID = x.VideoID
WHERE x.ModuleID = @ModuleID ORDER BY v.VideoName;
GO
CREATE PROCEDURE proc_GetQuizQuestionsByQuizID (@QuizID) AS
SELECT q.QuestionID, q.Question, q.QuestionImage, q.ImagePlacement
FROM Questions q JOIN (SELECT QuestionID, MIN(QuestionOrder) AS QuestionOrder FROM QuizQAXRef WHERE QuizID = @QuizID GROUP BY QuestionID) o
    ON o.QuestionID = q.QuestionID
ORDER BY o.QuestionOrder, q.QuestionID;
GO
CREATE PROCEDURE proc_GetVideoFilesByVideoID (@VideoID) AS
SELECT VideoFileID, Description FROM VideoFiles WHERE VideoID = @VideoID ORDER BY VideoFileID;
GO
CREATE PROCEDURE proc_GetVideoFileInformation (@VideoFileID) AS
SELECT f.VideoID, f.Description, f.Format, f.FilePath, v.VideoName
FROM VideoFiles f JOIN Videos v ON v.VideoID = f.VideoID
WHERE f.VideoFileID = @VideoFileID;
GO
CREATE PROCEDURE proc_GetQuizQuestionAnswersByQID (@QuestionID, @QuizID) AS
SELECT a.AnswerID, a.Answer
FROM QuizQAXRef x JOIN Answers a ON a.AnswerID = x.AnswerID
WHERE x.QuizID = @QuizID AND x.QuestionID = @QuestionID
ORDER BY x.AnswerOrder, x.XRefID;
GO
CREATE PROCEDURE proc_GetCorrectAnswerIDForQuestion (@QuestionID) AS
SELECT AnswerID FROM QuizQAXRef WHERE QuestionID = @QuestionID AND CorrectAnswer = 1 ORDER BY XRefID LIMIT 1;
GO
CREATE PROCEDURE proc_InsertUserQuizQuestionResponses (@UserID, @QuizID, @QuestionID, @AnswerID, @CorrectAnswer) AS
INSERT INTO UserQuizResponses (UserID, QuizID, QuestionID, AnswerID, CorrectAnswer, ResponseDate)
VALUES (@UserID, @QuizID, @QuestionID, @AnswerID, @CorrectAnswer, datetime('now', 'localtime'));
GO
CREATE PROCEDURE proc_MarkQuizCompleteForUser (@UserID, @QuizID, @Passed) AS
DELETE FROM CompletedQuizzes WHERE UserID = @UserID AND QuizID = @QuizID;
INSERT INTO CompletedQuizzes (UserID, QuizID, Passed, CompletedDate) VALUES (@UserID, @QuizID, @Passed, datetime('now', 'localtime'));
GO
CREATE PROCEDURE proc_CheckCompletedQuizForUser (@UserID, @QuizID) AS
SELECT COUNT(*) AS Completed FROM CompletedQuizzes WHERE UserID = @UserID AND QuizID = @QuizID;
GO
CREATE PROCEDURE proc_GetUserCorrectQuizResponses (@UserID, @QuizID) AS
SELECT COUNT(*) AS CorrectCount FROM UserQuizResponses WHERE UserID = @UserID AND QuizID = @QuizID AND CorrectAnswer = 1;
GO
CREATE PROCEDURE proc_GetQuizPassPercentage (@QuizID) AS
SELECT (SELECT COUNT(DISTINCT QuestionID) FROM QuizQAXRef WHERE QuizID = @QuizID) AS NumQuestions, PassPercentage AS PCT
FROM Quizzes WHERE QuizID = @QuizID;
GO
CREATE PROCEDURE proc_GetIncorrectQuizQuestions (@UserID, @QuizID) AS
SELECT q.QuestionID, q.Question
FROM UserQuizResponses r JOIN Questions q ON q.QuestionID = r.QuestionID
LEFT JOIN (SELECT QuestionID, MIN(QuestionOrder) AS QuestionOrder FROM QuizQAXRef WHERE QuizID = @QuizID GROUP BY QuestionID) o
    ON o.QuestionID = q.QuestionID
WHERE r.UserID = @UserID AND r.QuizID = @QuizID AND r.CorrectAnswer = 0
ORDER BY o.QuestionOrder, q.QuestionID;
GO
CREATE PROCEDURE proc_GetCertificateInfo (@UserID, @QuizID) AS
SELECT u.FirstName || ' ' || u.LastName AS FullName, c.CompletedDate, q.QuizName, q.CertificateImage
FROM CompletedQuizzes c JOIN GroupUsers u ON u.UserID = c.UserID JOIN Quizzes q ON q.QuizID = c.QuizID
WHERE c.UserID = @UserID AND c.QuizID = @QuizID AND c.Passed = 1
ORDER BY c.CompletedDate DESC LIMIT 1;
GO
CREATE PROCEDURE proc_GetQuizQuestionByQuestionID (@QuestionID) AS
SELECT Question FROM Questions WHERE QuestionID = @QuestionID;
GO
