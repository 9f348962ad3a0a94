-- User-log database pmsur<name>.accdb (004/013 WriteUserlog, 004 user-log report).
-- Run by the data stand-in (JetStandIn.Jet.CreateDatabase / RunScript) on SQLite: it adds COLLATE NOCASE
-- to TEXT columns. Columns are those the code reads, writes, filters or sorts on; [x] quotes SQLite words.
CREATE TABLE [USERLOG] (
  sno INTEGER PRIMARY KEY AUTOINCREMENT, Cname TEXT DEFAULT '', recno TEXT DEFAULT '', rtype TEXT DEFAULT '',
  udate DATETIME, username TEXT DEFAULT '', utime DATETIME, ValueText TEXT DEFAULT ''
);
