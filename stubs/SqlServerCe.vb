' Stand-in for SQL Server Compact (System.Data.SqlServerCe), which runs only on Windows and no
' registry here serves: the .sdf file is an SQLite database, and Mono.Data.Sqlite does the work.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlServerCe
    Public Class SqlCeConnection
        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Connection = New SqliteConnection(connectionString.Replace("\"c, Path.DirectorySeparatorChar))
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Connection.State
            End Get
        End Property

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub
    End Class

    Public Class SqlCeCommand
        Private ReadOnly m_strSQL As String
        Private ReadOnly m_conn As SqlCeConnection

        Public Sub New(ByVal commandText As String, ByVal connection As SqlCeConnection)
            m_strSQL = commandText
            m_conn = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using cmd As New SqliteCommand(m_strSQL, m_conn.Connection)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function
    End Class

    Public Class SqlCeEngine
        Private ReadOnly m_conn As SqlCeConnection

        Public Sub New(ByVal connectionString As String)
            m_conn = New SqlCeConnection(connectionString)
        End Sub

        ' SQLite makes the new, empty database file when the connection first opens it.
        Public Sub CreateDatabase()
            m_conn.Open()
            m_conn.Close()
        End Sub
    End Class
End Namespace
