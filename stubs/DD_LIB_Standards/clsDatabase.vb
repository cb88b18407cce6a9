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
        Return Run("Return_Datatable", SQL, ShowMessage, Values, Nothing, Function(Command)
                                                                            Dim Table As New DataTable
                                                                            Using Adapter As New SqliteDataAdapter(Command)
                                                                                Adapter.Fill(Table)
                                                                            End Using
                                                                            Return Table
                                                                        End Function)
    End Function

    Public Shared Function Execute_Scalar(ByVal SQL As String, ByVal ShowMessage As Boolean, ByVal ParamArray Values() As Object) As Object
        Return Run("Execute_Scalar", SQL, ShowMessage, Values, Nothing, Function(Command) Command.ExecuteScalar())
    End Function

    Public Shared Function Execute_non_Query(ByVal SQL As String, ByVal ShowMessage As Boolean, ByVal ParamArray Values() As Object) As Boolean
        Return Run("Execute_non_Query", SQL, ShowMessage, Values, False, Function(Command)
                                                                           Command.ExecuteNonQuery()
                                                                           Return True
                                                                       End Function)
    End Function

    ''' <summary>
    ''' Runs the statement on a connection of its own, with the values bound in order to @p0, @p1, ...;
    ''' an error is reported and answered with Failed.
    ''' </summary>
    Private Shared Function Run(Of T)(ByVal Member As String, ByVal SQL As String, ByVal ShowMessage As Boolean, ByVal Values() As Object,
                                      ByVal Failed As T, ByVal Work As Func(Of SqliteCommand, T)) As T
        Try
            Using Connection As New SqliteConnection(SQLite_ConnectionString), Command As New SqliteCommand(SQL, Connection)
                Connection.Open()
                For i As Integer = 0 To Values.Length - 1
                    Command.Parameters.AddWithValue("@p" & i, Values(i))
                Next
                Return Work(Command)
            End Using
        Catch ex As Exception
            Report_Error(Member, ex, SQL, ShowMessage)
            Return Failed
        End Try
    End Function

    Private Shared Sub Report_Error(ByVal Member As String, ByVal ex As Exception, ByVal SQL As String, ByVal ShowMessage As Boolean)
        clsLogger.Add("Error in clsDatabase." & Member & ": " & ex.Message & " - " & SQL, True)
        If GUI And ShowMessage Then MsgBox(ex.Message, MsgBoxStyle.Critical, "Error in database:")
    End Sub
End Class
