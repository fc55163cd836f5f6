-- 样板信息库“学生考试成绩库”(wj6.purpose = 12) 的内容: 设置表的行 (wj6, wj5, wj2, wj1b) 及各数据表的记录表 wj1_<bmc>
-- 与附件文本表 wj1_<bmc>c (无记录)。先执行 model_sdf\_ModXxk\Slwl_wj.sql (建设置表), 再执行本脚本。
-- 101-103 考试科目 (成绩表, 子表 903), 403 考试细目 (每次考试每科一行: 满分、分数段, 子表 903), 903 考试单元,
-- 998 书签 (记录在 JL.sdf 的 wj1_<xxkbh> 中, 本库无其表)。
-- 语句以行末的 ";" 结束 (可跨行; 字段候选值中的换行是字符串的一部分); 以 "--" 开头的行为注释。

-- wj6: 信息库属性 (一行)
INSERT INTO wj6 (zm, xmmc, wjfl, purpose) VALUES ('学生考试成绩库', '科目', '班级', 12);

-- wj5: 数据表 (项目)
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401020000000000001', '101', '903', '语文', 1, '', 0, 0, 0, 0);
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401020000000000002', '102', '903', '数学', 2, '', 0, 0, 0, 0);
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401020000000000003', '103', '903', '英语', 3, '', 0, 0, 0, 0);
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401020000000000004', '403', '903', '考试细目', 4, '', 0, 0, 0, 0);
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401020000000000005', '903', '', '考试单元', 5, '', 0, 0, 0, 0);
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401020000000000006', '998', '', '书签', 6, '', 0, 0, 0, 0);

-- 数据表 101 语文: 分类 (wj2)、字段 (wj1b)、记录表及附件文本表
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000007', '101', '', '不分类型', '');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000008', '101', '01', '一班', '01');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000009', '101', '02', '二班', '02');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000010', '101', '03', '三班', '03');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000011', '101', 'zzzzzz', '废纸篓', 'zzzzzz');
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000012', '101', 'WJ1_C81', '学号', 20, 80, 1, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000013', '101', 'WJ1_C82', '姓名', 20, 80, 2, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000014', '101', 'WJ1_C83', '考试编号', 20, 100, 3, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000015', '101', 'WJ1_I81', '成绩', 4, 60, 4, '', 0, 0);
CREATE TABLE wj1_101 (rqsj nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), wjdj int, yhname nvarchar(50), wj1mtime datetime, rqsj_p nvarchar(50), bmc_p nvarchar(10), filenames ntext DEFAULT '', wjzy ntext DEFAULT '', rowfcolor int, WJ1_C81 nvarchar(20), WJ1_C82 nvarchar(20), WJ1_C83 nvarchar(20), WJ1_I81 int);
CREATE TABLE wj1_101c (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, rqsj_1c nvarchar(50), wjmc_1c nvarchar(255), wjcc_1c int, xgrq_1c datetime, wbnr_1c ntext DEFAULT '', wbnr_sy nvarchar(255) DEFAULT '');

-- 数据表 102 数学: 分类 (wj2)、字段 (wj1b)、记录表及附件文本表
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000016', '102', '', '不分类型', '');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000017', '102', '01', '一班', '01');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000018', '102', '02', '二班', '02');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000019', '102', '03', '三班', '03');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000020', '102', 'zzzzzz', '废纸篓', 'zzzzzz');
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000021', '102', 'WJ1_C81', '学号', 20, 80, 1, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000022', '102', 'WJ1_C82', '姓名', 20, 80, 2, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000023', '102', 'WJ1_C83', '考试编号', 20, 100, 3, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000024', '102', 'WJ1_I81', '成绩', 4, 60, 4, '', 0, 0);
CREATE TABLE wj1_102 (rqsj nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), wjdj int, yhname nvarchar(50), wj1mtime datetime, rqsj_p nvarchar(50), bmc_p nvarchar(10), filenames ntext DEFAULT '', wjzy ntext DEFAULT '', rowfcolor int, WJ1_C81 nvarchar(20), WJ1_C82 nvarchar(20), WJ1_C83 nvarchar(20), WJ1_I81 int);
CREATE TABLE wj1_102c (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, rqsj_1c nvarchar(50), wjmc_1c nvarchar(255), wjcc_1c int, xgrq_1c datetime, wbnr_1c ntext DEFAULT '', wbnr_sy nvarchar(255) DEFAULT '');

