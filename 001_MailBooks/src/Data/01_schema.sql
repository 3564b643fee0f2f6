-- MailBooks database: tables, views, procedures and the GETDATE() function.
-- Loaded by stubs/start-servers.sh into a fresh MariaDB database (sql_mode MSSQL, lower_case_table_names=1).
-- Column order matters where the code reads by position: DT_UserData returns Users' columns, of which
-- column 11 (NewPass), 17 (Deleted) and 18 (HideBooks) are read by number (f_000_Main.Start.vb).
-- Ids the client makes as MAX+1 (Users.Id, Books.BookID, Descriptions.DescID) are not AUTO_INCREMENT.

CREATE FUNCTION GETDATE() RETURNS DATETIME(3) NOT DETERMINISTIC RETURN NOW(3);

CREATE TABLE Users (
  Id INT NOT NULL PRIMARY KEY,
  UserID INT NULL,
  UserName VARCHAR(100) NULL,
  UpCUserName VARCHAR(100) NULL,           -- UPPER(UserName), kept by the triggers below
  UserPass VARCHAR(200) NULL,              -- enc(password)
  UserEMail VARCHAR(200) NULL,             -- enc(e-mail)
  xName VARCHAR(100) NOT NULL DEFAULT '',  -- display name
  Pass VARCHAR(200) NOT NULL DEFAULT '',   -- enc(password), written by GetNewPas
  Mail VARCHAR(200) NOT NULL DEFAULT '',   -- enc(e-mail)
  Cpass VARCHAR(200) NOT NULL DEFAULT '',  -- enc(password)
  Cmail VARCHAR(200) NOT NULL DEFAULT '',  -- enc(e-mail)
  NewPass INT NOT NULL DEFAULT 0,          -- 11: > 0 forces a new password
  IsManager INT NOT NULL DEFAULT 0,
  IP1 VARCHAR(200) NOT NULL DEFAULT '',    -- enc(public IP)
  IP2 VARCHAR(200) NOT NULL DEFAULT '',
  LastUpdate DATETIME(3) NULL,
  Date_end DATETIME(3) NULL,               -- last password change
  Deleted INT NOT NULL DEFAULT 0,          -- 17: > 0 means the account is deleted
  HideBooks INT NOT NULL DEFAULT 0,        -- 18: > 0 means the user's books are hidden
  LastClose DATETIME(3) NULL               -- when the program was last closed
);
CREATE TRIGGER Users_UpC_Ins BEFORE INSERT ON Users FOR EACH ROW SET NEW.UpCUserName = UPPER(NEW.UserName);
CREATE TRIGGER Users_UpC_Upd BEFORE UPDATE ON Users FOR EACH ROW SET NEW.UpCUserName = UPPER(NEW.UserName);

-- Rights by task (GetAccess: 201010000 upload, 203030000/205030000 edit, 203050000/205050000 delete).
CREATE TABLE UserRights (
  RightID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  UserID INT NOT NULL,
  TaskID INT NOT NULL
);

-- Start-up activity log (f_000_Main.Start.vb).
CREATE TABLE ActionsLogMB (
  LogID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  RCTS VARCHAR(10) NULL,
  Send INT NULL,
  TryDate VARCHAR(20) NULL,
  Access VARCHAR(50) NULL,
  SavedMin VARCHAR(20) NULL,
  TimeIn INT NULL,
  TimeOut VARCHAR(20) NULL,
  NewItem INT NULL,
  Created INT NULL,
  Updated INT NULL,
  AppVer VARCHAR(50) NULL,
  DbVer VARCHAR(50) NULL,
  OS VARCHAR(200) NULL,
  UserID INT NULL,
  LogDate DATETIME(3) NOT NULL DEFAULT CURRENT_TIMESTAMP(3)
);

