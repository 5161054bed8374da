''' <summary>
''' The notice that the launcher is closing, shown by FormClosing while FormClosed cleans up
''' (browser windows, slots, driver, threads); it goes away with the application. The cleanup
''' blocks the UI thread, so Show paints the window at once.
''' </summary>
Public Class frmClose

    Public Overloads Sub Show()
        MyBase.Show()
        Refresh()
    End Sub

End Class
