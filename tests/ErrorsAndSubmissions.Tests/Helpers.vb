Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports Mono.Data.Sqlite
Imports ErrorsAndSubmissions

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests on one UI thread with a WinForms context, and reaches the program's private
''' handlers as its controls would.
''' </summary>
Friend Module Ui
    Friend ReadOnly Repo As String = FindRepo()
    Friend ReadOnly StandIns As String = If(Environment.GetEnvironmentVariable("STANDINS"), "/tmp/eas-standins")

    Private Function FindRepo() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(dir, "stubs"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        End While
        Return dir
    End Function

    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly uiThread As Thread = StartUiThread()

    ''' <summary>One UI thread for all tests: WinForms on Mono posts to the thread that made its first context.</summary>
    Private Function StartUiThread() As Thread
        Dim t As New Thread(Sub()
                                SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                For Each item As Action In work.GetConsumingEnumerable()
                                    item()
                                Next
                            End Sub) With {.IsBackground = True}
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>Runs body on the UI thread; the forms it leaves open are disposed, so the next test gets new ones.</summary>
    Friend Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Using finished As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ex
                         Finally
                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                 f.Dispose()
                             Next
                             finished.Set()
                         End Try
                     End Sub)
            finished.Wait()
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>The UI thread's default main form, as the program's modules see it.</summary>
    Friend Function Main() As frmMain
        Return Global.ErrorsAndSubmissions.My.MyProject.Forms.frmMain
    End Function

    ''' <summary>Calls a private member, such as an event handler, as the program does.</summary>
    Friend Function Invoke(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Try
            Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(target, args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    Friend Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    ''' <summary>Pumps messages until done holds, for at most a minute.</summary>
    Friend Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim limit As Date = Now.AddMinutes(1)
        While Not done() AndAlso Now < limit
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Assert.True(done(), "timed out")
    End Sub

    ''' <summary>A SQLite database (the stand-ins' .mdb) made from the schema and data files, then more SQL.</summary>
    Friend Function MakeDb(ByVal file As String, ByVal schema As String, ByVal data As String, Optional ByVal more As String = "") As String
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Using cmd As New SqliteCommand(IO.File.ReadAllText(Path.Combine(Repo, schema)) & ";" & If(data = "", "", IO.File.ReadAllText(Path.Combine(Repo, data))) & ";" & more, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return file
    End Function

    Friend Function MakeSchool(ByVal file As String, Optional ByVal more As String = "") As String
        Return MakeDb(file, "stubs/school.sql", "tests/data/school.sql", more)
    End Function

    Friend Function TempDir(ByVal name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "eas-tests", name)
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Return dir
    End Function
End Module

''' <summary>
''' Answers each modal dialog as it opens: reply sees the dialog and its message and returns the
''' result (None leaves it open). Seen keeps "caption: message" of each dialog answered.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Friend ReadOnly Seen As New List(Of String)
    Private ReadOnly reply As Func(Of Form, String, DialogResult)
    Private ReadOnly handled As New HashSet(Of Form)
    Private WithEvents tmr As New System.Windows.Forms.Timer With {.Interval = 50}

    Friend Sub New(ByVal reply As Func(Of Form, String, DialogResult))
        Me.reply = reply
        tmr.Start()
    End Sub

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso f.Visible AndAlso Not handled.Contains(f) Then
                Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                Dim message As String = If(field Is Nothing, "", CStr(field.GetValue(f)))
                Dim result As DialogResult = reply(f, message)
                If result <> DialogResult.None Then
                    handled.Add(f)
                    Seen.Add(f.Text & ": " & message)
                    f.DialogResult = result
                End If
            End If
        Next
    End Sub

    Friend Function Saw(ByVal part As String) As Boolean
        Return Seen.Any(Function(s) s.Contains(part))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
    End Sub
End Class