-- People: the authors (and other named persons) of the books.
CREATE TABLE Names (
  Code INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  FullName VARCHAR(200) NOT NULL DEFAULT '',
  LatName VARCHAR(200) NOT NULL DEFAULT '',      -- CyrToLat(FullName)
  Name2 VARCHAR(200) NOT NULL DEFAULT '',        -- other spellings of the name
  Lat2 VARCHAR(200) NOT NULL DEFAULT '',
  Name3 VARCHAR(200) NOT NULL DEFAULT '',
  Lat3 VARCHAR(200) NOT NULL DEFAULT '',
  Name4 VARCHAR(200) NOT NULL DEFAULT '',
  Lat4 VARCHAR(200) NOT NULL DEFAULT '',
  PeopleSCode VARCHAR(50) NOT NULL DEFAULT '',   -- sort code text
  SCode INT NOT NULL DEFAULT 0,
  ComaPos SMALLINT NOT NULL DEFAULT 0,
  dsCount SMALLINT NOT NULL DEFAULT 0,
  DotCount SMALLINT NOT NULL DEFAULT 0,
  SortNote VARCHAR(200) NOT NULL DEFAULT '',
  LatSortNote VARCHAR(200) NOT NULL DEFAULT '',
  FullNote VARCHAR(500) NOT NULL DEFAULT '',
  LatFullNote VARCHAR(500) NOT NULL DEFAULT '',
  OtherName VARCHAR(200) NOT NULL DEFAULT '',
  LatOtherName VARCHAR(200) NOT NULL DEFAULT '',
  State INT NOT NULL DEFAULT 0,
  Modified DATETIME(3) NOT NULL DEFAULT CURRENT_TIMESTAMP(3)
);

-- Series.
CREATE TABLE Seria (
  Code INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Name VARCHAR(200) NOT NULL DEFAULT '',
  Lng VARCHAR(10) NOT NULL DEFAULT '',
  Auth INT NOT NULL DEFAULT 0,                   -- author code (Names.Code)
  Modified DATETIME(3) NOT NULL DEFAULT CURRENT_TIMESTAMP(3)
);

-- Genres and their subjects (f_600_Genres).
CREATE TABLE Genres (
  GenreID INT NOT NULL PRIMARY KEY,
  Genre VARCHAR(100) NOT NULL DEFAULT '',
  CatID INT NOT NULL DEFAULT 0,
  PubName VARCHAR(100) NOT NULL DEFAULT ''
);
CREATE TABLE Subjects (
  SubjectID INT NOT NULL PRIMARY KEY,
  GenreID INT NOT NULL,
  Subject VARCHAR(100) NOT NULL DEFAULT '',
  PubID INT NOT NULL DEFAULT 0,
  PubName VARCHAR(100) NOT NULL DEFAULT ''
);

-- The common catalogue: one row per book.
CREATE TABLE Books (
  BookID INT NOT NULL PRIMARY KEY,
  Code INT NOT NULL DEFAULT 0,                   -- the book's code (= BookID in the seed)
  Auth INT NOT NULL DEFAULT 0,                   -- author code (Names.Code)
  Name VARCHAR(300) NOT NULL DEFAULT '',
  LatName VARCHAR(300) NOT NULL DEFAULT '',      -- CyrToLat(Name)
  NameSCode VARCHAR(50) NOT NULL DEFAULT '',
  SCode INT NOT NULL DEFAULT 0,
  Seria INT NOT NULL DEFAULT 0,                  -- series code (Seria.Code), 0 = none
  PartNumber VARCHAR(20) NOT NULL DEFAULT '',
  Year SMALLINT NOT NULL DEFAULT 0,
  Lang VARCHAR(10) NOT NULL DEFAULT '',
  Genre SMALLINT NOT NULL DEFAULT 0,
  Genre2 SMALLINT NOT NULL DEFAULT 0,
  Genre3 SMALLINT NOT NULL DEFAULT 0,
  HasAnnot INT NOT NULL DEFAULT 0,
  Annotation TEXT NULL,
  Lat1 VARCHAR(300) NOT NULL DEFAULT '',
  Lat2 VARCHAR(300) NOT NULL DEFAULT '',
  HCode INT NOT NULL DEFAULT 0,
  Exclude TINYINT NOT NULL DEFAULT 0,
  Rating DOUBLE NOT NULL DEFAULT 0,
  RatingNum INT NOT NULL DEFAULT 0,
  ToDate VARCHAR(30) NOT NULL DEFAULT '',
  OtvetstvEdit INT NOT NULL DEFAULT 0,           -- user who last edited the book
  LastInsert DATETIME(3) NULL,
  Modified DATETIME(3) NOT NULL DEFAULT CURRENT_TIMESTAMP(3)
);

