' The launcher starts through its own frmMLauncher_Load: configuration read, laid out from it, docked, ready; the
' counter.ini noted, Chrome and its driver checked.
<Collection("launcher")>
Public Class StartTests
    Private ReadOnly launcher As LauncherFixture

    Public Sub New(launcher As LauncherFixture)
        Me.launcher = launcher
    End Sub

    <Fact>
    Public Sub StartsDockedWithTheRoomsServices()
        Dim f = launcher.Form
        Assert.True(bReadyGetCommand)
        Assert.Equal("행복모텔", launcher.Run(Function() f.lblMotel_Name.Text))
        Assert.Equal("Netflix", launcher.Run(Function() f.Button2.Tag))
        Assert.Equal("넷플릭스", launcher.Run(Function() f.Button2.Text))
        Dim area = Screen.PrimaryScreen.WorkingArea
        Assert.Equal(area.Width, launcher.Run(Function() f.Left + f.Width))
        Assert.True(launcher.Run(Function() f.Top = 0 Or f.Top + f.Height = area.Height))
        Assert.True(biscounter)
        ' checkBrowserVersion: Chrome's major version, and a driver of that version in Pcott.
        Assert.Equal(GetChromeVersion(True), ChromiumVersion)
        Assert.Equal(ChromiumVersion, launcher.CallMember("GetWebDriverVersion"))
    End Sub
End Class
