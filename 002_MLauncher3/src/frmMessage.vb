''' <summary>
''' The small topmost wait window shown while the launcher starts a browser or upgrades it. The
''' callers block the UI thread right after showing it, so every Show paints the window at once.
''' </summary>
Public Class frmMessage

    Private Const DEFAULT_MESSAGE As String = "잠시만 기다려 주세요..."

    Public Overloads Sub Show()
        MyBase.Show()
        Refresh()
    End Sub

    ''' <summary>
    ''' Shows message instead of the default text; bWait puts the wait cursor on the window.
    ''' </summary>
    Public Overloads Sub Show(bWait As Boolean, message As String)
        lblMessage.Text = message
        UseWaitCursor = bWait
        Show()
    End Sub

    ''' <summary>
    ''' Hides the window, sets the wait cursor to bWait and puts the default text back for the next
    ''' plain Show.
    ''' </summary>
    Public Overloads Sub Hide(bWait As Boolean)
        UseWaitCursor = bWait
        lblMessage.Text = DEFAULT_MESSAGE
        Hide()
    End Sub

End Class
