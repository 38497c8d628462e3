-- Database of the retail programs, in SQL Server's own dialect (T-SQL).
-- Run on a new, empty database (local ydsale or a remote one); GO ends each batch.
-- Every column the code reads or writes is here: typed rows are inserted with all their
-- columns, so each table holds exactly the columns of its typed DataSet.
-- Seed rows: only what a job needs to show anything (code lists, a few places, test goods).

-- 商品信息: goods. 操作ID is '311' + yyMMddHHmmssff + '0', or the barcode for goods added at the till.
CREATE TABLE 商品信息 (
    操作ID      nvarchar(30)  NOT NULL PRIMARY KEY,
    所属类别    nvarchar(50)  NULL,
    商品条码    nvarchar(50)  NULL,
    商品名称    nvarchar(100) NULL,
    商品简码    nvarchar(50)  NULL,
    规格型号    nvarchar(30)  NULL,
    商品单位    nvarchar(20)  NULL,
    商品颜色    nvarchar(20)  NULL,
    生产厂商    nvarchar(100) NULL,
    预设售价    decimal(18,2) NULL,
    操作时间    datetime      NULL,
    操作员      nvarchar(20)  NULL,
    是否特价    bit           NULL,
    是否使用    bit           NULL,
    特价期限    bit           NULL,
    单项打折    bit           NULL
)
GO

-- 商品调价: price changes; 商品条码 is the barcode; 删除标志 counts soft deletes.
CREATE TABLE 商品调价 (
    操作ID      nvarchar(30)  NOT NULL,
    门市编号    nvarchar(20)  NULL,
    预设售价    decimal(18,2) NULL,
    原先售价    decimal(18,2) NULL,
    商品条码    nvarchar(50)  NULL,
    操作时间    datetime      NULL,
    删除标志    int           NULL DEFAULT 0
)
GO

-- 商品采购: purchases; 商品条码 holds the goods' 操作ID.
CREATE TABLE 商品采购 (
    操作ID      nvarchar(30)  NOT NULL,
    门市编号    nvarchar(20)  NULL,
    参考进价    decimal(18,2) NULL,
    上次进价    decimal(18,2) NULL,
    商品条码    nvarchar(30)  NULL,
    数量        int           NULL,
    操作员      nvarchar(20)  NULL,
    操作时间    datetime      NULL,
    删除标志    int           NULL DEFAULT 0
)
GO

-- 库存信息: stock movements; the row with 删除标志 = 0 holds the current stock of a goods (商品条码 = its 操作ID).
-- 变动原因: 1 purchase, 2 sale, 3 stocktaking, 4 adjustment.
CREATE TABLE 库存信息 (
    操作ID      nvarchar(30)  NOT NULL,
    操作员      nvarchar(20)  NULL,
    门市编号    nvarchar(20)  NULL,
    操作时间    datetime      NULL,
    原有库存    int           NULL,
    变动原因    int           NULL,
    变动数量    decimal(18,2) NULL,
    预设售价    decimal(18,2) NULL,
    商品条码    nvarchar(30)  NULL,
    库存数量    int           NULL,
    删除标志    int           NULL DEFAULT 0
)
GO

-- POS销售单: till receipts ('XSD…').
CREATE TABLE POS销售单 (
    操作ID      nvarchar(30)  NOT NULL,
    操作员      nvarchar(20)  NULL,
    会员操作ID  nvarchar(30)  NULL,
    操作时间    datetime      NULL,
    应付金额    money         NULL,
    备注        nvarchar(200) NULL,
    销售日期    datetime      NULL,
    实付金额    money         NULL
)
GO

-- POS销售商品: receipt lines ('XSP…'); 商品操作ID = 商品信息.操作ID, 销售操作ID = POS销售单.操作ID.
CREATE TABLE POS销售商品 (
    操作ID      nvarchar(30)  NOT NULL,
    商品操作ID  nvarchar(30)  NULL,
    商品名称    nvarchar(100) NULL,
    销售单价    decimal(18,2) NULL,
    打折率      decimal(18,2) NULL,
    折后金额    decimal(18,2) NULL,
    销售数量    decimal(18,2) NULL,
    销售总金额  decimal(18,2) NULL,
    销售操作ID  nvarchar(30)  NULL,
    操作员      nvarchar(20)  NULL,
    操作时间    datetime      NULL
)
GO

