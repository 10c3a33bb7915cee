-- The Diabetic Passport's tables (PostgreSQL).
CREATE TABLE IF NOT EXISTS patient (pt_no varchar(20) PRIMARY KEY, ptc_name varchar(100) NOT NULL, ptd_dob date NOT NULL, ptc_sex char(1) NOT NULL);
CREATE TABLE IF NOT EXISTS doctor (do_code varchar(20) PRIMARY KEY, doc_name varchar(100) NOT NULL, ho_code varchar(20) NOT NULL);
CREATE TABLE IF NOT EXISTS op_visit (vsc_slno serial PRIMARY KEY, pt_no varchar(20) NOT NULL, do_code varchar(20) NOT NULL, visit_date date NOT NULL);
-- A lab test: billed (bmd_date), collected (bmd_coll), result checked (tsc_checked Y or J) with a text or numeric result.
CREATE TABLE IF NOT EXISTS lab_result (lrn_slno serial PRIMARY KEY, pt_no varchar(20) NOT NULL, pd_code varchar(20) NOT NULL, tsc_pdcodesub varchar(20),
  bmd_date timestamp NOT NULL, bmd_coll timestamp, tsc_checked char(1) NOT NULL DEFAULT 'N', tsc_result varchar(100), tsn_result numeric);
CREATE TABLE IF NOT EXISTS vitals (vsn_slno serial PRIMARY KEY, pt_no varchar(20) NOT NULL, vsd_date date NOT NULL, temperature numeric, pulse numeric,
  respiration numeric, sbp numeric, dbp numeric, weight numeric, height numeric, bmi numeric, bsa numeric, hr numeric, headc numeric, birthweight numeric,
  waistc numeric, ews numeric, hipc numeric, midarmc numeric, headneckc numeric, crt numeric, spo2 numeric, bglevel numeric, painscore numeric);
-- A passport row: a lab test (pd_code, result type V value, R checked, B billed, F eGFR), a vital (dpc_vitalfield)
-- or an entry (dpc_fieldtype T text, F text area, D date, C check box, L list of dpc_dropdowndata split by |).
CREATE TABLE IF NOT EXISTS dp_config (dpn_slno serial PRIMARY KEY, dpc_type varchar(5) NOT NULL, dpn_order integer NOT NULL, dgc_desc varchar(100) NOT NULL,
  dpc_subdesc varchar(100), dpc_desc varchar(200) NOT NULL, pd_code varchar(20), dpc_resulttype char(1), dpc_vitalfield varchar(30), dpc_fieldtype char(1), dpc_dropdowndata varchar(1000));
-- The doctors (dr_code) whose visits a doctor (do_code) sees in his passport.
CREATE TABLE IF NOT EXISTS dp_doctor (do_code varchar(20) NOT NULL, dr_code varchar(20) NOT NULL, PRIMARY KEY (do_code, dr_code));
CREATE TABLE IF NOT EXISTS dp_details (ddn_slno serial PRIMARY KEY, dpn_slno integer NOT NULL, vsc_slno integer NOT NULL, do_code varchar(20), pt_no varchar(20) NOT NULL,
  ddc_textvalue varchar(3000), ddd_datevalue date);
