-- 样板信息库“自定义题库”(试题库, wj6.purpose = 20) 的内容: 设置表的行 (wj6, wj5, wj2, wj1b) 及各数据表的记录表 wj1_<bmc>
-- 与附件文本表 wj1_<bmc>c (无记录)。先执行 model_sdf\_ModXxk\Slwl_wj.sql (建设置表), 再执行本脚本。
-- 002 试题 (子表 997 试题使用记录), 998 试题篮 (书签: 记录在 JL.sdf 的 wj1_<xxkbh> 中, 本库无其表)。
-- 语句以行末的 ";" 结束 (可跨行; 字段候选值中的换行是字符串的一部分); 以 "--" 开头的行为注释。

-- wj6: 信息库属性 (一行)
INSERT INTO wj6 (zm, xmmc, wjfl, purpose) VALUES ('自定义题库', '项目', '单元', 20);

-- wj5: 数据表 (项目)
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401010000000000001', '002', '997', '试题', 1, '', 0, 0, 0, 0);
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401010000000000002', '997', '', '试题使用记录', 2, '', 0, 0, 0, 0);
INSERT INTO wj5 (bkey, bmc, bmc_c, bxm, xmsx, bpxzd, ckpl, bzgd, bzx, bylms) VALUES ('202401010000000000003', '998', '', '试题篮', 3, '', 0, 0, 0, 0);

-- 数据表 002 试题: 分类 (wj2)、字段 (wj1b)、记录表及附件文本表
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401010000000000004', '002', '', '不分类型', '');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401010000000000005', '002', '01', '第一单元', '01');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401010000000000006', '002', '02', '第二单元', '02');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401010000000000007', '002', '03', '第三单元', '03');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401010000000000008', '002', 'zzzzzz', '废纸篓', 'zzzzzz');
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000009', '002', 'WJ1_I99', '序号', 6, 60, 1, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000010', '002', 'WJ1_Ctx', '题型', 20, 80, 2, '单选题
多选题
填空题
判断题
解答题', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000011', '002', 'WJ1_C01', '标题', 255, 300, 3, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000012', '002', 'WJ1_I02', '难度', 2, 50, 4, '1
2
3
4
5', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000013', '002', 'WJ1_I03', '分值', 4, 50, 5, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000014', '002', 'WJ1_I04', '用时(分钟)', 4, 70, 6, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000015', '002', 'WJ1_C02', '来源', 100, 150, 7, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000016', '002', 'WJ1_I98', '使用次数', 6, 60, 8, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000017', '002', 'WJ1_Tad', '编写时间', 0, 130, 9, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000018', '002', 'WJ1_T02', '修改时间', 0, 130, 10, '', 0, 0);
CREATE TABLE wj1_002 (rqsj nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), wjdj int, yhname nvarchar(50), wj1mtime datetime, rqsj_p nvarchar(50), bmc_p nvarchar(10), filenames ntext DEFAULT '', wjzy ntext DEFAULT '', rowfcolor int, WJ1_I99 int, WJ1_Ctx nvarchar(20), WJ1_C01 nvarchar(255), WJ1_I02 int, WJ1_I03 int, WJ1_I04 int, WJ1_C02 nvarchar(100), WJ1_I98 int, WJ1_Tad datetime, WJ1_T02 datetime);
CREATE TABLE wj1_002c (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, rqsj_1c nvarchar(50), wjmc_1c nvarchar(255), wjcc_1c int, xgrq_1c datetime, wbnr_1c ntext DEFAULT '', wbnr_sy nvarchar(255) DEFAULT '');

-- 数据表 997 试题使用记录: 分类 (wj2)、字段 (wj1b)、记录表及附件文本表
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401010000000000019', '997', '', '不分类型', '');
INSERT INTO wj2 (bkey, bmc, wjfl, flsm, flsx) VALUES ('202401010000000000020', '997', 'zzzzzz', '废纸篓', 'zzzzzz');
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000021', '997', 'WJ1_C01', '试卷标题', 100, 200, 1, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000022', '997', 'WJ1_C02', '使用者', 50, 80, 2, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000023', '997', 'WJ1_T01', '使用日期', 0, 130, 3, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000024', '997', 'WJ1_C03', '试卷标识', 30, 150, 4, '', 0, 0);
INSERT INTO wj1b (uniquekey, bmc, sx_zd, sx_mc, sx_cd, sx_kd, sx_sx, sx_bz, sx_tp, sx_yh) VALUES ('202401010000000000025', '997', 'WJ1_I01', '题号', 4, 50, 5, '', 0, 0);
CREATE TABLE wj1_997 (rqsj nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), wjdj int, yhname nvarchar(50), wj1mtime datetime, rqsj_p nvarchar(50), bmc_p nvarchar(10), filenames ntext DEFAULT '', wjzy ntext DEFAULT '', rowfcolor int, WJ1_C01 nvarchar(100), WJ1_C02 nvarchar(50), WJ1_T01 datetime, WJ1_C03 nvarchar(30), WJ1_I01 int);
CREATE TABLE wj1_997c (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, rqsj_1c nvarchar(50), wjmc_1c nvarchar(255), wjcc_1c int, xgrq_1c datetime, wbnr_1c ntext DEFAULT '', wbnr_sy nvarchar(255) DEFAULT '');
