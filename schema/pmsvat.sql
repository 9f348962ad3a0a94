-- Vat/numbering database pmsvat<N>.mdb (007 ADOStrcnn2 / G_OleCon2).
-- Run by the data stand-in (JetStandIn.Jet.CreateDatabase / RunScript) on SQLite: it adds COLLATE NOCASE
-- to TEXT columns. Columns are those the code reads, writes, filters or sorts on; [x] quotes SQLite words.

-- invnolist: invoice numbers of each series; usingstatus 0 free, 1/2 in use (007 pms.vb).
CREATE TABLE [invnolist] (
  csno INTEGER DEFAULT 0, invdate DATETIME, invno TEXT DEFAULT '', SeriesName TEXT DEFAULT '',
  usingstatus INTEGER DEFAULT 0, windowid TEXT DEFAULT ''
);

