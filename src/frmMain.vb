' Runs the tray window of a clipboard watcher that starts a search when the clipboard text matches
' a profile for the current process. On each clipboard change with monitoring on, it tries the
' profile rows for that process in table order and stops at the first one whose regular expression
' matches. The constructor shows the splash dialog and sets the culture before the controls are
' built. Load registers Ctrl+T when the default database is initialized, and Shown hides the
' window or closes it depending on the user and license state. Ctrl+T and the tray item both go
' through one toggle of MONITORING_ACTIVE, and closing clears the login records, removes the
' hotkey and deletes temp files.
Imports System.Net.Mail
Imports System.Security.Permissions
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography

Imports DD_LIB_Standards

Public Class frmMain

    ''' <summary>
    ''' Built in the constructor with this form, and its HotKeyPressed event goes to ReceiveHotKey.
    ''' </summary>
    Private WithEvents Hotkey As clsHotkey
    Dim PID As Integer
    ''' <summary>
    ''' The shared singleton instance, whose Changed event drives the matching and which is disposed
    ''' with the form.
    ''' </summary>
    Private WithEvents _Watcher As ClipboardWatcher

    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        _Watcher.Dispose()
    End Sub

#Region "CLIPBOARD_EVENT"
    Private Sub _Watcher_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _Watcher.Changed

        ' With no profile rows the event is ignored without a balloon, even when monitoring is
        ' off.
        If DT_USER_PROFILES.Rows.Count = 0 Then Exit Sub

        If Not MONITORING_ACTIVE Then
            NotifyIconMain.ShowBalloonTip(20000, "Clipboard Watcher", "Clipboard-watcher is inactive.", ToolTipIcon.Info)
            Exit Sub
        End If

        Dim bFound As Boolean = False
        ' Stored in the shared CLIPBOARD_TEXT, so the text is still available outside this
        ' handler.
        CLIPBOARD_TEXT = Windows.Forms.Clipboard.GetText

        If Not LogErrorsOnly Then
            DD_LIB_Standards.clsLogger.Add(" >>" & Now.ToString & " - Clipboard-Watcher fired for process '" & PROC_Name & "'", False)
        End If


        For Each CFG_ROW As DataRow In DT_USER_PROFILES.Rows


            If bFound Then
                Exit For
            End If

            ' Process names are compared case-insensitively, so "notepad" matches a row holding
            ' "NOTEPAD".
            If PROC_Name.ToUpper = CFG_ROW.Item("PROC_NAME").ToString.ToUpper Then

                Dim regex_expr As Object = CFG_ROW.Item("REGEX_EXPRESSION")
                ' A new Regex is built for each row on every event, and this handler does not
                ' catch an invalid pattern.
                Dim Match_Expression    As New Regex(regex_expr)
                Dim Matched_values      As Match = Match_Expression.Match(CLIPBOARD_TEXT)

                If Matched_values.Success Then
                    ' Groups(0) is the whole match, so the pattern \d{6} on "Order 123456 shipped"
                    ' gives "123456".
                    CURR_MATCH_RESULT = Matched_values.Groups(0).Value
                    If Not IsNothing(CURR_MATCH_RESULT) Then
                        Call clsSearch.RUN_WD_SEARCH(CFG_ROW.Item("WD_SEARCH"))
                        bFound = True
                    End If
                Else

                    If Not LogErrorsOnly Then
                        ' This is logged once for each row of the process whose pattern fails, not
                        ' once per event.
                        DD_LIB_Standards.clsLogger.Add(" >> " & Now.ToString & " - No regex-match for cliboardtext '" & CLIPBOARD_TEXT & "'", False)
                    End If

                End If

            End If

        Next

        ' The message also appears when the process has rows but none of their patterns matched.
        If Not bFound Then
            If Not LogErrorsOnly Then
                clsLogger.Add(" >> " & Now.ToString & " - Process '" & PROC_Name & "' not configured!", False)
            End If

        End If

    End Sub
#End Region


#Region "PROGRAM_START"
    Public Sub New()
        Hotkey = New clsHotkey(Me)
        _Watcher = ClipboardWatcher.Singleton ' now you can retrieve the singleton in any location
        Dim frmSplash As New frmSplash

        frmSplash.ShowDialog()

        ' ERROR_INIT is only checked after the modal splash has returned.
        If ERROR_INIT <> "INVALID USER" Then

            ' The culture is set on this thread and as the default for new threads before
            ' InitializeComponent, so the form's resources load in that language.
            Dim culture = New Globalization.CultureInfo(USER_LANGUAGE)
            Threading.Thread.CurrentThread.CurrentCulture = culture
            Threading.Thread.CurrentThread.CurrentUICulture = culture
            Globalization.CultureInfo.DefaultThreadCurrentCulture = culture
            Globalization.CultureInfo.DefaultThreadCurrentUICulture = culture

        End If

        InitializeComponent()

    End Sub
#End Region

#Region "GET_USER_CONSTANTS"

    Private Sub btnUserConfig_Click(sender As Object, e As EventArgs) Handles btnUserConfig.Click
        frmConfig_Basic.ShowDialog()
    End Sub

#End Region

#Region "PROGRAM_EXIT"
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        clsLogger.Add(">> Logout time: " & Now.ToString, False)
        ' The tray icon goes with the window, so that none is left behind for the end of the process.
        NotifyIconMain.Visible = False

        ' An invalid user skips the database cleanup, hotkey removal, temp file deletion and the
        ' final log write.
        If ERROR_INIT = "INVALID USER" Then Exit Sub

        Try
            ' LOGGED_WHERE is reset to an empty string, and quotes in the username are doubled, so
            ' O'Brien becomes O''Brien.
            Dim SQLQuery As String = String.Format("UPDATE TBDD_USER SET LOGGED_IN = 0, LOGGED_WHERE = '{0}' WHERE (LOWER(USERNAME) = LOWER('{1}'))", "", Replace(USER_USERNAME, "'", "''"))
            clsDatabase.Execute_non_Query(SQLQuery, True)

            SQLQuery = "DELETE FROM TBDD_USER_MODULE_LOG_IN WHERE USER_ID = " & USER_GUID & " AND MODULE = 'Clipboard-Searcher'"
            clsDatabase.Execute_non_Query(SQLQuery, True)

            ClassWindowLocation.SaveFormLocationSize(Me, "")
            My.Settings.Save()

        Catch ex As Exception
            clsLogger.Add("Unexpected Error in frmMain_FormClosing: " & ex.Message, True)
        End Try

        Try

            ' Uses the same id that Load registered, and any error is ignored, for example when
            ' the hotkey was never registered.
            Hotkey.RemoveHotKey(354522017)

        Catch ex As Exception

        End Try

        Try
            ' loop through the tmp_files & delete them
            For Each tmp_file As String In TEMP_FILES
                ' The first delete that fails ends the loop, and the remaining files stay on disk.
                File.Delete(tmp_file)
            Next

        Catch ex As Exception

        End Try

        If DD_LIB_Standards.clsLogger.LOGG_MSG <> String.Empty Then DD_LIB_Standards.clsLogger.Add(DD_LIB_Standards.clsLogger.LOGG_MSG, False)


    End Sub

#End Region


#Region "KEY_FUNCTIONS"
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Call ClassWindowLocation.LoadFormLocationSize(Me, "")

        ' The tray icon and Ctrl+T are only set up when the default database is ready, and the
        ' profile links are refreshed before the hotkey exists.
        If clsDatabase.DB_DEFAULT_INITIALIZED Then

            NotifyIconMain.Visible = True
            clsHotkey.Refresh_Profile_Links()
            Hotkey.AddHotKey(Keys.T, clsHotkey.MODKEY.MOD_CONTROL, 354522017)

        End If

        tslblUser.Text = USER_USERNAME

    End Sub


#End Region


#Region "HotKey_Functions"

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles Hotkey.HotKeyPressed
        ' Goes through the tray item, so that its Tag, text and image follow the state.
        Call tsmiChangeState_Click(tsmiChangeState, EventArgs.Empty)
    End Sub
#End Region


#Region "FORM_FUNCTIONS"
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' VB's And evaluates both sides, so LICENSE_COUNT is read even for an invalid user.
        If ERROR_INIT <> "INVALID USER" And LICENSE_COUNT > 0 Then

            If DT_USER_PROFILES.Rows.Count >= 1 Then

                ' Without any profile the window stays visible instead of going to the tray.
                Me.Hide()

            End If

        Else

            ' An admin without a license only gets the message, and the form stays open.
            If USER_IS_ADMIN = True And ERROR_INIT = "NO LICENSE" Then
                MsgBox("As an admin You have exit! Please inform Contoso to add a valid license!", vbExclamation)
            Else
                MsgBox("Application will close now!", vbCritical)
                Me.Close()
            End If
        End If

        If USER_IS_ADMIN = True Then
            btnAdminConfig.Visible = True
        End If

    End Sub

    ' minimize
    Private Sub NotifyIconMain_DoubleClick(sender As Object, e As EventArgs) Handles NotifyIconMain.DoubleClick
        If Me.Visible = False Then
            Me.BringToFront()
            Me.Visible = True
            ' The timer is started after Visible is set, because the VisibleChanged handler would
            ' otherwise stop it again straight away.
            TimerClose.Start()
        Else
            Me.Hide()
            NotifyIconMain.Visible = True
        End If
    End Sub

    Private Sub frmMain_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F12 And USER_IS_ADMIN Then
            frmLicense.ShowDialog()
        End If
    End Sub

    Private Sub tsmiChangeState_Click(sender As Object, e As EventArgs) Handles tsmiChangeState.Click
        ' Any Tag other than "stop" takes the Else branch and switches monitoring on.
        If tsmiChangeState.Tag = "stop" Then
            tsmiChangeState.Tag = "start"
            tsmiChangeState.Image = My.Resources.control_start_blue
            tsmiChangeState.Text = "Überwachung Clipboard starten"
            MONITORING_ACTIVE = False
            NotifyIconMain.ShowBalloonTip(30000, "Clipboard Watcher", "Clipboard-Watcher wurde inaktiviert!", ToolTipIcon.Info)
        Else
            tsmiChangeState.Image = My.Resources.StatusAnnotations_Stop_16xLG
            tsmiChangeState.Tag = "stop"
            tsmiChangeState.Text = "Überwachung Clipboard stoppen"
            MONITORING_ACTIVE = True
            NotifyIconMain.ShowBalloonTip(30000, "Clipboard Watcher", "Clipboard-Watcher wurde wieder aktiviert!", ToolTipIcon.Info)
        End If
    End Sub

    Private Sub btnAdminConfig_Click(sender As Object, e As EventArgs) Handles btnAdminConfig.Click
        ' Stopping the timer keeps the window from hiding behind the modal dialog, and monitoring
        ' is paused so clipboard changes made while editing are ignored.
        TimerClose.Stop()
        Dim monitoring_was_active As Boolean = MONITORING_ACTIVE
        MONITORING_ACTIVE = False
        ' After the dialog closes, monitoring returns to the state it had before.
        frmAdministration.ShowDialog()
        TimerClose.Start()
        MONITORING_ACTIVE = monitoring_was_active
    End Sub

    Private Sub TimerClose_Tick(sender As Object, e As EventArgs) Handles TimerClose.Tick
        ' This hides the window that the tray double-click made visible.
        Me.Hide()
    End Sub

    Private Sub frmMain_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' Any change of visibility cancels a pending auto-hide.
        If TimerClose.Enabled = True Then TimerClose.Stop()
    End Sub

    Private Sub MinimierenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MinimierenToolStripMenuItem.Click
        ' Only the window is hidden, and the tray icon stays visible.
        Me.Hide()
    End Sub
#End Region

End Class
