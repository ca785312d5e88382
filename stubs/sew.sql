-- STAND-IN schema of the department's SEWData (SQL Server; here a SQLite file for the SqlClient stand-in),
-- with only what getTrainMail and getCMail read: each school's trainer, and the smd and masterinfo tables
-- that getCMail reaches through the DESTATS linked server (here in the same file). Procedures keeps each
-- stored procedure's SQL, which the stand-in runs with the command's @parameters.
CREATE TABLE Procedures (Name TEXT PRIMARY KEY, Body TEXT);
CREATE TABLE Trainers (EMIS TEXT, EMail TEXT);
CREATE TABLE smd (SMD_no INTEGER, District5 TEXT, DataYear INTEGER, EMail TEXT);
CREATE TABLE masterinfo (EMIS TEXT, DC TEXT, DataYear INTEGER, CircuitManager INTEGER);
-- the trainer's mail of the school @EMIS
INSERT INTO Procedures VALUES ('sp_GetTrainerMail', 'SELECT EMail FROM Trainers WHERE EMIS = @EMIS');
