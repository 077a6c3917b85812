-- MYERP database for PostgreSQL 15: what the program's SQL Server dialect needs, its tables and
-- views, and the rows it needs to run. Loaded into an empty database by run.sh.

-- The reports' views are small queries that JIT compilation only slows down.
do $$ begin execute 'alter database ' || quote_ident(current_database()) || ' set jit = off'; end $$;

-- Functions may name the tables defined further down.
set check_function_bodies = off;

-- SQL Server's isnull(a,b) and + on text.
create function isnull(anycompatible, anycompatible) returns anycompatible
    language sql immutable as 'select coalesce($1, $2)';
-- isnull of a text column and a number, as in isnull(HSTYP,0)='C': the number as text; the
-- text pair keeps isnull(text,'') on text.
create function isnull(text, integer) returns text language sql immutable as 'select coalesce($1, $2::text)';
create function isnull(text, text) returns text language sql immutable as 'select coalesce($1, $2)';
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

-- Departments and employees are the budget objects; they share one id sequence.
create sequence tbobj_seq;
create table departments (SYSID bigint primary key default nextval('tbobj_seq'), PREID bigint default 0, DEPNO varchar(20), DEPNAM varchar(100), 部門級別 integer);
-- TRANT 1: the employee may transpose lists and see every department.
create table employees (SYSID bigint primary key default nextval('tbobj_seq'), EMPNO varchar(20) unique, EMPNAM varchar(50), DEPID bigint, TRANT varchar(1));

insert into tbsysmod (BH, MODNAM, FRMNAM) values ('0', N'空白窗口', 'ufrmBlank');
-- ysysegl 1: budgets are published department by department.
insert into tbcwparam (namstr, valstr, valnum) values ('ysnownian', '2026', 2026), ('ysnowyue', '12', 12), ('ysysegl', '0', 0);
insert into tbsystyp (kind, val, memo) values (N'公司名称', N'示例公司', null), (N'公司地址', N'示例地址', null),
    (N'预算账期', N'月度预算', 'Y'), (N'预算账期', N'季度预算', 'J'), (N'预算账期', N'年度预算', 'N');
insert into departments (PREID, DEPNO, DEPNAM, 部門級別) values (0, 'D01', N'财务部', 1);
insert into employees (EMPNO, EMPNAM, DEPID, TRANT) select 'A001', N'管理员', SYSID, '1' from departments where DEPNO = 'D01';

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

-- Settlement slips of the petty-cash accounts (CFGH the account): repaid (HKJE), claims paid
-- (ZFJE) and claims set off against the loans (CJJE); the balances before (BEFJK owed, BEFBX
-- claims unpaid); SHJG 0 and SHZT 已作废 when voided.
create table TBYSJSD (
    SYSBH bigserial primary key, DJNO varchar(20), DAT varchar(10), YER varchar(6), CFGH bigint, EMPID bigint, EMPNAM varchar(50),
    BEFJK numeric(18, 2) default 0, BEFBX numeric(18, 2) default 0, HKJE numeric(18, 2) default 0, ZFJE numeric(18, 2) default 0,
    CJJE numeric(18, 2) default 0, SHZT varchar(20) default N'正常', SHJG smallint default 1, LEFTDAY smallint default 1,
    ZDRGH varchar(20), ZDRNAM varchar(50)
);
alter sequence TBYSJSD_SYSBH_seq restart with 2;
-- The loans of an account's holder and kind paid out (确认) in periods p1 to p2 (yyyyMM).
create function jk_loan(bigint, varchar, integer, integer) returns numeric language sql stable as $$
    select coalesce(sum(ISJ), 0) from TBYSJK where EMPID = $1 and QRZT = N'已确认' and cast(YER as integer) between $3 and $4
        and case ZJLB when N'出纳备用金提款' then 'A' when N'定额备用金借款' then 'B' else 'C' end = $2 $$;
-- What the valid slips of periods p1 to p2 on a holder's accounts of a kind (null: all but the
-- cashier's) repaid (kind 1), paid (2) or set off (3).
create function jk_slip(bigint, varchar, integer, integer, integer) returns numeric language sql stable as $$
    select coalesce(sum(case $3 when 1 then j.HKJE when 2 then j.ZFJE else j.CJJE end), 0) from TBYSJSD j join TBYSMONEY m on m.ITEMID = j.CFGH
    where m.EMPID = $1 and (m.HSTYP = $2 or $2 is null and m.HSTYP <> 'A') and j.SHJG = 1 and cast(j.YER as integer) between $4 and $5 $$;
-- The approved expense claims of an employee in periods p1 to p2.
create function jk_claim(bigint, integer, integer) returns numeric language sql stable as $$
    select coalesce(sum(p.XX), 0) from tbyssyspz p join employees e on e.EMPNO = p.EMPNO
    where e.SYSID = $1 and p.PZZ = 'Z' and p.SHZT = N'已审核' and cast(p.YER || lpad(p.YUE, 2, '0') as integer) between $2 and $3 $$;

-- 备用金账户 (module 250110), each account in its period: the loans owed at the month's start
-- (DAT11), lent (DAT12), repaid (DAT13) and set off (DAT14) in the month, and what is owed after
-- (DAT11234); the same for the year (DAT15-DAT18, DAT15678); the claims unpaid at the month's
-- start (DAT21), claimed (DAT22), paid (DAT23) and set off (DAT24) in the month, and unpaid after
-- (DAT21234); the same for the year (DAT25-DAT28, DAT25678); the cash paid out and returned in
-- the month (DAT31, DAT32) and the year (DAT33, DAT34); the limit (DAT35) and what it leaves to
-- lend (DAT36); all that is open (DAT37) and the holder's net debt (DAT38). A holder's loans of a
-- kind and what settled them count on one account of that kind (LC: the open one, else the
-- latest), the claims and what settled them on one account other than the cashier's (CL).
create view vTbysmoneyzh as
with a as (
    select m.*, m.YER / 100 * 100 + 1 Y0,
        case when m.ITEMID = (select x.ITEMID from TBYSMONEY x where x.EMPID = m.EMPID and x.HSTYP = m.HSTYP order by x.FREOK, x.ITEMID desc limit 1) then 1 else 0 end LC,
        case when m.ITEMID = (select x.ITEMID from TBYSMONEY x where x.EMPID = m.EMPID and x.HSTYP <> 'A' order by x.FREOK, x.ITEMID desc limit 1) then 1 else 0 end CL
    from TBYSMONEY m),
