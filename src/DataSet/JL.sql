-- 数据集的 JL.sdf: 信息库登记 (wj8)、查询条件记录 (SearRecno, SCondi)、打开过的附件 (OpenFj),
-- 书签用的字段定义与分类 (wj1b, wj2 的行由程序从信息库复制, bmc 为 xxkbh; 书签表 wj1_<xxkbh> 由程序建立)。
-- 默认数据集登记两个本地信息库, 位于数据集文件夹下 (<Sjjlj> 即数据集文件夹), 由同名样板
-- (model_sdf\自定义题库、model_sdf\学生考试成绩库) 建成, 没有记录。
-- 语句以行末的 ";" 结束 (可跨行); 以 "--" 开头的行为注释。

CREATE TABLE wj8 (xxkbh int NOT NULL PRIMARY KEY, xxkmc nvarchar(100), xxklj nvarchar(255), bfklj nvarchar(255), bfrq datetime, xxksx int, YhName nvarchar(50), AccessMm nvarchar(50), ConnState_n int, PageRecNu_n int, DaType_n int);
CREATE TABLE SearRecno (UniqueKey nvarchar(50) NOT NULL PRIMARY KEY, Unique_c nvarchar(50), xxkbh int, bmc nvarchar(10), bmc_c nvarchar(10), wjfl nvarchar(100), jsfwms nvarchar(500), jstjms ntext, sortzd nvarchar(100), CreaDate datetime);
CREATE TABLE SCondi (Uniquekey nvarchar(50) NOT NULL PRIMARY KEY, PareKey nvarchar(50), bh int, jstj int, jszd nvarchar(50), jsgx nvarchar(20), jsnr1 nvarchar(255), jsnr2 nvarchar(255));
CREATE TABLE OpenFj (UniqueKey nvarchar(50) NOT NULL PRIMARY KEY, xxkbh int, bmc nvarchar(10), rqsj nvarchar(50), wjmc nvarchar(255), xgrq datetime, wjcc int, Rectime datetime);
CREATE TABLE wj1b (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), sx_zd nvarchar(50), sx_mc nvarchar(50), sx_cd int, sx_kd int, sx_sx float, sx_bz ntext, sx_tp int, sx_yh int);
CREATE TABLE wj2 (bkey nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), flsm nvarchar(100), flsx nvarchar(100));

INSERT INTO wj8 (xxkbh, xxkmc, xxklj, bfklj, bfrq, xxksx, YhName, AccessMm, ConnState_n, PageRecNu_n, DaType_n) VALUES (1, '试题库', '<Sjjlj>\自定义题库', '', NULL, 1, '', '', 0, 0, 1);
INSERT INTO wj8 (xxkbh, xxkmc, xxklj, bfklj, bfrq, xxksx, YhName, AccessMm, ConnState_n, PageRecNu_n, DaType_n) VALUES (2, '学生考试成绩库', '<Sjjlj>\学生考试成绩库', '', NULL, 2, '', '', 0, 0, 1);
