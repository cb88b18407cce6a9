Imports System.Runtime.InteropServices

''' <summary>
''' Registers global hotkeys for a form's window and raises HotKeyPressed when one is pressed. Also
''' loads the clipboard profiles of the signed-in user.
''' </summary>
Public Class clsHotkey
    Implements IMessageFilter

    Private Const WM_HOTKEY As Integer = &H312
    Private ReadOnly _form As Form
    Private _hwnd As IntPtr

    Public Event HotKeyPressed(ByVal HotKeyID As String)

    Public Enum MODKEY As Integer
        MOD_ALT = 1
        MOD_CONTROL = 2
        MOD_SHIFT = 4
        MOD_WIN = 8
    End Enum

    <DllImport("user32.dll")>
    Private Shared Function RegisterHotKey(ByVal hwnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    End Function
    <DllImport("user32.dll")>
    Private Shared Function UnregisterHotKey(ByVal hwnd As IntPtr, ByVal id As Integer) As Boolean
    End Function

    Public Sub New(ByVal form As Form)
        _form = form
    End Sub

    Public Sub AddHotKey(ByVal Key As Keys, ByVal Modifier As MODKEY, ByVal HotKeyID As Integer)
        _hwnd = _form.Handle
        If RegisterHotKey(_hwnd, HotKeyID, Modifier, Key) Then
            Application.AddMessageFilter(Me)
        Else
            clsLogger.Add("Hotkey " & Modifier.ToString & "+" & Key.ToString & " could not be registered", True)
        End If
    End Sub

    Public Sub RemoveHotKey(ByVal HotKeyID As Integer)
        Application.RemoveMessageFilter(Me)
        UnregisterHotKey(_hwnd, HotKeyID)
    End Sub

    ''' <summary>WM_HOTKEY is posted to the window that the hotkey was registered for; its wParam is the hotkey's id.</summary>
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.Msg = WM_HOTKEY AndAlso m.HWnd = _hwnd Then
            RaiseEvent HotKeyPressed(m.WParam.ToString)
            Return True
        End If
        Return False
    End Function

    ''' <summary>Fills DT_USER_PROFILES with the profiles linked to USER_GUID.</summary>
    Public Shared Sub Refresh_Profile_Links()
        DT_USER_PROFILES = clsDatabase.Return_Datatable("SELECT T.PROC_NAME, T.REGEX_EXPRESSION, T.WD_SEARCH FROM TBCS_PROFILES T, TBCS_USER_PROFILE T1 " &
                                                        "WHERE T1.PROFILE_ID = T.GUID AND T1.USER_ID = @p0 ORDER BY T.GUID", True, USER_GUID)
    End Sub
End Class
