-- The tables and columns the refund request approval page reads and writes (PostgreSQL).
CREATE TABLE HOSPITAL (
    MH_CODE     varchar(10) PRIMARY KEY,
    MH_DECIMAL  integer
);

CREATE TABLE HOSPITALSETTINGS (
    MH_CODE                varchar(10) PRIMARY KEY REFERENCES HOSPITAL,
    MHC_REFUNDAUTOAPPROVE  char(1) NOT NULL DEFAULT 'N',
    MHC_PTPREFIX           varchar(5) NOT NULL DEFAULT '',
    MHC_PTNOLENGTH         integer NOT NULL
);

CREATE TABLE USERS (
    US_CODE   varchar(20) PRIMARY KEY,
    USC_NAME  varchar(100) NOT NULL
);

CREATE TABLE USERRIGHTS (
    MH_CODE         varchar(10) REFERENCES HOSPITAL,
    US_CODE         varchar(20) REFERENCES USERS,
    CMENU_MODULE    varchar(10),
    CMENU_UNIQUEID  varchar(50),
    PRIMARY KEY (MH_CODE, US_CODE, CMENU_MODULE, CMENU_UNIQUEID)
);

CREATE TABLE PATIENT (
    PT_NO       varchar(20) PRIMARY KEY,
    PTC_PTNAME  varchar(150) NOT NULL
);

-- RFC_TYPE: OPR (op billing), BIL (billing) or ADV (advance); RFC_BILLTYPE: the bill's type in patient billing;
-- REFPAYMODE: how the bill was paid; RRC_REFMODE: the refund mode picked on approval (C, D, R or B).
CREATE TABLE REFUNDREQMAST (
    RRC_SLNO          serial PRIMARY KEY,
    MH_CODE           varchar(10) NOT NULL REFERENCES HOSPITAL,
    PT_NO             varchar(20) NOT NULL REFERENCES PATIENT,
    IP_NO             varchar(20),
    RFC_TYPE          varchar(3) NOT NULL,
    RFC_BILLTYPE      varchar(3),
    RFC_MODULESLNO    integer,
    BILLNO            varchar(20),
    BILLDATE          date,
    AMOUNT            numeric(14,3) NOT NULL DEFAULT 0,
    REFAMT            numeric(14,3) NOT NULL DEFAULT 0,
    REFPAYMODE        varchar(20),
    RFC_REMARKS       varchar(200),
    RFD_DATE          timestamp NOT NULL DEFAULT now(),
    US_CODE           varchar(20) NOT NULL REFERENCES USERS,
    RRC_REFMODE       varchar(1),
    RFC_APPROVED      char(1) NOT NULL DEFAULT 'N',
    RFC_APPROVEDBY    varchar(20),
    RFC_APPROVEDDATE  timestamp,
    RFC_CANCEL        char(1) NOT NULL DEFAULT 'N',
    RFC_CANCELBY      varchar(20),
    RFC_CANCELDATE    timestamp
);
