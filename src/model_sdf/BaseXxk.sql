-- Template library 基本型信息库: the tables of ModXxk.sql and the model table 002 that claDatumBusi.CopyXmTb takes a new table's
-- fields and categories from when its model library is not in the data set (a child table made in forXmChiEdit).
-- Built by StudFiles.vbproj (target ModelSdf) into <output>/model_sdf/基本型信息库/Slwl_wj.sdf.

.read ModXxk.sql
INSERT INTO wj6 (zm, xmmc, wjfl, purpose, AcceKeepDays, ModiKeepDays, SynchroBack) VALUES ('基本型信息库', '数据表', '分类', 0, 0, 0, 0);  -- purpose 0 = XxkPurpose.其它
INSERT INTO wj5 (bmc, bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c) VALUES ('002', '基本型', 1, '000000000000000002', '', 0, 0, 0, 0, '');
INSERT INTO wj5 (bmc, bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c) VALUES ('998', '书签', 998, '000000000000000998', '', 0, 0, 0, 0, '');  -- bookmarks (加入书签), kept in JL.sdf wj1_<xxkbh>
INSERT INTO Wj1b (bmc, sx_mc, sx_zd, uniquekey, sx_bz, sx_sx, sx_cd, sx_kd, sx_yh, sx_tp) VALUES
  ('002', '标题', 'WJ1_C01', '000000000000000003', '', 1, 60, 300, 0, 0),
  ('002', '生成日期', 'WJ1_T01', '000000000000000004', '', 2, 8, 140, 0, 0);
INSERT INTO Wj2 (bmc, wjfl, flsm, flsx, bkey) VALUES
  ('002', '', '不分类型', '', '000000000000000005'),
  ('002', 'zzzzzz', '废纸篓', 'zzzzzz', '000000000000000006');
CREATE TABLE wj1_002 (rqsj nvarchar(30) NOT NULL DEFAULT '', bmc nvarchar(3) NOT NULL DEFAULT '', wjfl nvarchar(62) NOT NULL DEFAULT '', wjzy ntext NOT NULL DEFAULT '', filenames ntext NOT NULL DEFAULT '', wj1mtime datetime NULL, rowfcolor int NOT NULL DEFAULT 0, wjdj int NOT NULL DEFAULT 0, rqsj_p nvarchar(30) NOT NULL DEFAULT '', WJ1_C01 nvarchar(60) NOT NULL DEFAULT '', WJ1_T01 datetime NULL, PRIMARY KEY (rqsj));
CREATE TABLE wj1_002c (uniquekey nvarchar(18) NOT NULL DEFAULT '', rqsj_1c nvarchar(30) NOT NULL DEFAULT '', wjmc_1c nvarchar(255) NOT NULL DEFAULT '', wbnr_1c ntext NOT NULL DEFAULT '', wbnr_sy nvarchar(99) NOT NULL DEFAULT '', xgrq_1c datetime NULL, wjcc_1c int NOT NULL DEFAULT 0);
-- 试卷生成记录表 (not a table of wj5): counted and emptied by forOperLogClear (清除记录 in the child manager); its rows as
-- modChiXmOper2.z_AddWj1Row_sj writes them: the operation WJ1_C01, the user WJ1_C02, the time WJ1_T01, the source record bmc_p/rqsj_p.
CREATE TABLE wj1_997 (rqsj nvarchar(30) NOT NULL DEFAULT '', bmc nvarchar(3) NOT NULL DEFAULT '', wjfl nvarchar(62) NOT NULL DEFAULT '', wjzy ntext NOT NULL DEFAULT '', filenames ntext NOT NULL DEFAULT '', wj1mtime datetime NULL, rowfcolor int NOT NULL DEFAULT 0, wjdj int NOT NULL DEFAULT 0, rqsj_p nvarchar(30) NOT NULL DEFAULT '', bmc_p nvarchar(3) NOT NULL DEFAULT '', WJ1_C01 nvarchar(255) NOT NULL DEFAULT '', WJ1_C02 nvarchar(24) NOT NULL DEFAULT '', WJ1_T01 datetime NULL, PRIMARY KEY (rqsj));