b as (
    select a.*,
        LC * (jk_loan(EMPID, HSTYP, 0, YER - 1) - jk_slip(EMPID, HSTYP, 1, 0, YER - 1) - jk_slip(EMPID, HSTYP, 3, 0, YER - 1)) DAT11,
        LC * jk_loan(EMPID, HSTYP, YER, YER) DAT12, LC * jk_slip(EMPID, HSTYP, 1, YER, YER) DAT13, LC * jk_slip(EMPID, HSTYP, 3, YER, YER) DAT14,
        LC * (jk_loan(EMPID, HSTYP, 0, Y0 - 1) - jk_slip(EMPID, HSTYP, 1, 0, Y0 - 1) - jk_slip(EMPID, HSTYP, 3, 0, Y0 - 1)) DAT15,
        LC * jk_loan(EMPID, HSTYP, Y0, YER) DAT16, LC * jk_slip(EMPID, HSTYP, 1, Y0, YER) DAT17, LC * jk_slip(EMPID, HSTYP, 3, Y0, YER) DAT18,
        CL * (jk_claim(EMPID, 0, YER - 1) - jk_slip(EMPID, null, 2, 0, YER - 1) - jk_slip(EMPID, null, 3, 0, YER - 1)) DAT21,
        CL * jk_claim(EMPID, YER, YER) DAT22, CL * jk_slip(EMPID, null, 2, YER, YER) DAT23, CL * jk_slip(EMPID, null, 3, YER, YER) DAT24,
        CL * (jk_claim(EMPID, 0, Y0 - 1) - jk_slip(EMPID, null, 2, 0, Y0 - 1) - jk_slip(EMPID, null, 3, 0, Y0 - 1)) DAT25,
        CL * jk_claim(EMPID, Y0, YER) DAT26, CL * jk_slip(EMPID, null, 2, Y0, YER) DAT27, CL * jk_slip(EMPID, null, 3, Y0, YER) DAT28
    from a)
select case HSTYP when 'A' then N'出纳备用金' when 'B' then N'定额备用金' else N'临时备用金' end HSTYPNAM, BMNAM, EMPNAM, E4,
    DAT11, DAT12, DAT13, DAT14, DAT11 + DAT12 - DAT13 - DAT14 DAT11234,
    DAT15, DAT16, DAT17, DAT18, DAT15 + DAT16 - DAT17 - DAT18 DAT15678,
    DAT21, DAT22, DAT23, DAT24, DAT21 + DAT22 - DAT23 - DAT24 DAT21234,
    DAT25, DAT26, DAT27, DAT28, DAT25 + DAT26 - DAT27 - DAT28 DAT25678,
    DAT12 + DAT23 DAT31, DAT13 DAT32, DAT16 + DAT27 DAT33, DAT17 DAT34, E4 DAT35,
    case when E4 > 0 then E4 - (DAT11 + DAT12 - DAT13 - DAT14) else 0 end DAT36,
    DAT11 + DAT12 - DAT13 - DAT14 + DAT21 + DAT22 - DAT23 - DAT24 DAT37,
    DAT11 + DAT12 - DAT13 - DAT14 - (DAT21 + DAT22 - DAT23 - DAT24) DAT38,
    ITEMID, cast(YER as varchar) YER, cast(case when YER % 100 = 1 then YER - 89 else YER - 1 end as varchar) PYER,
    cast(case when YER % 100 = 12 then YER + 89 else YER + 1 end as varchar) NYER, YER / 100 N, YER % 100 Y,
    BMID, EMPID, HSTYP, E1, E2, ITEMID E3, E5, ITEMID E3ITEM, FREOK <> 0 FREOK
from b;

-- The accounts with what their holder owes: DAT11234 the loans paid out and not yet returned.
create view vTbysmoneyye as
select m.*, z.DAT11234 from TBYSMONEY m join vTbysmoneyzh z on z.ITEMID = m.ITEMID;

-- The settlement slips as the account form lists them.
create view vTbysjsd as
select j.DJNO, j.DAT, j.YER, j.EMPNAM, case m.HSTYP when 'A' then N'出纳备用金' when 'B' then N'定额备用金' else N'临时备用金' end HSTYPNAM,
    j.SHZT, j.BEFJK, j.BEFBX, j.HKJE, j.ZFJE, j.CJJE, j.ZDRNAM, j.SYSBH, j.CFGH, j.SHJG <> 0 SHJG, j.LEFTDAY
from TBYSJSD j left join TBYSMONEY m on m.ITEMID = j.CFGH;

insert into tbsysmod (BH, MODNAM, FRMNAM, MASTTAB, MGRDTAB, MASTKEY, CODENAM, SEARCHTABNAM, ZD1, ZD2, ZD3, ORDERPX, AUTOBH, ISBILL,
    HJ1_KSZT, HJ1_JSZT, HJ1_INSSTAFIED, HJ1_COND_F, HJ1_INSNAMFIED, HJ1_INSGHFIED, HJ1_INSDATFIED, HJ1_PIC, HJ1_PIC_F,
    HJ2_KSZT, HJ2_JSZT, HJ2_INSSTAFIED, HJ2_COND_F, HJ2_INSNAMFIED, HJ2_INSGHFIED, HJ2_INSDATFIED, HJ2_PIC, HJ2_PIC_F,
    HJ3_KSZT, HJ3_JSZT, HJ3_INSSTAFIED, HJ3_COND_F, HJ3_INSNAMFIED, HJ3_INSGHFIED, HJ3_INSDATFIED, HJ3_PIC, HJ3_PIC_F)
values ('250101', N'借款单', 'LoanAdvanceForm', 'TBYSJK', 'TBYSJK', 'SYSBH', 'SYSBH', 'TBYSJK', 'BH', 'NAM', 'NR', ' order by SYSBH', '1', 'F',
    N'未审核', N'已审核', 'SHZT', N'isnull(QRZT,N'''')<>N''已确认''', 'SHNAM', 'SHGH', 'SHDAT', 'SHPIC', 'SHPIC_F',
    N'未确认', N'已确认', 'QRZT', N'SHZT=N''已审核'' and isnull(LDZT,N'''')<>N''已批准''', 'QRNAM', 'QRGH', 'QRDAT', 'QRPIC', 'QRPIC_F',
    N'未批准', N'已批准', 'LDZT', N'QRZT=N''已确认''', 'LDNAM', 'LDGH', 'LDDAT', 'LDPIC', 'LDPIC_F');

-- Budget subjects (预算科目) by kind, in a tree (EXP3: the parent subject, 0 at the top);
-- DAT01-DAT06 their opening figures, DAT02/DAT04 of a leaf the total of its budget items.
create table tbyskind (SYSID serial primary key, PREID bigint default 0, TYPBH varchar(20), TYPNAM varchar(100));
create table tbyssyskm (
    SYSBH bigserial primary key, YER varchar(4), KMBH varchar(20), KMMC varchar(100), EASYCODE varchar(20),
    MEMO varchar(200), TYPID bigint, EXP3 bigint default 0, JDBH smallint default 0, ISQMTH smallint default 0,
    DAT01 numeric(18, 2) default 0, DAT02 numeric(18, 2) default 0, DAT03 numeric(18, 2) default 0,
    DAT04 numeric(18, 2) default 0, DAT05 numeric(18, 2) default 0, DAT06 numeric(18, 2) default 0, PX1 bigint,
    SHJG smallint default 0, SHZT varchar(20), SHGH varchar(20), SHNAM varchar(50), SHDAT varchar(30)
);
alter sequence tbyssyskm_SYSBH_seq restart with 2;
-- PX1: the subject's top-level subject.
create function tbyssyskm_px1() returns trigger language plpgsql as $$
    begin
        NEW.PX1 := case when isnull(NEW.EXP3, 0) = 0 then NEW.SYSBH else coalesce((select PX1 from tbyssyskm where SYSBH = NEW.EXP3), NEW.EXP3) end;
        return NEW;
    end $$;
