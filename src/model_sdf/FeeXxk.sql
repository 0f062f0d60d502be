-- Template library 学费管理库 (信息库设置 → 新建 → 学费管理库): the tables of ModXxk.sql and the rows below.
-- Built by StudFiles.vbproj (target ModelSdf) into <output>/model_sdf/学费管理库/Slwl_wj.sdf.
-- One table 002 of payments: the student (学号 WJ1_C81, 姓名 WJ1_C82), 交费项目 WJ1_C83 (forKeyFdGrid) and the amount WJ1_I81.
-- WJ1_C83 is picked from table 403 (mod_NewFile_st.z_New2TexCtrl, cj2TexBut): its 交费项目 WJ1_C83, the table it is for WJ1_C84
-- (a table name) and its date WJ1_T03; the project's items are rows of the child table 903 (name WJ1_C01, amount WJ1_I02) under
-- bmc_p/rqsj_p (claDatumBus_st.z_GetWj1_903), also what 输入文件 → Excel表 fills (forFilesIn.z_InputExce_903).

.read ModXxk.sql
INSERT INTO wj6 (zm, xmmc, wjfl, purpose, AcceKeepDays, ModiKeepDays, SynchroBack) VALUES ('学费管理库', '数据表', '分类', 12, 0, 0, 0);  -- purpose 12 = XxkPurpose.缴费记录
INSERT INTO wj5 (bmc, bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c) VALUES ('002', '缴费记录', 1, '000000000000000002', '', 0, 0, 0, 0, '');
INSERT INTO wj5 (bmc, bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c) VALUES ('403', '交费项目', -1, '000000000000000403', '', 0, 0, 0, 0, '903');  -- xmsx -1 as modUpdate.ModiWJ1_FieldLen sets it
INSERT INTO wj5 (bmc, bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c) VALUES ('903', '交费细目', 903, '000000000000000903', '', 0, 0, 1, 0, '');  -- child table (bzx 1) of 403
INSERT INTO wj5 (bmc, bxm, xmsx, bkey, bpxzd, bylms, bzgd, bzx, ckpl, bmc_c) VALUES ('998', '书签', 998, '000000000000000998', '', 0, 0, 0, 0, '');  -- bookmarks (加入书签), kept in JL.sdf wj1_<xxkbh>
INSERT INTO Wj1b (bmc, sx_mc, sx_zd, uniquekey, sx_bz, sx_sx, sx_cd, sx_kd, sx_yh, sx_tp) VALUES
  ('002', '学号', 'WJ1_C81', '000000000000000003', '', 1, 10, 100, 0, 0),
  ('002', '姓名', 'WJ1_C82', '000000000000000004', '', 2, 20, 140, 0, 0),
  ('002', '交费项目', 'WJ1_C83', '000000000000000005', '', 3, 20, 140, 0, 0),
  ('002', '金额', 'WJ1_I81', '000000000000000006', '', 4, 2, 100, 0, 0),
  ('403', '交费项目', 'WJ1_C83', '000000000000000009', '', 1, 20, 140, 0, 0),
  ('403', '数据表', 'WJ1_C84', '000000000000000010', '', 2, 50, 140, 0, 0),
  ('403', '日期', 'WJ1_T03', '000000000000000011', '', 3, 8, 140, 0, 0),
  ('903', '细目', 'WJ1_C01', '000000000000000012', '', 1, 20, 140, 0, 0),
  ('903', '金额', 'WJ1_I02', '000000000000000013', '', 2, 2, 100, 0, 0);
INSERT INTO Wj2 (bmc, wjfl, flsm, flsx, bkey) VALUES
  ('002', '', '不分类型', '', '000000000000000007'),
  ('002', 'zzzzzz', '废纸篓', 'zzzzzz', '000000000000000008'),
  ('403', '', '不分类型', '', '000000000000000014'),
  ('403', 'zzzzzz', '废纸篓', 'zzzzzz', '000000000000000015'),
  ('903', '', '不分类型', '', '000000000000000016'),
  ('903', 'zzzzzz', '废纸篓', 'zzzzzz', '000000000000000017');
