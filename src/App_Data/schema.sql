-- The tables of the outpatient visit summary template screen.
CREATE TABLE department (
    dp_code  varchar(10) PRIMARY KEY,
    dpc_desc varchar(100) NOT NULL
);

CREATE TABLE doctor (
    do_code  varchar(10) PRIMARY KEY,
    doc_name varchar(100) NOT NULL,
    dp_code  varchar(10) NOT NULL REFERENCES department
);

-- A row per field of a department's outpatient visit summary.
CREATE TABLE op_visit_summ_temp (
    otn_slno         serial PRIMARY KEY,
    dp_code          varchar(10) NOT NULL REFERENCES department,
    otc_desc         varchar(200) NOT NULL,
    otc_displaydesc  varchar(200) NOT NULL,
    otc_dbcolumnname varchar(30) NOT NULL,
    otn_sortorder    integer NOT NULL,
    otc_ctrltype     varchar(2) NOT NULL,
    otc_texttype     varchar(1) NOT NULL
);