create trigger tbyssyskm_px1 before insert or update of EXP3 on tbyssyskm for each row execute function tbyssyskm_px1();
-- Budget items: a subject's budget (DAT02) for an object (DAT07N: a department or employee,
-- KMBH/KMMC its code and name) in a period DWRATE (YYYYMM month HSWB Y, YYYYQ quarter J, YYYY year).
create table tbyssysxm (
    SYSBH bigserial primary key, YER varchar(4), DWRATE varchar(6), HSWB varchar(1), EXP3 bigint, EXP2 varchar(100),
    DAT07N bigint, KMBH varchar(20), KMMC varchar(100), ISQMTH smallint default 0,
    DAT01 numeric(18, 2) default 0, DAT02 numeric(18, 2) default 0, DAT03 numeric(18, 2) default 0,
    DAT04 numeric(18, 2) default 0, DAT05 numeric(18, 2) default 0, DAT06 numeric(18, 2) default 0,
    DAT34 numeric(18, 2) default 0, DAT35 numeric(18, 2) default 0, DAT36 numeric(18, 2) default 0, ISXJKM smallint default 0,
    SHJG smallint default 0, SHZT varchar(20), SHGH varchar(20), SHNAM varchar(50), SHDAT varchar(30)
);
alter sequence tbyssysxm_SYSBH_seq restart with 2;
-- Budget items carried forward from earlier years.
create table tbyssysxmjz (like tbyssysxm including defaults);
-- The opening line of the detail ledger, rebuilt for each query.
create table TBYSSYSXMTMP (
    isqmth integer, DWRATE varchar(30), PZRQ varchar(20), PZNO varchar(30), ZY varchar(100), SYSBH bigint,
    DAT07N bigint, EXP3 bigint, EXP2 varchar(100), KMMC varchar(100), JFE numeric(18, 2), DFE numeric(18, 2), YE numeric(18, 2)
);

-- Vouchers: expense claims (PZZ Z) and budget adjustments (PZZ S), signed 审核 SH, 复核 FH, 过账 GZ.
create table tbyssyspz (
    SYSBH bigserial primary key, BILLNO varchar(20), PZRQ varchar(10), YWRQ varchar(10), YER varchar(4), YUE varchar(2),
    PZZ varchar(1), PZXH integer, FJS integer default 0, EMPNO varchar(20), EMPNAM varchar(50), ZY varchar(200),
    JFE numeric(18, 2) default 0, XX numeric(18, 2) default 0, DX varchar(100), EXP01 numeric(18, 2) default 0,
    ZDRGH varchar(20), ZDRNAM varchar(50), ZDRDAT varchar(30),
    SHZT varchar(20), SHGH varchar(20), SHNAM varchar(50), SHDAT varchar(30), SHPIC integer, SHPIC_F varchar(20),
    FHZT varchar(20), FHGH varchar(20), FHNAM varchar(50), FHDAT varchar(30), FHPIC integer, FHPIC_F varchar(20),
    GZZT varchar(20), GZGH varchar(20), GZNAM varchar(50), GZDAT varchar(30), GZPIC integer, GZPIC_F varchar(20)
);
alter sequence tbyssyspz_SYSBH_seq restart with 2;
-- Voucher lines: the budget subject (KMID; KMID1 the other subject of an adjustment), the budget
-- object (BMID department, EMPID person) and the amount (JF debit, DF credit).
create table tbyssyspzmx (
    SYSBH bigserial primary key, PZID bigint, KMID bigint default 0, KMBH varchar(20), KMMC varchar(100),
    KMID1 bigint default 0, KMBH1 varchar(20), KMMC1 varchar(100), KHID bigint default 0, KHID1 bigint default 0,
    BMID bigint default 0, BMBH varchar(20), BMMC varchar(100), EMPID bigint default 0, EMPNO varchar(20), EMPNAM varchar(50),
    GSID bigint default 0, GSBH varchar(20), GSMC varchar(100), CKID bigint default 0, CKBH varchar(20), CKMC varchar(100),
    WLID bigint default 0, WLNO varchar(20), WLNAM varchar(100), DW varchar(20), SL numeric(18, 4) default 0,
    DJ numeric(18, 4) default 0, BBMC varchar(20), HL numeric(18, 4) default 1, BBJE numeric(18, 2) default 0,
    JF numeric(18, 2) default 0, DF numeric(18, 2) default 0, ZY varchar(200), MEMO varchar(200), JSH varchar(50),
    JSFS varchar(50), JBR varchar(50), YSJE numeric(18, 2) default 0
);
alter sequence tbyssyspzmx_SYSBH_seq restart with 2;

-- Whether a voucher of year yer, month yue falls in budget period dwrate.
create function pz_in_period(yer varchar, yue varchar, dwrate varchar) returns boolean language sql immutable as $$
    select case length(dwrate)
        when 6 then yer || lpad(yue, 2, '0') = dwrate
        when 5 then yer = left(dwrate, 4) and (cast(yue as integer) + 2) / 3 = cast(right(dwrate, 1) as integer)
        else yer = left(dwrate, 4) end $$;

-- The budget objects: departments (部门预算) and employees (个体预算).
create view vTbysdeptandemp as
select d.SYSID empid, d.DEPNO empbh, d.DEPNAM empmc, N'部门预算' xz, d.SYSID bmid, d.DEPNO bmbh from departments d
union all
select e.SYSID, e.EMPNO, e.EMPNAM, N'个体预算', d.SYSID, d.DEPNO from employees e left join departments d on d.SYSID = e.DEPID;

-- Each subject with its subtree (LEAF runs over the subject itself and all below it) and depth.
create view vTbyssyskmtree as
with recursive t(SYSBH, LEAF) as (
    select SYSBH, SYSBH from tbyssyskm
    union all
    select s.EXP3, t.LEAF from t join tbyssyskm s on s.SYSBH = t.SYSBH where s.EXP3 <> 0),
d(SYSBH, LEV) as (
    select SYSBH, 0 from tbyssyskm where isnull(EXP3, 0) = 0
    union all
    select s.SYSBH, d.LEV + 1 from d join tbyssyskm s on s.EXP3 = d.SYSBH)
select t.SYSBH, t.LEAF, d.LEV from t join d on d.SYSBH = t.SYSBH;
-- Each subject's depth (0 at the top).
create view vTbyssyskmlev as select SYSBH, max(LEV) LEV from vTbyssyskmtree group by SYSBH;

-- What the vouchers did to each subject's budget: JF - DF of their lines, by year and month, as
-- used (USED, expense claims PZZ Z) or as added to the budget (ADJ, adjustments PZZ S); GZ 1 when
-- the voucher is posted (过账).
create view vTbyspzused as
select m.KMID, p.YER, p.YUE, case when p.GZZT = N'已过账' then 1 else 0 end GZ,
    case when p.PZZ = 'S' then 0 else m.JF - m.DF end USED, case when p.PZZ = 'S' then m.JF - m.DF else 0 end ADJ
from tbyssyspzmx m join tbyssyspz p on p.SYSBH = m.PZID;

