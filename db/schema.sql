-- MYERP database for PostgreSQL 15: what the program's SQL Server dialect needs, its tables and
-- views, and the rows it needs to run. Loaded into an empty database by run.sh.

-- SQL Server's isnull(a,b) and + on text.
create function isnull(anycompatible, anycompatible) returns anycompatible
    language sql immutable as 'select coalesce($1, $2)';
create operator + (leftarg = text, rightarg = text, function = textcat);

-- The modules of the main menu: one row a module, one column a key that ModInit hands the form.
create table tbsysmod (
    BH varchar(20) primary key, MODNAM varchar(100), FRMNAM varchar(100),
    MASTTAB varchar(100), MGRDTAB varchar(100), MASTKEY varchar(50), CODENAM varchar(50),
    SEARCHTABNAM varchar(100), ZD1 varchar(50), ZD2 varchar(50), ZD3 varchar(50), ZD4 varchar(50),
    ZD5 varchar(50), ORDERPX varchar(200), MASTDAT varchar(50), ISBILL varchar(1), AUTOBH varchar(1),
    ISPCLICK varchar(1), DGRDDET1 varchar(100), T19 varchar(50), T20 varchar(50), T22 varchar(1),
    HJ1_KSZT varchar(20), HJ1_JSZT varchar(20), HJ1_INSSTAFIED varchar(50), HJ1_COND_F varchar(500),
    HJ1_INSNAMFIED varchar(50), HJ1_INSGHFIED varchar(50), HJ1_INSDATFIED varchar(50),
    HJ1_PROC_F varchar(100), HJ1_PIC varchar(50), HJ1_PIC_F varchar(50),
    HJ2_KSZT varchar(20), HJ2_JSZT varchar(20), HJ2_INSSTAFIED varchar(50), HJ2_COND_F varchar(500),
    HJ2_INSNAMFIED varchar(50), HJ2_INSGHFIED varchar(50), HJ2_INSDATFIED varchar(50),
    HJ2_PROC_F varchar(100), HJ2_PIC varchar(50), HJ2_PIC_F varchar(50),
    HJ3_KSZT varchar(20), HJ3_JSZT varchar(20), HJ3_INSSTAFIED varchar(50), HJ3_COND_F varchar(500),
    HJ3_INSNAMFIED varchar(50), HJ3_INSGHFIED varchar(50), HJ3_INSDATFIED varchar(50),
    HJ3_PROC_F varchar(100), HJ3_PIC varchar(50), HJ3_PIC_F varchar(50),
    HJ4_KSZT varchar(20), HJ4_JSZT varchar(20), HJ4_INSSTAFIED varchar(50), HJ4_COND_F varchar(500),
    HJ4_INSNAMFIED varchar(50), HJ4_INSGHFIED varchar(50), HJ4_INSDATFIED varchar(50),
    HJ4_PROC_F varchar(100), HJ4_PIC varchar(50), HJ4_PIC_F varchar(50)
);

-- Financial parameters: ysnownian the budget year, ysnowyue its month.
create table tbcwparam (namstr varchar(50) primary key, valstr varchar(200), valnum numeric(18, 4));
-- Lists of values by kind (公司名称, 财务结算, 报销摘要, 预算账期 …).
create table tbsystyp (sysid serial primary key, kind varchar(50), val varchar(200), memo varchar(200), show varchar(20));
-- The event log of every record.
create table tbsysevent (
    sysid serial primary key, bh bigint, shtyp varchar(100), dat varchar(50), empno varchar(20),
    empnam varchar(50), eventstr varchar(500), sysbh bigint, myadvice varchar(500)
);

create table departments (SYSID bigint primary key, PREID bigint default 0, DEPNO varchar(20), DEPNAM varchar(100), 部門級別 integer);
-- TRANT 1: the employee may transpose lists and see every department.
create table employees (SYSID serial primary key, EMPNO varchar(20) unique, EMPNAM varchar(50), DEPID bigint, TRANT varchar(1));

insert into tbsysmod (BH, MODNAM, FRMNAM) values ('0', N'空白窗口', 'ufrmBlank');
insert into tbcwparam (namstr, valstr) values ('ysnownian', '2026'), ('ysnowyue', '12');
insert into tbsystyp (kind, val) values (N'公司名称', N'示例公司'), (N'公司地址', N'示例地址');
insert into departments (SYSID, PREID, DEPNO, DEPNAM, 部門級別) values (1, 0, 'D01', N'财务部', 1);
insert into employees (EMPNO, EMPNAM, DEPID, TRANT) values ('A001', N'管理员', 1, '1');