-- Annotations kept apart from the book row.
CREATE TABLE Annotations (
  BookID INT NOT NULL PRIMARY KEY,
  Annot TEXT NULL
);

-- A user's copy of a book (format, edition...): the users' lists.
CREATE TABLE Descriptions (
  DescID INT NOT NULL PRIMARY KEY,
  BookID INT NOT NULL,
  UserID INT NOT NULL,
  Orders INT NOT NULL DEFAULT 0,                 -- a review: the entry (DescID) it is about; 0 for an entry
  FDate DATETIME(3) NOT NULL DEFAULT CURRENT_TIMESTAMP(3),
  ToDate DATETIME(3) NULL DEFAULT CURRENT_TIMESTAMP(3),
  Part VARCHAR(20) NOT NULL DEFAULT '',
  Lang VARCHAR(10) NOT NULL DEFAULT '',
  Fmt VARCHAR(20) NOT NULL DEFAULT '',
  Year VARCHAR(10) NOT NULL DEFAULT '',
  Publisher VARCHAR(200) NOT NULL DEFAULT '',
  Edition VARCHAR(100) NOT NULL DEFAULT '',
  Workers VARCHAR(300) NOT NULL DEFAULT '',
  Notes VARCHAR(1000) NOT NULL DEFAULT '',
  Link TINYINT NOT NULL DEFAULT 0,
  HasLink VARCHAR(10) NOT NULL DEFAULT '',
  RatingNum INT NOT NULL DEFAULT 0,
  Rating DOUBLE NOT NULL DEFAULT 0,
  Hidden INT NOT NULL DEFAULT 0
);

CREATE TABLE Links (
  LinkID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  DescID INT NOT NULL,
  Link VARCHAR(500) NOT NULL DEFAULT ''
);

-- Books a user offers for sending (f_000_Main.SendBooks.vb).
CREATE TABLE AllBooks (
  BookID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  BookInternID VARCHAR(100) NOT NULL DEFAULT '',
  BookSendData VARCHAR(300) NOT NULL DEFAULT '',
  BookFileType VARCHAR(20) NOT NULL DEFAULT '',
  BookSendType INT NOT NULL DEFAULT 0,
  BookOwner INT NOT NULL DEFAULT 0,
  BookConfirmSend INT NOT NULL DEFAULT 0,
  BookSendChkSum VARCHAR(500) NOT NULL DEFAULT '',
  DescID INT NOT NULL DEFAULT 0,
  ToUser INT NOT NULL DEFAULT 0
);

-- Requests for a book from one user to its owner (f_000_Main.Buttons.vb).
CREATE TABLE Requests (
  ReqID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  FromUser INT NOT NULL,
  ToUser INT NOT NULL,
  BookID INT NOT NULL,
  ReqText VARCHAR(500) NOT NULL DEFAULT '',
  ReqDate DATETIME(3) NOT NULL DEFAULT CURRENT_TIMESTAMP(3),
  Status INT NOT NULL DEFAULT 0
);

-- Books sent and waiting on the FTP server for their recipient (f_000_Main.GetBooksAndRequests.vb).
CREATE TABLE SentBooks (
  SentID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  BookId INT NOT NULL,
  BookCode VARCHAR(100) NOT NULL DEFAULT '',
  UserId INT NOT NULL,                           -- recipient
  OwnerId INT NOT NULL,                          -- sender
  OwnerName VARCHAR(100) NOT NULL DEFAULT '',
  ServerPath VARCHAR(500) NOT NULL DEFAULT '',   -- remote file: "<key> <file name>"
  FileName VARCHAR(300) NOT NULL DEFAULT '',
  FileSize BIGINT NOT NULL DEFAULT 0,
  FileWwwPath VARCHAR(500) NOT NULL DEFAULT '',
  SentDate DATETIME(3) NOT NULL DEFAULT CURRENT_TIMESTAMP(3)
);

