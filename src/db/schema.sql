-- The tables the voucher form reads and writes.
drop table if exists glmast, gltran, glaccts, glprojects, adbranches, adposting;

create table glmast (
  brancode int not null default 0,
  vochtype varchar(10) not null,
  vochno varchar(20) not null,
  vochdate date null,
  corrcode varchar(20) null,
  cheqno varchar(20) null,
  cheqdate varchar(10) null,
  cheqdrwn varchar(100) null,
  docname varchar(200) null,
  iscancel int null default 0,
  islocked int null default 0,
  cancuser varchar(20) null,
  cancdttm varchar(20) null,
  entruser varchar(20) null,
  entrdttm varchar(20) null,
  updtuser varchar(20) null,
  updtdttm varchar(20) null,
  primary key (vochtype, vochno)
);

create table gltran (
  brancode int not null default 0,
  vochtype varchar(10) not null,
  vochno varchar(20) not null,
  tranno int not null,
  vochdate date null,
  acctcode varchar(20) null,
  refno varchar(50) null,
  refdate varchar(8) null,
  remarks varchar(200) null,
  acctcorr varchar(20) null,
  projcode int null,
  projdesc varchar(100) null,
  amount decimal(15,2) null,
  drcrtype char(1) null,
  drcrsign int null,
  dramount decimal(15,2) null,
  cramount decimal(15,2) null,
  iscancel int null default 0,
  key (vochtype, vochno, tranno)
);

create table glaccts (
  brancode int not null,
  acctcode varchar(20) not null,
  acctdesc varchar(100) null,
  ctrldetl int null,
  iscancel int null default 0,
  inactive int null default 0,
  primary key (brancode, acctcode)
);

create table glprojects (
  brancode int not null default 0,
  projcode int not null,
  projdesc varchar(100) null,
  iscancel int null default 0,
  primary key (projcode)
);

create table adbranches (
  brancode int not null,
  brandesc varchar(100) null,
  iscancel int null default 0,
  primary key (brancode)
);

-- The last posted date, as yyyyMMdd text.
create table adposting (
  postdate varchar(8) not null
);
