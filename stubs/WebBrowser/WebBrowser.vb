' Stand-in for the launcher's embedded browser (System.Windows.Forms.WebBrowser, a host for Internet Explorer's
' engine, which Mono lacks): a plain control that keeps the page it was sent to (Url, Navigate) and the object
' the page's script calls back (ObjectForScripting); it renders nothing. MLauncher3.vbproj compiles it into
' MLauncher2, where it is MLauncher3.WebBrowser, so the form's WebBrowser1 binds to it.
Public Class WebBrowser
    Inherits Control

    Public Property Url As Uri
    Public Property ObjectForScripting As Object
    Public Property ScriptErrorsSuppressed As Boolean
    Public Property ScrollBarsEnabled As Boolean

    Public Sub Navigate(urlString As String)
        Url = New Uri(urlString)
    End Sub
End Class
