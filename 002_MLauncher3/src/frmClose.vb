''' <summary>
''' The notice that the launcher is closing, shown by FormClosing while FormClosed cleans up
''' (browser windows, slots, driver, threads); it goes away with the application. It is the wait
''' window with its own text.
''' </summary>
Public Class frmClose
    Inherits frmMessage

    Public Sub New()
        lblMessage.Text = "OTT 런처를 종료하고 있습니다..."
    End Sub

End Class