-- 参数表: code lists by type (商品类别, 计量单位, 商品颜色, 密码提问, …). CS_ID is left out of inserts.
CREATE TABLE 参数表 (
    CS_ID       decimal(18,0) IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CS_TypeCode nvarchar(20)  NULL,
    CS_TypeName nvarchar(50)  NULL,
    CS_ParaCode nvarchar(50)  NULL,
    CS_ParaName nvarchar(100) NULL,
    CS_Memo     nvarchar(200) NULL
)
GO

-- VVUSERS: member accounts. VV_ID is left out of inserts; numbers start above 10009, the offline test number.
-- VV_PWD and ANS1-3 hold encrypted text. REMAIN counts the sales left before the next grade.
CREATE TABLE VVUSERS (
    VV_ID       decimal(18,0) IDENTITY(10010,1) NOT NULL PRIMARY KEY,
    CZ_ID       nvarchar(30)  NULL,
    VV_NAME     nvarchar(50)  NULL,
    VV_PWD      nvarchar(255) NULL,
    VV_MOBILE   nvarchar(30)  NULL,
    VV_MAIL     nvarchar(100) NULL,
    ADDR1       nvarchar(50)  NULL,
    ADDR2       nvarchar(50)  NULL,
    ADDR3       nvarchar(50)  NULL,
    ADDR4       nvarchar(50)  NULL,
    ADDR5       nvarchar(200) NULL,
    CONT        nvarchar(200) NULL,
    ASK1        nvarchar(100) NULL,
    ANS1        nvarchar(255) NULL,
    ASK2        nvarchar(100) NULL,
    ANS2        nvarchar(255) NULL,
    ASK3        nvarchar(100) NULL,
    ANS3        nvarchar(255) NULL,
    STATE       int           NULL,
    GRADE       int           NULL,
    REMAIN      int           NULL,
    GOLDS       int           NULL
)
GO

-- sp_add_grade: called once per sale (and per uploaded goods). Each call uses up one of the
-- member's REMAIN sales; when they run out the member's GRADE rises by one and REMAIN starts
-- again at 99, as the till shows it (GRADE + 1, REMAIN = 99).
CREATE PROCEDURE sp_add_grade
    @VV_ID decimal(18,0)
AS
UPDATE VVUSERS
   SET GRADE  = ISNULL(GRADE, 0) + CASE WHEN ISNULL(REMAIN, 0) <= 1 THEN 1 ELSE 0 END,
       REMAIN = CASE WHEN ISNULL(REMAIN, 0) <= 1 THEN 99 ELSE REMAIN - 1 END
 WHERE VV_ID = @VV_ID
GO

-- City: places for the registration lists. Rank 2 = provinces under PrePath '中国',
-- Rank 3 = cities under '中国/<省>', Rank 4 = counties under '中国/<省>/<市>'.
CREATE TABLE City (
    PrePath     nvarchar(100) NULL,
    Rank        int           NULL,
    City        nvarchar(50)  NULL
)
GO

-- USERS / USERGROUP: operator accounts (inserted positionally, in this column order).
CREATE TABLE USERS (
    USER_ID     nvarchar(20)  NOT NULL PRIMARY KEY,
    USER_NAME   nvarchar(50)  NULL,
    USER_DESC   nvarchar(100) NULL,
    GROUP_NAME  nvarchar(50)  NULL,
    USER_PWD    nvarchar(50)  NULL,
    IS_ENABLE   nvarchar(10)  NULL
)
GO

CREATE TABLE USERGROUP (
    GROUP_NAME  nvarchar(50)  NOT NULL PRIMARY KEY,
    GROUP_DESC  nvarchar(100) NULL
)
GO

-- 操作信息表: the operation log (操作人员 = VV_ID).
CREATE TABLE 操作信息表 (
    操作时间    datetime      NULL DEFAULT getdate(),
    操作内容    nvarchar(500) NULL,
    操作人员    nvarchar(20)  NULL
)
GO

-- Tables of the web-service library (read through its own data classes).
CREATE TABLE 员工信息 (
    员工ID      nvarchar(20)  NOT NULL PRIMARY KEY,
    姓名        nvarchar(50)  NULL,
    权限级别    nvarchar(20)  NULL,
    单位        nvarchar(100) NULL,
    单位电话    nvarchar(30)  NULL,
    性别        nvarchar(10)  NULL,
    操作ID      nvarchar(30)  NULL,
    电子信箱    nvarchar(100) NULL,
    移动电话    nvarchar(30)  NULL,
    项目列表    nvarchar(500) NULL,
    最后访问    datetime      NULL,
    访问次数    int           NULL
)
GO

