-- The Gold info file (narbase.dat, *.nar): the tables and columns that the program reads.
-- Dates are ISO text (yyyy-MM-dd), which the Jet stand-in gives back as Date.
CREATE TABLE version (newDate DATETIME, aa VARCHAR(10), jraHosei DOUBLE);
CREATE TABLE T_KaisaiChi (K_date DATETIME, K_zyo TEXT);
CREATE TABLE T_kaisai (Year TEXT, MonthDay TEXT, JyoCD TEXT, Kaiji TEXT, Nichiji TEXT, DataKubun TEXT);
CREATE TABLE T_sisuu (S_date DATETIME, S_zyo TEXT, S_siba INTEGER, S_baba INTEGER, S_sisuu DOUBLE, S_taisyo TEXT);
CREATE TABLE T_avetime (A_class TEXT, A_zyo TEXT, A_kyori INTEGER, A_siba INTEGER, A_sin_kyu INTEGER, A_time DOUBLE);
CREATE TABLE T_baba (S_zyo TEXT, S_sibaD INTEGER, baba1 DOUBLE, baba2 DOUBLE, baba3 DOUBLE, baba4 DOUBLE);
CREATE TABLE T_waku (W_zyo TEXT, W_kyori INTEGER, W_sibaD INTEGER, W_waku INTEGER, W_kakeritu DOUBLE);
CREATE TABLE T_kisyu (name TEXT, point DOUBLE);
CREATE TABLE T_tekisei (R_zyo TEXT, syurui TEXT, tenkai DOUBLE, waku DOUBLE, kisyu DOUBLE, kyori DOUBLE, zyo DOUBLE,
    baba DOUBLE, taizyu DOUBLE, kankaku DOUBLE, max DOUBLE, base DOUBLE);
