-- STAND-IN schema of an SA-SAMS school database (an Access .mdb; here a SQLite file for the Jet
-- stand-in): only the tables and columns that the program's SQL reads. A deployed LURITS database
-- has the same tables.
CREATE TABLE General_Info (EmisCode TEXT, SchoolName TEXT, IndependentSchool BOOLEAN, SpecialSchool BOOLEAN, ECDCenter BOOLEAN,
  EMail TEXT, EMailAlt TEXT, Tel TEXT, Principal TEXT, EmisOfficer TEXT);
CREATE TABLE Learner_Info (ID INTEGER PRIMARY KEY, AccessionNo TEXT, FName TEXT, SName TEXT, IDNo TEXT, BirthDate DATETIME,
  Gender TEXT, Grade INTEGER, RegDate DATETIME);
CREATE TABLE Learner_Subjects (LearnerID INTEGER, Code TEXT, Subject TEXT);
CREATE TABLE SBA_Marks (LearnerID INTEGER, Code TEXT, DataYear INTEGER, Mark INTEGER);
CREATE TABLE Promotions (LearnerID INTEGER, YearPromoted INTEGER);
CREATE TABLE Educators (ID INTEGER PRIMARY KEY, PersalNo TEXT, FName TEXT, SName TEXT, IDNo TEXT, Gender TEXT, DateJoined DATETIME);
CREATE TABLE StaffMembers (ID INTEGER PRIMARY KEY, FName TEXT, SName TEXT, DateJoined DATETIME);
CREATE TABLE RegisterClasses (ClassId INTEGER PRIMARY KEY, Class TEXT, EducatorID INTEGER);
CREATE TABLE CalendarTerms (StartDate DATETIME, EndDate DATETIME);
CREATE TABLE Educator_CalendarTerms (StartDate DATETIME, EndDate DATETIME);
CREATE TABLE Staff_CalendarTerms (StartDate DATETIME, EndDate DATETIME);
-- WeekID: the Friday of a week whose attendance was captured
CREATE TABLE Learner_Attendance (ClassID INTEGER, WeekID DATETIME);
CREATE TABLE Educator_Attendance (EducatorID INTEGER, WeekID DATETIME);
CREATE TABLE Staff_Attendance (StaffID INTEGER, WeekID DATETIME);
CREATE TABLE SAMS_Patch (Patch_Ver TEXT, Patch_Buccessful BOOLEAN, Patch_DateTimeEnd DATETIME, Patch_ExeVer TEXT, UpLink TEXT);
