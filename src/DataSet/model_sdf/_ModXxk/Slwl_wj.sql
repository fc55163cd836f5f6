-- 信息库 (Slwl_wj.sdf) 的基本结构: 设置表, 不含数据表 (wj1_<bmc>、wj1_<bmc>c 由 wj5/wj1b 的行建出)。
-- 新建信息库、备份库都先复制这个库; 各样板信息库也由本脚本加上该样板自己的脚本建成。
-- 只含内部用户 (YhCode) 两行; 其余设置表都没有行。
-- 语句以行末的 ";" 结束 (可跨行); 以 "--" 开头的行为注释。

-- 用户 (访问密码): 组 Unlimited 为完全权限
CREATE TABLE YhCode (Yhname nvarchar(50) NOT NULL PRIMARY KEY, AccessMm nvarchar(50), GroupId nvarchar(50), Yhcan_i int, IsForbid_i int);
-- 用户组
CREATE TABLE YhzCode (GroupId nvarchar(50) NOT NULL PRIMARY KEY);
-- 用户组对各数据表的权限 (没有行时按用户组取缺省权限)
CREATE TABLE YhzFwqx (UniqueKey nvarchar(50) NOT NULL PRIMARY KEY, GroupId nvarchar(50), bmc nvarchar(10), XmQx_i int, WjdjAllow_i int, Zdfw_i int, Zdfw_m ntext, Fjgl_i int, Flfw_i int, Flfw_m ntext);
-- 字段定义: 数据表 bmc 的字段 sx_zd (WJ1_C.. 文字, WJ1_I.. 整数, WJ1_T.. 日期), 名称、长度、列宽、顺序、候选值 (每行一个)
CREATE TABLE wj1b (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), sx_zd nvarchar(50), sx_mc nvarchar(50), sx_cd int, sx_kd int, sx_sx float, sx_bz ntext, sx_tp int, sx_yh int);
-- 报表样板 (Excel): bmc 为 ks1..ks3 (学生成绩统计表)、js1..js3 (班级成绩统计表)
CREATE TABLE wj1d (uniquekey nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), ybbh int, ybmc nvarchar(100), ybgs ntext);
-- 分类: wjfl 为分类编码 ("" 不分类型, zzzzzz 废纸篓), flsm 为名称, flsx 为排序
CREATE TABLE wj2 (bkey nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), wjfl nvarchar(100), flsm nvarchar(100), flsx nvarchar(100));
-- 数据表 (项目): bmc 编码, bmc_c 子表编码, bxm 名称, xmsx 顺序
CREATE TABLE wj5 (bkey nvarchar(50) NOT NULL PRIMARY KEY, bmc nvarchar(10), bmc_c nvarchar(10), bxm nvarchar(50), xmsx int, bpxzd nvarchar(100), ckpl int, bzgd int, bzx int, bylms int);
-- 信息库属性 (一行): 名称, 对“数据表”和“分类”的称呼, 用途
CREATE TABLE wj6 (zm nvarchar(100), xmmc nvarchar(50), wjfl nvarchar(50), purpose int);
-- 修改日志 (差异备份)
CREATE TABLE XxkModiLog (RowNumber_i int, CreaTime_t datetime, Detail_i int, CommStr_m ntext, Content_m ntext);

INSERT INTO YhCode (Yhname, AccessMm, GroupId, Yhcan_i, IsForbid_i) VALUES ('u--k', '<ACCESS_PASSWORD>', 'Unlimited', 1, 0);
INSERT INTO YhCode (Yhname, AccessMm, GroupId, Yhcan_i, IsForbid_i) VALUES ('sysadmin', '<ACCESS_PASSWORD>', 'Unlimited', 1, 0);
