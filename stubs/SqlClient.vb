' STAND-IN for SQL Server (the department's DESTATSData and SEWData databases): SqlConnection,
' SqlCommand and SqlDataAdapter over SQLite files (see SqliteStandIn.vb), named in App.config's
' connection strings. N'...', string +, a linked server's four-part name and YEAR({ fn NOW() }) are
' rewritten as SQLite reads them; @name binds by name. A stored procedure runs the SQL that the file
' keeps under its name (see SqliteStandIn.vb).
Imports System.Text.RegularExpressions
Imports ErrorsAndSubmissions.StandIns

Namespace Global.System.Data.SqlClient

    Public Class SqlConnection
        Inherits SqliteStandInConnection

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub
    End Class

    Public Class SqlCommand
        Inherits SqliteStandInCommand

        Public Property Connection As SqlConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal conn As SqlConnection)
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
                Return False
            End Get
        End Property

        Protected Overrides Function Translate(ByVal sql As String) As String
            ' Outside string literals: N'x' becomes 'x', + joins strings (||), server.db.dbo.table is that
            ' table in the same file, and YEAR({ fn NOW() }) is this year.
            Return Regex.Replace(sql, "N?'[^']*'|\+|\b\w+\.\w+\.dbo\.(\w+)|YEAR\(\{\s*fn\s+NOW\(\)\s*\}\)",
                                 Function(m)
                                     If m.Value = "+" Then Return "||"
                                     If m.Groups(1).Success Then Return m.Groups(1).Value
                                     If m.Value.StartsWith("YEAR") Then Return "CAST(strftime('%Y', 'now', 'localtime') AS INTEGER)"
                                     Return m.Value.TrimStart("N"c)
                                 End Function)
        End Function
    End Class

    Public Class SqlDataAdapter
        Inherits SqliteStandInDataAdapter

        Public Property SelectCommand As SqlCommand

        Friend Overrides ReadOnly Property BaseSelectCommand As SqliteStandInCommand
            Get
                Return SelectCommand
            End Get
        End Property
    End Class
End Namespace
