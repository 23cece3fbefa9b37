-- The medicine-map page's tables: the masters it looks up and the two mappings it saves.
CREATE TABLE IF NOT EXISTS generic_master (
    cm_code  varchar(20)  PRIMARY KEY,
    cmc_desc varchar(200) NOT NULL
);
CREATE TABLE IF NOT EXISTS medicine_master (
    it_code  varchar(20)  PRIMARY KEY,
    itc_desc varchar(200) NOT NULL,
    cm_code  varchar(20)  NOT NULL REFERENCES generic_master
);
CREATE TABLE IF NOT EXISTS procedure_master (
    pd_code  varchar(20)  PRIMARY KEY,
    pdc_desc varchar(200) NOT NULL
);
CREATE TABLE IF NOT EXISTS medicine_map (
    med_code      varchar(20) NOT NULL,
    item_slno     integer     NOT NULL,
    medicine_code varchar(20) NOT NULL REFERENCES medicine_master,
    generic_code  varchar(20) NOT NULL REFERENCES generic_master,
    us_code       varchar(20) NOT NULL,
    mh_code       varchar(20) NOT NULL,
    PRIMARY KEY (med_code, item_slno)
);
CREATE TABLE IF NOT EXISTS procedure_map (
    med_code       varchar(20) NOT NULL,
    item_slno      integer     NOT NULL,
    procedure_code varchar(20) NOT NULL REFERENCES procedure_master,
    us_code        varchar(20) NOT NULL,
    mh_code        varchar(20) NOT NULL,
    PRIMARY KEY (med_code, item_slno)
);
