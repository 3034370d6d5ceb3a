-- Schema of the FA interface Parameter Settings page (PostgreSQL).

-- The FA account master: every account that a setting can point at.
CREATE TABLE fa_account (
    nacc_code integer PRIMARY KEY,
    cacc_desc varchar(100) NOT NULL
);

-- The one row of parameter settings (id 1). Account codes: 0 = not set.
CREATE TABLE fa_parameter_settings (
    id integer PRIMARY KEY,
    postcompli boolean NOT NULL,
    blkposteddata boolean NOT NULL,
    grnstorebill boolean NOT NULL,
    consumptionpost boolean NOT NULL,
    indcardcollectionpost boolean NOT NULL,
    purotheradj integer NOT NULL,
    purotheradjcc integer NOT NULL,
    purcrnoteac integer NOT NULL,
    purcashdisac integer NOT NULL,
    roundlimit numeric(12, 2) NOT NULL,
    roundac integer NOT NULL,
    creditdispute integer NOT NULL,
    creditdiscount integer NOT NULL,
    creditcollextra integer NOT NULL,
    credittds integer NOT NULL,
    gstinseparateac boolean NOT NULL,
    purchasetaxbased boolean NOT NULL,
    ptaxseperation boolean NOT NULL,
    ipcashtempac integer NOT NULL,
    extradis integer NOT NULL,
    tcsac integer NOT NULL,
    phnsac integer NOT NULL,
    servicetax integer NOT NULL,
    edcess integer NOT NULL,
    shedcess integer NOT NULL,
    opadvance integer NOT NULL,
    opcashtempac integer NOT NULL,
    collservicetax integer NOT NULL,
    colledcess integer NOT NULL,
    collshedcess integer NOT NULL,
    labipcrac integer NOT NULL,
    labopcrac integer NOT NULL
);

-- Cash account of each module and posting type; a null account is not set.
CREATE TABLE fa_cash_account (
    modules_code varchar(10) NOT NULL,
    postingtype varchar(20) NOT NULL,
    nacc_code integer,
    PRIMARY KEY (modules_code, postingtype)
);

-- Bank payment types, and the bank account of each module under one of them.
CREATE TABLE fa_bank_paytype (
    bpc_paytypes varchar(50) PRIMARY KEY
);

CREATE TABLE fa_bank_account (
    modules_code varchar(10) NOT NULL,
    bpc_paytypes varchar(50) NOT NULL REFERENCES fa_bank_paytype,
    postingtype varchar(20) NOT NULL,
    nacc_code integer,
    PRIMARY KEY (modules_code, postingtype)
);

-- Credit payment types, and the credit account of each module under one of them
-- (postingtype1 = the credit payment type); account 0 = not set.
CREATE TABLE fa_credit_paytype (
    bpc_paytypes varchar(50) PRIMARY KEY
);

CREATE TABLE fa_credit_account (
    modules_code varchar(10) NOT NULL,
    postingtype1 varchar(50) NOT NULL REFERENCES fa_credit_paytype,
    postingtype varchar(20) NOT NULL,
    nacc_code integer NOT NULL DEFAULT 0,
    PRIMARY KEY (modules_code, postingtype)
);
