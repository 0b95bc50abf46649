-- SIPS: tables and columns of the shop database (SQL Server) that SIPS reads or writes.
-- Run once against an empty database.

-- 仓库
create table tb_ck (
    fckdm varchar(50)
);

-- 仓库与 DMS 仓位对应
create table tb_ck_valsanex (
    fckdm varchar(50),
    fckdm_new varchar(50)
);

-- 配件
create table tb_sypj (
    fckdm varchar(50),
    fpjdm varchar(50),
    fpjmc varchar(100),
    fpydm varchar(100),
    fjldw varchar(20),
    fcw varchar(50),
    fgj decimal(18,2),
    fxsj1 decimal(18,2),
    fjdrq datetime
);

-- 配件销售价同步记录
create table tb_sypj_jgtbls (
    flsh varchar(50),
    fckdm varchar(50),
    fckdm_new varchar(50),
    fpjdm varchar(50),
    fpjmc varchar(100),
    fpjmc_new varchar(300),
    fpydm varchar(100),
    fpydm_new varchar(100),
    fxsj decimal(18,2),
    fxsj_new decimal(18,2),
    fczsj datetime,
    fczr varchar(50)
);

-- 单据号控制
create table tb_djhctrl (
    fdjhlx varchar(50) primary key,
    fmaxdjh varchar(50)
);

-- 业务参数
create table tb_ywcs (
    fcstype varchar(50),
    fcsmc varchar(100),
    fcsvalue varchar(200),
    fsm varchar(200)
);

-- DMS 单据与本系统单据对应
create table tb_rkdjh_valsanex (
    frkdjh_dms varchar(50),
    frkdjh varchar(50)
);

-- DMS 入库单明细(中转)
create table Tb_Rkmx_valsanex (
    frkdjh varchar(50),
    fckdm varchar(50),
    fcw varchar(50),
    fpjdm varchar(50),
    fpjmc varchar(100),
    fjldw varchar(20),
    frksl decimal(18,2),
    fgj decimal(18,2),
    fgjje decimal(18,2),
    fdj decimal(18,2),
    fje decimal(18,2)
);

-- 维修工单
create table tb_wts (
    fwtsh varchar(50),
    fywjd varchar(50),
    fxllx varchar(50),
    fxlrq datetime,
    fjcrq datetime,
    fxlgsdj decimal(18,2),
    fkhh varchar(50),
    fkhmc varchar(100),
    fpzh varchar(50),
    fdph varchar(50),
    ffdjh varchar(50),
    flzrq datetime,
    fcllx varchar(50),
    fgls decimal(18,2),
    fgzms varchar(500),
    fjcjg varchar(500),
    fsxzz varchar(500)
);

-- 结算工单
create table tb_jswts (
    fwtsh varchar(50),
    ffjsbz varchar(10)
);

-- 修理工位
create table tb_xlgw (
    fwtsh varchar(50),
    fgwh varchar(50),
    fxlnr varchar(500),
    fxlgs decimal(18,2),
    fsp varchar(50),
    fpggs decimal(18,2)
);

-- DMS 修理工位
create table tb_xlgw_valsanex (
    fwtsh varchar(50),
    fgwh varchar(50),
    fxlnr varchar(500),
    fxlgs decimal(18,2),
    fsp varchar(50),
    fpggs decimal(18,2)
);

-- 出库明细
create table tb_ckmx (
    fdjh varchar(50),
    fckdm varchar(50),
    fpjdm varchar(50),
    fpjmc varchar(100),
    fcw varchar(50),
    fsl decimal(18,2),
    fgj decimal(18,2),
    fgjje decimal(18,2),
    fdj decimal(18,2),
    fje decimal(18,2),
    fsp varchar(50),
    fdqkc decimal(18,2),
    flag int,
    ITEM_ID bigint
);

-- DMS 出库明细
create table tb_ckmx_valsanex (
    fdjh varchar(50),
    fckdm varchar(50),
    fckdm_valsanex varchar(50),
    fpjdm varchar(50),
    fpjmc varchar(100),
    fcw varchar(50),
    fsl decimal(18,2),
    fgj decimal(18,2),
    fgjje decimal(18,2),
    fdj decimal(18,2),
    fje decimal(18,2),
    fsp varchar(50),
    fdqkc decimal(18,2),
    flag int,
    ITEM_ID bigint
);

-- 客户
create table tb_kh (
    fkhh varchar(50),
    fkhmc varchar(100),
    fpydm varchar(100),
    fdz varchar(200),
    flxr varchar(50),
    fdh varchar(50)
);

-- 车辆
create table tb_cl (
    fpzh varchar(50),
    fdph varchar(50),
    ffdjh varchar(50),
    flzrq datetime,
    fgcrq datetime,
    fclyt varchar(50),
    fclxz varchar(50),
    fcllx varchar(50),
    fkhh varchar(50),
    fkhmc varchar(100),
    flxr varchar(50),
    flxdh varchar(50),
    fmobile varchar(50),
    flxdz varchar(200),
    fjlrq datetime,
    fgls decimal(18,2),
    fnewrq datetime
);

-- 修理类型
create table tb_xllx (
    fxllx varchar(50),
    fjsdm varchar(50)
);

-- 品牌
create table tb_carpp (
    fpp varchar(50)
);

-- 车系
create table tb_crmcxdl (
    fpp varchar(50),
    fcxdl varchar(100)
);

-- 车型
create table tb_cllx (
    fcmpno varchar(50),
    fpp varchar(50),
    fcxdl varchar(100),
    fcrmcxdl varchar(100),
    fcllx varchar(50),
    fcxmc varchar(100)
);

-- 职工
create table tb_zgxx (
    fzgdm varchar(50),
    fxm varchar(50)
);

-- 计量单位
create table tb_jldw (
    fjldw varchar(20)
);

-- 报货单
create table tb_dhrb (
    fbhdh varchar(50),
    fpzh varchar(50),
    fdph varchar(50),
    fccrq datetime,
    ffdjh varchar(50),
    fbsxh varchar(50),
    fpp varchar(50),
    fcxdl varchar(100),
    fcllx varchar(50),
    fkhmc varchar(100),
    flxdh varchar(50),
    fgdms varchar(50),
    fdjr varchar(50),
    fdjrq datetime,
    fzfbz varchar(10),
    fzfr varchar(50),
    fzfrq datetime,
    fbzsm varchar(500),
    fjlrq datetime
);

-- 报货单明细
create table tb_dhrb_mx (
    fid int identity(1,1),
    fbhdh varchar(50),
    fbhsj datetime,
    fbhbm varchar(50),
    fbhr varchar(50),
    fpjdm varchar(50),
    fpjmc varchar(100),
    fdw varchar(20),
    fghs varchar(100),
    fyhsl decimal(18,2),
    fyjdhsj datetime,
    fdhsl decimal(18,2),
    fdhsj datetime,
    fjfsl decimal(18,2),
    fjfsj datetime,
    fbhzt varchar(20),
    fpjpp varchar(50),
    fzbqx varchar(50),
    fjg varchar(50),
    fwcgyy varchar(500),
    fbzsm varchar(500)
);
