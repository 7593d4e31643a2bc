-- Stand-in for the chain's headquarters database "BHQ", for runs and tests on this machine.
-- Loaded by load.sh as role IDSA. Names unquoted (lower case), varchar not char, date columns,
-- numeric amounts with whole-number samples. Period: 2025-03-03..05 (Mon-Wed), last year 2024-03.
-- Figures the reports should show: EXPECTED.md.
set client_encoding = 'UTF8';

create table id_apsys (apid varchar primary key, adocntstr varchar not null);
-- FitsConnection.Param(name): select value from param where name = ?
-- BI3PWD is left out on purpose: empty -> the program uses 1111 (ini RemoteMode = Y).
create table param (name varchar primary key, value varchar);
create table store (storeid varchar primary key, storename varchar not null, compno varchar not null,
  listno integer not null);
create table dsales (storeid varchar not null, opdate date not null, salesnet numeric not null,
  checkamt numeric not null, orderamt numeric not null, service numeric not null,
  discount numeric not null, doamt numeric not null, checkcount integer not null,
  custtotal integer not null, primary key (storeid, opdate));
create table m_check (storeid varchar not null, opdate date not null, remark varchar not null default '');
create table rpttimesum (storeid varchar not null, opdate date not null, rpttimename varchar not null,
  salesnet numeric not null, checkcount integer not null, primary key (storeid, opdate, rpttimename));
create table ocheck (storeid varchar not null, opdate date not null, checkamt numeric not null,
  delmark varchar not null default '');
create table menutype (typeno integer primary key, typename varchar not null);
create table menuitem (typeno integer not null, itemno integer not null, itemname varchar not null,
  itemcode varchar not null default '', remark varchar not null default '',
  kptype varchar not null default '', price1 numeric not null default 0, primary key (typeno, itemno));
create table rpttimeset (timeb varchar not null, timee varchar not null, listno integer not null);
create table xxcode (codetype varchar not null, code varchar not null, dscp varchar not null default '',
  remark varchar not null default '', primary key (codetype, code));
-- opdate and orderdate always hold the same day (K/P filter opdate, O filters orderdate).
create table ordersum (storeid varchar not null, opdate date not null, orderdate date not null,
  itemname varchar not null, qty numeric not null, amt numeric not null, price numeric not null);
create table po_h (orderno varchar primary key, storeid varchar not null, orderdate date not null,
  shipdate date not null, amt numeric not null, shipterm varchar not null default '',
  paytype varchar not null default '', invmark varchar not null default '',
  status varchar not null, ordertype varchar not null);
create table po_i (orderno varchar not null, storeid varchar not null, itemname varchar not null,
  qty numeric not null, amt numeric not null, orderdate date not null, shipdate date not null,
  ordertype varchar not null, kptype varchar not null default '');
create table prodrpt (storeid varchar not null, proddate date not null, itemname varchar not null,
  price numeric not null default 0, adjustqty numeric not null default 0,
  bbqty numeric not null default 0, pcqty numeric not null default 0, qty numeric not null default 0,
  inqty numeric not null default 0, outqty numeric not null default 0, saleqty numeric not null default 0,
  odqty numeric not null default 0, tqty numeric not null default 0, gqty numeric not null default 0);
create table othersum (storeid varchar not null, opdate date not null, itemname varchar not null,
  itemgroup varchar not null, qty numeric not null);

-- Store template: [DBNAME] <- store.compno; the program appends PWD=...; (ignored: trust on 127.0.0.1).
insert into id_apsys values
  ('BK', 'DRIVER={PostgreSQL Unicode};DATABASE=[DBNAME];SERVER=127.0.0.1;PORT=5432;UID=IDSA;');
-- storeid = storename (the grid shows storename and every filter compares it with storeid).
insert into store values ('S01', 'S01', 'st_s01', 1), ('S02', 'S02', 'st_s02', 2);

insert into menutype values (1, '麵包'), (2, '蛋糕'), (900, '其他');
-- typeno/itemno >= 900 are left out of every list (購物袋 must not show anywhere).
insert into menuitem values
  (1, 1, '紅豆麵包', 'P001', 'x/A01/個', 'A', 20),
  (2, 1, '草莓蛋糕', 'P002', 'x/B01/盒', 'B', 100),
  (900, 1, '購物袋', 'P900', 'x/Z01/個', '', 2);