CREATE TABLE wj1_002 (rqsj nvarchar(30) NOT NULL DEFAULT '', bmc nvarchar(3) NOT NULL DEFAULT '', wjfl nvarchar(62) NOT NULL DEFAULT '', wjzy ntext NOT NULL DEFAULT '', filenames ntext NOT NULL DEFAULT '', wj1mtime datetime NULL, rowfcolor int NOT NULL DEFAULT 0, wjdj int NOT NULL DEFAULT 0, rqsj_p nvarchar(30) NOT NULL DEFAULT '', WJ1_C81 nvarchar(10) NOT NULL DEFAULT '', WJ1_C82 nvarchar(20) NOT NULL DEFAULT '', WJ1_C83 nvarchar(20) NOT NULL DEFAULT '', WJ1_I81 numeric(18,2) NOT NULL DEFAULT 0, PRIMARY KEY (rqsj));
CREATE TABLE wj1_002c (uniquekey nvarchar(18) NOT NULL DEFAULT '', rqsj_1c nvarchar(30) NOT NULL DEFAULT '', wjmc_1c nvarchar(255) NOT NULL DEFAULT '', wbnr_1c ntext NOT NULL DEFAULT '', wbnr_sy nvarchar(99) NOT NULL DEFAULT '', xgrq_1c datetime NULL, wjcc_1c int NOT NULL DEFAULT 0);
CREATE TABLE wj1_403 (rqsj nvarchar(30) NOT NULL DEFAULT '', bmc nvarchar(3) NOT NULL DEFAULT '', wjfl nvarchar(62) NOT NULL DEFAULT '', wjzy ntext NOT NULL DEFAULT '', filenames ntext NOT NULL DEFAULT '', wj1mtime datetime NULL, rowfcolor int NOT NULL DEFAULT 0, wjdj int NOT NULL DEFAULT 0, rqsj_p nvarchar(30) NOT NULL DEFAULT '', WJ1_C83 nvarchar(20) NOT NULL DEFAULT '', WJ1_C84 nvarchar(50) NOT NULL DEFAULT '', WJ1_T03 datetime NULL, PRIMARY KEY (rqsj));
CREATE TABLE wj1_403c (uniquekey nvarchar(18) NOT NULL DEFAULT '', rqsj_1c nvarchar(30) NOT NULL DEFAULT '', wjmc_1c nvarchar(255) NOT NULL DEFAULT '', wbnr_1c ntext NOT NULL DEFAULT '', wbnr_sy nvarchar(99) NOT NULL DEFAULT '', xgrq_1c datetime NULL, wjcc_1c int NOT NULL DEFAULT 0);
CREATE TABLE wj1_903 (rqsj nvarchar(30) NOT NULL DEFAULT '', bmc nvarchar(3) NOT NULL DEFAULT '', wjfl nvarchar(62) NOT NULL DEFAULT '', wjzy ntext NOT NULL DEFAULT '', filenames ntext NOT NULL DEFAULT '', wj1mtime datetime NULL, rowfcolor int NOT NULL DEFAULT 0, wjdj int NOT NULL DEFAULT 0, rqsj_p nvarchar(30) NOT NULL DEFAULT '', bmc_p nvarchar(3) NOT NULL DEFAULT '', WJ1_C01 nvarchar(20) NOT NULL DEFAULT '', WJ1_I02 numeric(18,2) NOT NULL DEFAULT 0, PRIMARY KEY (rqsj));
CREATE TABLE wj1_903c (uniquekey nvarchar(18) NOT NULL DEFAULT '', rqsj_1c nvarchar(30) NOT NULL DEFAULT '', wjmc_1c nvarchar(255) NOT NULL DEFAULT '', wbnr_1c ntext NOT NULL DEFAULT '', wbnr_sy nvarchar(99) NOT NULL DEFAULT '', xgrq_1c datetime NULL, wjcc_1c int NOT NULL DEFAULT 0);
