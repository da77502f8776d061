-- Sample Bank database: two Bank01 races and one Bank02 race on 2026/12/10.
INSERT INTO T_RanaNew VALUES ('大井26121001', '2026-12-10', '大井', '1899-12-30 14:30:00', 'Bank01', 'B');
INSERT INTO T_RanaNew VALUES ('園田26121001', '2026-12-10', '園田', '1899-12-30 11:00:00', 'Bank01', '');
INSERT INTO T_RanaNew VALUES ('大井26121002', '2026-12-10', '大井', '1899-12-30 15:00:00', 'Bank02', '');
INSERT INTO T_NoteAdress VALUES ('2026-12-10', '全場', 'https://note.com/sample_tipster/n/n261210');