-- TBLTYPE 團體 has no tables in any store (L).
insert into xxcode values
  ('KPTYPE', 'A', '麵包', ''), ('KPTYPE', 'B', '蛋糕', ''),
  ('TBLTYPE', '1', '本國', ''), ('TBLTYPE', '2', '外國', ''), ('TBLTYPE', '3', '團體', ''),
  ('FreeTypeCode', 'F1', '主管招待', ''), ('FreeTypeCode', 'T1', '試吃', ''),
  ('KPGroup', 'G1', '烘焙部', 'A/B'), ('KPGroup', 'G2', '蛋糕部', 'B'), ('KPGroup', 'G3', '未分類', ''),
  ('shipterm', '1', '門市自取', ''), ('shipterm', '2', '宅配', ''),
  ('ShipTerm', 'S01', '001', ''), ('ShipTerm', 'S02', '002', '');
insert into rpttimeset values ('11:00', '13:59', 1), ('14:00', '16:59', 2);

-- A: daily summary (storeid, opdate, salesnet, checkamt, orderamt, service, discount, doamt,
-- checkcount, custtotal)
insert into dsales values
  ('S01', '2025-03-03', 1000, 1050, 1080, 20, 100, 5, 10, 15),
  ('S01', '2025-03-04', 1100, 1150, 1180, 20, 100, 5, 11, 16),
  ('S01', '2025-03-05', 1200, 1250, 1280, 20, 100, 5, 12, 17),
  ('S02', '2025-03-03', 2000, 2050, 2060, 40, 100, 7, 20, 25),
  ('S02', '2025-03-04', 2100, 2150, 2160, 40, 100, 7, 21, 26),
  ('S02', '2025-03-05', 2200, 2250, 2260, 40, 100, 7, 22, 27);
-- B: weather (text before the first '/'; empty or no row -> 晴天) and time-slot sums
insert into m_check values
  ('S01', '2025-03-03', '陰天/午後轉晴'), ('S01', '2025-03-04', ''), ('S01', '2025-03-05', '雨天/'),
  ('S02', '2025-03-03', '多雲/');
insert into rpttimesum values
  ('S01', '2025-03-03', '11:00-13:59', 400, 4), ('S01', '2025-03-03', '14:00-16:59', 600, 6),
  ('S01', '2025-03-04', '11:00-13:59', 400, 4), ('S01', '2025-03-04', '14:00-16:59', 700, 7),
  ('S01', '2025-03-05', '11:00-13:59', 400, 4), ('S01', '2025-03-05', '14:00-16:59', 800, 8),
  ('S02', '2025-03-03', '11:00-13:59', 800, 8), ('S02', '2025-03-03', '14:00-16:59', 1200, 12),
  ('S02', '2025-03-04', '11:00-13:59', 800, 8), ('S02', '2025-03-04', '14:00-16:59', 1300, 13),
  ('S02', '2025-03-05', '11:00-13:59', 800, 8), ('S02', '2025-03-05', '14:00-16:59', 1400, 14);
-- C: bill amounts. S01: the same 20 bills each day, one per band plus both ends of 0-50, 51-100,
-- 1201-1500 and 1501以上 (those four bands get 2); one voided bill (X) excluded.
insert into ocheck (storeid, opdate, checkamt)
  select 'S01', d, a from unnest('{2025-03-03,2025-03-04,2025-03-05}'::date[]) d,
    unnest('{30,50,80,100,120,180,220,280,320,380,450,550,650,750,850,1000,1300,1500,1501,2000}'::int[]) a;
insert into ocheck values ('S01', '2025-03-04', 120, 'X');
insert into ocheck (storeid, opdate, checkamt)
  select 'S02', d, a from unnest('{2025-03-03,2025-03-04,2025-03-05}'::date[]) d,
    unnest('{100,300}'::int[]) a;

