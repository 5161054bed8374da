Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Module PellaTra_Library

    ''' <summary>
    ''' user32 FindWindow with no class name: the handle of the top-level window whose caption is
    ''' exactly lpWindowName, or IntPtr.Zero when there is none.
    ''' </summary>
    <DllImport("user32", EntryPoint:="FindWindow", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function FindWindowByCaption(ByVal zero As IntPtr, ByVal lpWindowName As String) As IntPtr
    End Function

    Public Delegate Function EnumWindowsProc(ByVal hWnd As IntPtr, ByVal lParam As IntPtr) As Boolean

    ''' <summary>
    ''' user32 EnumWindows, GetWindowText and GetWindowThreadProcessId: the top-level windows, a
    ''' window's caption and the id of the process that owns it.
    ''' </summary>
    <DllImport("user32", EntryPoint:="EnumWindows", SetLastError:=True)>
    Public Function EnumWindows(ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As IntPtr) As Boolean
    End Function

    <DllImport("user32", EntryPoint:="GetWindowText", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function

    <DllImport("user32", EntryPoint:="GetWindowThreadProcessId", SetLastError:=True)>
    Public Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    End Function

    <DllImport("user32", EntryPoint:="ShowWindow", SetLastError:=True)>
    Public Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    End Function

    <DllImport("user32", EntryPoint:="SetForegroundWindow", SetLastError:=True)>
    Public Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32", EntryPoint:="SetWindowPos", SetLastError:=True)>
    Private Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer,
                                  ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean
    End Function

    ''' <summary>
    ''' Puts the window at the bottom of the z-order (HWND_BOTTOM) and keeps its size, place and
    ''' focus (SWP_NOSIZE Or SWP_NOMOVE Or SWP_NOACTIVATE). Callers pass an IntPtr or a Long.
    ''' </summary>
    Public Sub SetWindowBottom(ByVal hWnd As Long)
        SetWindowPos(New IntPtr(hWnd), New IntPtr(1), 0, 0, 0, 0, &H13UI)
    End Sub

    Public Const STD_OUTPUT_HANDLE As Integer = -11
    Public Const GenericRead As UInteger = &H80000000UI
    Public Const GenericWrite As UInteger = &H40000000UI
    Public Const FileShareWrite As UInteger = &H2UI

    <DllImport("kernel32", EntryPoint:="GetStdHandle", SetLastError:=True)>
    Public Function GetStdHandle(ByVal nStdHandle As Integer) As IntPtr
    End Function

    <DllImport("kernel32", EntryPoint:="CreateFile", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As UInteger, ByVal dwShareMode As UInteger,
                               ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As UInteger,
                               ByVal dwFlagsAndAttributes As UInteger, ByVal hTemplateFile As IntPtr) As IntPtr
    End Function

    <DllImport("kernel32", EntryPoint:="SetStdHandle", SetLastError:=True)>
    Public Function SetStdHandle(ByVal nStdHandle As Integer, ByVal hHandle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Audiodevice.dll, which the updater copies beside the launcher. Device indexes start at 0;
    ''' GetAudioDeviceNameEx returns 0 for an index without a device.
    ''' </summary>
    <DllImport("Audiodevice.dll", CharSet:=CharSet.Auto)>
    Public Function GetNumberOfAudioDeviceEx() As Integer
    End Function

    <DllImport("Audiodevice.dll", CharSet:=CharSet.Auto)>
    Public Function GetAudioDeviceNameEx(ByVal index As Integer, ByVal name As StringBuilder) As Integer
    End Function

    <DllImport("Audiodevice.dll", CharSet:=CharSet.Auto)>
    Public Function SetDefaultAudioByNameEx(ByVal name As StringBuilder) As Integer
    End Function

    <DllImport("Audiodevice.dll", CharSet:=CharSet.Auto)>
    Public Function GetDefaultAudioByNameEx(ByVal name As StringBuilder) As Integer
    End Function

    <DllImport("Audiodevice.dll", CharSet:=CharSet.Auto)>
    Public Function RollingDefaultAudio() As Integer
    End Function

End Module
