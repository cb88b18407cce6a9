Imports System.Runtime.InteropServices

''' <summary>
''' Listens for clipboard updates on a window handle of its own. On each update it notes the process
''' of the foreground window in PROC_PID, PROC_Name and PROC_WindowTitle, then raises Changed.
''' </summary>
Public Class ClipboardWatcher
    Inherits Control

    Private Const WM_CLIPBOARDUPDATE As Integer = &H31D
    Private Shared _Singleton As ClipboardWatcher

    Public Event Changed As EventHandler

    <DllImport("user32.dll")>
    Private Shared Function AddClipboardFormatListener(ByVal hwnd As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll")>
    Private Shared Function RemoveClipboardFormatListener(ByVal hwnd As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll")>
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function
    <DllImport("user32.dll")>
    Private Shared Function GetWindowThreadProcessId(ByVal hwnd As IntPtr, ByRef ProcessId As Integer) As Integer
    End Function

    Public Shared ReadOnly Property Singleton As ClipboardWatcher
        Get
            If _Singleton Is Nothing Then _Singleton = New ClipboardWatcher
            Return _Singleton
        End Get
    End Property

    Private Sub New()
        CreateHandle()
        AddClipboardFormatListener(Handle)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_CLIPBOARDUPDATE Then
            Dim pid As Integer
            GetWindowThreadProcessId(GetForegroundWindow(), pid)
            PROC_PID = pid
            PROC_Name = String.Empty
            PROC_WindowTitle = String.Empty
            Try
                Dim proc As Process = Process.GetProcessById(pid)
                PROC_Name = proc.ProcessName
                PROC_WindowTitle = proc.MainWindowTitle
            Catch ex As Exception
                ' A window without a process id, such as one of Mono's own, leaves the name empty.
            End Try
            RaiseEvent Changed(Me, EventArgs.Empty)
        End If
        MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If IsHandleCreated Then RemoveClipboardFormatListener(Handle)
        _Singleton = Nothing
        MyBase.Dispose(disposing)
    End Sub
End Class