-- K, O, P: item sales per store and day (= the store databases' delmark '' lines);
-- 2025-03-10 (a Monday, outside the test range) only widens P's month and K over two Mondays.
insert into ordersum (storeid, opdate, orderdate, itemname, qty, amt, price)
  select s, d, d, i, q, a, p from (values
  ('S01', date '2025-03-03', '紅豆麵包', 9, 180, 20), ('S01', '2025-03-03', '草莓蛋糕', 1, 100, 100),
  ('S01', '2025-03-04', '紅豆麵包', 10, 200, 20), ('S01', '2025-03-04', '草莓蛋糕', 1, 100, 100),
  ('S01', '2025-03-05', '紅豆麵包', 11, 220, 20), ('S01', '2025-03-05', '草莓蛋糕', 2, 200, 100),
  ('S01', '2025-03-10', '紅豆麵包', 1, 20, 20),
  ('S02', '2025-03-03', '紅豆麵包', 8, 160, 20), ('S02', '2025-03-03', '草莓蛋糕', 2, 200, 100),
  ('S02', '2025-03-04', '紅豆麵包', 8, 160, 20), ('S02', '2025-03-04', '草莓蛋糕', 2, 200, 100),
  ('S02', '2025-03-05', '紅豆麵包', 8, 160, 20), ('S02', '2025-03-05', '草莓蛋糕', 2, 200, 100)
  ) v (s, d, i, q, a, p);

-- YNK01-05, 07, 08: pre-orders (orderno, storeid, orderdate, shipdate, amt, shipterm, paytype,
-- invmark, status, ordertype). PO002 = last year; PO004 open; PO005 type P, PO006 voided and
-- PO007 type 1 are excluded where the jobs say so.
insert into po_h values
  ('PO001', 'S01', '2025-03-01', '2025-03-04', 600, '1', 'A004', '', '已取貨', 'A'),
  ('PO002', 'S01', '2024-03-01', '2024-03-04', 100, '1', 'A004', '', '已取貨', 'A'),
  ('PO003', 'S02', '2025-03-02', '2025-03-05', 300, '2', 'A002', '9981111111', '已取貨', 'A'),
  ('PO004', 'S01', '2025-03-02', '2025-03-05', 140, '2', 'A005', '', '未取貨', 'A'),
  ('PO005', 'S01', '2025-03-01', '2025-03-04', 40, '1', 'A004', '', '已取貨', 'P'),
  ('PO006', 'S01', '2025-03-01', '2025-03-04', 100, '1', 'A004', '', '已作廢', 'A'),
  ('PO007', 'S01', '2025-03-01', '2025-03-03', 60, '1', 'A003', '', '已取貨', '1');
-- lines: header's store, dates and ordertype (orderno, itemname, qty, amt, kptype)
insert into po_i (orderno, storeid, itemname, qty, amt, orderdate, shipdate, ordertype, kptype)
  select v.o, h.storeid, v.i, v.q, v.a, h.orderdate, h.shipdate, h.ordertype, v.k from (values
  ('PO001', '紅豆麵包', 20, 400, 'A'), ('PO001', '草莓蛋糕', 2, 200, 'B'),
  ('PO002', '紅豆麵包', 5, 100, 'A'),
  ('PO003', '草莓蛋糕', 3, 300, 'B'),
  ('PO004', '紅豆麵包', 2, 40, 'A'), ('PO004', '草莓蛋糕', 1, 100, 'B'),
  ('PO005', '紅豆麵包', 2, 40, 'A'),
  ('PO006', '草莓蛋糕', 1, 100, 'B'),
  ('PO007', '紅豆麵包', 3, 60, 'A')
  ) v (o, i, q, a, k) join po_h h on h.orderno = v.o;

-- YNK09 (price x adjustqty), YNK10 (bbqty of the first day, pcqty of the last day, movements summed)
insert into prodrpt (storeid, proddate, itemname, price, adjustqty, bbqty, pcqty, qty, inqty, outqty,
  saleqty, odqty, tqty, gqty) values
  ('S01', '2025-03-03', '紅豆麵包', 20, 0, 10, 8, 5, 2, 1, 8, 0, 0, 0),
  ('S01', '2025-03-04', '紅豆麵包', 20, -2, 8, 5, 6, 0, 0, 4, 0, 3, 0),
  ('S01', '2025-03-05', '紅豆麵包', 20, 0, 5, 6, 5, 0, 0, 4, 0, 0, 1),
  ('S01', '2025-03-03', '草莓蛋糕', 100, 0, 3, 2, 0, 0, 0, 1, 0, 0, 0),
  ('S01', '2025-03-04', '草莓蛋糕', 100, 0, 2, 2, 2, 0, 0, 1, 1, 0, 0),
  ('S01', '2025-03-05', '草莓蛋糕', 100, 1, 2, 1, 0, 0, 0, 2, 0, 0, 0),
  ('S02', '2025-03-03', '紅豆麵包', 20, 0, 20, 18, 10, 0, 0, 8, 0, 0, 0),
  ('S02', '2025-03-04', '紅豆麵包', 20, -3, 18, 15, 5, 0, 0, 8, 0, 0, 0),
  ('S02', '2025-03-05', '紅豆麵包', 20, 0, 15, 12, 5, 0, 0, 8, 0, 0, 0);

-- ACCT01: free items (itemgroup T... = tasting, else a FreeTypeCode code)
insert into othersum values
  ('S01', '2025-03-04', '紅豆麵包', 'T1', 3), ('S01', '2025-03-05', '紅豆麵包', 'F1', 1),
  ('S02', '2025-03-04', '草莓蛋糕', 'F1', 2);
