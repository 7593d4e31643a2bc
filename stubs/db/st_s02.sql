-- Stand-in for the chain's store database of S02 (st_s02), for runs and tests on this machine:
-- sample rows, loaded by load.sh after store.sql. Figures the reports should show: EXPECTED.md.
set client_encoding = 'UTF8';

-- Each test day: A bill (member V002, 12:00), B bill (non-member, 16:00), both at table 內用;
-- C0002 deposit (YNK06).
insert into ocheck (checkno, opdate, vipno, billtime, delmark, storeid, checkamt, remark, paytype) values
  ('A0303', '2025-03-03', 'V002', '12:00', '', 'S02', 160, '', '1'),
  ('B0303', '2025-03-03', '', '16:00', '', 'S02', 200, '', '1'),
  ('A0304', '2025-03-04', 'V002', '12:00', '', 'S02', 160, '', '1'),
  ('B0304', '2025-03-04', '', '16:00', '', 'S02', 200, '', '1'),
  ('A0305', '2025-03-05', 'V002', '12:00', '', 'S02', 160, '', '1'),
  ('B0305', '2025-03-05', '', '16:00', '', 'S02', 200, '', '1'),
  ('C0002', '2025-03-05', '', '10:00', '', 'S02', 300, '9987654321', '4');

insert into orderi (opdate, itemname, qty, price, amt, refcheckno, refkptype, delmark, tblname, remark) values
  ('2025-03-03', '紅豆麵包', 8, 20, 160, 'A0303', 'A', '', '內用', ''),
  ('2025-03-03', '草莓蛋糕', 2, 100, 200, 'B0303', 'B', '', '內用', ''),
  ('2025-03-04', '紅豆麵包', 8, 20, 160, 'A0304', 'A', '', '內用', ''),
  ('2025-03-04', '草莓蛋糕', 2, 100, 200, 'B0304', 'B', '', '內用', ''),
  ('2025-03-05', '紅豆麵包', 8, 20, 160, 'A0305', 'A', '', '內用', ''),
  ('2025-03-05', '草莓蛋糕', 2, 100, 200, 'B0305', 'B', '', '內用', ''),
  ('2025-03-05', '訂單訂金', 1, 300, 300, 'C0002', '', '', '', '訂單:PO003'),
  ('2024-03-04', '紅豆麵包', 10, 20, 200, '', 'A', '', '內用', '');

insert into tblinfo values (1, '內用', '本國'), (2, '包廂', '外國');
insert into orderh (checkno, tblname, opdate, orderamt) values
  ('A0303', '內用', '2025-03-03', 160), ('B0303', '內用', '2025-03-03', 200),
  ('A0304', '內用', '2025-03-04', 160), ('B0304', '內用', '2025-03-04', 200),
  ('A0305', '內用', '2025-03-05', 160), ('B0305', '內用', '2025-03-05', 200);
insert into matlist values ('紅豆麵包', 10), ('草莓蛋糕', 40);
