Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports System.Web.HttpUtility
Imports System.Drawing
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Module PellaTra_Library


    <StructLayout(LayoutKind.Sequential)>
    Private Structure NativeMessage
        Public handle As IntPtr
        Public msg As UInteger
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInteger
        Public p As Point
    End Structure

    Public Delegate Sub ExitHandler()

    ' Structure defining RECT (bounds of the window)
    <StructLayout(LayoutKind.Sequential)>
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    Public Enum windowMessages As UInteger
        WM_LBUTTONDOWN = &H201UI
        WM_LBUTTONUP = &H202UI
    End Enum

    ''' <summary>
    ''' restart appends "\UpdateMlauncher.exe" to this value, so it must hold the install folder
    ''' without a trailing backslash and be set before restart is called.
    ''' </summary>
    Public strInstalledLocation As String

    ''' <summary>
    ''' Runs a WMI query on Win32_Process and returns the ParentProcessId of the first row. For
    ''' example, 4321 becomes "... WHERE ProcessId = 4321". Because the id is an Integer, only
    ''' digits are concatenated into the query. The function also falls through to -1 when no
    ''' process has that id.
    ''' </summary>
    Function GetParentProcessId(processId As Integer) As Integer
        Try
            Dim query As String = "SELECT ParentProcessId FROM Win32_Process WHERE ProcessId = " & processId
            Using searcher As New Management.ManagementObjectSearcher(query)
                ' Returning from inside the loop still disposes the searcher through Using.
                For Each obj As Management.ManagementObject In searcher.Get()
                    Return Convert.ToInt32(obj("ParentProcessId"))
                Next
            End Using
        Catch ex As Exception
            ' The error is only written to the console, so a caller can tell failure apart only by
            ' the -1 result.
            Console.WriteLine("오류: " & ex.Message)
        End Try

        Return -1 ' 실패 시 -1 반환
    End Function

    Public Structure TCookie
        Public url As String
        Public cookies() As Object
        Public clip As String
        Public mainkey As String
        Public removekey As String
    End Structure

    ''' <summary>
    ''' This is a value type, so assigning it or reading it out of a list or array gives a copy.
    ''' Field changes made on that copy are not seen by the stored element unless it is written
    ''' back.
    ''' </summary>
    Public Structure TCookiesSite
        Public sitekname As String
        Public sitetitle As String
        Public siteurl As String
        Public cookieurl As String
        Public cookies As String
        Public cleancookies As String
        Public applicationid As String
        Public bsubscriber As Boolean
        Public bguest As Boolean
        Public bsessions As Boolean
        Public logopath As String
        Public bbtnenable As Boolean
        Public tag As String
        Public bassigned As Boolean
        Public cloudserver As String
        Public seqid As String
        Public tooltip As String
        Public id As String
        Public pw As String
        Public userloginid As String
        Public passwordid As String
        Public selector As String
        Public retrycounter As Integer
        Public bAutoset As Boolean        'id/pw
        Public bidnotify As Boolean
        Public nickname As String

        Public resetCookie As String
        Public rank As Boolean
        Public bbusy As Boolean
        'watching
        Public idlestart As DateTime
        Public windowid As String
        Public bautologout As Boolean

        Public lastFailUserid As String 'id/pw matching fail userid
        Public prevFailUserid As String 'id/pw previous matching fail userid
        Public state As String
        Public launchtime As DateTime
        Public lockcount As Integer
        Public pid As Long
        Public lastwatching As DateTime
        Public manualtry As Boolean

        Public EmergencyMode As Boolean 'perode error mode setup
        Public RepairMode As Boolean 'enable reset setup
        Public EmergencyUrl As String
        Public EmergencyXY As String

        Public ShareTicket As Boolean

        Public bHelper As Boolean
        Public PinRoomNumber As String
    End Structure

    ''' <summary>
    ''' The explicit values keep integer-to-enum casts fixed if members are reordered.
    ''' </summary>
    Public Enum Ottsite
        WAVVE = 0
        NETFLIX = 1
        TVING = 2
        DISNEYPLUS = 3
        ONGI = 4
        ETC = 5
    End Enum

    ''' <summary>
    ''' Flags such as autologout, autoset, idnotify and emergency are strings here, while their
    ''' counterparts in TCookiesSite are Boolean.
    ''' </summary>
    Public Structure TJsoncontext
        Public sessions As TCookie
        Public appid As String
        Public cookieid As String
        Public cookiepw As String
        Public cookieselector As String
        Public userloginid As String
        Public autologout As String
        Public passwordid As String
        Public autoset As String
        Public nickname As String
        Public idnotify As String
        Public emergency As String
    End Structure

    Public Structure TFreeSite
        Public siteurl As String
        Public caption As String
        Public logopath As String
        Public tooltip As String
        Public secret As String
    End Structure

    ''' <summary>
    ''' The updater must be started before Kill, because Kill ends this process immediately, and no
    ''' closing handlers or Finally blocks run afterwards. If Process.Start throws, for example
    ''' because the file is missing, Kill is never reached and the launcher keeps running.
    ''' </summary>
    Public Sub restart()
        Dim currentProcess As Process = Process.GetCurrentProcess()

        ' 프로세스 재시작
        Process.Start(strInstalledLocation & "\UpdateMlauncher.exe")
        ' 현재 프로세스 종료
        currentProcess.Kill()
    End Sub

End Module

' 스크롤 텍스트 객체
Public Class textScroll
    Private label1 As Label
    ''' <summary>
    ''' The class never subscribes to this timer's Tick event, so a frame advances only when its
    ''' Tick method is called.
    ''' </summary>
    Private timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' One precomputed frame per character of the label text, indexed by the starting character.
    ''' </summary>
    Private mystrings() As String
    ''' <summary>
    ''' -1 means "before the first frame". Tick increments before reading, so the first frame shown
    ''' is index 0.
    ''' </summary>
    Private position As Integer
    Private stype As Integer

    ''' <summary>
    ''' For empty label text, ReDim with -1 gives an empty array, and neither builder loop runs. Any
    ''' method value other than 1 selects the rotating style.
    ''' </summary>
    Public Sub New(ByRef lobj As Label, ByRef tobj As System.Windows.Forms.Timer, method As Integer)
        label1 = lobj
        timer1 = tobj
        position = -1
        stype = method
        ReDim mystrings(label1.Text.Length - 1)
        If method = 1 Then
            Me.ScrollType1(label1.Text)
        Else
            Me.ScrollType2(label1.Text)
        End If
    End Sub

    ''' <summary>
    ''' The interval is in milliseconds, so the default of 75 gives about 13 frames per second.
    ''' </summary>
    Public Sub startscroll(Optional interval As Integer = 75)
        timer1.Interval = interval
        timer1.Enabled = True
        timer1.Start()
    End Sub

    Public Sub stopscroll()
        timer1.Stop()
    End Sub

    ''' <summary>
    ''' Frame x is the text from character x onward, so "ABC" yields "ABC", "BC", "C" and the text
    ''' drains off to the left.
    ''' </summary>
    Private Sub ScrollType1(ByVal someString As String)
        ' NOTE: here I setup an array to hold each character
        Dim x As Integer
        For x = 0 To UBound(mystrings)
            Dim s As String = ""
            s = someString.Substring(x)
            mystrings(x) = s
        Next
    End Sub

    ''' <summary>
    ''' Frame x rotates the text left by x, with a space marking the seam, so "ABC" yields "ABC ",
    ''' "BC A", "C AB" and then repeats.
    ''' </summary>
    Private Sub ScrollType2(ByVal someString As String)
        ' NOTE: here I setup an array to hold each character
        Dim x As Integer
        For x = 0 To UBound(mystrings)
            Dim s As String = ""
            s = someString.Substring(x) + " " + someString.Substring(0, x)
            mystrings(x) = s
        Next
    End Sub


    ''' <summary>
    ''' The frames are rebuilt in the style chosen at construction, and position goes back to -1 so
    ''' the next Tick shows frame 0 of the new text. The timer is restarted even if stopscroll had
    ''' been called.
    ''' </summary>
    Public Sub chgscrolltext(news As String)
        timer1.Stop()
        label1.Text = news
        ReDim mystrings(label1.Text.Length - 1)
        If stype = 1 Then
            Me.ScrollType1(label1.Text)
        Else
            Me.ScrollType2(label1.Text)
        End If
        If position >= UBound(mystrings) Then
            position = -1
        End If
        position = -1
        timer1.Start()
    End Sub

    ''' <summary>
    ''' With three frames, x is 2: positions 0, 1 and 2 are shown, and then position is reset to -1
    ''' so the cycle restarts. For empty text, index 0 is out of range, the Catch resets position,
    ''' and the label keeps its text.
    ''' </summary>
    Public Sub Tick()
        position += 1
        Dim x As Integer
        x = UBound(mystrings)
        Try
            Dim PrintMeString As String
            PrintMeString = mystrings(position)
            label1.Text = PrintMeString
            If position = x Then
                position = -1
            End If
        Catch
            position = -1
        End Try
    End Sub
End Class
