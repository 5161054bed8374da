<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGuide
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pbGuide = New System.Windows.Forms.PictureBox()
        CType(Me.pbGuide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbGuide
        '
        Me.pbGuide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbGuide.Location = New System.Drawing.Point(0, 0)
        Me.pbGuide.Name = "pbGuide"
        Me.pbGuide.Size = New System.Drawing.Size(420, 100)
        Me.pbGuide.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbGuide.TabIndex = 0
        Me.pbGuide.TabStop = False
        '
        'frmGuide
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(420, 100)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbGuide)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmGuide"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmGuide"
        CType(Me.pbGuide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbGuide As System.Windows.Forms.PictureBox
End Class
