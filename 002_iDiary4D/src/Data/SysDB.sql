-- System database (SysDB.db beside the program): the accounts and what they share.
-- ShareDir and FileShared.ShareDir are added by updateSysDBField at start.
CREATE TABLE UserAccount (UserID varchar(50) PRIMARY KEY, UserPass varchar(50), UserName varchar(50),
  Question varchar(100), answer varchar(100), iflogin bit DEFAULT 0, UserLevel varchar(5), ifFirstUse bit DEFAULT 0);
CREATE TABLE FileShared (UserID varchar(50), filedir varchar(100), filename varchar(255), ShareUserID varchar(255));
