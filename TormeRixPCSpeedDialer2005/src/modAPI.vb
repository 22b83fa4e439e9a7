' Declares the Win32 calls used for global hotkeys, atoms and posting messages, plus the modifier
' flags RegisterHotKey expects.
Imports System.Runtime.InteropServices

Module modAPI
    ''' <summary>
    ''' Message posted to the registering window when its hotkey is pressed.
    ''' </summary>
    Public Const WM_HOTKEY As Integer = &H312

    Declare Function RegisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal Id As Integer, <MarshalAs(UnmanagedType.U4)> ByVal fsModifiers As Integer, <MarshalAs(UnmanagedType.U4)> ByVal vkey As Integer) As Boolean
    Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal Id As Integer) As Boolean
    Declare Function PostMessage Lib "user32" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean

    ''' <summary>
    ''' Returns 0 on failure; SetLastError lets Marshal.GetLastWin32Error report why.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="GlobalAddAtom", SetLastError:=True)> _
    Public Function GlobalAddAtom(ByVal lpString As System.Text.StringBuilder) As Int32
    End Function

    <DllImport("kernel32", EntryPoint:="GlobalDeleteAtom", SetLastError:=True)> _
    Public Function GlobalDeleteAtom(ByVal nAtom As Integer) As Int32
    End Function

    <DllImport("user32.dll", EntryPoint:="RegisterWindowMessage")> _
    Public Function RegisterWindowMessage(ByVal lpString As String) As UInt32
    End Function

    ' enum flags for RegisterHotKey
    Public Enum HotkeyModifierFlags
        ''' <summary>
        ''' Values match the Win32 MOD_ constants and can be combined with Or.
        ''' </summary>
        Alt = 1
        Ctrl = 2
        Shift = 4
        Windows = 8
    End Enum
End Module
