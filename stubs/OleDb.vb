' STAND-IN for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0, Access .mdb files), which Linux lacks.
' Compiled into the program, these types take the place of System.Data's OleDb classes. An .mdb here is
' a SQLite file (see SqliteStandIn.vb); the Jet SQL forms that SQLite lacks are translated: TOP n,
' #yyyy-mm-dd# date literals, and Instr(start, text, part) (a SQLite function). ? binds by position.
Imports System.Text.RegularExpressions
Imports ErrorsAndSubmissions.StandIns

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        VarChar = 200
    End Enum

    Public Class OleDbConnection
        Inherits SqliteStandInConnection
    End Class

    Public Class OleDbCommand
        Inherits SqliteStandInCommand

        Public Property Connection As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
            CommandText = sql
            Connection = conn
        End Sub

        Friend Overrides ReadOnly Property BaseConnection As SqliteStandInConnection
            Get
                Return Connection
            End Get
        End Property

        Protected Overrides ReadOnly Property Positional As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Overrides Function Translate(ByVal sql As String) As String
            sql = Regex.Replace(sql, "#(\d{4})-(\d{1,2})-(\d{1,2})#", Function(m) String.Format("'{0}-{1:00}-{2:00}'", m.Groups(1).Value, CInt(m.Groups(2).Value), CInt(m.Groups(3).Value)))
            Dim top As Match = Regex.Match(sql, "^\s*SELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)
            If top.Success Then sql = "SELECT " & sql.Substring(top.Length) & " LIMIT " & top.Groups(1).Value
            Return sql
        End Function
    End Class

    Public Class OleDbDataAdapter
        Inherits SqliteStandInDataAdapter

        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmd As OleDbCommand)
            SelectCommand = cmd
        End Sub

        Friend Overrides ReadOnly Property BaseSelectCommand As SqliteStandInCommand
            Get
                Return SelectCommand
            End Get
        End Property
    End Class
End Namespace
