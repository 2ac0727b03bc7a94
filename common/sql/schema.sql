-- Tables and columns that RecalcStats2Module.RecalcStats reads and writes (SQL Server).
CREATE TABLE DornezoUsers (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    Email NVARCHAR(255) NULL
);
CREATE TABLE AccountSettings (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    DornezoUsersID INT NOT NULL,
    -- List(Of _Group) written by DataContractSerializer (CommonMethods.ParseGroups reads it)
    Groups NVARCHAR(MAX) NULL
);
CREATE TABLE Licensing (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    DornezoUsersID INT NOT NULL,
    NumLicenses INT NOT NULL,
    ExpireDate DATETIME NOT NULL,
    Blocked BIT NULL
);
CREATE TABLE Users (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    DornezoUsersID INT NOT NULL,
    UserName NVARCHAR(255) NULL,
    -- minutes east of UTC
    GMTOffset INT NULL,
    Removed DATETIME NULL
);
CREATE TABLE Stats2 (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    DornezoUsersID INT NOT NULL,
    UserID INT NOT NULL,
    Date1 DATE NOT NULL,
    DayStart DATETIME NULL,
    DayEnd DATETIME NULL,
    NumKeys INT NOT NULL,
    NumEmails INT NOT NULL,
    NumPrints INT NOT NULL,
    NumRisks INT NOT NULL,
    NumAlerts INT NOT NULL,
    ProductiveTime INT NOT NULL,
    NeutralTime INT NOT NULL,
    UnproductiveTime INT NOT NULL,
    ActiveTime INT NOT NULL,
    InactiveTime INT NOT NULL,
    GroupID NVARCHAR(50) NULL,
    IsWebsite BIT NOT NULL
);
-- Event tables: DateTime is UTC.
CREATE TABLE Keystrokes (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    UserID INT NOT NULL,
    DateTime DATETIME NOT NULL,
    TextValue NVARCHAR(MAX) NULL
);
CREATE TABLE Chats (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    UserID INT NOT NULL,
    DateTime DATETIME NOT NULL,
    -- _Social2ResultType
    ChatType2 INT NOT NULL
);
CREATE TABLE Prints (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    UserID INT NOT NULL,
    DateTime DATETIME NOT NULL
);
CREATE TABLE Files (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    UserID INT NOT NULL,
    DateTime DATETIME NOT NULL
);
CREATE TABLE Risks (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    UserID INT NOT NULL,
    DateTime DATETIME NOT NULL
);
CREATE TABLE Alerts (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    UserID INT NOT NULL,
    DateTime DATETIME NOT NULL
);
CREATE TABLE Activity (
    ID INT IDENTITY(1,1) PRIMARY KEY,
    UserID INT NOT NULL,
    DateTime DATETIME NOT NULL,
    ActiveTime INT NOT NULL,
    InactiveTime INT NOT NULL,
    GroupID NVARCHAR(50) NULL
);
