Imports System.Net
Imports System.Threading
Imports System.Runtime.Serialization.Formatters.Binary
Imports Newtonsoft.Json
Imports System.Data.SqlTypes
Imports System.Web
Imports Ionic.Zip
Imports System.Runtime.InteropServices
Imports System.Management
Imports OpenQA.Selenium
Imports SeleniumExtras
Imports SeleniumExtras.WaitHelpers
Imports InputHelper
Imports InputHelper.Mouse
Imports OpenQA.Selenium.Chrome
Imports System.Security.Permissions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")> _
Partial Public Class frmMLauncher
    Inherits System.Windows.Forms.Form

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These process fields all start as Nothing, so code that reads one has to test for Nothing
    ''' first.
    ''' </summary>
    Dim pNetflixProcess As Process = Nothing
    Dim pCookieProcess As Process = Nothing
    Dim pFreeMovieProcess As Process = Nothing
    Dim pWavveProcess As Process = Nothing
    Private mLbuttonPressed As Boolean = False
    Private pUtubeProcess As Process = Nothing
    ''' <summary>
    ''' The Thread object is built during field initialization, before the constructor body runs.
    ''' ProcessRequests only executes once Start is called, and a Thread can be started just once.
    ''' </summary>
    Dim ProcessRequestsThread As New Thread(AddressOf ProcessRequests)
    Dim bHttpedException As Boolean = False
    Dim bDockedFinished As Boolean = False
    Dim bCrossThread As Boolean = False
    Dim bIdChecking As Boolean = False
    Dim tempWavveonTitle As String = ""
    Dim tempOttClip As String = ""
    Dim hidelength As Integer = 0
    Dim scrollobj As textScroll
    Dim strMovieNewsTitle As String
    Dim ottVar As New Dictionary(Of String, String)
    Dim DEBUG_C1 As Integer = 0
    ''' <summary>
    ''' The value is captured when the form instance is created, not when the first failed password
    ''' happens.
    ''' </summary>
    Dim lastFailPasswordOccured As DateTime = Now
    Dim lastFailPasswordUserid As String
    Dim passwordresetcounter As Integer = 0
    Dim strEmergencyUrl As String = ""
    Dim WebServiceProcessId As UInteger = 0
    Dim bWebServiceLaunched As Boolean = False
    Dim gErrMessage As String
    Dim gLockTime As DateTime = New DateTime(2000, 1, 1, 12, 0, 0)
    ''' <summary>
    ''' The list is declared but never created here, so it is Nothing until assigned and calling Add
    ''' on it before then throws.
    ''' </summary>
    Dim GlobalBrowsePid As List(Of Integer)
    Dim isPinLoginbusy As Boolean = False
    Dim currentbtnpage As Integer = 1

    Public blockMouseclick As Boolean = False
    Dim WebDriverProfileCount As Integer = 0

    ''' <summary>
    ''' This starts one day before form creation. For example, at 10:00 it holds 10:00 of the
    ''' previous day, so any elapsed-time test of up to 24 hours against it is already met at
    ''' startup.
    ''' </summary>
    Dim GlobalTimelock As DateTime = DateTime.Now.AddDays(-1)
    Const MAX_CPU_UASGE As Integer = 90

    Dim watchedcontents As New List(Of String)

    ''' <summary>
    ''' The listener thread and the worker threads share the members from here to _sem. Queue(Of T)
    ''' is not synchronized, so every enqueue and dequeue on _queue across these threads needs a
    ''' common lock.
    ''' </summary>
    Private _listener As System.Net.HttpListener
    Private _workers As New List(Of Thread)
    Private _stop, _ready As ManualResetEvent
    Private _queue As Queue(Of System.Net.HttpListenerContext)
    ''' <summary>
    ''' The initial count is 1 and the maximum is 4. Only one WaitOne succeeds until Release is
    ''' called, and releasing past a count of 4 throws SemaphoreFullException.
    ''' </summary>
    Private _sem As New Semaphore(1, 4)

    ''' <summary>
    ''' Moves a window under a new parent window. It returns the previous parent, or IntPtr.Zero on
    ''' failure, and SetLastError lets Marshal.GetLastWin32Error report the cause.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SetParent", _
CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SetParent(ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' Expects a process handle, not a window handle or an id, and returns 0 when the handle is
    ''' invalid.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="GetProcessId", _
    CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Public Shared Function GetProcessId(ByVal process As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Asks COM to unload DLLs in this process that no longer have live objects.
    ''' </summary>
    <DllImport("ole32.dll")> _
    Private Shared Sub CoFreeUnusedLibraries()
    End Sub

    ''' <summary>
    ''' Removes one URL's entry from the WinINet cache that the WebBrowser control reads. It returns
    ''' False when there is no such entry or the call fails.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("wininet.dll", SetLastError:=True)> _
    Private Shared Function DeleteUrlCacheEntry(ByVal lpszUrlName As String) As Boolean
    End Function

    ''' <summary>
    ''' InitializeComponent creates and lays out the WithEvents controls, so nothing may touch them
    ''' before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, and managed objects such
            ' as the container are left alone; components is Nothing when the designer added no
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base form's cleanup still runs even if disposing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