-- 数据表 103 英语: 分类 (wj2)、字段 (wj1b)、记录表及附件文本表
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000025', '103', '', '不分类型', '');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000026', '103', '01', '一班', '01');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000027', '103', '02', '二班', '02');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000028', '103', '03', '三班', '03');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000029', '103', 'zzzzzz', '废纸篓', 'zzzzzz');
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000030', '103', 'WJ1_C81', '学号', 20, 80, 1, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000031', '103', 'WJ1_C82', '姓名', 20, 80, 2, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000032', '103', 'WJ1_C83', '考试编号', 20, 100, 3, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000033', '103', 'WJ1_I81', '成绩', 4, 60, 4, '', 0, 0);
CREATE TABLE wj1_103 (rqsj nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), wjdj int, yhname nvarchar(50), wj1mtime datetime, rqsj_p nvarchar(50), bmc_p nvarchar(10), filenames ntext DEFAULT '', wjzy ntext DEFAULT '', rowfcolor int, WJ1_C81 nvarchar(20), WJ1_C82 nvarchar(20), WJ1_C83 nvarchar(20), WJ1_I81 int);
CREATE TABLE wj1_103c (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, rqsj_1c nvarchar(50), wjmc_1c nvarchar(255), wjcc_1c int, xgrq_1c datetime, wbnr_1c ntext DEFAULT '', wbnr_sy nvarchar(255) DEFAULT '');

-- 数据表 403 考试细目: 分类 (wj2)、字段 (wj1b)、记录表及附件文本表
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000034', '403', '', '不分类型', '');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000035', '403', 'zzzzzz', '废纸篓', 'zzzzzz');
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000036', '403', 'WJ1_C83', '考试编号', 20, 100, 1, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000037', '403', 'WJ1_C84', '考试科目', 20, 80, 2, '语文
数学
英语', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000038', '403', 'WJ1_T03', '考试日期', 0, 100, 3, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000039', '403', 'WJ1_I81', '满分', 4, 60, 4, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000040', '403', 'WJ1_I03', '优秀分', 4, 60, 5, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000041', '403', 'WJ1_I04', '良好分', 4, 60, 6, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000042', '403', 'WJ1_I05', '中等分', 4, 60, 7, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000043', '403', 'WJ1_I06', '及格分', 4, 60, 8, '', 0, 0);
CREATE TABLE wj1_403 (rqsj nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), wjdj int, yhname nvarchar(50), wj1mtime datetime, rqsj_p nvarchar(50), bmc_p nvarchar(10), filenames ntext DEFAULT '', wjzy ntext DEFAULT '', rowfcolor int, WJ1_C83 nvarchar(20), WJ1_C84 nvarchar(20), WJ1_T03 datetime, WJ1_I81 int, WJ1_I03 int, WJ1_I04 int, WJ1_I05 int, WJ1_I06 int);
CREATE TABLE wj1_403c (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, rqsj_1c nvarchar(50), wjmc_1c nvarchar(255), wjcc_1c int, xgrq_1c datetime, wbnr_1c ntext DEFAULT '', wbnr_sy nvarchar(255) DEFAULT '');

-- 数据表 903 考试单元: 分类 (wj2)、字段 (wj1b)、记录表及附件文本表
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000044', '903', '', '不分类型', '');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401020000000000045', '903', 'zzzzzz', '废纸篓', 'zzzzzz');
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000046', '903', 'WJ1_C01', '单元名称', 50, 150, 1, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401020000000000047', '903', 'WJ1_I02', '单元分数', 4, 60, 2, '', 0, 0);
CREATE TABLE wj1_903 (rqsj nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), wjdj int, yhname nvarchar(50), wj1mtime datetime, rqsj_p nvarchar(50), bmc_p nvarchar(10), filenames ntext DEFAULT '', wjzy ntext DEFAULT '', rowfcolor int, WJ1_C01 nvarchar(50), WJ1_I02 int);
CREATE TABLE wj1_903c (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, rqsj_1c nvarchar(50), wjmc_1c nvarchar(255), wjcc_1c int, xgrq_1c datetime, wbnr_1c ntext DEFAULT '', wbnr_sy nvarchar(255) DEFAULT '');
