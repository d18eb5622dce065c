-- Tables the product execution (F10, clsSYOHN配列) writes besides SYOHN.

-- TANAKAN: the terminal's work rows (company, store, terminal -> target store, department, JAN,
-- display, shelf); the products of these rows are read back from SYOHN and SYOHN_H
CREATE TABLE TANAKAN (
  KAISYA  integer NOT NULL,
  TENPO   integer NOT NULL,
  TNMTNO  integer NOT NULL,
  TTENPO  integer NOT NULL,
  TBUMON  integer,
  TJAN    bigint  NOT NULL,
  TYOU    integer,
  TANA    integer
);

-- SSYOHN: the per-store copy of SYOHN (one row per company, store and JAN)
CREATE TABLE SSYOHN (LIKE SYOHN INCLUDING ALL);

-- SYOHNPR: change history; the SYOHN row as written, with the kind of change (1 insert,
-- 2 update), terminal, operator, program and date/time of the change
CREATE TABLE SYOHNPR (
  PR_MODE    integer,
  PR_TNMTNO  integer,
  PR_TANTO   bigint,
  PR_PGMID   varchar(60),
  PR_DATE    integer,
  PR_TIME    integer,
  LIKE SYOHN
);

-- SYOHN_H: order settings per company, store and JAN
CREATE TABLE SYOHN_H (
  KAISYA   integer NOT NULL,
  TENPO    integer NOT NULL,
  CD       bigint  NOT NULL,
  HKUBN    integer,
  HATEN    integer,
  HALOT    numeric(14,2),
  TZAIKO   numeric(14,2),
  HATDATE  integer,
  ZHADATE  integer,
  SETDATE  integer,
  HENDATE  integer,
  KOSDATE  integer,
  KOSTIME  integer,
  TNMTNO   integer,
  PGMID    varchar(60),
  PRIMARY KEY (KAISYA, TENPO, CD)
);

-- LASTSIIRE: the last supplier and its prices per company, store and JAN
CREATE TABLE LASTSIIRE (
  KAISYA   integer NOT NULL,
  TENPO    integer NOT NULL,
  CD       bigint  NOT NULL,
  DATE     integer,
  SIIRE    integer,
  UKINS    numeric(14,2),
  UKIN     numeric(14,2),
  DKINS    numeric(14,2),
  DKIN     numeric(14,2),
  KOSDATE  integer,
  KOSTIME  integer,
  TNMTNO   integer,
  PGMID    varchar(60),
  PRIMARY KEY (KAISYA, TENPO, CD)
);

CREATE SEQUENCE SYOHNSEQ_888;