-- 预算科目余额总表: each subject with its opening figures (DAT01-DAT06), what its subtree used
-- (DAT11), the remainder (DAT12), unposted and posted use (DAT13, DAT14 = WGZJE and posted), the
-- items' budget with the adjustments (DAT15) and its remainder (DAT16), use by quarter
-- (DAT81-DAT84) and half year (DAT85, DAT86), and the rates of use, remainder and unposted use
-- (DAT91-DAT93, in %).
create view vTbyssyskmye as
with y as (
    select s.YER, s.TYPID, k.TYPBH, k.TYPNAM, s.SYSBH, s.EXP3 PSYSBH, s.KMBH, s.KMMC, s.EASYCODE, s.JDBH, s.SHJG,
        s.DAT01, s.DAT02, s.DAT03, s.DAT04, s.DAT05, s.DAT06, lv.LEV TMP5,
        coalesce((select sum(u.USED) from vTbyspzused u join vTbyssyskmtree t on t.LEAF = u.KMID where t.SYSBH = s.SYSBH and u.YER = s.YER), 0) DAT11,
        coalesce((select sum(u.USED) from vTbyspzused u join vTbyssyskmtree t on t.LEAF = u.KMID where t.SYSBH = s.SYSBH and u.YER = s.YER and u.GZ = 0), 0) DAT13,
        coalesce((select sum(u.USED) from vTbyspzused u join vTbyssyskmtree t on t.LEAF = u.KMID where t.SYSBH = s.SYSBH and u.YER = s.YER and u.GZ = 1), 0) DAT14,
        coalesce((select sum(i.DAT02) from tbyssysxm i join vTbyssyskmtree t on t.LEAF = i.EXP3 where t.SYSBH = s.SYSBH and i.YER = s.YER), 0)
            + coalesce((select sum(u.ADJ) from vTbyspzused u join vTbyssyskmtree t on t.LEAF = u.KMID where t.SYSBH = s.SYSBH and u.YER = s.YER), 0) DAT15,
        coalesce((select sum(u.USED) from vTbyspzused u join vTbyssyskmtree t on t.LEAF = u.KMID where t.SYSBH = s.SYSBH and u.YER = s.YER and cast(u.YUE as integer) between 1 and 3), 0) DAT81,
        coalesce((select sum(u.USED) from vTbyspzused u join vTbyssyskmtree t on t.LEAF = u.KMID where t.SYSBH = s.SYSBH and u.YER = s.YER and cast(u.YUE as integer) between 4 and 6), 0) DAT82,
        coalesce((select sum(u.USED) from vTbyspzused u join vTbyssyskmtree t on t.LEAF = u.KMID where t.SYSBH = s.SYSBH and u.YER = s.YER and cast(u.YUE as integer) between 7 and 9), 0) DAT83,
        coalesce((select sum(u.USED) from vTbyspzused u join vTbyssyskmtree t on t.LEAF = u.KMID where t.SYSBH = s.SYSBH and u.YER = s.YER and cast(u.YUE as integer) between 10 and 12), 0) DAT84
    from tbyssyskm s left join tbyskind k on k.SYSID = s.TYPID
        left join vTbyssyskmlev lv on lv.SYSBH = s.SYSBH)
select y.*, y.DAT02 + y.DAT05 - y.DAT11 DAT12, y.DAT15 - y.DAT11 DAT16, y.DAT81 + y.DAT82 DAT85, y.DAT83 + y.DAT84 DAT86, y.DAT13 WGZJE,
    case when y.DAT02 <> 0 then round(y.DAT11 * 100 / y.DAT02, 2) else 0 end DAT91,
    case when y.DAT02 <> 0 then round((y.DAT02 + y.DAT05 - y.DAT11) * 100 / y.DAT02, 2) else 0 end DAT92,
    case when y.DAT02 <> 0 then round(y.DAT13 * 100 / y.DAT02, 2) else 0 end DAT93
from y;

-- What the balance report's search looks in: the subjects with the periods of their items.
create view vTbyssyskmxm as
select m.SYSBH, m.KMBH, m.KMMC, m.EASYCODE, m.TYPID, m.TMP5, m.DAT02, i.DWRATE, i.HSWB
from vTbyssyskmye m left join (
    select distinct t.SYSBH, i.DWRATE, i.HSWB from tbyssysxm i join vTbyssyskmtree t on t.LEAF = i.EXP3) i on i.SYSBH = m.SYSBH;

-- 预算科目明细跟踪表: the opening line of TBYSSYSXMTMP (EXP3 the subject, DAT07N the object, -2
-- where none was chosen), then the voucher lines of that subject and object in its period, each
-- with the balance left after it (a claim uses the budget, an adjustment PZZ S adds to it).
create view vTbysledger as
select k.TYPBH, k.TYPNAM, s.KMBH, t.KMMC, t.isqmth, t.DWRATE, t.PZRQ, t.PZNO, t.ZY, t.SYSBH, t.DAT07N, t.EXP3, t.EXP2, t.JFE, t.DFE, t.YE
from TBYSSYSXMTMP t left join tbyssyskm s on s.SYSBH = t.EXP3 left join tbyskind k on k.SYSID = s.TYPID
union all
select k.TYPBH, k.TYPNAM, m.KMBH, m.KMMC, t.isqmth, t.DWRATE, p.PZRQ, p.PZZ || '-' || p.PZXH, m.ZY, m.SYSBH, t.DAT07N, t.EXP3, t.EXP2, m.JF, m.DF,
    t.YE - sum(case when p.PZZ = 'S' then m.DF - m.JF else m.JF - m.DF end) over (order by p.PZRQ, m.SYSBH)
from TBYSSYSXMTMP t join tbyssyspzmx m on (t.EXP3 = -2 or m.KMID = t.EXP3) and (t.DAT07N = -2 or t.DAT07N in (m.BMID, m.EMPID))
    join tbyssyspz p on p.SYSBH = m.PZID and pz_in_period(p.YER, p.YUE, t.DWRATE)
    left join tbyssyskm s on s.SYSBH = m.KMID left join tbyskind k on k.SYSID = s.TYPID;

insert into tbsysmod (BH, MODNAM, FRMNAM, MASTTAB, MGRDTAB, MASTKEY, CODENAM, SEARCHTABNAM, ZD1, ZD2, ZD3, ORDERPX, MASTDAT, ISBILL) values
    ('250040', N'预算科目余额总表', 'BudgetAccountBalanceForm', 'vTbyssyskmye', 'vTbyssyskmye', 'SYSBH', 'SYSBH', 'vTbyssyskmxm', 'KMBH', 'KMMC', 'EASYCODE', ' order by YER, TYPBH, KMBH', 'DWRATE', 'F'),
    ('250050', N'预算科目明细跟踪表', 'BudgetDetailForm', 'vTbysledger', 'vTbysledger', 'SYSBH', 'SYSBH', 'vTbysledger', 'ZY', 'PZNO', '', ' order by PZRQ, SYSBH', '', 'F');

-- The trees (ReadNode, ReadChild): SYSBH the node, PREID its parent, BH its code, MC its name.
create view vdepartments as select SYSID SYSBH, PREID, DEPNO BH, DEPNAM MC from departments;
create view vtbyskind as select SYSID SYSBH, PREID, TYPBH BH, TYPNAM MC from tbyskind;
-- The subjects under their kinds.
create view vtbyskind_ as select SYSBH, TYPID PREID, KMBH BH, KMMC MC from tbyssyskm;

-- Each department's ancestors (SYSID the ancestor, SUBID the department); on a department's own
-- row (SYSID = SUBID) C1-C5 are its ancestors at levels 1-5. The fund summary rebuilds it when
-- ISUP flags it out of date.
create table tbysdept (
    ITEMID serial primary key, SYSID bigint, SUBID bigint, LEV integer, ISUP smallint default 0, TMP integer,
    C0 bigint, C1 bigint, C2 bigint, C3 bigint, C4 bigint, C5 bigint
);
create function tbysdept_outdated() returns trigger language plpgsql as $$
    begin update tbysdept set ISUP = 1; return null; end $$;
