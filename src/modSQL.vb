''' <summary>
''' The Jet SQL of the checks. Each query returns the columns that its callers and the report read;
''' the school database is the one in tbDB (or the deployed LURITS database when validating), and
''' spSubjectCodes and sp369Home read Crosscodes.mdb.
''' </summary>
Module modSQL

    ''' <summary>Special schools may have learners with no grade; they are left out of grade-bound checks.</summary>
    Private Function gradedOnly(ByVal SpecSchool As Boolean) As String
        If SpecSchool Then Return " AND Learner_Info.Grade Is Not Null"
        Return ""
    End Function

    Friend Function spMainQ() As String
        Return "SELECT IndependentSchool, SpecialSchool, ECDCenter, EMail, EMailAlt, EmisCode AS EmisNumber FROM General_Info"
    End Function

    Friend Function spLearnersQ(ByVal SpecSchool As Boolean) As String
        Dim sql As String = "SELECT AccessionNo, FName, SName, Grade, IIF(FName Is Null Or SName Is Null, 'No Name', IIF(BirthDate Is Null, 'No Birth Date', IIF(Gender Is Null, 'No Gender', 'No Grade'))) AS Problem" &
            " FROM Learner_Info WHERE FName Is Null Or SName Is Null Or BirthDate Is Null Or Gender Is Null"
        If Not SpecSchool Then sql &= " Or Grade Is Null"
        Return sql & " ORDER BY Grade, SName"
    End Function

    Friend Function spLearnersQCur(ByVal SpecSchool As Boolean) As String
        Return "SELECT AccessionNo, FName, SName, Grade, 'No Subjects' AS Problem FROM Learner_Info" &
            " WHERE ID NOT IN (SELECT LearnerID FROM Learner_Subjects)" & gradedOnly(SpecSchool) & " ORDER BY Grade, SName"
    End Function

    Friend Function spEducatorsQ() As String
        Return "SELECT PersalNo, FName, SName, IIF(IDNo Is Null, 'No ID Number', IIF(Gender Is Null, 'No Gender', 'No Date Joined')) AS Problem" &
            " FROM Educators WHERE IDNo Is Null Or Gender Is Null Or DateJoined Is Null ORDER BY SName"
    End Function

    ''' <summary>One row a problem with the school's general information; langSubs lists the home-language codes.</summary>
    Friend Function spSchoolQ(ByVal hasEmisOfficer As Boolean, ByVal langSubs As String, ByVal SpecSchool As Boolean) As String
        Dim sql As String = "SELECT 'No School E-Mail' AS Problem FROM General_Info WHERE EMail Is Null" &
            " UNION ALL SELECT 'No Telephone Number' FROM General_Info WHERE Tel Is Null" &
            " UNION ALL SELECT 'No Principal' FROM General_Info WHERE Principal Is Null"
        If hasEmisOfficer Then sql &= " UNION ALL SELECT 'No EMIS Officer' FROM General_Info WHERE EmisOfficer Is Null"
        If Not SpecSchool Then
            If langSubs = "" Then langSubs = "''"
            sql &= " UNION ALL SELECT 'No Home Language Subject' FROM General_Info WHERE NOT EXISTS (SELECT * FROM Learner_Subjects WHERE Code IN (" & langSubs & "))"
        End If
        Return sql
    End Function

    ''' <summary>Learner subjects with no SBA mark in the year bound to the ?.</summary>
    Friend Function spSBAQ(ByVal SpecSchool As Boolean) As String
        Return "SELECT Learner_Info.AccessionNo, Learner_Info.FName, Learner_Info.SName, Learner_Info.Grade, Learner_Subjects.Subject, 'No SBA Marks' AS Problem" &
            " FROM Learner_Info INNER JOIN Learner_Subjects ON Learner_Info.ID = Learner_Subjects.LearnerID" &
            " WHERE NOT EXISTS (SELECT * FROM SBA_Marks WHERE SBA_Marks.LearnerID = Learner_Info.ID AND SBA_Marks.Code = Learner_Subjects.Code AND SBA_Marks.DataYear = ?)" &
            gradedOnly(SpecSchool) & " ORDER BY Learner_Info.Grade, Learner_Info.SName"
    End Function

    Friend Function spSubjectsQ1() As String
        Return "SELECT Learner_Info.Grade AS GradeIDVerif, Learner_Subjects.Code, Learner_Info.Grade, Learner_Subjects.Subject, Count(*) AS Learners" &
            " FROM Learner_Info INNER JOIN Learner_Subjects ON Learner_Info.ID = Learner_Subjects.LearnerID" &
            " GROUP BY Learner_Info.Grade, Learner_Subjects.Code, Learner_Subjects.Subject"
    End Function

    Friend Function spSubjectCodes() As String
        Return "SELECT GradeID, Code FROM SubjectCodes"
    End Function

    Friend Function sp369Home() As String
        Return "SELECT NewCode FROM HomeLanguages"
    End Function

    Friend Function spSAMSPatchVer() As String
        Return "SELECT TOP 1 Patch_Ver, Patch_Buccessful, Patch_DateTimeEnd, Patch_ExeVer, '' AS LatestPatch, UpLink FROM SAMS_Patch ORDER BY Patch_DateTimeEnd DESC"
    End Function

    ''' <summary>The school's learners with ID numbers; the other-school (O) columns are filled later.</summary>
    Friend Function spLID() As String
        Return "SELECT Learner_Info.AccessionNo, Learner_Info.FName, Learner_Info.SName, Learner_Info.IDNo, Learner_Info.RegDate, Learner_Info.Grade, General_Info.EmisCode," &
            " '' AS OSchoolName, '' AS OTel, '' AS OFName, '' AS OSName, '' AS OIDNo, '' AS ORegDate, '' AS OImportYear, '' AS OImportMonth, '' AS OImportDate" &
            " FROM Learner_Info, General_Info WHERE Learner_Info.IDNo Is Not Null ORDER BY Learner_Info.IDNo"
    End Function

    Friend Function spTerms() As String
        Return spTermsES("CalendarTerms")
    End Function

    Friend Function spTermsES(ByVal sTable As String) As String
        Return "SELECT StartDate, EndDate FROM [" & sTable & "] ORDER BY StartDate"
    End Function

    Friend Function spAttEducatorsClasses() As String
        Return "SELECT RegisterClasses.ClassId, RegisterClasses.Class, Educators.SName AS Educator FROM RegisterClasses LEFT JOIN Educators ON RegisterClasses.EducatorID = Educators.ID ORDER BY RegisterClasses.Class"
    End Function

    ''' <summary>The earliest date one of the category (the Educators or StaffMembers table) joined.</summary>
    Friend Function spAttESMinJoined(ByVal sCategory As String) As String
        Return "SELECT Min(DateJoined) FROM [" & sCategory & "]"
    End Function

    ''' <summary>Register classes and the Fridays of the weeks with learner attendance captured.</summary>
    Friend Function spAttLpc(ByVal sDate As Date, ByVal eDate As Date) As String
        Return "SELECT DISTINCT ClassID, WeekID FROM Learner_Attendance WHERE WeekID BETWEEN " & jetDate(sDate) & " AND " & jetDate(eDate)
    End Function

    Friend Function spAttSE(ByVal sDate As Date, ByVal eDate As Date) As String
        Return "SELECT DISTINCT 'Educators' AS Category, WeekID FROM Educator_Attendance WHERE WeekID BETWEEN " & jetDate(sDate) & " AND " & jetDate(eDate) &
            " UNION SELECT DISTINCT 'StaffMembers' AS Category, WeekID FROM Staff_Attendance WHERE WeekID BETWEEN " & jetDate(sDate) & " AND " & jetDate(eDate)
    End Function

    Private Function jetDate(ByVal d As Date) As String
        Return "#" & d.ToString("yyyy-MM-dd") & "#"
    End Function

    ''' <summary>Counts of learners with no subjects (NS), no mathematics (NM) and more than one mathematics (MM).</summary>
    Friend Function sp_Validate() As String
        Return "SELECT (SELECT Count(*) FROM Learner_Info WHERE ID NOT IN (SELECT LearnerID FROM Learner_Subjects)) AS NS," &
            " (SELECT Count(*) FROM Learner_Info WHERE ID NOT IN (SELECT LearnerID FROM Learner_Subjects WHERE Instr(1, Subject, 'Math') > 0)) AS NM," &
            " (SELECT Count(*) FROM Learner_Info WHERE ID IN (SELECT LearnerID FROM Learner_Subjects WHERE Instr(1, Subject, 'Math') > 0 GROUP BY LearnerID HAVING Count(*) > 1)) AS MM" &
            " FROM General_Info"
    End Function

End Module
