-- The tables the page's queries need. Loaded by start.sh; safe to load again.
CREATE TABLE IF NOT EXISTS hospital (hospital_decimal integer NOT NULL);
INSERT INTO hospital (hospital_decimal) SELECT 2 WHERE NOT EXISTS (SELECT 1 FROM hospital);

CREATE TABLE IF NOT EXISTS patient (
    pt_no varchar(20) PRIMARY KEY, ptc_ptname varchar(100), ptc_sex char(1),
    ptn_yearage integer, ptn_monthage integer, ptn_dayage integer, ptc_mobile varchar(20));
CREATE TABLE IF NOT EXISTS patient_message (pt_no varchar(20) REFERENCES patient, descr varchar(500));

CREATE TABLE IF NOT EXISTS ins_company (in_code varchar(10) PRIMARY KEY, inscompany varchar(100));
CREATE TABLE IF NOT EXISTS tpa (tp_code varchar(10) PRIMARY KEY, tpaname varchar(100));
CREATE TABLE IF NOT EXISTS policy (po_code varchar(10) PRIMARY KEY, poc_name varchar(100), poc_type varchar(10));
CREATE TABLE IF NOT EXISTS patient_insurance (
    ins_slno serial PRIMARY KEY, pt_no varchar(20) REFERENCES patient, in_code varchar(10), tp_code varchar(10),
    po_code varchar(10), ins_policyno varchar(25), ind_pto date);

CREATE TABLE IF NOT EXISTS bed (bd_code varchar(10) PRIMARY KEY, bdc_no varchar(20));
CREATE TABLE IF NOT EXISTS admission (
    pt_no varchar(20) REFERENCES patient, bd_code varchar(10) REFERENCES bed, discharge_date timestamp);

CREATE TABLE IF NOT EXISTS assessment (
    pa_no varchar(10) PRIMARY KEY, pt_no varchar(20) REFERENCES patient, pan_estamount numeric(14, 3),
    po_code varchar(10), ins_policyno varchar(25), pac_asstpainscode varchar(10));

CREATE TABLE IF NOT EXISTS ins_prerequest (
    req_id serial PRIMARY KEY, pt_no varchar(20), in_code varchar(10), tp_code varchar(10), po_code varchar(10),
    ins_policyno varchar(25), poc_type varchar(10), req_amount numeric(14, 3), remarks varchar(1000),
    user_code varchar(20), status char(1), req_date date, reason varchar(1000), do_code varchar(10),
    no_of_days integer, bd_code varchar(10), pt_type char(1), ins_slno integer, created timestamp DEFAULT now());
