-- Stand-in for the chain's store databases (one per store.compno: st_s01, st_s02), for runs and
-- tests on this machine: the tables only; rows in st_s01.sql / st_s02.sql. Loaded by load.sh as
-- role IDSA. Names unquoted (lower case), varchar not char, date columns, numeric amounts.
set client_encoding = 'UTF8';

-- bills: checkno unique across days; vipno '' = non-member; billtime 'HH:MM' (compared as text
-- with HQ rpttimeset); delmark 'X' = voided; paytype '4' = deposit (YNK06, remark = account)
create table ocheck (checkno varchar primary key, opdate date not null, vipno varchar not null default '',
  billtime varchar not null default '', delmark varchar not null default '', storeid varchar not null,
  checkamt numeric not null default 0, remark varchar not null default '',
  paytype varchar not null default '');
-- bill lines: delmark '' sale, 'S' waste, 'T' tasting (amt 0, valued at qty * price);
-- itemname '訂單訂金' = deposit line, remark '訂單:' + order number
create table orderi (opdate date not null, itemname varchar not null, qty numeric not null,
  price numeric not null, amt numeric not null, refcheckno varchar not null default '',
  refkptype varchar not null default '', delmark varchar not null default '',
  tblname varchar not null default '', remark varchar not null default '');
-- tables: tbltype = HQ xxcode TBLTYPE dscp
create table tblinfo (tblno integer primary key, tblname varchar not null, tbltype varchar not null default '');
create table orderh (checkno varchar not null, tblname varchar not null, opdate date not null,
  orderamt numeric not null);
create table matlist (matname varchar primary key, matprice numeric not null);
