' Shared declarations for the non-client button code: the button states, the window message and
' activation constants the handlers switch on, and user32 imports for a window's device context
' and system colors.
Imports System.Security
Imports System.Runtime.InteropServices

Public Module mdlCommon

    ''' <summary>
    ''' None is zero, the value of an unset field.
    ''' </summary>
    Public Enum NCButtonState As Byte
        None = 0
        Normal = 1
        Hot = 2
        Pressed = 3
        Inactive = 4
    End Enum
    Public Const WM_NCPAINT As Integer = &H85
    Public Const WM_NCMOUSEMOVE As Integer = &HA0
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const WM_NCLBUTTONUP As Integer = &HA2
    Public Const WM_NCLBUTTONDBLCLK As Integer = &HA3
    Public Const WM_NCACTIVATE As Integer = &H86
    Public Const WM_NCMOUSELEAVE As Integer = &H2A2

    Public Const WM_ACTIVATEAPP = &H1C
    Public Const WM_ACTIVATE = 6
    'WParam of WM_ACTIVATE and WM_NCACTIVATE
    Public Const WA_INACTIVE = 0
    Public Const WA_ACTIVE = 1
    Public Const WA_CLICKACTIVE = 2
    Public Const COLOR_ACTIVECAPTION = 2
    ''' <summary>
    ''' Returns a device context for the whole window, caption and borders included, as non-client
    ''' drawing needs.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetWindowDC")> _
    Public Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function
    <DllImport("user32", EntryPoint:="GetSysColor", _
        CharSet:=CharSet.Ansi, ExactSpelling:=True, _
        SetLastError:=True)> _
    Public Function GetSysColor(ByVal nIndex As Integer) As Integer

    End Function
    <DllImport("user32", EntryPoint:="SetSysColors", _
        CharSet:=CharSet.Ansi, ExactSpelling:=True, _
        SetLastError:=True)> _
    Private Function SetSysColors(ByVal nChanges As Integer, ByVal lpSysColor As Integer, ByVal lpColorValues As Integer) As Integer

    End Function

End Module
