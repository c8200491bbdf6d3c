-- Tables and first rows of the IssueTracking database. The installer runs this file as one batch
-- on a connection with Initial Catalog=IssueTracking.

CREATE TABLE [Users] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [FirstName] nvarchar(128) NOT NULL,
    [LastName] nvarchar(128) NOT NULL,
    [Logon] nvarchar(50) NOT NULL,
    [Pass] nvarchar(50) NOT NULL,
    [Email] nvarchar(128) NOT NULL,
    [Tel] nvarchar(128) NULL,
    [Admin] bit NOT NULL DEFAULT (0),
    [Active] bit NOT NULL DEFAULT (1)
);
CREATE UNIQUE INDEX [IX_Users_Logon] ON [Users] ([Logon]);
CREATE UNIQUE INDEX [IX_Users_Email] ON [Users] ([Email]);

CREATE TABLE [Projects] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] nvarchar(128) NOT NULL,
    [Enabled] bit NOT NULL DEFAULT (0)
);

CREATE TABLE [ProjectMembers] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [UserID] int NOT NULL,
    [ProjectID] int NOT NULL,
    [Member] bit NOT NULL DEFAULT (1)
);

CREATE TABLE [TaskTypes] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] nvarchar(128) NOT NULL,
    [ProjectID] int NULL
);

CREATE TABLE [TaskPriorities] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] nvarchar(128) NOT NULL,
    [ProjectID] int NULL
);

CREATE TABLE [TaskStatuses] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] nvarchar(128) NOT NULL,
    [ProjectID] int NULL
);

CREATE TABLE [AssignReasons] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] nvarchar(128) NOT NULL,
    [ProjectID] int NULL
);

-- One row per version: TaskID is the task number, VerID its version.
CREATE TABLE [Tasks] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TaskID] int NOT NULL,
    [VerID] int NOT NULL,
    [Title] nvarchar(255) NULL,
    [TypeID] int NULL REFERENCES [TaskTypes] ([ID]),
    [PriorityID] int NULL REFERENCES [TaskPriorities] ([ID]),
    [StatusID] int NULL REFERENCES [TaskStatuses] ([ID]),
    [ReasonID] int NULL REFERENCES [AssignReasons] ([ID]),
    [AssignedToID] int NULL,
    [CreatedByID] int NULL,
    [Date] datetime NULL,
    [Description] nvarchar(max) NULL,
    [StartDate] datetime NULL,
    [EndDate] datetime NULL,
    [Deleted] bit NOT NULL DEFAULT (0),
    [Closed] bit NOT NULL DEFAULT (0),
    [RemainderDate] datetime NULL,
    [SendEmail] bit NOT NULL DEFAULT (0),
    [IsForward] bit NOT NULL DEFAULT (0),
    [ProjectID] int NULL
);

CREATE TABLE [HistoryLog] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TaskID] int NOT NULL,
    [LogText] nvarchar(max) NULL,
    [LogDate] datetime NULL,
    [Comment] nvarchar(max) NULL,
    [TaskVer] int NULL
);

CREATE TABLE [Downloads] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [TaskID] int NOT NULL,
    [FileName] nvarchar(400) NOT NULL,
    [Position] int NULL
);

CREATE TABLE [Messages] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Message] nvarchar(max) NULL,
    [ProjectID] int NULL,
    [Active] bit NOT NULL DEFAULT (0)
);

-- ID is the ASP.NET session id.
CREATE TABLE [Session] (
    [ID] nvarchar(100) NOT NULL PRIMARY KEY,
    [Timeout] datetime NULL,
    [UserID] int NULL
);

-- AdminOptions inserts [ID] itself, so it is no identity.
CREATE TABLE [Settings] (
    [ID] int NOT NULL PRIMARY KEY,
    [Name] nvarchar(128) NOT NULL,
    [Value] nvarchar(255) NULL
);

CREATE TABLE [System] (
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Name] nvarchar(50) NOT NULL,
    [Value] nvarchar(max) NULL
);

-- Ver must equal the appSetting SYSVER of the site. LicenseKey DEMO is the trial of the product itself.
INSERT INTO [System] ([Name], [Value]) VALUES ('Ver', '1.0.0');
INSERT INTO [System] ([Name], [Value]) VALUES ('LastVer', '1.0.0');
INSERT INTO [System] ([Name], [Value]) VALUES ('LicenseKey', 'DEMO');

-- Spelled as Helper.LoginCheck reads it.
INSERT INTO [Settings] ([ID], [Name], [Value]) VALUES (1, 'SesionTimeOutMinutes', '20');

-- Log-in admin / admin23: Pass is SQLexec.CryptPassword("admin23").
INSERT INTO [Users] ([FirstName], [LastName], [Logon], [Pass], [Email], [Tel], [Admin], [Active])
    VALUES ('Admin', 'User', 'admin', '????*0?E0??NS./B', 'admin@example.com', NULL, 1, 1);

-- "master" is the project AdminProjects keeps: it cannot be deleted and keeps its admins.
INSERT INTO [Projects] ([Name], [Enabled]) VALUES ('master', 1);
INSERT INTO [ProjectMembers] ([UserID], [ProjectID], [Member]) VALUES (1, 1, 1);

-- NewTask takes the first status and first reason for a new task.
INSERT INTO [TaskTypes] ([Name], [ProjectID]) VALUES ('Bug', 1);
INSERT INTO [TaskTypes] ([Name], [ProjectID]) VALUES ('Feature', 1);
INSERT INTO [TaskPriorities] ([Name], [ProjectID]) VALUES ('Normal', 1);
INSERT INTO [TaskPriorities] ([Name], [ProjectID]) VALUES ('High', 1);
INSERT INTO [TaskStatuses] ([Name], [ProjectID]) VALUES ('New', 1);
INSERT INTO [TaskStatuses] ([Name], [ProjectID]) VALUES ('In progress', 1);
INSERT INTO [TaskStatuses] ([Name], [ProjectID]) VALUES ('Done', 1);
INSERT INTO [AssignReasons] ([Name], [ProjectID]) VALUES ('New task', 1);
INSERT INTO [AssignReasons] ([Name], [ProjectID]) VALUES ('Forwarded', 1);
INSERT INTO [Messages] ([Message], [ProjectID], [Active]) VALUES ('Welcome to the master project.', 1, 0);
