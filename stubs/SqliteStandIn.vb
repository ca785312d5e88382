' STAND-IN: the common base of the Jet OLE DB and SQL Server stand-ins (OleDb.vb, SqlClient.vb).
' Neither provider can be had on Linux; both run their SQL on SQLite files through Mono.Data.Sqlite
' (Mono's own assembly over Debian's libsqlite3). A database named in "Data Source" is a SQLite file
' at that path; |DataDirectory| is the program's folder.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace StandIns

    ''' <summary>The connection: reads Data Source from the provider's connection string.</summary>
    Public MustInherit Class SqliteStandInConnection
        Implements IDisposable

        Public Property ConnectionString As String = ""
        Friend Inner As SqliteConnection

        Public ReadOnly Property State As ConnectionState
            Get
                If Inner Is Nothing Then Return ConnectionState.Closed
                Return Inner.State
            End Get
        End Property

        Friend ReadOnly Property DataSource As String
            Get
                For Each part As String In ConnectionString.Split(";"c)
                    Dim kv() As String = part.Split(New Char() {"="c}, 2)
                    If kv.Length = 2 AndAlso kv(0).Trim.ToLower = "data source" Then
                        Dim dir As String = CStr(If(AppDomain.CurrentDomain.GetData("DataDirectory"), AppDomain.CurrentDomain.BaseDirectory))
                        Dim token As Match = Regex.Match(kv(1).Trim, "^\|DataDirectory\|\\?", RegexOptions.IgnoreCase)
                        If token.Success Then Return Path.Combine(dir, kv(1).Trim.Substring(token.Length))
                        Return kv(1).Trim
                    End If
                Next
                Return ""
            End Get
        End Property

        Public Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            Dim file As String = DataSource
            If Not IO.File.Exists(file) Then Throw New FileNotFoundException(String.Format("Could not find file '{0}'.", file))
            Dim csb As New SqliteConnectionStringBuilder()
            csb.DataSource = file
            Inner = New SqliteConnection(csb.ToString)
            Inner.Open()
            SqliteFunction.RegisterFunction(GetType(JetInstr))
        End Sub

        Public Sub Close()
            If Inner IsNot Nothing Then Inner.Dispose()
            Inner = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class SqliteStandInParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class SqliteStandInParameters
        Inherits List(Of SqliteStandInParameter)

        Public Overloads Function Add(ByVal name As String, ByVal type As Object) As SqliteStandInParameter
            Dim p As New SqliteStandInParameter With {.ParameterName = name}
            MyBase.Add(p)
            Return p
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As SqliteStandInParameter
            Dim p As New SqliteStandInParameter With {.ParameterName = name, .Value = value}
            MyBase.Add(p)
            Return p
        End Function
    End Class

    ''' <summary>The command: translates its SQL for SQLite and runs it on the connection.</summary>
    Public MustInherit Class SqliteStandInCommand

        Public Property CommandText As String = ""
        Public Property CommandType As CommandType = CommandType.Text
        Public ReadOnly Property Parameters As New SqliteStandInParameters
        Friend MustOverride ReadOnly Property BaseConnection As SqliteStandInConnection
        ''' <summary>True where ? placeholders bind by position (Jet); else by @name.</summary>
        Protected MustOverride ReadOnly Property Positional As Boolean
        Protected MustOverride Function Translate(ByVal sql As String) As String

        ''' <summary>
        ''' Runs work on an open SQLite command; a closed connection is opened and closed around it. A stored
        ''' procedure runs the SQL that the database keeps under its name in its Procedures table.
        ''' </summary>
        Friend Function Run(Of T)(ByVal work As Func(Of SqliteCommand, T)) As T
            Dim conn As SqliteStandInConnection = BaseConnection
            Dim opened As Boolean = conn.State = ConnectionState.Closed
            If opened Then conn.Open()
            Try
                Dim sql As String = CommandText
                If CommandType = CommandType.StoredProcedure Then
                    Using find As New SqliteCommand("SELECT Body FROM Procedures WHERE Name = @name", conn.Inner)
                        find.Parameters.AddWithValue("@name", CommandText)
                        sql = CStr(find.ExecuteScalar())
                    End Using
                    If sql Is Nothing Then Throw New InvalidOperationException("Could not find stored procedure '" & CommandText & "'.")
                End If
                Using cmd As New SqliteCommand(Translate(sql), conn.Inner)
                    For Each p As SqliteStandInParameter In Parameters
                        Dim v As Object = If(p.Value, DBNull.Value)
                        If Positional Then
                            cmd.Parameters.Add(New SqliteParameter() With {.Value = v})
                        Else
                            cmd.Parameters.Add(New SqliteParameter("@" & p.ParameterName.TrimStart("@"c), v))
                        End If
                    Next
                    Return work(cmd)
                End Using
            Finally
                If opened Then conn.Close()
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Return Run(Function(c) c.ExecuteScalar())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Run(Function(c) c.ExecuteNonQuery())
        End Function
    End Class

    Public MustInherit Class SqliteStandInDataAdapter

        Friend MustOverride ReadOnly Property BaseSelectCommand As SqliteStandInCommand

        Public Function Fill(ByVal dt As DataTable) As Integer
            Return BaseSelectCommand.Run(Function(c)
                                             Using da As New SqliteDataAdapter(c)
                                                 Return da.Fill(dt)
                                             End Using
                                         End Function)
        End Function
    End Class

    ''' <summary>Jet's Instr(start, text, part): the 1-based place of part in text from start, else 0.</summary>
    <SqliteFunction(Name:="Instr", Arguments:=3, FuncType:=FunctionType.Scalar)>
    Public Class JetInstr
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(1) Is Nothing OrElse TypeOf args(1) Is DBNull OrElse args(2) Is Nothing OrElse TypeOf args(2) Is DBNull Then Return DBNull.Value
            Return InStr(CInt(args(0)), CStr(args(1)), CStr(args(2)), CompareMethod.Text)
        End Function
    End Class
End Namespace
