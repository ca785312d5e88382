-- Crosscodes: the subject codes valid in each grade, and the home-language subject codes.
CREATE TABLE Subjects (Code TEXT, Subject TEXT, FromGrade INTEGER, ToGrade INTEGER, HomeLanguage BOOLEAN);
INSERT INTO Subjects VALUES
 ('101', 'English Home Language', 0, 12, 1), ('102', 'Afrikaans Home Language', 0, 12, 1),
 ('103', 'Sesotho Home Language', 0, 12, 1), ('104', 'isiXhosa Home Language', 0, 12, 1),
 ('105', 'Setswana Home Language', 0, 12, 1), ('106', 'isiZulu Home Language', 0, 12, 1),
 ('201', 'English First Additional Language', 1, 12, 0), ('202', 'Afrikaans First Additional Language', 1, 12, 0),
 ('203', 'Sesotho First Additional Language', 1, 12, 0),
 ('301', 'Mathematics', 0, 12, 0), ('302', 'Mathematical Literacy', 10, 12, 0),
 ('303', 'Life Orientation', 7, 12, 0), ('309', 'Life Skills', 0, 6, 0),
 ('304', 'Natural Sciences', 7, 9, 0), ('305', 'Social Sciences', 4, 9, 0),
 ('306', 'Technology', 7, 9, 0), ('307', 'Economic and Management Sciences', 7, 9, 0),
 ('308', 'Creative Arts', 7, 9, 0), ('316', 'Natural Sciences and Technology', 4, 6, 0),
 ('310', 'Physical Sciences', 10, 12, 0), ('311', 'Life Sciences', 10, 12, 0),
 ('312', 'Accounting', 10, 12, 0), ('313', 'Geography', 10, 12, 0),
 ('314', 'History', 10, 12, 0), ('315', 'Business Studies', 10, 12, 0);
CREATE TABLE Grades (GradeID INTEGER);
INSERT INTO Grades VALUES (0), (1), (2), (3), (4), (5), (6), (7), (8), (9), (10), (11), (12);
CREATE TABLE SubjectCodes (GradeID INTEGER, Code TEXT, Subject TEXT);
INSERT INTO SubjectCodes SELECT Grades.GradeID, Subjects.Code, Subjects.Subject FROM Grades, Subjects WHERE Grades.GradeID BETWEEN Subjects.FromGrade AND Subjects.ToGrade;
CREATE TABLE HomeLanguages (NewCode TEXT, Language TEXT);
INSERT INTO HomeLanguages SELECT Code, Subject FROM Subjects WHERE HomeLanguage = 1;
