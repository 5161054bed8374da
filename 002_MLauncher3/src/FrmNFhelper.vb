Imports SeleniumExtras.WaitHelpers
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support
Imports OpenQA.Selenium.Support.UI

''' <summary>
''' A code-entry dialog that collects an eight-digit code, plus a four-digit number when bisAdmin is
''' set, one digit per text box. Load positions the form next to frmMLauncher, hides the number row
''' for non-admins, and clears the code boxes. The key handlers then accept digits only and move
''' focus forward as the user types. The OK button enables only once every box is filled. Because
''' btOK carries DialogResult.OK, the caller reads PinValue and RNValue after the dialog closes.
''' </summary>
Public Class FrmNFhelper

    ' 사용자가 입력한 PIN 번호
    Public ReadOnly Property PinValue As String
        Get
            ' Joins the boxes in order, so "1","2",…,"8" gives "12345678"; the hyphen label is not
            ' part of the value.
            Return TextPin1.Text & TextPin2.Text & TextPin3.Text & TextPin4.Text & TextPin5.Text &
                   TextPin6.Text & TextPin7.Text & TextPin8.Text
        End Get
    End Property

    ' 사용자가 입력한 리모넷 연결번호
    Public ReadOnly Property RNValue As String
        Get
            Return TextRN1.Text & TextRN2.Text & TextRN3.Text & TextRN4.Text
        End Get
    End Property

    ' PIN 번호에 숫자만 입력할 수 있게 함
    Private Sub TextPin1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) _
        Handles TextPin4.KeyPress, TextPin3.KeyPress, TextPin2.KeyPress, TextPin8.KeyPress, TextPin7.KeyPress, TextPin6.KeyPress, TextPin5.KeyPress, TextPin1.KeyPress
        ' Control characters such as Backspace pass through and keep the focus; anything else that
        ' is not a digit is discarded.
        If (Char.IsDigit(e.KeyChar) = False) And (Char.IsControl(e.KeyChar) = False) Then
            e.Handled = True
        ElseIf Char.IsDigit(e.KeyChar) Then
            ' Focus follows tab order, so TextPin8 (tab 8) hands off to TextRN1 (tab 9), and
            ' TextRN4 hands off to btOK.
            Me.GetNextControl(DirectCast(sender, Control), True).Focus()
        End If
    End Sub

    ' TextBox에 포커스가 들어왔을 때 텍스트 선택
    Private Sub TextPin1_Enter(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextPin2.Enter, TextPin1.Enter, TextPin3.Enter, TextPin4.Enter, TextPin5.Enter, TextPin6.Enter, TextPin7.Enter, TextPin8.Enter
        ' MaxLength is 1, so a filled box would reject a new keystroke unless its digit is
        ' selected and replaced.
        sender.SelectALl()
    End Sub

    Private Sub FrmNFhelper_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Non-admins lose the number row, and the form shrinks to 133 pixels with the buttons
        ' moved up to fit.
        If bisAdmin = False Then
            TextRN1.Visible = False
            TextRN2.Visible = False
            TextRN3.Visible = False
            TextRN4.Visible = False
            Label4.Visible = False
            Me.Height = 133

            btOK.Top = 106
            btCancel.Top = 106

        End If

        ' The dialog sits directly above the launcher. With the launcher at Top 100 and a height
        ' of 133, the result is -33, so the fallback places it directly below the launcher instead.
        Me.Left = frmMLauncher.Left
        Me.Top = frmMLauncher.Top - Me.Height
        If Me.Top < 0 Then
            Me.Top = frmMLauncher.Top + frmMLauncher.Height
        End If

        ' AutoSize must be off first; a single-line TextBox with AutoSize on ignores an explicit
        ' Height.
        btOK.Enabled = False
        TextPin1.AutoSize = False
        TextPin2.AutoSize = False
        TextPin3.AutoSize = False
        TextPin4.AutoSize = False

        TextPin5.AutoSize = False
        TextPin6.AutoSize = False
        TextPin7.AutoSize = False
        TextPin8.AutoSize = False

        TextPin1.Height = 36
        TextPin2.Height = 36
        TextPin3.Height = 36
        TextPin4.Height = 36
        TextPin5.Height = 36
        TextPin6.Height = 36
        TextPin7.Height = 36
        TextPin8.Height = 36

        TextRN1.AutoSize = False
        TextRN2.AutoSize = False
        TextRN3.AutoSize = False
        TextRN4.AutoSize = False

        TextRN1.Height = 30
        TextRN2.Height = 30
        TextRN3.Height = 30
        TextRN4.Height = 30

        ' The number boxes start at "0" so they never count as empty, which keeps OK reachable
        ' when they are hidden.
        TextRN1.Text = "0"
        TextRN2.Text = "0"
        TextRN3.Text = "0"
        TextRN4.Text = "0"

        ' The code boxes start empty, overriding the designer's "0", so OK stays disabled until
        ' all eight digits are typed.
        TextPin1.Text = ""
        TextPin2.Text = ""
        TextPin3.Text = ""
        TextPin4.Text = ""
        TextPin5.Text = ""
        TextPin6.Text = ""
        TextPin7.Text = ""
        TextPin8.Text = ""

        TextPin1.Focus()

    End Sub

    Private Sub TextPin1_Click(sender As Object, e As EventArgs) _
        Handles TextPin4.Click, TextPin3.Click, TextPin2.Click, TextPin8.Click, TextPin7.Click, TextPin6.Click, TextPin5.Click, TextPin1.Click
        sender.selectAll
    End Sub

    Private Sub FrmNFhelper_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Focus requested during Load does not take effect before the form is visible, so it is
        ' repeated here.
        TextPin1.focus
    End Sub

    Private Sub TextPin1_KeyUp(sender As Object, e As KeyEventArgs) _
        Handles TextPin4.KeyUp, TextPin3.KeyUp, TextPin2.KeyUp, TextPin8.KeyUp, TextPin7.KeyUp, TextPin6.KeyUp, TextPin5.KeyUp, TextPin1.KeyUp

        ' This runs on KeyUp because the typed character is already in Text by then. Any one empty
        ' box among the twelve disables OK.
        If TextRN1.Text = "" Or TextRN2.Text = "" Or TextRN3.Text = "" Or TextRN4.Text = "" Or TextPin1.Text = "" Or TextPin2.Text = "" Or TextPin3.Text = "" Or TextPin4.Text = "" Or TextPin5.Text = "" Or TextPin6.Text = "" Or TextPin7.Text = "" Or TextPin8.Text = "" Then
            btOK.Enabled = False
        Else
            btOK.Enabled = True
        End If


    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        Dim vURL As String = "https://pellatra.example/redirect.php?msgno=m001"
        Dim vChromePath As String = getBrowserPath()

        Dim vhand As IntPtr

        If vChromePath = "" Then
            Try
                ' With no browser path available, the URL goes to the shell's default handler, and
                ' any failure is silently ignored.
                Process.Start(vURL)
            Catch ex As Exception

            End Try
        Else

            Dim myProcessInfo As ProcessStartInfo = New ProcessStartInfo(vChromePath, "--app=" & vURL)

            ' If a window with this caption already exists, it is restored and brought forward
            ' instead of opening a second one.
            vhand = FindWindowByCaption(IntPtr.Zero, "TV에서 넷플릭스 로그인")

            If vhand = IntPtr.Zero Then
                Process.Start(myProcessInfo)
            Else
                ShowWindow(vhand, 9)
                SetForegroundWindow(vhand)
            End If

        End If
    End Sub

    Private Sub TextRN1_Click(sender As Object, e As EventArgs) _
        Handles TextRN4.Click, TextRN3.Click, TextRN2.Click, TextRN1.Click
        sender.selectAll
    End Sub

    Private Sub TextRN1_Enter(sender As Object, e As EventArgs) _
        Handles TextRN1.Enter, TextRN2.Enter, TextRN3.Enter, TextRN4.Enter
        sender.SelectALl()
    End Sub

    Private Sub TextRN1_KeyPress(sender As Object, e As KeyPressEventArgs) _
        Handles TextRN4.KeyPress, TextRN3.KeyPress, TextRN2.KeyPress, TextRN1.KeyPress
        If (Char.IsDigit(e.KeyChar) = False) And (Char.IsControl(e.KeyChar) = False) Then
            e.Handled = True
        Else
            Me.GetNextControl(DirectCast(sender, Control), True).Focus()
        End If
    End Sub

    Private Sub TextRN1_KeyUp(sender As Object, e As KeyEventArgs) _
        Handles TextRN4.KeyUp, TextRN3.KeyUp, TextRN2.KeyUp, TextRN1.KeyUp

        If TextRN1.Text = "" Or TextRN2.Text = "" Or TextRN3.Text = "" Or TextRN4.Text = "" Or TextPin1.Text = "" Or TextPin2.Text = "" Or TextPin3.Text = "" Or TextPin4.Text = "" Or TextPin5.Text = "" Or TextPin6.Text = "" Or TextPin7.Text = "" Or TextPin8.Text = "" Then
            btOK.Enabled = False
        Else
            btOK.Enabled = True
        End If

    End Sub

    Private Sub btOK_Click(sender As Object, e As EventArgs) Handles btOK.Click


    End Sub

    ''' <summary>
    ''' In the helper window that the launcher opened with the room's Netflix ticket, types PinValue into the TV
    ''' sign-in page and sends it, then shows the page's answer (class "ok" when the TV is signed in) and closes
    ''' the window.
    ''' </summary>
    Public Sub SignInTv(driver As IWebDriver)
        Const title As String = "TV에서 넷플릭스 로그인"
        Try
            Dim wait As New WebDriverWait(driver, TimeSpan.FromSeconds(30))
            wait.Until(ExpectedConditions.ElementIsVisible(By.Name("code"))).SendKeys(PinValue)
            driver.FindElement(By.CssSelector("[type=submit]")).Click()
            Dim result As IWebElement = wait.Until(ExpectedConditions.ElementIsVisible(By.Id("result")))
            MsgBox(result.Text, IIf(result.GetAttribute("class") = "ok", MsgBoxStyle.Information, MsgBoxStyle.Exclamation), title)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, title)
        Finally
            driver.Quit()
        End Try
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        ' Asks for confirmation first; restart is called only when the user answers OK.
        If MsgBox("재 실행 하시겠습니까?", MsgBoxStyle.OkCancel, "무비넷 x eldelor") = vbOK Then
            restart()
        End If

    End Sub
End Class
