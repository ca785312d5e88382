-- SEWData (run after stubs/sew.sql): Eden Primary's trainer and, this year, its circuit manager.
INSERT INTO Trainers VALUES ('441234567', 'trainer@district.co.za');
INSERT INTO smd VALUES (7, 'Motheo', strftime('%Y', 'now'), 'cm@district.co.za');
INSERT INTO masterinfo VALUES ('441234567', 'Motheo', strftime('%Y', 'now'), 7);
