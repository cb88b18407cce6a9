' Stand-in for the maker's clsDatabase, which can't be had here. It keeps the SQL Server connection
' string that LanbeLio stores, and hands the statements on to SQLite: the Data Source names the database
' file, and a missing file is a failed connection. Errors are logged and answered with Nothing or False.
Imports System.Data.SqlClient
Imports Mono.Data.Sqlite

Public Class clsDatabase
    ''' <summary>With GUI set, a call asked to do so also shows its error in a message box.</summary>
    Public Shared GUI As Boolean = False
    Public Shared DB_DEFAULT_INITIALIZED As Boolean = False
    Private Shared SQLite_ConnectionString As String

    Public Shared Function Init(ByVal ConnectionString As String, ByVal ShowMessage As Boolean) As Boolean
        Try
            Dim SQLite_Builder As New SqliteConnectionStringBuilder
            SQLite_Builder.DataSource = New SqlConnectionStringBuilder(ConnectionString).DataSource
            SQLite_Builder.FailIfMissing = True
            Using Connection As New SqliteConnection(SQLite_Builder.ConnectionString)
                Connection.Open()
            End Using
            SQLite_ConnectionString = SQLite_Builder.ConnectionString
            DB_DEFAULT_INITIALIZED = True
            Return True
        Catch ex As Exception
            Report_Error("Init", ex, ConnectionString.Split(";"c)(0), ShowMessage)
            Return False
        End Try
    End Function

    Public Shared Function Return_Datatable(ByVal SQL As String, ByVal ShowMessage As Boolean, ByVal ParamArray Values() As Object) As DataTable
        Try
            Using Command = Create_Command(SQL, Values), Adapter As New SqliteDataAdapter(Command)
                Dim Table As New DataTable
                Adapter.Fill(Table)
                Return Table
            End Using
        Catch ex As Exception
            Report_Error("Return_Datatable", ex, SQL, ShowMessage)
            Return Nothing
        End Try
    End Function

    Public Shared Function Execute_Scalar(ByVal SQL As String, ByVal ShowMessage As Boolean, ByVal ParamArray Values() As Object) As Object
        Try
            Using Command = Create_Command(SQL, Values)
                Return Command.ExecuteScalar()
            End Using
        Catch ex As Exception
            Report_Error("Execute_Scalar", ex, SQL, ShowMessage)
            Return Nothing
        End Try
    End Function

    Public Shared Function Execute_non_Query(ByVal SQL As String, ByVal ShowMessage As Boolean, ByVal ParamArray Values() As Object) As Boolean
        Try
            Using Command = Create_Command(SQL, Values)
                Command.ExecuteNonQuery()
                Return True
            End Using
        Catch ex As Exception
            Report_Error("Execute_non_Query", ex, SQL, ShowMessage)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The values are bound in order to @p0, @p1, ... in the statement. The command's connection is
    ''' closed with it.
    ''' </summary>
    Private Shared Function Create_Command(ByVal SQL As String, ByVal Values() As Object) As SqliteCommand
        Dim Connection As New SqliteConnection(SQLite_ConnectionString)
        Connection.Open()
        Dim Command As New SqliteCommand(SQL, Connection)
        AddHandler Command.Disposed, Sub() Connection.Dispose()
        For i As Integer = 0 To Values.Length - 1
            Command.Parameters.AddWithValue("@p" & i, Values(i))
        Next
        Return Command
    End Function

    Private Shared Sub Report_Error(ByVal Member As String, ByVal ex As Exception, ByVal SQL As String, ByVal ShowMessage As Boolean)
        clsLogger.Add("Error in clsDatabase." & Member & ": " & ex.Message & " - " & SQL, True)
        If GUI And ShowMessage Then MsgBox(ex.Message, MsgBoxStyle.Critical, "Error in database:")
    End Sub
End Class
