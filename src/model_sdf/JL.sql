-- Template of a data set's catalogue JL.sdf (copied with the folder _modDataGroup into every new data set).
-- Built by StudFiles.vbproj (target ModelSdf) into <output>/model_sdf/_modDataGroup/JL.sdf.
-- Declared types as in SQL Server Compact; text NOT NULL DEFAULT '', numbers NOT NULL DEFAULT 0, dates NULL (the rule of
-- DataBase.GetCreaTbStr). One row: the data set's first library (below); the program fills the rest itself.

-- Libraries (信息库) of the data set; columns as modXxkEdit.NewWj8Row sets them.
CREATE TABLE wj8 (xxkbh int NOT NULL DEFAULT 0, xxkmc nvarchar(50) NOT NULL DEFAULT '', xxklj nvarchar(255) NOT NULL DEFAULT '',
  YhName nvarchar(24) NOT NULL DEFAULT '', AccessMm nvarchar(24) NOT NULL DEFAULT '', xxksx numeric(18,1) NOT NULL DEFAULT 0,
  UniqueKey nvarchar(18) NOT NULL DEFAULT '', bfrq datetime NULL, bfklj nvarchar(255) NOT NULL DEFAULT '', zdbf bit NOT NULL DEFAULT 0,
  ConnState_n int NOT NULL DEFAULT 0, bfkId nvarchar(31) NOT NULL DEFAULT '', DaType_n int NOT NULL DEFAULT 0,
  PageRecNu_n int NOT NULL DEFAULT 0, DaServer nvarchar(20) NOT NULL DEFAULT '', Sjkname nvarchar(130) NOT NULL DEFAULT '',
  SqlLogName nvarchar(24) NOT NULL DEFAULT '', SqlLogMm nvarchar(24) NOT NULL DEFAULT '');
-- A data set starts with one library, the student archive that the template folder carries as 学生档案库/Slwl_wj.sdf
-- (<Sjjlj> = the data set's folder, claDatumBusi.GetXxkljAppl): 信息库设置 (forXxkXd.butXxkSet_Click) opens on the first
-- wj8 row, so a data set without libraries could not make one. Empty login = the library's administrator; DaType_n 1 = SqlCe.
INSERT INTO wj8 (xxkbh, xxkmc, xxklj, YhName, AccessMm, xxksx, UniqueKey, bfrq, bfklj, zdbf, ConnState_n, bfkId, DaType_n,
  PageRecNu_n, DaServer, Sjkname, SqlLogName, SqlLogMm)
  VALUES (1, '学生档案库', '<Sjjlj>/学生档案库', '', '', 1, '000000000000000001', '1900-01-01 00:00:00', '', 0, 0, '', 1, 0, '', '', '', '');

-- Saved searches and their conditions (modSearCondi.CreaSearRow, CreaSCondiView).
CREATE TABLE SearRecno (uniquekey nvarchar(18) NOT NULL DEFAULT '', xxkbh int NOT NULL DEFAULT 0, bmc nvarchar(3) NOT NULL DEFAULT '',
  wjfl nvarchar(62) NOT NULL DEFAULT '', jstjms ntext NOT NULL DEFAULT '', CreaDate datetime NULL, jsfwms nvarchar(254) NOT NULL DEFAULT '',
  sortzd nvarchar(17) NOT NULL DEFAULT '', bmc_c nvarchar(3) NOT NULL DEFAULT '', Unique_c nvarchar(18) NOT NULL DEFAULT '',
  PRIMARY KEY (uniquekey));
CREATE TABLE SCondi (bh int NOT NULL DEFAULT 0, jstj int NOT NULL DEFAULT 0, jszd nvarchar(10) NOT NULL DEFAULT '',
  jsgx int NOT NULL DEFAULT 0, jsnr1 nvarchar(28) NOT NULL DEFAULT '', jsnr2 nvarchar(20) NOT NULL DEFAULT '',
  parekey nvarchar(18) NOT NULL DEFAULT '', uniquekey nvarchar(18) NOT NULL DEFAULT '', PRIMARY KEY (uniquekey));

-- Attachments opened for editing (claDatumBusi.OpenFjAdd, modCheckOpenFj).
CREATE TABLE OpenFj (xxkbh int NOT NULL DEFAULT 0, bmc nvarchar(3) NOT NULL DEFAULT '', rqsj nvarchar(30) NOT NULL DEFAULT '',
  wjmc nvarchar(255) NOT NULL DEFAULT '', xgrq datetime NULL, wjcc int NOT NULL DEFAULT 0, UniqueKey nvarchar(18) NOT NULL DEFAULT '',
  Rectime datetime NULL);

-- Tips switched off by the user (modMsgBox_1); the tip texts come from the callers, so no rows.
CREATE TABLE WJTSXX (TSBH int NOT NULL DEFAULT 0, TSXX ntext NOT NULL DEFAULT '', TSCHK1 int NOT NULL DEFAULT 0,
  TSCHK2 int NOT NULL DEFAULT 0, TSCHK2OK int NOT NULL DEFAULT 0);

-- Field and category definitions of the bookmark tables wj1_<xxkbh> (bmc = the library number), as in a library.
CREATE TABLE Wj1b (bmc nvarchar(3) NOT NULL DEFAULT '', sx_mc nvarchar(50) NOT NULL DEFAULT '', sx_zd nvarchar(20) NOT NULL DEFAULT '', uniquekey nvarchar(18) NOT NULL DEFAULT '', sx_bz ntext NOT NULL DEFAULT '', sx_sx float NOT NULL DEFAULT 0, sx_cd int NOT NULL DEFAULT 0, sx_kd int NOT NULL DEFAULT 0, sx_yh int NOT NULL DEFAULT 0, sx_tp int NOT NULL DEFAULT 0);
CREATE TABLE Wj2 (bmc nvarchar(3) NOT NULL DEFAULT '', wjfl nvarchar(18) NOT NULL DEFAULT '', flsm nvarchar(50) NOT NULL DEFAULT '', flsx nvarchar(18) NOT NULL DEFAULT '', bkey nvarchar(18) NOT NULL DEFAULT '');

-- Report settings: the program only names the table and sorts it by ybbh (claDatumBusi.GetJlView).
CREATE TABLE ReportSet (ybbh int NOT NULL DEFAULT 0);