create trigger departments_changed after insert or update or delete on departments
    for each statement execute function tbysdept_outdated();
-- A department's ancestor at level n (the department itself at or above it; 0 at level 0).
create function dept_at(bigint, integer) returns bigint language sql stable as $$
    select case $2 when 0 then 0 when 1 then C1 when 2 then C2 when 3 then C3 when 4 then C4 else C5 end
    from tbysdept where SYSID = $1 and SUBID = $1 limit 1 $$;

-- The budget items with their department (BMID: the object itself, or the employee's) and the
-- publishing state; what the adjustments added (DAT11: budget adjustment vouchers) and the claims
-- used (DAT12: expense claim vouchers) of the item's subject and object in its period.
create view vTbysxmx as
select i.*, case when isnull(i.ISQMTH, 0) = 1 then i.DAT07N else e.DEPID end BMID,
    coalesce((select sum(m.JF - m.DF) from tbyssyspzmx m join tbyssyspz p on p.SYSBH = m.PZID
        where p.PZZ = 'S' and m.KMID = i.EXP3 and i.DAT07N in (m.BMID, m.EMPID) and pz_in_period(p.YER, p.YUE, i.DWRATE)), 0) DAT11,
    coalesce((select sum(m.JF - m.DF) from tbyssyspzmx m join tbyssyspz p on p.SYSBH = m.PZID
        where p.PZZ = 'Z' and m.KMID = i.EXP3 and i.DAT07N in (m.BMID, m.EMPID) and pz_in_period(p.YER, p.YUE, i.DWRATE)), 0) DAT12,
    coalesce((select sum(m.JF - m.DF) from tbyssyspzmx m join tbyssyspz p on p.SYSBH = m.PZID
        where p.PZZ = 'Z' and p.GZZT = N'已过账' and m.KMID = i.EXP3 and i.DAT07N in (m.BMID, m.EMPID) and pz_in_period(p.YER, p.YUE, i.DWRATE)), 0) DAT14
from tbyssysxm i left join employees e on e.SYSID = i.DAT07N;

-- 预算编制 (module 250030): the items to enter and publish; TYPID the department for the tree.
create view vTbyssysxmbz as
select EXP2, KMMC, DAT01, DAT02, DAT34, DAT35, DAT36, DAT05, DAT11, DAT12, DAT03, DAT04, DAT06, SHJG, SHZT,
    DWRATE, HSWB, KMBH, YER, SYSBH, EXP3, DAT07N, ISQMTH, BMID TYPID
from vTbysxmx;

-- 期初预算核对 (module 250031): each item by the kind of its object (BM department, RY person),
-- COM01 the items' total of its subject and COM02 the subject's own budget.
create view vTbyssysxmqc as
select case when isnull(i.ISQMTH, 0) = 1 then 'BM' else 'RY' end TYPBH,
    case when isnull(i.ISQMTH, 0) = 1 then N'部门' else N'人员' end TYPNAM,
    i.KMMC EXP1, i.EXP2, coalesce((select sum(x.DAT02) from tbyssysxm x where x.EXP3 = i.EXP3 and x.YER = i.YER), 0) COM01,
    coalesce(s.DAT02, 0) COM02, i.DAT01, i.DAT02, i.DAT03, i.DAT04, i.DAT05, i.DAT06, i.DAT34, i.DAT35, i.DAT36,
    i.SHJG, i.DWRATE, i.KMBH, i.YER, i.SYSBH, i.EXP3, i.DAT07N
from tbyssysxm i left join tbyssyskm s on s.SYSBH = i.EXP3;

-- The expense claim lines by department and month.
create view vTbysclaim as
select m.KMID, m.BMID, m.EMPID, p.YER, cast(p.YUE as integer) M, m.JF - m.DF AMT
from tbyssyspzmx m join tbyssyspz p on p.SYSBH = m.PZID where p.PZZ = 'Z';

-- The items grouped at every department level LV: at level 0 by object, at level n by the
-- object's department's ancestor at level n (G); M the first month of the item's period.
create view vTbysmongrp as
select l.LV, i.*, case when l.LV = 0 then i.DAT07N else dept_at(i.BMID, l.LV) end G,
    case when length(i.DWRATE) = 6 then cast(right(i.DWRATE, 2) as integer)
        when length(i.DWRATE) = 5 then cast(right(i.DWRATE, 1) as integer) * 3 - 2 else 1 end M,
    cast(l.LV as varchar) || '-' || i.EXP3 || '-' || coalesce(case when l.LV = 0 then i.DAT07N else dept_at(i.BMID, l.LV) end, 0) || '-' || i.YER LVKEY
from vTbysxmx i cross join generate_series(0, 5) l(LV);

-- 各单位年度资金申请/实报一览: by subject and object (level 0) or department (levels 1-5) and
-- year: the budget requested (x1) and the claims (x2) of each month M1-MC, of the year (MD) and
-- what is left of it (ME1) and the rate claimed (ME2, %).
create view vTbyssysmon_L as
with g as (
    select LV, EXP3, G, YER, LVKEY, min(SYSBH) SYSBH, max(HSWB) HSWB, max(ISQMTH) ISQMTH, max(EXP2) EXP2, max(KMBH) KMBH, max(KMMC) KMMC,
        max(BMID) BMID, max(DAT07N) DAT07N,
        sum(case when M = 1 then DAT02 else 0 end) M11, sum(case when M = 2 then DAT02 else 0 end) M21,
        sum(case when M = 3 then DAT02 else 0 end) M31, sum(case when M = 4 then DAT02 else 0 end) M41,
        sum(case when M = 5 then DAT02 else 0 end) M51, sum(case when M = 6 then DAT02 else 0 end) M61,
        sum(case when M = 7 then DAT02 else 0 end) M71, sum(case when M = 8 then DAT02 else 0 end) M81,
        sum(case when M = 9 then DAT02 else 0 end) M91, sum(case when M = 10 then DAT02 else 0 end) MA1,
        sum(case when M = 11 then DAT02 else 0 end) MB1, sum(case when M = 12 then DAT02 else 0 end) MC1, sum(DAT02) DAT02
    from vTbysmongrp group by LV, EXP3, G, YER, LVKEY),
c as (
    select g.LVKEY, c.M, sum(c.AMT) AMT from g join vTbysclaim c on c.KMID = g.EXP3 and c.YER = g.YER
        and ((g.LV = 0 and g.G in (c.BMID, c.EMPID)) or (g.LV > 0 and dept_at(c.BMID, g.LV) = g.G))
    group by g.LVKEY, c.M),
t as (
    select g.*, coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY), 0) MD2,
        coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 1), 0) M12, coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 2), 0) M22,
        coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 3), 0) M32, coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 4), 0) M42,
        coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 5), 0) M52, coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 6), 0) M62,
        coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 7), 0) M72, coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 8), 0) M82,
        coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 9), 0) M92, coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 10), 0) MA2,
        coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 11), 0) MB2, coalesce((select sum(AMT) from c where c.LVKEY = g.LVKEY and M = 12), 0) MC2
    from g)
