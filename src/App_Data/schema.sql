-- The tables and columns that the screen's queries read.
CREATE TABLE hospital (ho_code varchar(10) PRIMARY KEY, lab_backdays integer);
CREATE TABLE lab_parameter (ho_code varchar(10), counter_code varchar(10), enable_srvcenosearch char(1), PRIMARY KEY (ho_code, counter_code));
CREATE TABLE patient (pt_no varchar(10) PRIMARY KEY, ptc_name varchar(100));
CREATE TABLE users (usc_code varchar(10) PRIMARY KEY, usc_name varchar(50));
CREATE TABLE test (pd_code varchar(10) PRIMARY KEY, pdc_name varchar(100), pdc_testreptype char(1));
CREATE TABLE bill (bm_no varchar(10) PRIMARY KEY, pt_no varchar(10) REFERENCES patient);
CREATE TABLE bill_detail (bmc_slno integer PRIMARY KEY, bm_no varchar(10) REFERENCES bill, bmc_cnt integer, pd_code varchar(10) REFERENCES test, bmc_serviceno varchar(10));
CREATE TABLE result_action (tsc_action char(1) PRIMARY KEY, actiondetl varchar(50));
CREATE TABLE result_log (tsd_slno serial PRIMARY KEY, bmc_slno integer REFERENCES bill_detail, tsc_pdcodesub varchar(10) REFERENCES test,
  tsd_eddate timestamp, tsn_result numeric, tsc_result varchar(200), tsc_normal varchar(100), tsc_eduscode varchar(10) REFERENCES users,
  tsc_action char(1) REFERENCES result_action, tsc_reason varchar(200));
