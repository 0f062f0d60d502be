-- Template library 学生档案库 (信息库设置 → 新建 → 学生档案库): the tables of ModXxk.sql and the rows below.
-- Built by StudFiles.vbproj (target ModelSdf) into <output>/model_sdf/学生档案库/Slwl_wj.sdf, and as the first library of the
-- data-set template, <output>/model_sdf/_modDataGroup/学生档案库/Slwl_wj.sdf (JL.sql).
-- One table 002 of students: 学号 WJ1_C81 and 姓名 WJ1_C82 (DataBase2.Wj1_StudInfo).

.read ModXxk.sql
INSERT INTO wj6 (zm, xmmc, wjfl, purpose, AcceKeepDays, ModiKeepDays, SynchroBack) VALUES ('学生档案库', '数据表', '分类', 1, 0, 0, 0);  -- purpose 1 = XxkPurpose.学生档案库
INSERT INTO wj5 (bmc, bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c) VALUES ('002', '学生档案', 1, '000000000000000002', '', 0, 0, 0, 0, '');
INSERT INTO wj5 (bmc, bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c) VALUES ('998', '书签', 998, '000000000000000998', '', 0, 0, 0, 0, '');  -- bookmarks (加入书签), kept in JL.sdf wj1_<xxkbh>
INSERT INTO Wj1b (bmc, sx_mc, sx_zd, uniquekey, sx_bz, sx_sx, sx_cd, sx_kd, sx_yh, sx_tp) VALUES
  ('002', '学号', 'WJ1_C81', '000000000000000003', '', 1, 10, 100, 0, 0),
  ('002', '姓名', 'WJ1_C82', '000000000000000004', '', 2, 20, 140, 0, 0);
-- The two categories every table has: 不分类型 ('') and 废纸篓 ('zzzzzz').
INSERT INTO Wj2 (bmc, wjfl, flsm, flsx, bkey) VALUES
  ('002', '', '不分类型', '', '000000000000000005'),
  ('002', 'zzzzzz', '废纸篓', 'zzzzzz', '000000000000000006');
-- The record table and its attachment text index, as DataBase.Wj1CreateStr / Wj1c_CreateStr write them for these fields.
CREATE TABLE wj1_002 (rqsj nvarchar(30) NOT NULL DEFAULT '', bmc nvarchar(3) NOT NULL DEFAULT '', wjfl nvarchar(62) NOT NULL DEFAULT '', wjzy ntext NOT NULL DEFAULT '', filenames ntext NOT NULL DEFAULT '', wj1mtime datetime NULL, rowfcolor int NOT NULL DEFAULT 0, wjdj int NOT NULL DEFAULT 0, rqsj_p nvarchar(30) NOT NULL DEFAULT '', WJ1_C81 nvarchar(10) NOT NULL DEFAULT '', WJ1_C82 nvarchar(20) NOT NULL DEFAULT '', PRIMARY KEY (rqsj));
CREATE TABLE wj1_002c (uniquekey nvarchar(18) NOT NULL DEFAULT '', rqsj_1c nvarchar(30) NOT NULL DEFAULT '', wjmc_1c nvarchar(255) NOT NULL DEFAULT '', wbnr_1c ntext NOT NULL DEFAULT '', wbnr_sy nvarchar(99) NOT NULL DEFAULT '', xgrq_1c datetime NULL, wjcc_1c int NOT NULL DEFAULT 0);