select t.LV, t.LVKEY, d.DEPNAM EXP1, t.EXP2, s.TYPID, t.EXP3, t.SYSBH,
    case when t.LV = 0 then t.DAT07N else t.G end DAT07N,
    case when t.LV = 0 then t.KMBH else d.DEPNO end KMBH, case when t.LV = 0 then t.KMMC else d.DEPNAM end KMMC,
    t.SYSBH XMID, t.EXP3 KMID, case when t.LV = 0 then t.DAT07N else t.G end DXID,
    case when t.LV = 0 then t.BMID else t.G end BMID, case when t.LV = 0 then t.ISQMTH else 1 end ISQMTH,
    s.MEMO, k.TYPBH, k.TYPNAM, dept_at(t.BMID, 1) PXID1, dept_at(t.BMID, 2) PXID2, dept_at(t.BMID, 3) PXID3,
    dept_at(t.BMID, 4) PXID4, dept_at(t.BMID, 5) PXID5, coalesce(dp.部門級別, 0) TMP5, t.YER Y, t.HSWB,
    t.M11, t.M12, t.M21, t.M22, t.M31, t.M32, t.M41, t.M42, t.M51, t.M52, t.M61, t.M62, t.M71, t.M72, t.M81, t.M82,
    t.M91, t.M92, t.MA1, t.MA2, t.MB1, t.MB2, t.MC1, t.MC2, t.DAT02 MD1, t.MD2, t.DAT02 - t.MD2 ME1,
    case when t.DAT02 <> 0 then round(t.MD2 * 100 / t.DAT02, 2) else 0 end ME2, t.DAT02
from t left join tbyssyskm s on s.SYSBH = t.EXP3 left join tbyskind k on k.SYSID = s.TYPID
    left join departments d on d.SYSID = case when t.LV = 0 then t.BMID else t.G end
    left join departments dp on dp.SYSID = t.BMID;
create view vTbyssysmon_X as select * from vTbyssysmon_L where LV = 0;
create view vTbyssysmon_X1 as select * from vTbyssysmon_L where LV = 1;
create view vTbyssysmon_X2 as select * from vTbyssysmon_L where LV = 2;
create view vTbyssysmon_X3 as select * from vTbyssysmon_L where LV = 3;
create view vTbyssysmon_X4 as select * from vTbyssysmon_L where LV = 4;
create view vTbyssysmon_X5 as select * from vTbyssysmon_L where LV = 5;
-- What the fund summary's search looks in: each item under its group key at every level.
create view vTbyssysmon_S as select LVKEY, HSWB, ISQMTH, BMID, EXP3, YER Y, KMBH, KMMC, EXP2 from vTbysmongrp;

insert into tbsysmod (BH, MODNAM, FRMNAM, MASTTAB, MGRDTAB, MASTKEY, CODENAM, SEARCHTABNAM, ZD1, ZD2, ZD3, ORDERPX, MASTDAT, ISBILL,
    HJ1_KSZT, HJ1_JSZT, HJ1_INSSTAFIED) values
    ('250030', N'预算编制', 'BudgetEntryForm', 'vTbyssysxmbz', 'vTbyssysxmbz', 'SYSBH', 'SYSBH', 'vTbyssysxmbz', 'EXP2', 'KMMC', 'KMBH', ' order by EXP2, KMMC, DWRATE', 'DWRATE', 'F',
        N'撤消发布', N'预算发布', 'SHZT'),
    ('250031', N'期初预算核对', 'BudgetEntryForm', 'vTbyssysxmqc', 'vTbyssysxmqc', 'SYSBH', 'SYSBH', 'vTbyssysxmqc', 'EXP1', 'EXP2', 'KMBH', ' order by TYPBH, EXP2, EXP1', '', 'F',
        '', '', ''),
    ('250060', N'各单位年度资金申请/实报一览', 'BudgetFundSummaryForm', 'vTbyssysmon_X', 'vTbyssysmon_X', 'LVKEY', 'LVKEY', 'vTbyssysmon_S', 'EXP2', 'KMMC', 'KMBH', ' order by EXP2, KMBH', 'Y', 'F',
        '', '', '');

