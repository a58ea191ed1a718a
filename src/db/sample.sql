-- A small company to start the form on.
insert into adbranches (brancode, brandesc) values (1, 'Head Office'), (2, 'City Branch');

insert into glaccts (brancode, acctcode, acctdesc, ctrldetl) values
  (1, '1100', 'Cash in Hand', 2),
  (1, '1200', 'Bank Current Account', 2),
  (1, '1300', 'Trade Debtors Control', 1),
  (1, '2900', 'Inter-Branch Account', 2),
  (2, '1100', 'Cash in Hand City', 2),
  (2, '2900', 'Inter-Branch Account City', 2),
  (2, '5100', 'Rent Expense', 2);

insert into glprojects (brancode, projcode, projdesc) values (1, 1, 'General Project');

insert into adposting (postdate) values ('20261031');

insert into glmast (brancode, vochtype, vochno, vochdate, iscancel, islocked, cancuser, cancdttm, entruser, entrdttm, updtuser, updtdttm) values
  (0, 'JV', '26110001', '2026-11-10', 0, 0, '', '', 'ADMIN', '20261110 09:15', 'ADMIN', '20261110 09:15'),
  (0, 'JV', '26120001', '2026-12-01', 0, 0, '', '', 'ADMIN', '20261201 10:30', 'ADMIN', '20261201 10:30'),
  (0, 'JV', '26120002', '2026-12-05', 0, 0, '', '', 'ADMIN', '20261205 11:45', 'ADMIN', '20261205 11:45');

insert into gltran (brancode, vochtype, vochno, tranno, vochdate, acctcode, refno, remarks, acctcorr, projcode, projdesc, amount, drcrtype, drcrsign, dramount, cramount, iscancel) values
  (1, 'JV', '26110001', 1, '2026-11-10', '1100', 'R1', 'Cash sent to city', '', 1, 'General Project', 500, 'C', -1, 0, 500, 0),
  (2, 'JV', '26110001', 2, '2026-11-10', '1100', 'R1', 'Cash from head office', '', 0, '', 500, 'D', 1, 500, 0, 0),
  (2, 'JV', '26120001', 1, '2026-12-01', '5100', 'RENT12', 'City rent paid by head office', '', 0, '', 1200, 'D', 1, 1200, 0, 0),
  (1, 'JV', '26120001', 2, '2026-12-01', '1200', 'RENT12', 'Rent for city branch', '', 0, '', 1200, 'C', -1, 0, 1200, 0),
  (1, 'JV', '26120002', 1, '2026-12-05', '2900', 'IB7', 'Settlement', '', 1, 'General Project', 750, 'D', 1, 750, 0, 0),
  (2, 'JV', '26120002', 2, '2026-12-05', '2900', 'IB7', 'Settlement', '', 0, '', 750, 'C', -1, 0, 750, 0);
