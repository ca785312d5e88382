Imports ClosedXML.Excel
Imports Mono.Data.Sqlite
Imports ErrorsAndSubmissions

Public Class RunFileTests

    ''' <summary>
    ''' Opens its own connection, so it reads what the program wrote to the database file.
    ''' </summary>
    Private Shared Function Scalar(ByVal db As String, ByVal sql As String) As Object
        Using conn As New SqliteConnection("Data Source=" & db), cmd As New SqliteCommand(sql, conn)
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Runs the file (written as given) on the database with Run, answering each dialog.</summary>
    Private Shared Function RunFile(ByVal db As String, ByVal file As String, ByVal content As String, ByVal reply As Func(Of Form, String, DialogResult)) As Dialogs
        ' The content is written first because the run button reads the file whose path is stored
        ' in eoCla.
        IO.File.WriteAllText(file, content)
        Dim d As Dialogs = Nothing
        Ui.Run(Sub()
                   Dim f = Ui.Main()
                   ' eoCla is a private field of the form, set by reflection to the file the run
                   ' button will process.
                   Ui.SetField(f, "eoCla", file)
                   f.tbDB.Text = db
                   ' Dialogs is created inside Ui.Run so its WinForms timer ticks on the UI
                   ' thread, which pumps the handler's modal dialogs.
                   d = New Dialogs(reply)
                   Ui.Invoke(f, "pbRun_Click", f.pbRun, EventArgs.Empty)
                   ' Disposing stops the timer, but Seen keeps its entries, so callers can assert
                   ' on them after Ui.Run returns.
                   d.Dispose()
               End Sub)
        Return d
    End Function

    <Fact>
    Public Sub EmqRunsEachQuerySplitOnGo()
        Dim dir As String = Ui.TempDir("emq")
        Dim db As String = Ui.MakeSchool(Path.Combine(dir, "school.mdb"))
        ' Crypt.EC encodes the text the way the program expects to read it, with the two
        ' statements split by a GO! line.
        Dim d As Dialogs = RunFile(db, Path.Combine(dir, "fix.emq"), Crypt.EC("UPDATE Learner_Info SET Grade = 11 WHERE ID = 1" & vbCrLf & "GO!" & vbCrLf & "DELETE FROM Learner_Info WHERE ID = 3"),
                                   Function(f, message) If(f.Text = "DID YOU BACKUP?", DialogResult.Yes, DialogResult.OK))
        Assert.True(d.Saw("DID YOU BACKUP?: Are you sure you want to run these Queries?"))
        ' One Complete box lists a row count for each statement, in file order.
        Assert.True(d.Saw("Complete: [1] Rows Affected by the [UPDATE ] Query" & vbNewLine & "[1] Rows Affected by the [DELETE ] Query"))
        Assert.Equal(11L, Scalar(db, "SELECT Grade FROM Learner_Info WHERE ID = 1"))
        ' Three seeded learners minus the one deleted leaves two.
        Assert.Equal(2L, Scalar(db, "SELECT Count(*) FROM Learner_Info"))
    End Sub

    <Fact>
    Public Sub EmqAsksWithTheFirstWordAndStopsOnNoOrABadFile()
        Dim dir As String = Ui.TempDir("emq-rules")
        Dim db As String = Ui.MakeSchool(Path.Combine(dir, "school.mdb"))
        ' A single statement's prompt names its first word, and answering No cancels before
        ' anything runs.
        Dim d As Dialogs = RunFile(db, Path.Combine(dir, "one.emq"), Crypt.EC("DELETE FROM SBA_Marks"), Function(f, message) DialogResult.No)
        Assert.True(d.Saw("DID YOU BACKUP?: Are you sure you want to run this [DELETE] Query?"))
        Assert.True(d.Saw("Aborted: Query Cancelled"))
        ' SBA_Marks still has rows, so the No answer left the data untouched.
        Assert.NotEqual(0L, Scalar(db, "SELECT Count(*) FROM SBA_Marks"))

        ' Plain, unencoded text fails decoding and is reported instead of being run.
        d = RunFile(db, Path.Combine(dir, "plain.emq"), "DELETE FROM SBA_Marks", Function(f, message) DialogResult.OK)
        Assert.True(d.Saw("EM Decryption Failure!: Oeps!"))

        ' empty fragments between markers are skipped
        d = RunFile(db, Path.Combine(dir, "gaps.emq"), Crypt.EC("GO!DELETE FROM SBA_MarksGO!GO!"), Function(f, message) If(f.Text = "DID YOU BACKUP?", DialogResult.Yes, DialogResult.OK))
        ' Only one Complete line appears, so the leading, doubled and trailing markers produced no
        ' queries; the five rows deleted are the whole seeded SBA_Marks table.
        Assert.Contains("Complete: [5] Rows Affected by the [DELETE ] Query" & vbNewLine, d.Seen)
        Assert.Equal(0L, Scalar(db, "SELECT Count(*) FROM SBA_Marks"))
    End Sub

    <Fact>
    Public Sub EmxExportsTheSelectToAWorkbook()
        Dim dir As String = Ui.TempDir("emx")
        Dim db As String = Ui.MakeSchool(Path.Combine(dir, "school.mdb"))
        ' The workbook is expected at this fixed path, not beside the .EMX file.
        Dim book As String = "C:\ExportData\EMIS\learners.xlsx"
        ' Answering No to OPEN FILE? keeps the workbook from being opened after the export.
        Dim d As Dialogs = RunFile(db, Path.Combine(dir, "Learners.EMX"), Crypt.EC("SELECT AccessionNo, FName, Grade FROM Learner_Info ORDER BY ID"), Function(f, message) DialogResult.No)
        Assert.True(d.Saw("OPEN FILE?: Exported to " & book & ", would you like to view the file now?"))
        Using wb As New XLWorkbook(book)
            Dim ws As IXLWorksheet = wb.Worksheet("SamsExport")
            Assert.Equal("AccessionNo", ws.Cell(1, 1).GetString())
            ' Row 1 holds bold headers, and rows 2 to 4 hold the three learners in ID order, so
            ' Ben in row 3 is the second learner.
            Assert.True(ws.Cell(1, 3).Style.Font.Bold)
            Assert.Equal("Ben", ws.Cell(3, 2).GetString())
            Assert.Equal(4, ws.LastRowUsed().RowNumber())
        End Using

        ' No learner has ID 99, so there is nothing to export.
        d = RunFile(db, Path.Combine(dir, "none.emx"), Crypt.EC("SELECT FName FROM Learner_Info WHERE ID = 99"), Function(f, message) DialogResult.OK)
        Assert.True(d.Saw("No Query Results: Nothing to Export"))
    End Sub
End Class
