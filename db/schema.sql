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
