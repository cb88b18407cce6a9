Imports System.IO

''' <summary>
''' Each test opens frmMain through Start_Main, which shows the form and waits up to five seconds
''' for either the admin message or the closing message.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Start_AdminWithoutLicence_ShowsTheWindowAndExitLogsOut()
        OnUi(Sub()
                 ' The admin has no licence key here; the expected path warns about the licence
                 ' count but lets the admin go on.
                 Fresh_Database(Admin:=True)
                 Dim Main As frmMain = Start_Main()
                 Dim Shown As String = AllMessages()
                 ' Close_Message_Boxes records the splash screen's title, version and status just
                 ' before each message box text. This line therefore shows the splash was open at
                 ' the user-configuration step.
                 Assert.Contains("Splash: Clipboard Searcher | Version " & GetType(frmMain).Assembly.GetName.Version.ToString & " | Initializing User-Configuration", Shown)
                 Assert.Contains("Die Anzahl der aktuell angemeldeten User (1) überschreitet die Anzahl der aktuellen Lizenzen!", Shown)
                 Assert.Contains("As an admin You have exit!", Shown)
                 Assert.Equal("NO LICENSE", ERROR_INIT)
                 Assert.True(Main.Visible)
                 Assert.True(Main.btnAdminConfig.Visible)
                 Assert.Equal(Environment.UserName, Main.tslblUser.Text)
                 ' Starting must mark user 1 as logged in and add exactly one module log-in row
                 ' for that user.
                 Assert.True(Scalar("SELECT LOGGED_IN FROM TBDD_USER WHERE GUID = 1"))
                 Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN WHERE USER_ID = 1"))
                 Assert.Contains(">> Login Username: " & Environment.UserName, Log_Text())

                 ' A real temp file is added to TEMP_FILES so the exit path can be checked to
                 ' delete the files it lists.
                 Dim Search_Copy As String = Path.GetTempFileName()
                 TEMP_FILES.Add(Search_Copy)
                 ' Closing must undo the login: LOGGED_IN goes back to False, the module log-in
                 ' row is removed, the temp file is deleted and the window place is written to
                 ' frmMain-PositionSize.xml.
                 Main.Close()
                 Assert.False(Scalar("SELECT LOGGED_IN FROM TBDD_USER WHERE GUID = 1"))
                 Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN"))
                 Assert.False(File.Exists(Search_Copy))
                 Assert.True(File.Exists(Path.Combine(Application.UserAppDataPath, "frmMain-PositionSize.xml")))
                 Assert.Contains(">> Logout time: ", Log_Text())
             End Sub)
    End Sub

    <Fact>
    Public Sub Start_UserNotAdminOverTheLicenceCount_IsRefusedAndTheProgramCloses()
        OnUi(Sub()
                 ' A non-admin without a licence is refused and the program closes itself, so the
                 ' test waits up to 15 seconds for the form to be disposed.
                 Fresh_Database(Admin:=False)
                 Dim Main As frmMain = Start_Main()
                 Assert.Equal("INVALID USER", ERROR_INIT)
                 Assert.Contains("Application will close now!", AllMessages())
                 Assert.True(WaitFor(Function() Main.IsDisposed))
                 Assert.Equal(0L, Scalar("SELECT COUNT(*) FROM TBDD_USER_MODULE_LOG_IN"))
                 Assert.Contains(" - logged out the user", Log_Text())
             End Sub)
    End Sub

    <Fact>
    Public Sub Start_ConfigurationThatCannotBeLoaded_IsRecordedAsFailedAndTheProgramCloses()
        OnUi(Sub()
                 Fresh_Database()
                 ' A value that is not a Boolean makes loading the configuration fail inside
                 ' bw_DoWork. That failure is expected to be shown and recorded as UNEXPECTED.
                 SaveConfigValue("LogErrorsOnly", "vielleicht")
                 Dim Main As frmMain = Start_Main()
                 Assert.Contains("Unexpected Error in bw_DoWork", AllMessages())
                 Assert.Equal("UNEXPECTED", ERROR_INIT)
                 Assert.True(WaitFor(Function() Main.IsDisposed))
             End Sub)
    End Sub

    <Fact>
    Public Sub Tray_DoubleClickShowsTheWindowUntilTheTimerAndMinimierenHides()
        OnUi(Sub()
                 Fresh_Database()
                 Dim Main As frmMain = Start_Main()
                 Main.Hide()
                 ' The short interval lets the timer hide the window well within the three seconds
                 ' WaitFor allows below.
                 Main.TimerClose.Interval = 300
                 ' The handler is not public, so reflection calls it the way the tray icon's
                 ' double-click would.
                 Dim Double_Click = GetType(frmMain).GetMethod("NotifyIconMain_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                 Double_Click.Invoke(Main, {Main.NotifyIconMain, EventArgs.Empty})
                 Assert.True(Main.Visible)
                 Assert.True(Main.TimerClose.Enabled)
                 Assert.True(WaitFor(Function() Not Main.Visible, 3))
                 Double_Click.Invoke(Main, {Main.NotifyIconMain, EventArgs.Empty})
                 ' The menu item must hide the window at once, before the timer fires.
                 Main.MinimierenToolStripMenuItem.PerformClick()
                 Assert.False(Main.Visible)
                 Main.Close()
             End Sub)
    End Sub
End Class
