-- The past results file (RaceResult.dat): each runner's passing positions by race.
CREATE TABLE Version (date DATETIME);
CREATE TABLE T_Useiseki (R_code TEXT, R_date DATETIME, R_zyo TEXT, U_no INTEGER, U_name TEXT,
    U_tuka01 INTEGER, U_tuka02 INTEGER, U_tuka03 INTEGER, U_tuka04 INTEGER);
