-- Template of an empty library database Slwl_wj.sdf: the tables of every library, and its administrator.
-- Built by StudFiles.vbproj (target ModelSdf) into <output>/model_sdf/_ModXxk/Slwl_wj.sdf, and read (.read) first by the
-- library templates (学生档案库, 学费管理库, 基本型信息库). claDatumBusi.CreateXxk and BackupMdfSjk copy this file and then
-- add the setting rows (wj6, wj5, wj1b, wj2, wj1d) of another library to it, so those tables are empty here.
-- Tables of DataBase.GetCreaTbStr written as it writes them; wj6 and wj5 by the same rule.

-- Library header (one row): name, labels for 数据表 and 分类, purpose (Enums.XxkPurpose), log keeping.
CREATE TABLE wj6 (zm nvarchar(50) NOT NULL DEFAULT '', xmmc nvarchar(20) NOT NULL DEFAULT '', wjfl nvarchar(20) NOT NULL DEFAULT '',
  purpose int NOT NULL DEFAULT 0, AcceClearTime datetime NULL, AcceKeepDays int NOT NULL DEFAULT 0, ModiClearTime datetime NULL,
  ModiKeepDays int NOT NULL DEFAULT 0, SynchroBack int NOT NULL DEFAULT 0);
-- Tables (数据表) of the library: code bmc, name, order, key, sort, 文件等级, child-table flags.
CREATE TABLE wj5 (bmc nvarchar(3) NOT NULL DEFAULT '', bxm nvarchar(50) NOT NULL DEFAULT '', xmsx numeric(18,1) NOT NULL DEFAULT 0,
  bkey nvarchar(18) NOT NULL DEFAULT '', bpxzd nvarchar(20) NOT NULL DEFAULT '', bylms int NOT NULL DEFAULT 0, bzgd int NOT NULL DEFAULT 0,
  bzx int NOT NULL DEFAULT 0, ckpl int NOT NULL DEFAULT 0, bmc_c nvarchar(3) NOT NULL DEFAULT '');
CREATE TABLE Wj1b (bmc nvarchar(3) NOT NULL DEFAULT '', sx_mc nvarchar(50) NOT NULL DEFAULT '', sx_zd nvarchar(20) NOT NULL DEFAULT '', uniquekey nvarchar(18) NOT NULL DEFAULT '', sx_bz ntext NOT NULL DEFAULT '', sx_sx float NOT NULL DEFAULT 0, sx_cd int NOT NULL DEFAULT 0, sx_kd int NOT NULL DEFAULT 0, sx_yh int NOT NULL DEFAULT 0, sx_tp int NOT NULL DEFAULT 0);
CREATE TABLE Wj2 (bmc nvarchar(3) NOT NULL DEFAULT '', wjfl nvarchar(18) NOT NULL DEFAULT '', flsm nvarchar(50) NOT NULL DEFAULT '', flsx nvarchar(18) NOT NULL DEFAULT '', bkey nvarchar(18) NOT NULL DEFAULT '');
CREATE TABLE Wj1d (bmc nvarchar(3) NOT NULL DEFAULT '', ybbh int NOT NULL DEFAULT 0, ybmc nvarchar(50) NOT NULL DEFAULT '', ybgs nvarchar(255) NOT NULL DEFAULT '', uniquekey nvarchar(18) NOT NULL DEFAULT '');
CREATE TABLE YhCode (YhName nvarchar(24) NOT NULL DEFAULT '', AccessMm nvarchar(24) NOT NULL DEFAULT '', MmNote nvarchar(255) NOT NULL DEFAULT '', UniqueKey nvarchar(18) NOT NULL DEFAULT '', GroupId nvarchar(20) NOT NULL DEFAULT '', Yhcan_i int NOT NULL DEFAULT 0, IsForbid_i int NOT NULL DEFAULT 0);
CREATE TABLE YhzCode (GroupName nvarchar(50) NOT NULL DEFAULT '', GroupNote nvarchar(255) NOT NULL DEFAULT '', GroupId nvarchar(20) NOT NULL DEFAULT '');
CREATE TABLE YhzFwqx (bmc nvarchar(3) NOT NULL DEFAULT '', GroupId nvarchar(20) NOT NULL DEFAULT '', UniqueKey nvarchar(18) NOT NULL DEFAULT '', XmQx_i int NOT NULL DEFAULT 0, WjdjAllow_i int NOT NULL DEFAULT 0, Yhfw_i int NOT NULL DEFAULT 0, Yhfw_m ntext NOT NULL DEFAULT '', Zdfw_i int NOT NULL DEFAULT 0, Zdfw_m ntext NOT NULL DEFAULT '', Fjgl_i int NOT NULL DEFAULT 0, Flfw_i int NOT NULL DEFAULT 0, Flfw_m ntext NOT NULL DEFAULT '', wjnr_i int NOT NULL DEFAULT 0);

-- The administrator: a new library is opened with an empty user name and password (modXxkEdit.NewWj8Row), which must be a
-- user of the group Unlimited (full rights: DatumDea_.z_GroupIdToXxkQx, z_GroupIdToXmQx). Without YhzFwqx rows every table
-- takes the group's right, FullControl.
INSERT INTO YhzCode (GroupName, GroupNote, GroupId) VALUES ('管理员组', '是信息库固有的用户组，该组成员对本信息库具有‘完全’操作权限，不能变更权限或删除。', 'Unlimited');
INSERT INTO YhCode (YhName, AccessMm, MmNote, UniqueKey, GroupId, Yhcan_i, IsForbid_i) VALUES ('', '', '', '000000000000000001', 'Unlimited', 1, 0);
