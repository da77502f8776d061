-- The race data file (C:\VB\NarTipsterGOLD\DB\NAR_data.dat): each runner's last 3F by race.
CREATE TABLE T_Useiseki (R_code TEXT, U_no INTEGER, U_3f DOUBLE);
