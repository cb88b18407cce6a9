Imports System.IO

''' <summary>
''' The clipboard search and pausing it, through the program's main window, an xterm holding the
''' focus and the stand-ins of user32 and windream.
''' </summary>
Public Class ClipboardTests
    ''' <summary>
    ''' File in HOME where opened searches are recorded; the tests read it to see which search
    ''' opened and with what text.
    ''' </summary>
    Private ReadOnly Windream_Log As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "windream-searches.log")

    Private Function Start_With_Profile() As frmMain
        Fresh_Database()
        Dim Search As String = Path.Combine(Path.GetTempPath(), "order-" & Guid.NewGuid.ToString("N") & ".wdf")
        File.WriteAllText(Search, "Suche nach: @CLIPBOARD")
        clsDatabase.Execute_non_Query("INSERT INTO TBCS_PROFILES (GUID, PROC_NAME, REGEX_EXPRESSION, WD_SEARCH) VALUES (1, 'xterm', '\d{5}', @p0); " &
                                      "INSERT INTO TBCS_USER_PROFILE (USER_ID, PROFILE_ID) VALUES (1, 1)", False, Search)
        ' Informational lines reach the log only when this is False, and Fired counts one of them.
        SaveConfigValue("LogErrorsOnly", "False")
        ' Removed so that Searches starts out empty for this test.
        File.Delete(Windream_Log)
        Return Start_Main()
    End Function

    ''' <summary>Copies the text while the given X window has the focus and waits for the watcher.</summary>
    Private Sub Copy_In(Window As String, Text As String)
        ' --sync waits until the focus is set, so the foreground process is the intended one when
        ' the clipboard changes.
        Run_Tool("xdotool", "windowfocus --sync " & Window)
        ' Counted before copying so the wait below sees only this copy's entry.
        Dim Before As Integer = Fired()
        Clipboard.SetText(Text)
        ' While watching is paused no entry is expected, so nothing is awaited.
        If MONITORING_ACTIVE Then Assert.True(WaitFor(Function() Fired() > Before, 5))
    End Sub

    Private Function Fired() As Integer
        ' Split gives one piece more than there are entries, e.g. two entries give 3; only
        ' differences are used.
        Return Log_Text().Split({"Clipboard-Watcher fired"}, StringSplitOptions.None).Length
    End Function

    ''' <summary>An xterm, the program that the profile names, and its X window.</summary>
    Private Function Start_Terminal(ByRef Window As String) As Process
        Dim Terminal As Process = Process.Start(New ProcessStartInfo("xterm") With {.UseShellExecute = False})
        ' --sync waits until the terminal has a window; the first id is taken if several are
        ' listed.
        Window = Run_Tool("xdotool", "search --sync --pid " & Terminal.Id).Split(CChar(vbLf))(0)
        Return Terminal
    End Function

    Private Function Searches() As String
        Return If(File.Exists(Windream_Log), File.ReadAllText(Windream_Log), "")
    End Function

    <Fact>
    Public Sub Copy_InTheProfilesProgram_OpensItsSearchWithTheMatch()
        OnUi(Sub()
                 Dim Main As frmMain = Start_With_Profile()
                 Dim Window As String = Nothing
                 Using Terminal As Process = Start_Terminal(Window)
                     Copy_In(Window, "no number")
                     ' No five-digit run in the text, so the profile's regex finds nothing.
                     Assert.Contains("No regex-match for cliboardtext", Log_Text())
                     ' The program's own window has focus, so the log should name an empty process
                     ' and no search opens.
                     Copy_In(Main.Handle.ToString, "Order 54321")
                     Assert.Contains("Process '' not configured!", Log_Text())
                     Assert.Equal("", Searches())
                     Copy_In(Window, "Order 12345")
                     ' "Order 12345" matches \d{5}, and 12345 takes the place of @CLIPBOARD in the
                     ' copy.
                     Assert.True(WaitFor(Function() Searches().Contains("Suche nach: 12345"), 5))
                     Assert.Contains("windream search: " & CURRENT_WD_TEMPSEARCH, Searches())
                     Terminal.Kill()
                 End Using
                 Main.Close()
                 ' Closing the main window deletes the temporary search copies.
                 Assert.False(File.Exists(CURRENT_WD_TEMPSEARCH))
             End Sub)
    End Sub

    <Fact>
    Public Sub CtrlT_PausesAndResumesWatching_AsTheTrayItemDoes()
        OnUi(Sub()
                 Dim Main As frmMain = Start_With_Profile()
                 Dim Window As String = Nothing
                 Using Terminal As Process = Start_Terminal(Window)
                     ' A plain t must not toggle watching; only Ctrl+T does.
                     Run_Tool("xdotool", "key t")
                     Run_Tool("xdotool", "key ctrl+t")
                     Assert.True(WaitFor(Function() Not MONITORING_ACTIVE, 5))
                     Copy_In(Window, "Order 12345")
                     ' A copy while paused brings up a window with this title; it is awaited
                     ' before checking that no search opened.
                     Assert.True(WaitFor(Function() Run_Tool("xdotool", "search --name ""Clipboard-watcher is inactive.""") <> "", 5))
                     Assert.Equal("", Searches())
                     Run_Tool("xdotool", "key ctrl+t")
                     Assert.True(WaitFor(Function() MONITORING_ACTIVE, 5))
                     ' The tray item toggles at once, so no wait is needed, and its label turns to
                     ' the start text.
                     Main.tsmiChangeState.PerformClick()
                     Assert.False(MONITORING_ACTIVE)
                     Assert.Equal("Überwachung Clipboard starten", Main.tsmiChangeState.Text)
                     Main.tsmiChangeState.PerformClick()
                     Assert.True(MONITORING_ACTIVE)
                     Copy_In(Window, "Order 12345")
                     Assert.True(WaitFor(Function() Searches().Contains("Suche nach: 12345"), 5))
                     Terminal.Kill()
                 End Using
                 Main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub Search_MissingFileIsReported_UnicodeWrittenAsUnicode()
        OnUi(Sub()
                 Fresh_Database()
                 CURR_MATCH_RESULT = "12345"
                 ' A missing file gives a message and adds no temporary copy.
                 clsSearch.RUN_WD_SEARCH(Path.Combine(Path.GetTempPath(), "missing.wdf"))
                 Assert.Contains("The windream search file could not be found:", AllMessages())
                 Assert.Empty(TEMP_FILES)
                 Dim Search As String = Path.Combine(Path.GetTempPath(), "unicode-" & Guid.NewGuid.ToString("N") & ".wdf")
                 File.WriteAllText(Search, "Suche nach: @CLIPBOARD", Text.Encoding.Unicode)
                 ' WD_UNICODE selects UTF-16 for both reading and writing; it is reset at once so
                 ' it doesn't reach later tests.
                 WD_UNICODE = True
                 clsSearch.RUN_WD_SEARCH(Search)
                 WD_UNICODE = False
                 Assert.Equal("Suche nach: 12345", File.ReadAllText(CURRENT_WD_TEMPSEARCH, Text.Encoding.Unicode))
                 ' Text written with Encoding.Unicode starts with the byte order mark FF FE.
                 Assert.Equal({&HFF, &HFE}, File.ReadAllBytes(CURRENT_WD_TEMPSEARCH).Take(2).Select(Function(b) CInt(b)).ToArray())
             End Sub)
    End Sub
End Class
