-- Sample race data file: ジェイサンプル's last 3F in Ｊ東京 2026/11/22 race 11.
INSERT INTO T_Useiseki VALUES ('Ｊ東京26112211', 1, 33.1);
