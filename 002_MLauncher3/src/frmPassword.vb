''' <summary>
''' The code dialog: the user types a code, and OK answers DialogResult.Yes when it equals the code
''' given, otherwise No; Cancel answers Cancel. hint is shown under the text box.
''' </summary>
Public Class frmPassword

    Private code As String

    Public Sub New(code As String, hint As String)
        InitializeComponent()
        Me.code = code
        lblHint.Text = hint
    End Sub

    ''' <summary>
    ''' Sets the prompt above the text box and its colour.
    ''' </summary>
    Public Sub setTxtColorandText(color As Color, text As String)
        lblTitle.ForeColor = color
        lblTitle.Text = text
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = IIf(txtCode.Text = code, DialogResult.Yes, DialogResult.No)
    End Sub

End Class