-- The state of each budget item: its budget (DAT01-DAT06, with the adjustments DAT11), what the
-- claims used (DAT12: DAT13 not yet posted, DAT14 posted), what is left (DAT15) and available
-- (DAT16 = DAT32, the period's budget), the actual claims (DAT31), the year's budget of its
-- subject and object (DAT33); at every department level LV as vTbysmongrp groups them.
create view vTbysxmst_L as
with i as (
    select g.*, case when g.LV = 0 then '0-' || g.SYSBH else g.LV || '-' || g.EXP3 || '-' || coalesce(g.G, 0) || '-' || g.DWRATE end SKEY,
        coalesce((select sum(x.DAT02) from tbyssysxm x where x.EXP3 = g.EXP3 and x.DAT07N = g.DAT07N and x.YER = g.YER), 0) DAT33
    from vTbysmongrp g),
t as (
    select LV, SKEY, min(SYSBH) SYSBH, max(YER) YER, max(DWRATE) DWRATE, max(HSWB) HSWB, max(EXP3) EXP3, max(EXP2) EXP2,
        max(DAT07N) DAT07N, max(KMBH) KMBH, max(KMMC) KMMC, max(ISQMTH) ISQMTH, max(BMID) BMID, max(G) G, min(SHJG) SHJG,
        sum(DAT01) DAT01, sum(DAT02) DAT02, sum(DAT03) DAT03, sum(DAT04) DAT04, sum(DAT05) DAT05, sum(DAT06) DAT06,
        sum(DAT11) DAT11, sum(DAT12) DAT12, sum(DAT14) DAT14, sum(DAT33) DAT33
    from i group by LV, SKEY)
select t.LV, t.SKEY, case when t.LV = 0 then dm.DEPNAM else dg.DEPNAM end EXP1, t.EXP2, s.TYPID, t.EXP3, t.SYSBH, 0 PSYSBH,
    case when t.LV = 0 then t.DAT07N else t.G end DAT07N, case when t.LV = 0 then t.KMBH else dg.DEPNO end KMBH,
    case when t.LV = 0 then t.KMMC else dg.DEPNAM end KMMC, case when t.LV = 0 then t.ISQMTH else 1 end ISQMTH,
    k.TYPBH, k.TYPNAM, s.MEMO, coalesce(s.JDBH, 0) JDBH, coalesce(lv.LEV, 0) TMP5, t.SHJG, t.HSWB, t.DWRATE, t.DWRATE DWRATE1, t.YER,
    t.DAT01, t.DAT02, t.DAT03, t.DAT04, t.DAT05, t.DAT06, t.DAT11, t.DAT12, t.DAT12 - t.DAT14 DAT13, t.DAT14,
    t.DAT02 + t.DAT11 - t.DAT12 DAT15, t.DAT02 + t.DAT11 DAT16, t.DAT12 DAT31, t.DAT02 + t.DAT11 DAT32, t.DAT33,
    case when t.DAT02 + t.DAT11 <> 0 then round(t.DAT12 * 100 / (t.DAT02 + t.DAT11), 2) else 0 end DAT91,
    case when t.DAT02 + t.DAT11 <> 0 then round((t.DAT02 + t.DAT11 - t.DAT12) * 100 / (t.DAT02 + t.DAT11), 2) else 0 end DAT92,
    case when t.DAT02 + t.DAT11 <> 0 then round((t.DAT12 - t.DAT14) * 100 / (t.DAT02 + t.DAT11), 2) else 0 end DAT93,
    t.DAT12 - t.DAT14 WGZJE
from t left join tbyssyskm s on s.SYSBH = t.EXP3 left join tbyskind k on k.SYSID = s.TYPID
    left join vTbyssyskmlev lv on lv.SYSBH = t.EXP3
    left join departments dm on dm.SYSID = t.BMID left join departments dg on dg.SYSID = t.G;
-- 预算执行状况 (250080) and 报销状况 (250090): by item (level 0) or department level 1-5.
create view vTbyssysxmyebY as select * from vTbysxmst_L where LV = 0;
create view vTbyssysxmyebY1 as select * from vTbysxmst_L where LV = 1;
create view vTbyssysxmyebY2 as select * from vTbysxmst_L where LV = 2;
create view vTbyssysxmyebY3 as select * from vTbysxmst_L where LV = 3;
create view vTbyssysxmyebY4 as select * from vTbysxmst_L where LV = 4;
create view vTbyssysxmyebY5 as select * from vTbysxmst_L where LV = 5;
create view vTbyssysxmyebY_Y as select * from vTbysxmst_L where LV = 0;
create view vTbyssysxmyebY_Y1 as select * from vTbysxmst_L where LV = 1;
create view vTbyssysxmyebY_Y2 as select * from vTbysxmst_L where LV = 2;
create view vTbyssysxmyebY_Y3 as select * from vTbysxmst_L where LV = 3;
create view vTbyssysxmyebY_Y4 as select * from vTbysxmst_L where LV = 4;
create view vTbyssysxmyebY_Y5 as select * from vTbysxmst_L where LV = 5;
-- What their search looks in: each item under its key at every level; TYPID its department.
create view vTbyssysxmyebY_S as
select case when g.LV = 0 then '0-' || g.SYSBH else g.LV || '-' || g.EXP3 || '-' || coalesce(g.G, 0) || '-' || g.DWRATE end SKEY,
    g.BMID TYPID, g.ISQMTH, g.DAT07N, g.EXP3, g.HSWB, g.DAT02, g.DWRATE, g.DWRATE YER, g.EXP2, g.KMMC, g.KMBH, g.DAT12 DAT31
from vTbysmongrp g;

-- 资金预算汇总 (250070): each subject (its subtree) and year: the budget (DAT02), the claims
-- (DAT31), the budget requested (x1) and claimed (x2) by month M1-MC, the carried-forward budget
-- (MD1) and the adjustments (ME1).
create view vTbysfund as
with y as (select distinct t.SYSBH, i.YER from vTbyssyskmtree t join tbyssysxm i on i.EXP3 = t.LEAF),
c as (select t.SYSBH, c.YER, c.M, sum(c.AMT) AMT from vTbyssyskmtree t join vTbysclaim c on c.KMID = t.LEAF group by t.SYSBH, c.YER, c.M),
b as (select t.SYSBH, i.YER, case when length(i.DWRATE) = 6 then cast(right(i.DWRATE, 2) as integer)
        when length(i.DWRATE) = 5 then cast(right(i.DWRATE, 1) as integer) * 3 - 2 else 1 end M, sum(i.DAT02) AMT
    from vTbyssyskmtree t join tbyssysxm i on i.EXP3 = t.LEAF group by t.SYSBH, i.YER, 3)
select y.YER || '-' || s.SYSBH FKEY, y.YER Y, s.TYPID, k.TYPBH, k.TYPNAM, s.SYSBH, s.EXP3 PSYSBH, s.KMBH, s.KMMC,
    coalesce(s.JDBH, 0) JDBH, s.SHJG, coalesce(lv.LEV, 0) TMP5,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER), 0) DAT02,
    coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER), 0) DAT31,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 1), 0) M11, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 1), 0) M12,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 2), 0) M21, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 2), 0) M22,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 3), 0) M31, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 3), 0) M32,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 4), 0) M41, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 4), 0) M42,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 5), 0) M51, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 5), 0) M52,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 6), 0) M61, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 6), 0) M62,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 7), 0) M71, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 7), 0) M72,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 8), 0) M81, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 8), 0) M82,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 9), 0) M91, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 9), 0) M92,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 10), 0) MA1, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 10), 0) MA2,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 11), 0) MB1, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 11), 0) MB2,
    coalesce((select sum(AMT) from b where b.SYSBH = s.SYSBH and b.YER = y.YER and M = 12), 0) MC1, coalesce((select sum(AMT) from c where c.SYSBH = s.SYSBH and c.YER = y.YER and M = 12), 0) MC2,
    coalesce((select sum(j.DAT02) from tbyssysxmjz j join vTbyssyskmtree t on t.LEAF = j.EXP3 where t.SYSBH = s.SYSBH and j.YER = y.YER), 0) MD1, 0 MD2,
    coalesce((select sum(m.JF - m.DF) from tbyssyspzmx m join tbyssyspz p on p.SYSBH = m.PZID join vTbyssyskmtree t on t.LEAF = m.KMID
        where p.PZZ = 'S' and t.SYSBH = s.SYSBH and p.YER = y.YER), 0) ME1, 0 ME2
from y join tbyssyskm s on s.SYSBH = y.SYSBH left join tbyskind k on k.SYSID = s.TYPID
    left join vTbyssyskmlev lv on lv.SYSBH = s.SYSBH;
-- What its search looks in: each item under every subject above it.
create view vTbysfund_S as
select i.YER || '-' || t.SYSBH FKEY, i.YER Y, s.TYPID, i.HSWB, coalesce(lv.LEV, 0) TMP5, s.KMBH, s.KMMC
from tbyssysxm i join vTbyssyskmtree t on t.LEAF = i.EXP3 join tbyssyskm s on s.SYSBH = t.SYSBH
    left join vTbyssyskmlev lv on lv.SYSBH = s.SYSBH;

insert into tbsysmod (BH, MODNAM, FRMNAM, MASTTAB, MGRDTAB, MASTKEY, CODENAM, SEARCHTABNAM, ZD1, ZD2, ZD3, ORDERPX, MASTDAT, ISBILL) values
    ('250070', N'资金预算汇总', 'FundBudgetSummaryForm', 'vTbysfund', 'vTbysfund', 'FKEY', 'FKEY', 'vTbysfund_S', 'KMBH', 'KMMC', '', ' order by Y, TYPBH, KMBH', 'Y', 'F'),
    ('250080', N'预算执行状况', 'BudgetStatusForm', 'vTbyssysxmyebY', 'vTbyssysxmyebY', 'SKEY', 'SKEY', 'vTbyssysxmyebY_S', 'EXP2', 'KMMC', 'KMBH', ' order by EXP2, KMBH, DWRATE', 'DWRATE', 'F'),
    ('250090', N'报销状况', 'ExpenseStatusForm', 'vTbyssysxmyebY_Y', 'vTbyssysxmyebY_Y', 'SKEY', 'SKEY', 'vTbyssysxmyebY_S', 'EXP2', 'KMMC', 'KMBH', ' order by EXP2, KMBH, DWRATE', 'DWRATE', 'F');

