' Startup routines that set up logging, the database connection, the basic settings and the user's
' login. InitLogger points the library logger at a daily text file under local application data.
' InitDatabase opens the connection from the configured connection string; when none is set, it
' first shows the basic-configuration dialog and reloads the settings. InitUserLogin looks the
' user up, checks module permission, refreshes the license, records the login and compares
' logged-in users with the license count. The methods share state only through shared values such
' as the connection string, the user fields and ERROR_INIT, so the database must be initialized
' before the login runs.
Imports System.IO
Imports DD_LIB_Standards.clsDatabase
Imports DD_LIB_Standards

Public Class ClassInit
    Public _lizenzManager As clsLicenseManager

    Public Sub InitLogger()
        Try
            ' The log folder lies under the current Windows user's local application data, so each
            ' account on a machine keeps its own logs.
            Dim di As DirectoryInfo = New DirectoryInfo(Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SelviRex\Clipboard Searcher\Log"))
            'Wenn das Verzeichnis "Log" nicht vorhanden ist, wird es angelegt
            If (Not System.IO.Directory.Exists(di.ToString())) Then
                System.IO.Directory.CreateDirectory(di.ToString())
            End If
            ' The yyyy_MM_dd format gives one zero-padded file name per calendar day, so every run
            ' on the same day resolves to the same log file.
            Dim MyLogfilePath As String = di.ToString & "\" + System.DateTime.Now.ToString("yyyy_MM_dd") + ".txt"
            ' The path is stored in the application's shared value and also handed to clsLogger,
            ' so later clsLogger.Add calls write to this file.
            LOGGER_FILEPATH = MyLogfilePath
            clsLogger.LOGFILE_PATH = LOGGER_FILEPATH
        Catch ex As Exception
            ' A failure here is only shown in a message box, and startup continues without an
            ' exception reaching the caller.
            MsgBox("Unexpected Error while initializing Logger: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when clsDatabase.Init succeeds; with an empty connection string the user
    ''' is first asked for one, and Init is then tried once more.
    ''' </summary>
    Function InitDatabase()
        clsDatabase.GUI = True
        Dim ret As Boolean
        If Not MyConnectionString = String.Empty Then
            ret = clsDatabase.Init(MyConnectionString, False)
        Else
            MsgBox("No Databaseconnection configured. (First Start or Appdata not accessible)" + vbCrLf + "Basic-Config will be loaded.", MsgBoxStyle.Information)
            ' ERROR_INIT records why initialization stopped, and it is overwritten below if the
            ' second attempt also fails.
            ERROR_INIT = "NO DB-CONNECTION"
            ' ShowDialog blocks until the configuration form closes, so the following Init uses
            ' whatever connection string the dialog left behind.
            frmConfig_Basic.ShowDialog()
            ret = clsDatabase.Init(MyConnectionString, False)
            ' InitBasics throws when settings cannot be loaded, and nothing in this method catches
            ' that exception.
            InitBasics()
        End If
        If (ret = False) Then
            ERROR_INIT = "FAILED DBCONNECTION"
            MsgBox("Error in init database. (Connection failed) More information in the logfile.", MsgBoxStyle.Critical)
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Loads the basic settings through LoadMyConfig and throws when that reports failure, so
    ''' callers learn of a failure through the exception, not the return value.
    ''' </summary>
    Public Function InitBasics()
        'Basis-Einstellungen aus Datei laden (String in AppData)
        Dim ret As Boolean = LoadMyConfig()
        If (ret = False) Then
            Throw New Exception("Unexpected error inm Initialisieren der Basis-Einstellungen. Weitere Informationen finden Sie in der Logdatei.")
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns True when the user exists, may use this module and fits within the license count;
    ''' each refusal shows a message and returns False. An empty _User falls back to the Windows
    ''' account name.
    ''' </summary>
    Public Shared Function InitUserLogin(Optional _User As String = "")
        Try
            If _User = "" Then
                USER_USERNAME = System.Environment.UserName
            Else
                USER_USERNAME = _User
            End If
            ' Apostrophes in the name are doubled so they stay inside the SQL string literal, and
            ' LOWER on both sides makes the lookup case-insensitive.
            Dim SQLAbfrage As String = String.Format("SELECT * FROM TBDD_USER WHERE (LOWER(USERNAME) = LOWER('{0}'))", USER_USERNAME.Replace("'", "''"))
            clsLogger.Add(">> Login Username: " & USER_USERNAME, False)
            clsLogger.Add(">> Login time: " & Now.ToString, False)
            Dim tbl As DataTable = Return_Datatable(SQLAbfrage, True)
            Dim Meldung As String
            If (tbl.Rows.Count = 0) Then
                clsLogger.Add(" - User '" & USER_USERNAME & "' not listed in Useradministration!", False)
                Meldung = String.Format("You are not listed in the Useradministration." & vbNewLine & _
                                "Please contact the admin.")
                MsgBox(Meldung, vbExclamation)
                Return False
            Else
                ' The first matching row supplies the GUID used by every later query and the
                ' language that chooses between German and English messages.
                USER_GUID = tbl.Rows.Item(0)("GUID")
                USER_LANGUAGE = tbl.Rows.Item(0)("LANGUAGE")
                ' Stores this user's client assignments, joined with the client names, in the
                ' shared DT_CLIENT_USER table.
                DT_CLIENT_USER = clsDatabase.Return_Datatable("SELECT T.*, T1.CLIENT_NAME FROM TBDD_CLIENT_USER T,TBDD_CLIENT T1 WHERE T.CLIENT_ID = T1.GUID AND T.USER_ID = " & USER_GUID, True)
                Dim berechtigt As Boolean = False
                SQLAbfrage = String.Format("SELECT COUNT(T.GUID) FROM TBDD_USER_MODULES T, TBDD_MODULES T1 " + _
                                           "WHERE T.MODULE_ID = T1.GUID AND UPPER(T1.NAME) = UPPER('Clipboard-Searcher') AND T.USER_ID = {0}", USER_GUID)
                Dim RetCount = clsDatabase.Execute_Scalar(SQLAbfrage, False)
                ' When the scalar returns a value, exactly 1 grants access, so a count of 0 or 2
                ' does not. Only a Nothing result lets the user row's own module column decide.
                If IsNothing(RetCount) = False Then
                    If RetCount = 1 Then
                        berechtigt = True
                    End If
                Else
                    berechtigt = tbl.Rows.Item(0)("MODULE_DDCBSEARCHER")
                End If
                If (berechtigt = False) Then
                    clsLogger.Add(" - User: " & USER_USERNAME & " nicht für Modul freigegben!", False)
                    Meldung = String.Format("Sie sind nicht für die Nutzung dieses Moduls freigeschaltet." & vbNewLine & _
                            "Bitte setzen Sie sich mit dem Systembetreuer in Verbindung!")
                    ' Any language other than de-DE gets the English text.
                    If (USER_LANGUAGE <> "de-DE") Then
                        Meldung = String.Format("You are not authorized for using this module." & vbNewLine & _
                            "Please contact the admin.")
                    End If
                    MsgBox(Meldung, vbExclamation, "Attention:")
                    Return False
                End If
                ' License count and expiry for client 0 must be current before the comparison
                ' further down.
                clsLicense.Refresh_Licence(0)
                'Info in Tabelle "TBDD_USER", dass User momentan angemeldet ist.
                SQLAbfrage = String.Format("UPDATE TBDD_USER SET LOGGED_IN = 1, LOGGED_WHERE = '{0}' WHERE GUID = {1}", Environment.MachineName, USER_GUID)
                clsDatabase.Execute_non_Query(SQLAbfrage, False)
                'Eintrag in Tabelle 'TBDD_USER_MODULE_LOG_IN' machen
                SQLAbfrage = "DELETE FROM TBDD_USER_MODULE_LOG_IN WHERE USER_ID = " & USER_GUID & " AND MODULE= 'Clipboard-Searcher'"
                If clsDatabase.Execute_non_Query(SQLAbfrage, True) = True Then
                End If
                SQLAbfrage = String.Format("INSERT INTO TBDD_USER_MODULE_LOG_IN (USER_ID,CLIENT_ID,MODULE,VERSION_CLIENT,MACHINE_NAME) " + _
                                            "VALUES ({0},{1},'Clipboard-Searcher','{2}','{3}')", USER_GUID, 0, My.Application.Info.Version.ToString, System.Environment.MachineName)
                Call clsDatabase.Execute_non_Query(SQLAbfrage, False)
                USER_IS_ADMIN = tbl.Rows.Item(0)("RECORD_ADMIN")
                ' For administrators with ESC_Hidden set, the flag is cleared and the whole login
                ' runs again for the same user. Clearing it first stops the repeated call from
                ' entering this branch again.
                If (USER_IS_ADMIN = True) Then
                    If ESC_Hidden = True Then
                        ESC_Hidden = False
                        If (USER_USERNAME <> "") Then
                            InitUserLogin(USER_USERNAME)
                        End If
                    End If
                End If
                WD_UNICODE = clsDatabase.Execute_Scalar("SELECT WD_UNICODE FROM TBCS_CONFIGURATION WHERE GUID = 1", False)
                'Anzahl der User mit Loginstatus in dieser Anwendung ermitteln dafür Programmliste abfragen:
                SQLAbfrage = String.Format("SELECT COUNT(*) AS Expr1 FROM TBDD_USER_MODULE_LOG_IN WHERE UPPER(MODULE) = UPPER('Clipboard-Searcher') AND CLIENT_ID = {0}", 0)
                Dim CountLoginLevel = clsDatabase.Execute_Scalar(SQLAbfrage, False)
                USERS_LOGGED_IN = CInt(CountLoginLevel)
                If LogErrorsOnly = False Then
                    clsLogger.Add(" >> Count Users logged in: " & CountLoginLevel.ToString, False)
                End If
                ' Example: with 5 licenses and 6 login rows the warning appears. An expired
                ' license is skipped here because Refresh_Licence has already set its count to 0.
                If LICENSE_COUNT < USERS_LOGGED_IN And LICENSE_EXPIRED = False Then
                    Meldung = String.Format("Die Anzahl der aktuell angemeldeten User (" & USERS_LOGGED_IN.ToString & ") überschreitet die Anzahl der aktuellen Lizenzen!" & vbNewLine & _
                                           "Anzahl der Lizenzen: " & LICENSE_COUNT.ToString & vbNewLine & _
                                           "Bitte setzen Sie sich mit dem Systembetreuer in Verbindung!")
                    If (USER_LANGUAGE <> "de-DE") Then
                        Meldung = String.Format("The number of logged Users (" & USERS_LOGGED_IN.ToString & ") exceeds the number of licenses." & vbNewLine & _
                                           "Number of licenses: " & LICENSE_COUNT.ToString & vbNewLine & _
                                           "Please contact Your admin!")
                    End If
                    MsgBox(Meldung, vbExclamation)
                    clsLogger.Add(" >> The number of logged Users (" & USERS_LOGGED_IN.ToString & ") exceeds the number of licenses (" & LICENSE_COUNT & ") ", False)
                    ' Administrators are warned but stay logged in; other users have their new
                    ' login row deleted and are refused.
                    If (USER_IS_ADMIN = False) Then
                        'Remove neuen Eintrag in 'User-log'
                        SQLAbfrage = "DELETE FROM TBDD_USER_MODULE_LOG_IN WHERE USER_ID = " & USER_GUID & " AND MODULE= 'Clipboard-Searcher'"
                        clsDatabase.Execute_non_Query(SQLAbfrage, True)
                        clsLogger.Add(" - logged out the user", False)
                        Return False
                    End If
                End If
                Return True
            End If
        Catch ex As Exception
            ' Any unexpected error is logged and shown, and the login counts as failed.
            clsLogger.Add("Unexpected Error in InitUserLogin: " & ex.Message, True)
            MsgBox("Unexpected Error in InitUserLogin: " & ex.Message, vbCritical)
            Return False
        End Try
    End Function
End Class