-- Books that may not be listed or sent, with the users exempted (m_Common.Lists.vb, m_Common.LogAndNames.vb).
CREATE TABLE BannedBooks (
  BanID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  BookID INT NOT NULL,
  Book VARCHAR(300) NOT NULL DEFAULT '',
  Reason VARCHAR(300) NOT NULL DEFAULT '',
  DisUsers VARCHAR(300) NOT NULL DEFAULT '',     -- comma list of exempted user ids
  DisType INT NOT NULL DEFAULT 0,                -- 8 = banned until DisDate
  DisDate VARCHAR(30) NOT NULL DEFAULT ''
);

-- Numbered information texts (f_000_Main.ListsAndFilters.vb): the text and a file or link to open.
CREATE TABLE InfoTexts (
  Num INT NOT NULL PRIMARY KEY,
  InfoText VARCHAR(2000) NOT NULL DEFAULT '',
  InfoPath VARCHAR(500) NOT NULL DEFAULT ''
);

-- Views.
CREATE VIEW List_Authors AS
  SELECT Code AS ID, FullName, LatName AS L, Name2, Name3, Name4 FROM Names;

CREATE VIEW List_Serials AS
  SELECT DISTINCT s.Name AS Serial, b.Lang AS Lng FROM Seria s JOIN Books b ON b.Seria = s.Code;

CREATE VIEW BooksList AS
  SELECT n.FullName AS AuthorName, b.Name, COALESCE(s.Name, '') AS SeriaName, b.PartNumber, b.Lang,
         b.Code, b.Auth AS Authors, n.LatName AS TrngAuthors, b.Seria, b.Year, b.BookID
  FROM Books b JOIN Names n ON n.Code = b.Auth LEFT JOIN Seria s ON s.Code = b.Seria;

-- The main list: one row per book, with its author and series.
CREATE VIEW MainList AS
  SELECT b.BookID, b.Code, b.Auth AS CodeOfAuth, n.FullName AS Author, b.Name, b.Seria AS CodeOfSeria,
         COALESCE(s.Name, '') AS NameOfSeria, b.PartNumber, b.Year, b.Lang, b.Genre, b.HasAnnot,
         b.Rating, b.RatingNum, b.Modified AS Fdate
  FROM Books b JOIN Names n ON n.Code = b.Auth LEFT JOIN Seria s ON s.Code = b.Seria;

-- The full list: one row per user's copy, with its book and owner.
CREATE VIEW FullList AS
  SELECT d.DescID, d.BookID, b.Code, d.UserID, u.UserName AS Owner, d.Orders, d.FDate, d.ToDate, d.Fmt,
         d.Lang, d.Part, d.Year, d.Publisher, d.Edition, d.Workers, d.Notes, d.Link, d.Hidden,
         b.Name, b.Auth AS CodeOfAuth, n.FullName AS Author, b.Seria AS CodeOfSeria, COALESCE(s.Name, '') AS NameOfSeria
  FROM Descriptions d JOIN Books b ON b.BookID = d.BookID JOIN Names n ON n.Code = b.Auth
       JOIN Users u ON u.Id = d.UserID LEFT JOIN Seria s ON s.Code = b.Seria;

-- Procedures the code runs by bare name with the user id as argument.
CREATE PROCEDURE DT_UserData(IN pUserID INT) SELECT * FROM Users WHERE Id = pUserID;
CREATE PROCEDURE DT_UserRought(IN pUserID INT)
  SELECT RightID AS pk999999999999, UserID, TaskID FROM UserRights WHERE UserID = pUserID;
