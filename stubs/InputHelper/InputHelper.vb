' Stand-in for the outside library "InputHelper .NET 3.5.dll", which no package registry serves.
' Global mouse and keyboard hooks need Windows; here the hooks are plain objects whose events
' never fire, so the launcher's code that sets and resets them runs unchanged.
Namespace InputHelper.EventArgs
    Public Class MouseHookEventArgs
        Inherits System.EventArgs
        Public Property Location As Point
        Public Property Button As MouseButtons
        Public Property Block As Boolean
    End Class

    Public Class KeyboardHookEventArgs
        Inherits System.EventArgs
        Public Property KeyCode As Keys
        Public Property Block As Boolean
    End Class
End Namespace

Namespace InputHelper.Hooks
    Public Class MouseHook
        Implements IDisposable
        Public Event MouseDown As EventHandler(Of InputHelper.EventArgs.MouseHookEventArgs)
        Public Event MouseUp As EventHandler(Of InputHelper.EventArgs.MouseHookEventArgs)
        Public Event MouseWheel As EventHandler(Of InputHelper.EventArgs.MouseHookEventArgs)
        Public Event MouseMove As EventHandler(Of InputHelper.EventArgs.MouseHookEventArgs)
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class KeyboardHook
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace InputHelper.Native
    Public NotInheritable Class User32
    End Class
End Namespace

Namespace InputHelper
    Public NotInheritable Class Mouse
    End Class
End Namespace
