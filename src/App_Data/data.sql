-- A few patients, users, tests, bills and edits, dated from the day the database is made.
INSERT INTO hospital VALUES ('H1', 7), ('H2', 30);
INSERT INTO lab_parameter VALUES ('H1', 'C1', 'Y'), ('H1', 'C2', 'N');
INSERT INTO patient VALUES ('00000101', 'ANITA RAMAN'), ('00000102', 'JOSEPH MATHEW KOCHUPARAMBIL');
INSERT INTO users VALUES ('U01', 'SUSAN'), ('U02', 'RAVI KUMAR');
INSERT INTO test VALUES ('CBC', 'COMPLETE BLOOD COUNT', 'N'), ('HB', 'HAEMOGLOBIN', 'N'), ('WBC', 'WBC COUNT', 'N'),
  ('GLU', 'GLUCOSE FASTING', 'N'), ('URI', 'URINE ROUTINE', 'T');
INSERT INTO bill VALUES ('000001', '00000101'), ('000002', '00000102');
INSERT INTO bill_detail VALUES (1, '000001', 1, 'CBC', 'S100'), (2, '000001', 2, 'GLU', 'S101'), (3, '000002', 1, 'URI', 'S200');
INSERT INTO result_action VALUES ('E', 'Edited'), ('R', 'Retested'), ('C', 'Cancelled');
INSERT INTO result_log (bmc_slno, tsc_pdcodesub, tsd_eddate, tsn_result, tsc_result, tsc_normal, tsc_eduscode, tsc_action, tsc_reason) VALUES
  (1, 'HB', current_date - 3 + time '09:10', 10.5, NULL, '12 - 16 g/dL', 'U01', 'E', 'Typing error'),
  (1, 'HB', current_date - 2 + time '11:30', 13.1, NULL, '12 - 16 g/dL', 'U01', 'R', 'Sample repeated'),
  (1, 'WBC', current_date - 2 + time '11:35', 7800, NULL, '4000 - 11000 /uL', 'U02', 'E', 'Wrong unit'),
  (2, 'GLU', current_date - 1 + time '08:00', 96, NULL, '70 - 110 mg/dL', 'U02', 'E', 'Transcription'),
  (3, 'URI', current_date + time '23:50', NULL, 'Pus cells 2-4', 'Nil', 'U01', 'E', 'Report corrected'),
  (3, 'URI', current_date - 20 + time '10:00', NULL, 'Pus cells 8-10', 'Nil', 'U02', 'C', 'Old edit');
