-- The JRA database (C:\VB\NarTipsterGOLD\DB\JraVanDbNew.mdb), read by Module69 in admin mode.
-- Codes are zero-padded text: Year yyyy, MonthDay MMdd, JyoCD and RaceNum two digits; HassoTime
-- hhmm, Futan in tenths of a kilo, Time mssT (1:34.5 is 1345), HaronTimeL3 ssT, TimeDiff +ssT.
CREATE TABLE RACE (Year TEXT, MonthDay TEXT, JyoCD TEXT, RaceNum TEXT, DataKubun TEXT, TorokuTosu TEXT,
    Kyori TEXT, TrackCD TEXT, Ryakusyo10 TEXT, Ryakusyo6 TEXT, JyokenCD1 TEXT, JyokenCD2 TEXT, JyokenCD3 TEXT,
    JyokenCD4 TEXT, JyokenCD5 TEXT, JyuryoCD TEXT, GradeCD TEXT, SyubetuCD TEXT, KigoCD TEXT, HassoTime TEXT,
    SibaBabaCD TEXT, DirtBabaCD TEXT);
CREATE TABLE UMA_RACE (Year TEXT, MonthDay TEXT, JyoCD TEXT, RaceNum TEXT, Umaban TEXT, KettoNum TEXT, Bamei TEXT,
    Wakuban TEXT, SexCD TEXT, Barei TEXT, KisyuRyakusyo TEXT, Futan TEXT, DataKubun TEXT, BaTaijyu TEXT,
    KakuteiJyuni TEXT, Time TEXT, HaronTimeL3 TEXT, Ninki TEXT, TimeDiff TEXT, Jyuni1c TEXT, Jyuni2c TEXT,
    Jyuni3c TEXT, Jyuni4c TEXT);
-- The text (Return) of each code (Atai) of a code table (Code): 2001 venue, 2003 grade, 2005 race
-- kind, 2006 race mark, 2007 race condition, 2008 weight rule, 2202 sex.
CREATE TABLE Code (Code INTEGER, Atai TEXT, Return TEXT);
