-- Template user database (UserDB.db beside the program), copied by CreateDB for each new user.
-- The columns and tables that updateUserDBField adds at login (ImportDir.ifShare, UserProject.CoverFID and
-- PTimeE, ImportFileRec.Speed/Z/GPSTime/GPSID/ifGPSLink, GPSHistory.StartRecTime/EndRecTime/TZStdName,
-- DIYPOI, DIYClass, ProjKeyword, PTR, FlagMark) and the yearly GPSData<yyyy> tables with their GPSData
-- view (AddGPSTable, ResetView) are made by the program.
CREATE TABLE ImportDir (DID integer PRIMARY KEY AUTOINCREMENT, DirName varchar(100), DirTime smalldatetime,
  DirKeyWord varchar(255), DirMemo ntext);
CREATE TABLE ImportFileRec (FID integer PRIMARY KEY AUTOINCREMENT, PID varchar(100), Filename varchar(255),
  FileTime smalldatetime, origTime smalldatetime, X float, Y float, MergeLevel int, IfGPSModify bit DEFAULT 0,
  IfTimeModify bit DEFAULT 0, myOwnFile bit DEFAULT 0, Memo ntext, Keyword varchar(255));
CREATE TABLE UserProject (PPID integer PRIMARY KEY AUTOINCREMENT, PName varchar(100), PTime smalldatetime,
  PMemo ntext, PKeyWord varchar(255));
CREATE TABLE LinkTable (PPID int, FID int);
CREATE TABLE GPSLinkTable (PPID int, GPSID int);
CREATE TABLE GPSHistory (GPSID integer PRIMARY KEY AUTOINCREMENT, StartTime smalldatetime, EndTime smalldatetime,
  TimeZone float DEFAULT 0, TimeZoneName varchar(100), Status int DEFAULT 0, Memo ntext);
-- GPSTemp holds a log while it is imported; its columns stand in the order of AddGPSTable's yearly tables,
-- since the import copies it with "insert into GPSData<yyyy> select * from GPSTemp".
CREATE TABLE GPSTemp (GPSTime smalldatetime PRIMARY KEY ON CONFLICT Ignore, TimeZone float DEFAULT 0,
  X float DEFAULT 0, Y float DEFAULT 0, Speed float DEFAULT 0, SeaLevelAltitude float DEFAULT 0,
  Ang float DEFAULT 0, SCount Int(2) DEFAULT 0, WriteTime smalldatetime, updateTime int(3) DEFAULT 0,
  flag varchar(1), source int(2) DEFAULT 0, IfModify ntext(999), FileName varChar(50), PID varChar(50),
  recCycle float DEFAULT 0, ignoreCount float(6) DEFAULT 0, recStatus varChar(5), orgX float DEFAULT 0,
  orgY float DEFAULT 0, orgSource int(2) DEFAULT 0, Orgicount float DEFAULT 0);
CREATE TABLE GPSAnalysis (ID integer PRIMARY KEY AUTOINCREMENT, PowerStart smalldatetime, PowerEnd smalldatetime,
  orgPowerStart smalldatetime, orgPowerEnd smalldatetime, ErrorSec float DEFAULT 0, SCErrorSec float DEFAULT 0,
  TimeZone float DEFAULT 0);
