' STAND-IN for SQL Server (the department's DESTATSData and SEWData databases): SqlConnection,
' SqlCommand and SqlDataAdapter over SQLite files (see SqliteStandIn.vb), named in App.config's
' connection strings. N'...' and string + are rewritten as SQLite reads them; @name binds by name.
' A stored procedure or a linked-server name cannot run here and fails, as the callers expect.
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
            ' Outside string literals: N'x' becomes 'x' and + joins strings (||).
            Return Regex.Replace(sql, "N?'[^']*'|\+", Function(m) If(m.Value = "+", "||", m.Value.TrimStart("N"c)))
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
