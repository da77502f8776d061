-- The race data file (C:\VB\NarTipsterGOLD\DB\NAR_data.dat): each runner's last 3F by race, and
-- each race's payouts, which the results post reads when the results site has none.
CREATE TABLE T_Useiseki (R_code TEXT, U_no INTEGER, U_3f DOUBLE);
CREATE TABLE T_Rdata (R_code TEXT, R_tansyo INTEGER, R_umahuku INTEGER, R_umatan INTEGER, R_3huku INTEGER, R_3tan INTEGER);
