Imports System.Data.SqlServerCe

Module ModCommon
    '프로그램 폴더 (sendsql.txt, DBS\dbMain.sdf)
    Public APP_Path As String = Application.StartupPath
    ''' <summary>
    ''' conn is built once, when the module is first used, from the APP_Path of that moment;
    ''' assigning APP_Path later changes connStr but not this connection, so code that moves the
    ''' folder must build a new SqlCeConnection.
    ''' </summary>
    Public conn As New SqlCeConnection(connStr)

    Public ReadOnly Property connStr() As String
        Get
            Return "Data Source=" & APP_Path & "\DBS\dbMain.sdf"
        End Get
    End Property

    ''' <summary>
    ''' Any exception from making the database file is swallowed and reported only as False.
    ''' </summary>
    Public Function CreateDB() As Boolean
        Try
            Dim engine As New SqlCeEngine(connStr)
            engine.CreateDatabase()
            CreateDB = True
        Catch ex As Exception
            CreateDB = False
        End Try
    End Function

    Public Function CreateTable() As Boolean
        CreateTable = SQLEXECUTE("CREATE TABLE ITEM (CODE NVARCHAR(20), NAME NVARCHAR(100), QTY INT)")
    End Function

    ''' <summary>
    ''' Runs the statement on the shared conn, which nothing here opens; a closed connection or bad
    ''' SQL ends in False rather than an exception.
    ''' </summary>
    Public Function SQLEXECUTE(ByVal strSQL As String) As Boolean
        Try
            Dim cmd As New SqlCeCommand(strSQL, conn)
            cmd.ExecuteNonQuery()
            SQLEXECUTE = True
        Catch ex As Exception
            SQLEXECUTE = False
        End Try
    End Function
End Module
