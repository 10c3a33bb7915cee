-- The README's example: patient P001 with five visits over eight weeks, lab results, vitals and a passport (type D) with a row of every kind.
INSERT INTO patient VALUES ('P001', 'John Mathew', current_date - interval '62 years', 'M');
INSERT INTO doctor VALUES ('D01', 'Asha Menon', 'H1'), ('D02', 'Ravi Kumar', 'H1'), ('D03', 'Lena Thomas', 'H1'), ('D09', 'Omar Saleh', 'H2');
INSERT INTO op_visit (vsc_slno, pt_no, do_code, visit_date) VALUES
  (101, 'P001', 'D01', current_date - 56), (102, 'P001', 'D02', current_date - 42), (103, 'P001', 'D01', current_date - 28),
  (104, 'P001', 'D03', current_date - 14), (105, 'P001', 'D01', current_date);
SELECT setval('op_visit_vsc_slno_seq', 105);
INSERT INTO lab_result (pt_no, pd_code, bmd_date, bmd_coll, tsc_checked, tsc_result, tsn_result)
SELECT 'P001', code, v.visit_date + time '09:00', v.visit_date + time '09:30', checked, NULL, value
FROM op_visit v, (VALUES ('HBA1C', 'Y', 8.1), ('FBS', 'Y', 152), ('CREA', 'Y', 1.2), ('UMA', 'J', 25), ('LIPID', 'N', NULL)) AS t(code, checked, value)
WHERE v.pt_no = 'P001' AND v.vsc_slno IN (101, 103, 105);
INSERT INTO lab_result (pt_no, pd_code, bmd_date, tsc_checked) VALUES ('P001', 'LIPID', current_date - 14 + time '10:00', 'N');
INSERT INTO vitals (pt_no, vsd_date, weight, height, bmi, sbp, dbp, pulse)
SELECT 'P001', visit_date, 84 - vsc_slno % 100, 170, round((84 - vsc_slno % 100) / 2.89, 1), 140 - vsc_slno % 100 * 2, 88, 76 FROM op_visit WHERE pt_no = 'P001';
INSERT INTO dp_config (dpn_slno, dpc_type, dpn_order, dgc_desc, dpc_subdesc, dpc_desc, pd_code, dpc_resulttype, dpc_vitalfield, dpc_fieldtype, dpc_dropdowndata) VALUES
  (1, 'D', 1, 'Investigations', 'Glycaemic control', 'HbA1c (%)', 'HBA1C', 'V', NULL, NULL, NULL),
  (2, 'D', 2, 'Investigations', 'Glycaemic control', 'Fasting blood sugar (mg/dl)', 'FBS', 'V', NULL, NULL, NULL),
  (3, 'D', 3, 'Investigations', 'Renal', 'Serum creatinine (mg/dl)', 'CREA', 'V', NULL, NULL, NULL),
  (4, 'D', 4, 'Investigations', 'Renal', 'eGFR (ml/min)', 'CREA', 'F', NULL, NULL, NULL),
  (5, 'D', 5, 'Investigations', 'Renal', 'Urine microalbumin done', 'UMA', 'R', NULL, NULL, NULL),
  (6, 'D', 6, 'Investigations', '', 'Lipid profile billed', 'LIPID', 'B', NULL, NULL, NULL),
  (7, 'D', 7, 'Vitals', NULL, 'Blood pressure', NULL, NULL, 'SBP', NULL, NULL),
  (8, 'D', 8, 'Vitals', NULL, 'Weight (kg)', NULL, 'V', 'Weight', NULL, NULL),
  (9, 'D', 9, 'Vitals', NULL, 'BMI', NULL, NULL, 'BMI', NULL, NULL),
  (10, 'D', 10, 'Vitals', NULL, 'Pulse taken', NULL, NULL, 'Pulse', NULL, NULL),
  (11, 'D', 11, 'Review', 'Anthropometry', 'Weight (kg)', NULL, NULL, NULL, 'T', NULL),
  (12, 'D', 12, 'Review', 'Anthropometry', 'Height (cm)', NULL, NULL, NULL, 'T', NULL),
  (13, 'D', 13, 'Review', 'Anthropometry', 'BMI', NULL, NULL, NULL, 'T', NULL),
  (14, 'D', 14, 'Review', 'Foot', 'Foot examination', NULL, NULL, NULL, 'F', NULL),
  (15, 'D', 15, 'Review', 'Foot', 'Foot pulses felt', NULL, NULL, NULL, 'C', NULL),
  (16, 'D', 16, 'Review', NULL, 'Next eye review', NULL, NULL, NULL, 'D', NULL),
  (17, 'D', 17, 'Review', NULL, 'Diet compliance', NULL, NULL, NULL, 'L', 'Good|Fair|Poor');
SELECT setval('dp_config_dpn_slno_seq', 17);
INSERT INTO dp_details (dpn_slno, vsc_slno, do_code, pt_no, ddc_textvalue, ddd_datevalue) VALUES
  (14, 104, 'D03', 'P001', 'Monofilament sensation reduced on the left', NULL), (15, 104, 'D03', 'P001', 'Y', NULL),
  (16, 104, 'D03', 'P001', NULL, current_date + 90), (17, 104, 'D03', 'P001', 'Fair', NULL);
INSERT INTO dp_doctor VALUES ('D01', 'D03');
