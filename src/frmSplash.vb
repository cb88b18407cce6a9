Public NotInheritable Class frmSplash
    ''' <summary>
    ''' Number of steps CalcProgress spreads 0-100 over; a step equal to this value maps to 100.
    ''' </summary>
    Dim InitSteps As Integer = 6
    Dim bw As New System.ComponentModel.BackgroundWorker
    Dim mainForm As Form

    Private Sub frmSplash_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub


    Private Sub frmSplash_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Only records the request in the shared ESC_Hidden flag; nothing here hides the form.
        If e.KeyCode = Keys.Escape Then ESC_Hidden = True
    End Sub

    Private Sub frmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Legen Sie beim Starten der Anwendung die Texte wie im Fall von Anwendung, Version und Copyright programmgesteuert fest,
        ' indem Sie die Datenelemente von My.Application.Info abrufen.
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ' An empty Title falls back to the assembly name without any extension.
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Version.Text = System.String.Format("Version {0}", My.Application.Info.Version.ToString)
        Copyright.Text = My.Application.Info.Copyright & " " & My.Application.Info.CompanyName

        ' Initialisieren Sie Zusätzliches aus dem Splash-Screen.
        Me.BringToFront()
        InitProgram()
    End Sub

    Private Sub InitProgram()
        bw.WorkerReportsProgress = True
        AddHandler bw.DoWork, AddressOf bw_DoWork
        AddHandler bw.ProgressChanged, AddressOf bw_ProgressChanged
        AddHandler bw.RunWorkerCompleted, AddressOf bw_RunWorkerCompleted
        bw.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Returns a Double typed as Object; ReportProgress converts it to Integer by rounding, so with
    ''' 6 steps step 1 gives 16.67 -&gt; 17, step 4 gives 66.67 -&gt; 67 and step 6 gives 100.
    ''' </summary>
    Private Function CalcProgress(_step As Integer)
        Return _step * (100.0 / InitSteps)
    End Function

    Private Sub bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Try
            Dim instance_InitProgram As New ClassInit
            bw.ReportProgress((CalcProgress(1)), "Initializing Logger")
            instance_InitProgram.InitLogger()

            ' The half-second pauses do no work; they keep each caption on screen long enough to
            ' read.
            Threading.Thread.Sleep(500)
            bw.ReportProgress((CalcProgress(2)), "Initializing Database")
            instance_InitProgram.InitBasics()

            'Prepare Database
            If instance_InitProgram.InitDatabase = True Then
                Threading.Thread.Sleep(500)
                bw.ReportProgress((CalcProgress(4)), "Initializing User-Configuration")
                ' A False result records the user error, but the frontend step is still reported
                ' afterwards.
                If ClassInit.InitUserLogin("") = False Then
                    ERROR_INIT = "INVALID USER"
                End If

                Threading.Thread.Sleep(500)
                bw.ReportProgress((CalcProgress(6)), "Initializing Frontend")
                Threading.Thread.Sleep(500)
            Else
                ' A database failure skips the user and frontend steps, so the bar stays at the
                ' database caption.
                ERROR_INIT = "DATABASE"
            End If
        Catch ex As Exception
            ERROR_INIT = "UNEXPECTED"
            MsgBox("Unexpected Error in bw_DoWork: " & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub bw_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
        ' Raised on the thread that started the worker, so the controls can be set directly.
        pbStatus.Value = e.ProgressPercentage
        lblStatus.Text = e.UserState.ToString
    End Sub

    Private Sub bw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' DoWork catches its own exceptions into ERROR_INIT, so e.Error only sees what escapes
        ' that handler.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Critical, "Unexpected Error in frmSplash")
            Application.Exit()
        End If
        Close()
    End Sub
End Class
