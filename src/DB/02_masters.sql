-- Master tables read by the master libraries' stand-ins (stubs/cls*.vb) and by the forms' own SQL
-- SYSTM: system settings of a company (HASU: rounding of tax amounts, HADENGYO: lines per order slip)
CREATE TABLE SYSTM (
  KAISYA    integer NOT NULL,
  HASU      integer,
  HADENGYO  integer,
  PRIMARY KEY (KAISYA)
);
-- SNAME: other names (colour MAIN 8, size MAIN 6, season MAIN 3 …; MAIN 999 holds settings in VALUE1/VALUE2)
CREATE TABLE SNAME (
  KAISYA    integer NOT NULL,
  MAIN      integer NOT NULL,
  SUB       bigint  NOT NULL,
  NM        varchar(60),
  VALUE1    numeric(14,2),
  VALUE2    numeric(14,2),
  PRIMARY KEY (KAISYA, MAIN, SUB)
);
-- TANTO: operators
CREATE TABLE TANTO (
  KAISYA    integer NOT NULL,
  CD        bigint  NOT NULL,
  NM        varchar(60),
  PASSWORD  integer,
  LEVEL     integer,
  PRIMARY KEY (KAISYA, CD)
);
-- TENPO: stores
CREATE TABLE TENPO (
  KAISYA    integer NOT NULL,
  CD        integer NOT NULL,
  NM        varchar(60),
  PRIMARY KEY (KAISYA, CD)
);
-- BUMON: departments (URITAX/SIRTAX: tax type of sales/purchases, TAXNO: the TAXMF row)
CREATE TABLE BUMON (
  KAISYA    integer NOT NULL,
  CD        integer NOT NULL,
  NM        varchar(60),
  URITAX    integer,
  SIRTAX    integer,
  PBAISU    integer,
  TAXNO     integer,
  PRIMARY KEY (KAISYA, CD)
);
-- MAKER: makers
CREATE TABLE MAKER (
  KAISYA    integer NOT NULL,
  CD        integer NOT NULL,
  NM        varchar(60),
  PRIMARY KEY (KAISYA, CD)
);
-- CLASS: classes
CREATE TABLE CLASS (
  KAISYA    integer NOT NULL,
  CD        integer NOT NULL,
  NM        varchar(60),
  PRIMARY KEY (KAISYA, CD)
);
-- SIIRE: suppliers (CYOUAI: matching type copied into the order rows)
CREATE TABLE SIIRE (
  KAISYA    integer NOT NULL,
  CD        integer NOT NULL,
  NM        varchar(60),
  CYOUAI    integer,
  PRIMARY KEY (KAISYA, CD)
);
-- HINBAN: item numbers per maker (the supplier when the maker/supplier switch is set)
CREATE TABLE HINBAN (
  KAISYA    integer NOT NULL,
  MAKER     integer NOT NULL,
  HINBAN    varchar(60) NOT NULL,
  NM        varchar(60),
  KISETU    integer,
  UKIN      numeric(14,2),
  ITAK      integer,
  SETDATE   integer,
  HENDATE   integer,
  DELDATE   integer,
  KOSDATE   integer,
  KOSTIME   integer,
  TNMTNO    integer,
  PGMID     varchar(60),
  PRIMARY KEY (KAISYA, MAKER, HINBAN)
);
-- TAXMF: tax rates in percent (RITU1 before ZDATE, RITU2 from ZDATE on; ZDATE 0: RITU1 always)
CREATE TABLE TAXMF (
  KAISYA    integer NOT NULL,
  CD        integer NOT NULL,
  RITU1     integer,
  ZDATE     integer,
  RITU2     integer,
  PRIMARY KEY (KAISYA, CD)
);
