-- MT0402 schema for the local PostgreSQL that stands in for the Oracle database.
-- Run as the database owner; re-runnable (objects are created only when missing).
-- Codes and dates (yyyymmdd) are integers, amounts numeric. Unquoted names, so the
-- program's upper-case SQL finds them.

-- Oracle's NVL, used as it is by the program's SQL.
CREATE OR REPLACE FUNCTION NVL(anycompatible, anycompatible) RETURNS anycompatible
    LANGUAGE sql IMMUTABLE PARALLEL SAFE AS 'SELECT COALESCE($1, $2)';

-- Store master
CREATE TABLE IF NOT EXISTS TENPO (
    KAISYA   integer      NOT NULL,
    CD       integer      NOT NULL,
    NM       varchar(40)  NOT NULL DEFAULT '',
    PRIMARY KEY (KAISYA, CD)
);

-- Staff master (PASSWORD 0 = none)
CREATE TABLE IF NOT EXISTS TANTO (
    KAISYA   integer      NOT NULL,
    CD       integer      NOT NULL,
    NM       varchar(40)  NOT NULL DEFAULT '',
    PASSWORD integer      NOT NULL DEFAULT 0,
    LVL      integer      NOT NULL DEFAULT 1,
    PRIMARY KEY (KAISYA, CD)
);

-- Department master (SIRTAX tax class 0, 1, 2; TAXRATE in percent)
CREATE TABLE IF NOT EXISTS BUMON (
    KAISYA   integer      NOT NULL,
    CD       integer      NOT NULL,
    NM       varchar(40)  NOT NULL DEFAULT '',
    IKUBN    integer      NOT NULL DEFAULT 0,
    SIRTAX   integer      NOT NULL DEFAULT 0,
    TAXRATE  numeric(5,2) NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA, CD)
);

-- Transfer slips, one row per line (KUBN 3 = department transfer).
-- A slip is KAISYA, S_DATE, TENPO, KUBN, DENP, SEQ; SEQ counts the slips entered under the same
-- number (deleted ones included). DELDATE 0 (or 99999999) = live, else the day it was deleted.
-- DENPR 1 = to be printed, 0 = printed / not to print.
CREATE TABLE IF NOT EXISTS IDOTZ (
    KAISYA   integer       NOT NULL,
    S_DATE   integer       NOT NULL,
    TENPO    integer       NOT NULL,
    KUBN     integer       NOT NULL,
    ATEN     integer       NOT NULL DEFAULT 0,
    DDATE    integer       NOT NULL DEFAULT 0,
    DENP     integer       NOT NULL,
    SEQ      integer       NOT NULL,
    GYO      integer       NOT NULL,
    BUMON    integer       NOT NULL DEFAULT 0,
    ABUMON   integer       NOT NULL DEFAULT 0,
    KOSU     numeric(15,2) NOT NULL DEFAULT 0,
    DKIN     numeric(15,2) NOT NULL DEFAULT 0,
    DKINS    numeric(15,2) NOT NULL DEFAULT 0,
    DKEI     numeric(15,2) NOT NULL DEFAULT 0,
    DKEIS    numeric(15,2) NOT NULL DEFAULT 0,
    UKIN     numeric(15,2) NOT NULL DEFAULT 0,
    UKINS    numeric(15,2) NOT NULL DEFAULT 0,
    UKEI     numeric(15,2) NOT NULL DEFAULT 0,
    UKEIS    numeric(15,2) NOT NULL DEFAULT 0,
    TAXKUBN  integer       NOT NULL DEFAULT 0,
    MKUBN    integer       NOT NULL DEFAULT 0,
    BGYO     integer       NOT NULL DEFAULT 0,
    TANTO    integer       NOT NULL DEFAULT 0,
    SIIRE    integer       NOT NULL DEFAULT 0,
    MAKER    integer       NOT NULL DEFAULT 0,
    JAN      bigint        NOT NULL DEFAULT 0,
    ITAK     integer       NOT NULL DEFAULT 0,
    FRKUBN   integer       NOT NULL DEFAULT 0,
    SKUBN    integer       NOT NULL DEFAULT 0,
    ZKOSIN   integer       NOT NULL DEFAULT 0,
    MEMO     varchar(100),
    DENPR    integer       NOT NULL DEFAULT 0,
    DELDATE  integer       NOT NULL DEFAULT 0,
    TNMTNO   integer       NOT NULL DEFAULT 0,
    PGMID    varchar(20)   NOT NULL DEFAULT '',
    UPDDT    timestamp     NOT NULL DEFAULT CURRENT_TIMESTAMP,
    PRIMARY KEY (KAISYA, S_DATE, TENPO, KUBN, DENP, SEQ, GYO)
);
CREATE INDEX IF NOT EXISTS IDOTZ_DENPR ON IDOTZ (KAISYA, KUBN, DENPR);

-- Slip numbering: the next slip number to hand out, per company (clsCommDB.pfcGetIdotzSEQ_999).
CREATE TABLE IF NOT EXISTS IDOTZ_SEQ (
    KAISYA   integer NOT NULL PRIMARY KEY,
    NEXTNO   integer NOT NULL DEFAULT 1
);
