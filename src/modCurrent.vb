' Holds program-wide state as public module fields shared by all forms and modules: connection,
' user, license, monitoring and logger settings. Other code reads and writes them directly, for
' example the settings loader and the splash worker.
Imports System.Data
Imports DD_LIB_Standards

Module modCurrent

    ''' <summary>
    ''' Set by LoadMyConfig from the stored configuration, with any password already decrypted.
    ''' </summary>
    Public MyConnectionString As String = String.Empty
    Public CURRENT_WINDOW_NAME As String
    Public CURRENT_USER_SHORT As String
    Public USER_USERNAME As String
    Public USER_GUID As Integer
    ''' <summary>
    ''' Default culture until other code changes it.
    ''' </summary>
    Public USER_LANGUAGE As String = "de-DE"
    Public USER_IS_ADMIN As Boolean = False
    Public USERS_LOGGED_IN As Integer
    Public LICENSE_COUNT As Integer
    Public LICENSE_EXPIRED As Boolean = False
    Public LICENSE_DATE As Date
    Public START_INCOMPLETE As Boolean = False
    Public CONNECTION_CHANGED As Boolean = False
    ''' <summary>
    ''' Defaults to True and is overwritten by LoadMyConfig from the stored LogErrorsOnly value.
    ''' </summary>
    Public LogErrorsOnly As Boolean = True
    Public DT_CLIENT_USER As DataTable
    ''' <summary>
    ''' Set True by the splash screen when Escape is released.
    ''' </summary>
    Public ESC_Hidden As Boolean = False
    ''' <summary>
    ''' The splash worker sets "DATABASE", "INVALID USER" or, when a step throws, "UNEXPECTED";
    ''' otherwise left unset by it.
    ''' </summary>
    Public ERROR_INIT As String

    ''' <summary>
    ''' Created at module load, so it is never Nothing when first used.
    ''' </summary>
    Public TEMP_FILES As New List(Of String)
    Public WD_UNICODE As Boolean = False
    
    Public CURRENT_WD_TEMPSEARCH As String
    Public DT_USER_PROFILES As DataTable
    ' Clipboard-Content
    Public CLIPBOARD_TEXT As String
    Public CURR_MATCH_RESULT As Object
    Public MONITORING_ACTIVE As Boolean = True
    ' Process/Window-Monitor
    Public PROC_PID As String
    Public PROC_Name As String
    Public PROC_WindowTitle As String

    ' Logger
    Public LOGGER_FILEPATH As String

End Module
