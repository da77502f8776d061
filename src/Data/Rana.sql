-- The Bank database (C:\VB\NarTipsterGOLD\DB\Rana.mdb): the rated races and their memos.
CREATE TABLE T_RanaNew (R_code TEXT, R_date DATETIME, R_zyo TEXT, R_stime DATETIME, bankRank TEXT, bankMemo TEXT);
-- The Note article of each day, for the results text (Module43.pTwitterOut).
CREATE TABLE T_NoteAdress (R_date DATETIME, R_zyo TEXT, NoteURL TEXT);
