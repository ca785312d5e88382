-- A small school (run after stubs/school.sql), this year's dates, with one planted problem of each
-- kind: learner 2 has no birth date, a wrong subject code (999) and no SBA mark for 302; learner 3
-- has no subjects; educator 2 has no gender; no EMIS officer; class 9A misses its first attendance
-- week and the educators their second.
INSERT INTO General_Info VALUES ('441234567', 'Eden Primary', 0, 0, 0, 'eden@school.co.za', NULL, '0511234567', 'T. Principal', NULL);
INSERT INTO Learner_Info VALUES (1, 'A001', 'Anna', 'Botha', '0801015800081', '2008-01-01', 'F', 10, '2020-01-15'),
  (2, 'A002', 'Ben', 'Dlamini', '0802025800082', NULL, 'M', 10, '2020-01-15'),
  (3, 'A003', 'Cara', 'Nkosi', '0903035800083', '2009-03-03', 'F', 9, '2021-01-15');
INSERT INTO Learner_Subjects VALUES (1, '101', 'English Home Language'), (1, '301', 'Mathematics'), (1, '303', 'Life Orientation'),
  (2, '101', 'English Home Language'), (2, '302', 'Mathematical Literacy'), (2, '999', 'Woodwork');
INSERT INTO SBA_Marks SELECT LearnerID, Code, CAST(strftime('%Y', 'now') AS INTEGER), 60 FROM Learner_Subjects WHERE NOT (LearnerID = 2 AND Code = '302');
INSERT INTO Promotions VALUES (1, CAST(strftime('%Y', 'now') AS INTEGER));
INSERT INTO Educators VALUES (1, '11111111', 'Dora', 'Mokoena', '7001015800085', 'F', '2010-01-15'), (2, '22222222', 'Eli', 'Venter', '7102025800086', NULL, '2012-01-15');
INSERT INTO StaffMembers VALUES (1, 'Fay', 'Zulu', '2015-01-15');
INSERT INTO RegisterClasses VALUES (1, '10A', 1), (2, '9A', 2);
INSERT INTO CalendarTerms VALUES (date('now', 'start of year', '+14 days'), date('now', 'start of year', '+11 months', '+14 days'));
INSERT INTO Educator_CalendarTerms SELECT * FROM CalendarTerms;
INSERT INTO Staff_CalendarTerms SELECT * FROM CalendarTerms;
CREATE TEMP TABLE Fridays AS WITH RECURSIVE f(d) AS (SELECT date('now', 'start of year', '+14 days', 'weekday 5')
  UNION ALL SELECT date(d, '+7 days') FROM f WHERE d < date('now')) SELECT d FROM f;
INSERT INTO Learner_Attendance SELECT 1, d FROM Fridays;
INSERT INTO Learner_Attendance SELECT 2, d FROM Fridays WHERE d > (SELECT Min(d) FROM Fridays);
INSERT INTO Educator_Attendance SELECT 1, d FROM Fridays WHERE d <> (SELECT Min(d) FROM Fridays WHERE d > (SELECT Min(d) FROM Fridays));
INSERT INTO Staff_Attendance SELECT 1, d FROM Fridays;
INSERT INTO SAMS_Patch VALUES ('20.1.0', 1, date('now', 'start of year', '+9 days'), '20.1.0.5', 'Y');
