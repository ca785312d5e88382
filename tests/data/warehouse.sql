-- The warehouse (run after stubs/warehouse.sql), this year's imports: Anna (0801015800081) stands
-- at Other Primary too, Ben (0802025800082) twice at Eden Primary, Cara (0903035800083) at two
-- other schools; Other Primary's older import is left out by the latest-import view.
INSERT INTO Imports VALUES ('441234567', 'Eden Primary', '051', '1234567', 'eden@school.example', strftime('%Y', 'now'), 11, date('now', '-30 days')),
  ('449999999', 'Other Primary', '051', '7654321', 'other@school.example', strftime('%Y', 'now'), 10, date('now', '-60 days')),
  ('449999999', 'Other Primary', '051', '7654321', 'other@school.example', strftime('%Y', 'now'), 11, date('now', '-20 days')),
  ('448888888', 'Third Primary', '057', '1112222', 'third@school.example', strftime('%Y', 'now'), 11, date('now', '-10 days'));
INSERT INTO Learner_Info VALUES ('441234567', strftime('%Y', 'now'), 11, 'C', 'Anna', 'Botha', '0801015800081', '2020-01-15', 10),
  ('449999999', strftime('%Y', 'now'), 11, 'C', 'Anna', 'Botha', '0801015800081', '2026-02-01', 10),
  ('449999999', strftime('%Y', 'now'), 10, 'C', 'Ben', 'Dlamini', '0802025800082', '2026-02-01', 10),
  ('441234567', strftime('%Y', 'now'), 11, 'C', 'Ben', 'Dlamini', '0802025800082', '2020-01-15', 10),
  ('441234567', strftime('%Y', 'now'), 11, 'C', 'Ben', 'Dlamini', '0802025800082', '2020-01-15', 10),
  ('449999999', strftime('%Y', 'now'), 11, 'C', 'Cara', 'Nkosi', '0903035800083', '2026-03-01', 9),
  ('448888888', strftime('%Y', 'now'), 11, 'C', 'Cara', 'Nkosi', '0903035800083', '2026-04-01', 9);
