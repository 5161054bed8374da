<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNFhelper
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNFhelper))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextPin1 = New System.Windows.Forms.TextBox()
        Me.TextPin2 = New System.Windows.Forms.TextBox()
        Me.TextPin3 = New System.Windows.Forms.TextBox()
        Me.TextPin4 = New System.Windows.Forms.TextBox()
        Me.TextPin5 = New System.Windows.Forms.TextBox()
        Me.TextPin6 = New System.Windows.Forms.TextBox()
        Me.TextPin7 = New System.Windows.Forms.TextBox()
        Me.TextPin8 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextRN4 = New System.Windows.Forms.TextBox()
        Me.TextRN3 = New System.Windows.Forms.TextBox()
        Me.TextRN2 = New System.Windows.Forms.TextBox()
        Me.TextRN1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 44)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(77, 73)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'TextPin1
        '
        Me.TextPin1.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextPin1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPin1.Font = New System.Drawing.Font("돋움", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextPin1.ForeColor = System.Drawing.Color.White
        Me.TextPin1.HideSelection = False
        Me.TextPin1.Location = New System.Drawing.Point(103, 44)
        Me.TextPin1.MaxLength = 1
        Me.TextPin1.Name = "TextPin1"
        Me.TextPin1.Size = New System.Drawing.Size(30, 44)
        Me.TextPin1.TabIndex = 1
        Me.TextPin1.Text = "0"
        Me.TextPin1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextPin1.WordWrap = False
        '
        'TextPin2
        '
        Me.TextPin2.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextPin2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPin2.Font = New System.Drawing.Font("돋움", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextPin2.ForeColor = System.Drawing.Color.White
        Me.TextPin2.Location = New System.Drawing.Point(139, 44)
        Me.TextPin2.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextPin2.MaximumSize = New System.Drawing.Size(30, 40)
        Me.TextPin2.MaxLength = 1
        Me.TextPin2.MinimumSize = New System.Drawing.Size(30, 36)
        Me.TextPin2.Name = "TextPin2"
        Me.TextPin2.Size = New System.Drawing.Size(30, 44)
        Me.TextPin2.TabIndex = 2
        Me.TextPin2.Text = "0"
        Me.TextPin2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextPin2.WordWrap = False
        '
        'TextPin3
        '
        Me.TextPin3.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextPin3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPin3.Font = New System.Drawing.Font("돋움", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextPin3.ForeColor = System.Drawing.Color.White
        Me.TextPin3.Location = New System.Drawing.Point(175, 44)
        Me.TextPin3.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextPin3.MaximumSize = New System.Drawing.Size(30, 40)
        Me.TextPin3.MaxLength = 1
        Me.TextPin3.MinimumSize = New System.Drawing.Size(30, 36)
        Me.TextPin3.Name = "TextPin3"
        Me.TextPin3.Size = New System.Drawing.Size(30, 44)
        Me.TextPin3.TabIndex = 3
        Me.TextPin3.Text = "0"
        Me.TextPin3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextPin3.WordWrap = False
        '
        'TextPin4
        '
        Me.TextPin4.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextPin4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPin4.Font = New System.Drawing.Font("돋움", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextPin4.ForeColor = System.Drawing.Color.White
        Me.TextPin4.Location = New System.Drawing.Point(211, 44)
        Me.TextPin4.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextPin4.MaximumSize = New System.Drawing.Size(30, 40)
        Me.TextPin4.MaxLength = 1
        Me.TextPin4.MinimumSize = New System.Drawing.Size(30, 36)
        Me.TextPin4.Name = "TextPin4"
        Me.TextPin4.Size = New System.Drawing.Size(30, 44)
        Me.TextPin4.TabIndex = 4
        Me.TextPin4.Text = "0"
        Me.TextPin4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextPin4.WordWrap = False
        '
        'TextPin5
        '
        Me.TextPin5.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextPin5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPin5.Font = New System.Drawing.Font("돋움", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextPin5.ForeColor = System.Drawing.Color.White
        Me.TextPin5.Location = New System.Drawing.Point(263, 44)
        Me.TextPin5.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextPin5.MaximumSize = New System.Drawing.Size(30, 40)
        Me.TextPin5.MaxLength = 1
        Me.TextPin5.MinimumSize = New System.Drawing.Size(30, 36)
        Me.TextPin5.Name = "TextPin5"
        Me.TextPin5.Size = New System.Drawing.Size(30, 44)
        Me.TextPin5.TabIndex = 5
        Me.TextPin5.Text = "0"
        Me.TextPin5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextPin5.WordWrap = False
        '
        'TextPin6
        '
        Me.TextPin6.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextPin6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPin6.Font = New System.Drawing.Font("돋움", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextPin6.ForeColor = System.Drawing.Color.White
        Me.TextPin6.Location = New System.Drawing.Point(299, 44)
        Me.TextPin6.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextPin6.MaximumSize = New System.Drawing.Size(30, 40)
        Me.TextPin6.MaxLength = 1
        Me.TextPin6.MinimumSize = New System.Drawing.Size(30, 36)
        Me.TextPin6.Name = "TextPin6"
        Me.TextPin6.Size = New System.Drawing.Size(30, 44)
        Me.TextPin6.TabIndex = 6
        Me.TextPin6.Text = "0"
        Me.TextPin6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextPin6.WordWrap = False
        '
        'TextPin7
        '
        Me.TextPin7.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextPin7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPin7.Font = New System.Drawing.Font("돋움", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextPin7.ForeColor = System.Drawing.Color.White
        Me.TextPin7.Location = New System.Drawing.Point(335, 44)
        Me.TextPin7.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextPin7.MaximumSize = New System.Drawing.Size(30, 40)
        Me.TextPin7.MaxLength = 1
        Me.TextPin7.MinimumSize = New System.Drawing.Size(30, 36)
        Me.TextPin7.Name = "TextPin7"
        Me.TextPin7.Size = New System.Drawing.Size(30, 44)
        Me.TextPin7.TabIndex = 7
        Me.TextPin7.Text = "0"
        Me.TextPin7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextPin7.WordWrap = False
        '
        'TextPin8
        '
        Me.TextPin8.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextPin8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextPin8.Font = New System.Drawing.Font("돋움", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextPin8.ForeColor = System.Drawing.Color.White
        Me.TextPin8.Location = New System.Drawing.Point(371, 44)
        Me.TextPin8.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextPin8.MaximumSize = New System.Drawing.Size(30, 40)
        Me.TextPin8.MaxLength = 1
        Me.TextPin8.MinimumSize = New System.Drawing.Size(30, 36)
        Me.TextPin8.Name = "TextPin8"
        Me.TextPin8.Size = New System.Drawing.Size(30, 44)
        Me.TextPin8.TabIndex = 8
        Me.TextPin8.Text = "0"
        Me.TextPin8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextPin8.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("굴림", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(245, 57)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 16)
        Me.Label1.TabIndex = 10000
        Me.Label1.Text = "-"
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btOK.FlatAppearance.BorderSize = 2
        Me.btOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btOK.Font = New System.Drawing.Font("돋움", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btOK.ForeColor = System.Drawing.Color.LightGray
        Me.btOK.Location = New System.Drawing.Point(166, 153)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 27)
        Me.btOK.TabIndex = 13
        Me.btOK.Text = "확 인"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btCancel.FlatAppearance.BorderSize = 2
        Me.btCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btCancel.Font = New System.Drawing.Font("돋움", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btCancel.ForeColor = System.Drawing.Color.LightGray
        Me.btCancel.Location = New System.Drawing.Point(268, 153)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 27)
        Me.btCancel.TabIndex = 14
        Me.btCancel.Text = "취 소"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(335, 12)
        Me.Label2.TabIndex = 10001
        Me.Label2.Text = "TV 넷플릭스 로그인 화면에 표시된 코드 8자리를 입력하세요."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label3.ForeColor = System.Drawing.Color.Aqua
        Me.Label3.Location = New System.Drawing.Point(339, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 12)
        Me.Label3.TabIndex = 10002
        Me.Label3.Text = "(도움말)"
        '
        'TextRN4
        '
        Me.TextRN4.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextRN4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextRN4.Font = New System.Drawing.Font("돋움", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextRN4.ForeColor = System.Drawing.Color.White
        Me.TextRN4.Location = New System.Drawing.Point(290, 100)
        Me.TextRN4.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextRN4.MaxLength = 1
        Me.TextRN4.Name = "TextRN4"
        Me.TextRN4.Size = New System.Drawing.Size(30, 35)
        Me.TextRN4.TabIndex = 12
        Me.TextRN4.Text = "0"
        Me.TextRN4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextRN4.WordWrap = False
        '
        'TextRN3
        '
        Me.TextRN3.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextRN3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextRN3.Font = New System.Drawing.Font("돋움", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextRN3.ForeColor = System.Drawing.Color.White
        Me.TextRN3.Location = New System.Drawing.Point(254, 100)
        Me.TextRN3.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextRN3.MaxLength = 1
        Me.TextRN3.Name = "TextRN3"
        Me.TextRN3.Size = New System.Drawing.Size(30, 35)
        Me.TextRN3.TabIndex = 11
        Me.TextRN3.Text = "0"
        Me.TextRN3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextRN3.WordWrap = False
        '
        'TextRN2
        '
        Me.TextRN2.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextRN2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextRN2.Font = New System.Drawing.Font("돋움", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextRN2.ForeColor = System.Drawing.Color.White
        Me.TextRN2.Location = New System.Drawing.Point(218, 100)
        Me.TextRN2.Margin = New System.Windows.Forms.Padding(3, 1, 3, 0)
        Me.TextRN2.MaxLength = 1
        Me.TextRN2.Name = "TextRN2"
        Me.TextRN2.Size = New System.Drawing.Size(30, 35)
        Me.TextRN2.TabIndex = 10
        Me.TextRN2.Text = "0"
        Me.TextRN2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextRN2.WordWrap = False
        '
        'TextRN1
        '
        Me.TextRN1.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.TextRN1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextRN1.Font = New System.Drawing.Font("돋움", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TextRN1.ForeColor = System.Drawing.Color.White
        Me.TextRN1.HideSelection = False
        Me.TextRN1.Location = New System.Drawing.Point(182, 100)
        Me.TextRN1.MaxLength = 1
        Me.TextRN1.Name = "TextRN1"
        Me.TextRN1.Size = New System.Drawing.Size(30, 35)
        Me.TextRN1.TabIndex = 9
        Me.TextRN1.Text = "0"
        Me.TextRN1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextRN1.WordWrap = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("굴림", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label4.Location = New System.Drawing.Point(326, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 24)
        Me.Label4.TabIndex = 10007
        Me.Label4.Text = "호"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(27, 135)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(44, 45)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 10008
        Me.PictureBox2.TabStop = False
        '
        'FrmNFhelper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(420, 192)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextRN4)
        Me.Controls.Add(Me.TextRN3)
        Me.Controls.Add(Me.TextRN2)
        Me.Controls.Add(Me.TextRN1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextPin8)
        Me.Controls.Add(Me.TextPin7)
        Me.Controls.Add(Me.TextPin6)
        Me.Controls.Add(Me.TextPin5)
        Me.Controls.Add(Me.TextPin4)
        Me.Controls.Add(Me.TextPin3)
        Me.Controls.Add(Me.TextPin2)
        Me.Controls.Add(Me.TextPin1)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmNFhelper"
        Me.Text = "Form7"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents TextPin1 As TextBox
    Friend WithEvents TextPin2 As TextBox
    Friend WithEvents TextPin3 As TextBox
    Friend WithEvents TextPin4 As TextBox
    Friend WithEvents TextPin5 As TextBox
    Friend WithEvents TextPin6 As TextBox
    Friend WithEvents TextPin7 As TextBox
    Friend WithEvents TextPin8 As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btOK As Button
    Friend WithEvents btCancel As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TextRN4 As TextBox
    Friend WithEvents TextRN3 As TextBox
    Friend WithEvents TextRN2 As TextBox
    Friend WithEvents TextRN1 As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents PictureBox2 As PictureBox
End Class
