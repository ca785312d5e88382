-- STAND-IN schema of the department's warehouse (SQL Server DESTATSData; here a SQLite file for the
-- SqlClient stand-in): the learners of every school's latest imports, with the two views it reads.
CREATE TABLE Learner_Info (EmisCode TEXT, ImportYear INTEGER, ImportMonth INTEGER, Status TEXT, FName TEXT, SName TEXT,
  IDNo TEXT, TheDate DATETIME, Grade INTEGER);
CREATE TABLE Imports (Computer TEXT, SchoolName TEXT, "Tel_Code:" TEXT, "Tel_No:" TEXT, EMail TEXT, ImportYear INTEGER,
  ImportMonth INTEGER, ImportDate DATETIME);
-- each school's latest import
CREATE VIEW vw_LatestImportAllYears AS SELECT * FROM Imports i
  WHERE ImportDate = (SELECT Max(ImportDate) FROM Imports WHERE Computer = i.Computer);
-- ID numbers that stand more than once among the current learners of the latest imports
CREATE VIEW vw_DuplicateLearners AS SELECT Learner_Info.IDNo FROM Learner_Info INNER JOIN vw_LatestImportAllYears
  ON Learner_Info.EmisCode = vw_LatestImportAllYears.Computer AND Learner_Info.ImportYear = vw_LatestImportAllYears.ImportYear
  AND Learner_Info.ImportMonth = vw_LatestImportAllYears.ImportMonth
  WHERE Learner_Info.Status = 'C' AND Learner_Info.IDNo IS NOT NULL
  GROUP BY Learner_Info.IDNo HAVING Count(*) > 1;