-- The key of the row an insert just added, as SQL Server's scope_identity().
create function scope_identity() returns bigint language sql as 'select lastval()';

-- Signature pictures of the employees (cus: employee number).
create table t_cusfiles (cus varchar(20) primary key, files bytea);

-- Petty-cash accounts: HSTYP A cashier, B quota, C temporary; FREOK 1 closed; E4 the loan limit,
-- E5 its rule (1 ask, 2 refuse, 3 no new loan while one is open).
create table TBYSMONEY (
    ITEMID serial primary key, YER integer, BMID bigint, BMNAM varchar(100), EMPID bigint,
    EMPNAM varchar(50), HSTYP varchar(1), FREOK smallint default 0, E1 numeric(18, 2) default 0,
    E2 numeric(18, 2) default 0, E3 numeric(18, 2) default 0, E4 numeric(18, 2) default 0,
    E5 numeric(18, 2) default 0
);

-- Loans and advances (借款单), signed in three steps: 审核 SH, 确认 QR (paid out), 领导 LD.
create table TBYSJK (
    SYSBH bigserial primary key, BH varchar(20), DAT varchar(10), YER varchar(6), EMPID bigint,
    GH varchar(20), NAM varchar(50), BM varchar(100), ZJLB varchar(50), ISJ numeric(18, 2),
    DAY integer, NR varchar(200), MEMO varchar(200), CFGH bigint,
    ZDRGH varchar(20), ZDRNAM varchar(50), ZDRDAT varchar(30),
    SHZT varchar(20), SHGH varchar(20), SHNAM varchar(50), SHDAT varchar(30), SHPIC integer, SHPIC_F varchar(20),
    QRZT varchar(20), QRGH varchar(20), QRNAM varchar(50), QRDAT varchar(30), QRPIC integer, QRPIC_F varchar(20),
    LDZT varchar(20), LDGH varchar(20), LDNAM varchar(50), LDDAT varchar(30), LDPIC integer, LDPIC_F varchar(20)
);
-- Record numbers 0 and 1 stand for no record in the event log (tbsysevent.sysbh).
alter sequence TBYSJK_SYSBH_seq restart with 2;

-- The accounts with what their holder owes: DAT11234 the loans paid out and not yet returned.
create view vTbysmoneyye as
select m.*, coalesce((select sum(j.ISJ) from TBYSJK j where j.EMPID = m.EMPID and j.QRZT = N'已确认'), 0) DAT11234
from TBYSMONEY m;

insert into tbsysmod (BH, MODNAM, FRMNAM, MASTTAB, MGRDTAB, MASTKEY, CODENAM, SEARCHTABNAM, ZD1, ZD2, ZD3, ORDERPX, AUTOBH, ISBILL,
    HJ1_KSZT, HJ1_JSZT, HJ1_INSSTAFIED, HJ1_COND_F, HJ1_INSNAMFIED, HJ1_INSGHFIED, HJ1_INSDATFIED, HJ1_PIC, HJ1_PIC_F,
    HJ2_KSZT, HJ2_JSZT, HJ2_INSSTAFIED, HJ2_COND_F, HJ2_INSNAMFIED, HJ2_INSGHFIED, HJ2_INSDATFIED, HJ2_PIC, HJ2_PIC_F,
    HJ3_KSZT, HJ3_JSZT, HJ3_INSSTAFIED, HJ3_COND_F, HJ3_INSNAMFIED, HJ3_INSGHFIED, HJ3_INSDATFIED, HJ3_PIC, HJ3_PIC_F)
values ('250101', N'借款单', 'LoanAdvanceForm', 'TBYSJK', 'TBYSJK', 'SYSBH', 'SYSBH', 'TBYSJK', 'BH', 'NAM', 'NR', ' order by SYSBH', '1', 'F',
    N'未审核', N'已审核', 'SHZT', N'isnull(QRZT,N'''')<>N''已确认''', 'SHNAM', 'SHGH', 'SHDAT', 'SHPIC', 'SHPIC_F',
    N'未确认', N'已确认', 'QRZT', N'SHZT=N''已审核'' and isnull(LDZT,N'''')<>N''已批准''', 'QRNAM', 'QRGH', 'QRDAT', 'QRPIC', 'QRPIC_F',
    N'未批准', N'已批准', 'LDZT', N'QRZT=N''已确认''', 'LDNAM', 'LDGH', 'LDDAT', 'LDPIC', 'LDPIC_F');