CREATE TABLE 操作员 (
    CZ_ID       nvarchar(30)  NOT NULL PRIMARY KEY,
    CZ_Password nvarchar(255) NULL,
    备注        nvarchar(200) NULL,
    修改时间    datetime      NULL
)
GO

CREATE TABLE 代码表 (
    类型        nvarchar(50)  NULL,
    代码        nvarchar(20)  NULL,
    名称        nvarchar(100) NULL
)
GO

CREATE TABLE 文档信息 (
    节点ID      nvarchar(30)  NOT NULL PRIMARY KEY,
    父节点ID    nvarchar(30)  NULL,
    标题        nvarchar(200) NULL
)
GO

-- ldxw: news, laws, cases and study texts (type news/laws/case/study).
CREATE TABLE ldxw (
    CZ_ID       nvarchar(30)  NOT NULL PRIMARY KEY,
    type        nvarchar(20)  NULL,
    subtype     nvarchar(50)  NULL,
    Topic       nvarchar(200) NULL,
    summ        nvarchar(500) NULL,
    content     ntext         NULL,
    url         nvarchar(255) NULL,
    cruser      nvarchar(50)  NULL,
    crdate      datetime      NULL
)
GO

CREATE TABLE 问题处理表 (
    操作ID      nvarchar(30)  NOT NULL PRIMARY KEY,
    报告编号    nvarchar(30)  NULL,
    报告日期    datetime      NULL,
    申报单位    nvarchar(100) NULL,
    申报人员    nvarchar(50)  NULL,
    记录人员    nvarchar(50)  NULL,
    提交版本    nvarchar(50)  NULL,
    项目名称    nvarchar(100) NULL,
    模块位置    nvarchar(100) NULL,
    窗口资源    nvarchar(100) NULL,
    问题描述    ntext         NULL,
    操作员      nvarchar(50)  NULL,
    操作时间    datetime      NULL,
    修改状态    nvarchar(20)  NULL
)
GO

-- Code lists: the three goods lists of the code tree, and the security questions.
INSERT INTO 参数表 (CS_TypeCode, CS_TypeName, CS_ParaCode, CS_ParaName, CS_Memo) VALUES
    (N'01', N'商品类别', N'01', N'食品饮料', N''),
    (N'01', N'商品类别', N'02', N'日用百货', N''),
    (N'01', N'商品类别', N'03', N'文具办公', N''),
    (N'02', N'计量单位', N'01', N'个', N''),
    (N'02', N'计量单位', N'02', N'瓶', N''),
    (N'02', N'计量单位', N'03', N'盒', N''),
    (N'02', N'计量单位', N'04', N'千克', N''),
    (N'03', N'商品颜色', N'01', N'红色', N''),
    (N'03', N'商品颜色', N'02', N'白色', N''),
    (N'03', N'商品颜色', N'03', N'黑色', N''),
    (N'04', N'密码提问', N'01', N'您母亲的姓名是？', N''),
    (N'04', N'密码提问', N'02', N'您出生在哪个城市？', N''),
    (N'04', N'密码提问', N'03', N'您的小学校名是？', N''),
    (N'04', N'密码提问', N'04', N'您最喜欢的颜色是？', N'')
GO

INSERT INTO City (PrePath, Rank, City) VALUES
    (N'中国', 2, N'浙江'),
    (N'中国', 2, N'江苏'),
    (N'中国', 2, N'广东'),
    (N'中国/浙江', 3, N'杭州'),
    (N'中国/浙江', 3, N'宁波'),
    (N'中国/江苏', 3, N'南京'),
    (N'中国/江苏', 3, N'苏州'),
    (N'中国/广东', 3, N'广州'),
    (N'中国/广东', 3, N'深圳'),
    (N'中国/浙江/杭州', 4, N'西湖区'),
    (N'中国/浙江/杭州', 4, N'余杭区'),
    (N'中国/浙江/宁波', 4, N'鄞州区'),
    (N'中国/江苏/南京', 4, N'玄武区'),
    (N'中国/江苏/苏州', 4, N'吴中区'),
    (N'中国/广东/广州', 4, N'天河区'),
    (N'中国/广东/深圳', 4, N'南山区')
GO

