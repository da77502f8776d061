-- Sample race data file: ジェイサンプル's last 3F in Ｊ東京 2026/11/22 race 11, and the payouts of
-- 園田 2026/12/10 race 1, whose results page the site stand-in does not have.
INSERT INTO T_Useiseki VALUES ('Ｊ東京26112211', 1, 33.1);
INSERT INTO T_Rdata VALUES ('園田26121001', 480, 1350, 2760, 3920, 18450);