-- 费用报销分级汇总 (250120): each subject (its subtree) and year: the claims (DAT31), the budget
-- with its adjustments (DAT32), the claims of the year before (DAT33) and the budget (DAT02).
create view vTbysfeeY as
with y as (
    select distinct t.SYSBH, i.YER from vTbyssyskmtree t join tbyssysxm i on i.EXP3 = t.LEAF
    union select distinct t.SYSBH, c.YER from vTbyssyskmtree t join vTbysclaim c on c.KMID = t.LEAF)
select y.YER || '-' || s.SYSBH YKEY, y.YER, s.TYPID, k.TYPBH, k.TYPNAM, s.SYSBH, s.EXP3 PSYSBH, s.KMBH, s.KMMC,
    coalesce(s.JDBH, 0) JDBH, s.SHJG, coalesce(lv.LEV, 0) TMP5,
    coalesce((select sum(i.DAT02) from tbyssysxm i join vTbyssyskmtree t on t.LEAF = i.EXP3 where t.SYSBH = s.SYSBH and i.YER = y.YER), 0) DAT02,
    coalesce((select sum(c.AMT) from vTbysclaim c join vTbyssyskmtree t on t.LEAF = c.KMID where t.SYSBH = s.SYSBH and c.YER = y.YER), 0) DAT31,
    coalesce((select sum(i.DAT02 + i.DAT11) from vTbysxmx i join vTbyssyskmtree t on t.LEAF = i.EXP3 where t.SYSBH = s.SYSBH and i.YER = y.YER), 0) DAT32,
    coalesce((select sum(c.AMT) from vTbysclaim c join vTbyssyskmtree t on t.LEAF = c.KMID where t.SYSBH = s.SYSBH and c.YER = cast(cast(y.YER as integer) - 1 as varchar)), 0) DAT33
from y join tbyssyskm s on s.SYSBH = y.SYSBH left join tbyskind k on k.SYSID = s.TYPID
    left join vTbyssyskmlev lv on lv.SYSBH = s.SYSBH;
-- What its search looks in: the budget periods and the claim months under every subject above.
create view vTbysfeeY_S as
select i.YER || '-' || t.SYSBH YKEY, i.DWRATE, i.HSWB, i.DWRATE YER, s.TYPID, coalesce(lv.LEV, 0) TMP5, s.KMBH, s.KMMC,
    (select sum(c.AMT) from vTbysclaim c where c.KMID = i.EXP3 and c.YER = i.YER) DAT31
from tbyssysxm i join vTbyssyskmtree t on t.LEAF = i.EXP3 join tbyssyskm s on s.SYSBH = t.SYSBH
    left join vTbyssyskmlev lv on lv.SYSBH = s.SYSBH
union all
select c.YER || '-' || t.SYSBH, c.YER || lpad(cast(c.M as varchar), 2, '0'), 'Y', c.YER || lpad(cast(c.M as varchar), 2, '0'), s.TYPID,
    coalesce(lv.LEV, 0), s.KMBH, s.KMMC, c.AMT
from vTbysclaim c join vTbyssyskmtree t on t.LEAF = c.KMID join tbyssyskm s on s.SYSBH = t.SYSBH
    left join vTbyssyskmlev lv on lv.SYSBH = s.SYSBH;

insert into tbsysmod (BH, MODNAM, FRMNAM, MASTTAB, MGRDTAB, MASTKEY, CODENAM, SEARCHTABNAM, ZD1, ZD2, ZD3, ORDERPX, MASTDAT, ISBILL, DGRDDET1, T19, T20) values
    ('250110', N'备用金账户与还款结算', 'PettyCashSettlementForm', 'vTbysmoneyzh', 'vTbysmoneyzh', 'ITEMID', 'ITEMID', 'vTbysmoneyzh', 'EMPNAM', 'BMNAM', 'HSTYPNAM', ' order by HSTYP, BMID, EMPID', '', 'F', 'vTbysjsd', '', ''),
    ('250120', N'费用报销分级汇总', 'ufrmYsKmyeb_Y', 'vTbysfeeY', 'vTbysfeeY', 'YKEY', 'YKEY', 'vTbysfeeY_S', 'KMBH', 'KMMC', '', ' order by YER, TYPBH, KMBH', 'DWRATE', 'F', '', '', '');

-- Suppliers (供商), warehouses and materials that a voucher line may name.
create table tbgys (SYSID serial primary key, BH varchar(20), MC varchar(100));
create table tbck (SYSID serial primary key, BH varchar(20), MC varchar(100));
create table tbwl (SYSID serial primary key, BH varchar(20), MC varchar(100), DW varchar(20), DJ numeric(18, 4) default 0);

-- The vouchers of each kind: expense claims (Z, module 250021) and budget adjustments (S, 250022).
create view vTbyssyspzZ as select * from tbyssyspz where PZZ = 'Z';
create view vTbyssyspzS as select * from tbyssyspz where PZZ = 'S';

insert into tbsystyp (kind, val) values (N'财务结算', N'现金'), (N'财务结算', N'转账'), (N'报销摘要', N'差旅费报销'),
    (N'报销摘要', N'办公用品报销'), (N'调整摘要', N'预算追加'), (N'调整摘要', N'预算调减');
insert into tbsysmod (BH, MODNAM, FRMNAM, MASTTAB, MGRDTAB, MASTKEY, CODENAM, SEARCHTABNAM, ZD1, ZD2, ZD3, ORDERPX, AUTOBH, ISBILL,
    HJ1_KSZT, HJ1_JSZT, HJ1_INSSTAFIED, HJ1_COND_F, HJ1_INSNAMFIED, HJ1_INSGHFIED, HJ1_INSDATFIED, HJ1_PIC, HJ1_PIC_F,
    HJ2_KSZT, HJ2_JSZT, HJ2_INSSTAFIED, HJ2_COND_F, HJ2_INSNAMFIED, HJ2_INSGHFIED, HJ2_INSDATFIED, HJ2_PIC, HJ2_PIC_F,
    HJ3_KSZT, HJ3_JSZT, HJ3_INSSTAFIED, HJ3_COND_F, HJ3_INSNAMFIED, HJ3_INSGHFIED, HJ3_INSDATFIED, HJ3_PIC, HJ3_PIC_F)
select v.BH, v.MODNAM, 'ufrmYssystz', 'tbyssyspz', v.VIEWNAM, 'SYSBH', 'SYSBH', v.VIEWNAM, 'BILLNO', 'EMPNAM', 'ZY', ' order by SYSBH', '1', 'F',
    N'未审核', N'已审核', 'SHZT', N'isnull(FHZT,N'''')<>N''已复核''', 'SHNAM', 'SHGH', 'SHDAT', 'SHPIC', 'SHPIC_F',
    N'未复核', N'已复核', 'FHZT', N'SHZT=N''已审核'' and isnull(GZZT,N'''')<>N''已过账''', 'FHNAM', 'FHGH', 'FHDAT', 'FHPIC', 'FHPIC_F',
    N'未过账', N'已过账', 'GZZT', N'FHZT=N''已复核''', 'GZNAM', 'GZGH', 'GZDAT', 'GZPIC', 'GZPIC_F'
from (values ('250021', N'费用报销单', 'vTbyssyspzZ'), ('250022', N'预算调整单', 'vTbyssyspzS')) v(BH, MODNAM, VIEWNAM);