-- Test goods: the till's test barcodes 99001-99010.
INSERT INTO 商品信息 (操作ID, 所属类别, 商品条码, 商品名称, 商品简码, 规格型号, 商品单位, 商品颜色, 生产厂商, 预设售价, 操作时间, 操作员, 是否特价, 是否使用, 特价期限, 单项打折) VALUES
    (N'311260101120000010', N'食品饮料', N'99001', N'矿泉水', N'KQS', N'550ml', N'瓶', N'', N'', 1.50, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000020', N'食品饮料', N'99002', N'纯牛奶', N'CNN', N'250ml', N'盒', N'', N'', 3.00, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000030', N'食品饮料', N'99003', N'可乐', N'KL', N'330ml', N'瓶', N'', N'', 2.50, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000040', N'食品饮料', N'99004', N'饼干', N'BG', N'200g', N'盒', N'', N'', 5.80, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000050', N'日用百货', N'99005', N'毛巾', N'MJ', N'', N'个', N'白色', N'', 12.00, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000060', N'日用百货', N'99006', N'牙膏', N'YG', N'120g', N'个', N'', N'', 8.50, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000070', N'日用百货', N'99007', N'洗衣粉', N'XYF', N'1kg', N'个', N'', N'', 15.00, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000080', N'文具办公', N'99008', N'笔记本', N'BJB', N'A5', N'个', N'', N'', 4.00, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000090', N'文具办公', N'99009', N'中性笔', N'ZXB', N'0.5mm', N'个', N'黑色', N'', 2.00, '2026-01-01 12:00:00', N'', 0, 1, 0, 0),
    (N'311260101120000100', N'文具办公', N'99010', N'文件夹', N'WJJ', N'A4', N'个', N'', N'', 6.50, '2026-01-01 12:00:00', N'', 0, 1, 0, 0)
GO

-- Web library (005): two employees, one with a 权限级别 that clsTUser counts as a power user (超级管理员 or
-- 系统管理员) and one without; their operator logins; a code list; the document tree (root '00', children
-- under it, '99…' left out of the first-level list).
INSERT INTO 员工信息 (员工ID, 姓名, 权限级别, 单位, 单位电话, 性别, 操作ID, 电子信箱, 移动电话, 项目列表, 最后访问, 访问次数) VALUES
    (N'A001', N'王管理', N'系统管理员', N'总店', N'0571-00000001', N'男', N'350260101120000001', N'admin@example.com', N'13800000001', N'零售', NULL, 0),
    (N'B002', N'李收银', N'收银员', N'一分店', N'0571-00000002', N'女', N'350260101120000002', N'', N'13800000002', N'零售', NULL, 0)
GO

INSERT INTO 操作员 (CZ_ID, CZ_Password, 备注, 修改时间) VALUES
    (N'A001', N'admin', N'系统管理员', '2026-01-01 12:00:00'),
    (N'B002', N'cashier', N'收银员', '2026-01-01 12:00:00')
GO

INSERT INTO 代码表 (类型, 代码, 名称) VALUES
    (N'职务', N'01', N'店长'),
    (N'职务', N'02', N'收银员'),
    (N'职务', N'03', N'理货员')
GO

INSERT INTO 文档信息 (节点ID, 父节点ID, 标题) VALUES
    (N'00', N'', N'文档'),
    (N'01', N'00', N'使用说明'),
    (N'02', N'00', N'常见问题'),
    (N'99', N'00', N'回收站'),
    (N'0101', N'01', N'收银'),
    (N'0102', N'01', N'商品管理'),
    (N'0201', N'02', N'登录问题')
GO

-- Sys_menu: a web project's menu tree (项目名称 → CATTITLE1-3 → RESTITLE), read by 004's clsTOleDbData.GetDsMenuCat/GetDsMenuList.
CREATE TABLE Sys_menu (
    项目名称    nvarchar(50)  NULL,
    CATTITLE1   nvarchar(50)  NULL,
    CATTITLE2   nvarchar(50)  NULL,
    CATTITLE3   nvarchar(50)  NULL,
    RESTITLE    nvarchar(100) NULL
)
GO

INSERT INTO Sys_menu (项目名称, CATTITLE1, CATTITLE2, CATTITLE3, RESTITLE) VALUES
    (N'零售', N'商品', N'资料', N'', N'商品信息'),
    (N'零售', N'商品', N'资料', N'', N'商品调价'),
    (N'零售', N'销售', N'查询', N'', N'销售查询')
GO

-- 权限表: permission levels, read by 004's clsTOleDbData.GetDsQXB; 权限级别 as 005's clsTUser knows it (员工信息).
CREATE TABLE 权限表 (
    权限ID      nvarchar(20)  NOT NULL PRIMARY KEY,
    权限级别    nvarchar(20)  NULL
)
GO

INSERT INTO 权限表 (权限ID, 权限级别) VALUES
    (N'01', N'系统管理员'),
    (N'02', N'收银员')
GO
