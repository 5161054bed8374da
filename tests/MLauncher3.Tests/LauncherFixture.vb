' The launcher as the program runs it: frmMLauncher on its own UI thread (Application.Run), started from
' the install folder (PCOTT_INSTALL_DIR, which holds chromedriver.exe) with the user's folder that scripts/test.sh
' lays out (USERPROFILE), against the stand-in server that it starts, for a room that the fixture registers first
' (motel 1001, room 301), on the motel's admin PC (a counter.ini beside the launcher).
' Tests call the form's members on its UI thread with Run, and answer its modal dialogs with Answering.
Public Class LauncherFixture
    Implements IDisposable

    Public Form As frmMLauncher
    Private ReadOnly ui As Thread

    Public Sub New()
        Environment.CurrentDirectory = Environment.GetEnvironmentVariable("PCOTT_INSTALL_DIR")
        File.WriteAllText("counter.ini", "")
        ReadConfirmStatus()
        MotelRegister("1001", "301", "1234")
        OttRegister("1001", "301")
        Dim shown As New ManualResetEvent(False)
        ui = New Thread(Sub()
                            Form = New frmMLauncher()
                            AddHandler Form.Shown, Sub() shown.Set()
                            Application.Run(Form)
                        End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(shown.WaitOne(180000), "the launcher did not start")
    End Sub

    ' Runs f on the launcher's UI thread.
    Public Function Run(Of T)(f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function
    Public Sub Run(f As Action)
        Form.Invoke(f)
    End Sub

    ' Calls the form's member name (private ones too) on its UI thread.
    Public Function CallMember(name As String, ParamArray args() As Object) As Object
        Dim m As MethodInfo = GetType(frmMLauncher).GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return Run(Function() m.Invoke(Form, args))
    End Function

    ' Runs f on the UI thread while the topmost modal dialog is answered as a user would: a message box gets OK,
    ' a password dialog gets typed, then OK; another dialog gets a click on the button that fill returns for it
    ' (none: it is left alone), or is closed when there is no fill. Returns what the message boxes and the closed
    ' dialogs showed (caption: text).
    Public Function Answering(typed As String, f As Action, Optional fill As Func(Of Form, Button) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Run(Sub()
                Dim t As New System.Windows.Forms.Timer With {.Interval = 300}
                AddHandler t.Tick, Sub()
                                       Dim dlg As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(d) d.Modal)
                                       If dlg Is Nothing Then Return
                                       Dim msg = dlg.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       If msg IsNot Nothing Then
                                           seen.Add(dlg.Text & ": " & msg.GetValue(dlg))
                                           dlg.DialogResult = DialogResult.OK
                                       ElseIf TypeOf dlg Is frmPassword Then
                                           dlg.Controls.OfType(Of TextBox)().First().Text = typed
                                           dlg.AcceptButton.PerformClick()
                                       ElseIf fill IsNot Nothing Then
                                           Dim b As Button = fill(dlg)
                                           If b IsNot Nothing Then dlg.BeginInvoke(Sub() b.PerformClick())
                                       Else
                                           seen.Add(dlg.Text & ": ")
                                           dlg.Close()
                                       End If
                                   End Sub
                t.Start()
                Try
                    f()
                Finally
                    t.Stop()
                End Try
            End Sub)
        Return seen
    End Function

    ' Saves the stand-in's admin page for this room: the room's services and, with admin=Y, the motel's admin PC mark.
    Public Shared Sub PostAdminPage(form As String)
        Using wc As New Net.WebClient()
            wc.Headers(Net.HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
            wc.UploadString(strAdminHome, form)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Form.Invoke(Sub() Form.Close())
        Catch ex As Exception
        End Try
        ui.Join(60000)
        File.Delete("counter.ini")
    End Sub
End Class

<CollectionDefinition("launcher")>
Public Class LauncherCollection
    Implements ICollectionFixture(Of LauncherFixture)
End Class
