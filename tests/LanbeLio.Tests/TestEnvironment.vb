Imports System.Collections.Concurrent
Imports System.IO
Imports System.Threading

''' <summary>
''' Runs every test on one UI thread, closes the message boxes that the program shows (noting their
''' text and the splash screen's state) and gives each test a fresh database with the current user.
''' </summary>
Friend Module TestEnvironment
    Public ReadOnly Messages As New ConcurrentQueue(Of String)
    Private ReadOnly Handled As New HashSet(Of Form)
    Private Marshaler As Control
    Private Closer As Timer
    Private Dialog_Failure As Exception

    Private Sub Start()
        If Marshaler IsNot Nothing Then Exit Sub
        Dim Ready As New ManualResetEventSlim
        Dim UiThread As New Thread(Sub()
                                       SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
                                       Marshaler = New Control
                                       Marshaler.CreateControl()
                                       Ready.Set()
                                       Application.Run()
                                   End Sub)
        UiThread.IsBackground = True
        UiThread.SetApartmentState(ApartmentState.STA)
        UiThread.Start()
        Ready.Wait()
        Closer = New Timer(AddressOf Close_Message_Boxes, Nothing, 100, 100)
    End Sub

    Private Sub Close_Message_Boxes(state As Object)
        Try
            For Each Open_Form As Form In Application.OpenForms.Cast(Of Form).ToList()
                If Open_Form.GetType.Name <> "MessageBoxForm" OrElse Not Handled.Add(Open_Form) Then Continue For
                Dim Text = Open_Form.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Open_Form)
                For Each Splash As frmSplash In Application.OpenForms.OfType(Of frmSplash)
                    Messages.Enqueue("Splash: " & Splash.ApplicationTitle.Text & " | " & Splash.Version.Text & " | " & Splash.lblStatus.Text)
                Next
                Messages.Enqueue(Text)
                Open_Form.BeginInvoke(New MethodInvoker(AddressOf Open_Form.Close))
            Next
        Catch ex As InvalidOperationException
            ' The list of open forms changed while it was read; the next tick reads it again.
        End Try
    End Sub

    ''' <summary>Runs the test body on the UI thread and hands its failure back.</summary>
    Public Sub OnUi(Body As Action)
        Start()
        Dim Failure As Exception = Nothing
        Dialog_Failure = Nothing
        Marshaler.Invoke(New MethodInvoker(Sub()
                                               Try
                                                   Body()
                                               Catch ex As Exception
                                                   Failure = ex
                                               End Try
                                           End Sub))
        If Failure Is Nothing Then Failure = Dialog_Failure
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>
    ''' Uses the form of type T as a user would once the program has opened it, a dialog say, then
    ''' closes it; a failure in Use fails the test.
    ''' </summary>
    Public Sub When_Open(Of T As Form)(Use As Action(Of T))
        Dim Watch As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Watch.Tick, Sub()
                                   Dim Open_Form As T = Application.OpenForms.OfType(Of T).FirstOrDefault()
                                   If Open_Form Is Nothing OrElse Not Open_Form.Visible Then Exit Sub
                                   Watch.Stop()
                                   Try
                                       Use(Open_Form)
                                   Catch ex As Exception
                                       Dialog_Failure = ex
                                   End Try
                                   If Open_Form.Visible Then Open_Form.Close()
                               End Sub
        Watch.Start()
    End Sub

    Public Function WaitFor(Condition As Func(Of Boolean), Optional Seconds As Integer = 15) As Boolean
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Not Condition() AndAlso Now < Until
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return Condition()
    End Function

    Public Function AllMessages() As String
        Return String.Join(vbLf, Messages)
    End Function

    ''' <summary>
    ''' A database made from the shipped schema, holding the current user with the module, and a
    ''' stored configuration pointing at it; the program's global state starts as at a new start.
    ''' </summary>
    Public Function Fresh_Database(Optional Admin As Boolean = True, Optional Language As String = "de-DE") As String
        Start()
        While Messages.TryDequeue(Nothing) : End While
        ERROR_INIT = Nothing : ESC_Hidden = False : LICENSE_EXPIRED = False : LICENSE_COUNT = 0
        USER_IS_ADMIN = False : MONITORING_ACTIVE = True : LogErrorsOnly = True : TEMP_FILES.Clear()
        Dim Database As String = Path.Combine(Path.GetTempPath(), "lanbelio-test-" & Guid.NewGuid.ToString("N") & ".db")
        File.WriteAllBytes(Database, {})
        Dim Connection As String = "Data Source=" & Database & ";Initial Catalog=LanbeLio;User ID=sa"
        Assert.True(clsDatabase.Init(Connection, False))
        Assert.True(clsDatabase.Execute_non_Query(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql")), False))
        Assert.True(clsDatabase.Execute_non_Query("INSERT INTO TBDD_USER (GUID, USERNAME, LANGUAGE, RECORD_ADMIN) VALUES (1, @p0, @p1, @p2); " &
                                                  "INSERT INTO TBDD_USER_MODULES (USER_ID, MODULE_ID) VALUES (1, 1); " &
                                                  "INSERT INTO TBDD_CLIENT_USER (CLIENT_ID, USER_ID) VALUES (0, 1)", False, Environment.UserName, Language, Admin))
        Call New ClassInit().InitLogger()
        LoadMyConfig()
        SaveConfigValue("MyConnectionString", Connection)
        SaveConfigValue("LogErrorsOnly", "True")
        MyConnectionString = Connection
        Return Connection
    End Function

    Public Function Scalar(SQL As String) As Object
        Return clsDatabase.Execute_Scalar(SQL, False)
    End Function

    Public Function Log_Text() As String
        Return File.ReadAllText(LOGGER_FILEPATH)
    End Function

    ''' <summary>Starts the program's main window as My.Application does and waits for its Shown.</summary>
    Public Function Start_Main() As frmMain
        Dim Main As New frmMain
        Main.Show()
        WaitFor(Function() AllMessages.Contains("As an admin") Or AllMessages.Contains("Application will close now!"), 5)
        Return Main
    End Function

    ''' <summary>Runs an X11 tool (xdotool, xterm) and gives its output.</summary>
    Public Function Run_Tool(Program As String, Arguments As String) As String
        Using Tool As Process = Process.Start(New ProcessStartInfo(Program, Arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Output As String = Tool.StandardOutput.ReadToEnd()
            Tool.WaitForExit()
            Return Output.Trim()
        End Using
    End Function
End Module
