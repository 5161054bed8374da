Partial Class frmMLauncher
    Inherits System.Windows.Forms.Form

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMLauncher))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblMotel_Name = New System.Windows.Forms.Label()
        Me.lblOtt = New System.Windows.Forms.Label()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.pbNFHelper = New System.Windows.Forms.PictureBox()
        Me.picSpeaker = New System.Windows.Forms.PictureBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.EventPIctureBox = New System.Windows.Forms.PictureBox()
        Me.lblNews = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.picPage = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnPremium = New System.Windows.Forms.Button()
        Me.btnCTV = New System.Windows.Forms.Button()
        Me.picAdultOnly = New System.Windows.Forms.PictureBox()
        Me.btnService1 = New System.Windows.Forms.Button()
        Me.btnService2 = New System.Windows.Forms.Button()
        Me.Messagehomebox = New System.Windows.Forms.PictureBox()
        Me.WebBrowser1 = New WebBrowser()
        Me.ToolTipforSpeaker = New System.Windows.Forms.ToolTip(Me.components)
        Me.NetflixTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TvingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.DisneyplusTimer = New System.Windows.Forms.Timer(Me.components)
        Me.WavveTimer = New System.Windows.Forms.Timer(Me.components)
        Me.WatchaTimer = New System.Windows.Forms.Timer(Me.components)
        Me.AppletvplusTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CoupangplayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.EventTimer = New System.Windows.Forms.Timer(Me.components)
        Me.scrollTImer = New System.Windows.Forms.Timer(Me.components)
        Me.bgworker1 = New System.ComponentModel.BackgroundWorker()
        Me.btnimglist = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbNFHelper, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSpeaker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EventPIctureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAdultOnly, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Messagehomebox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Location = New System.Drawing.Point(2, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblMotel_Name
        '
        Me.lblMotel_Name.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblMotel_Name.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblMotel_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMotel_Name.Location = New System.Drawing.Point(24, 2)
        Me.lblMotel_Name.Name = "lblMotel_Name"
        Me.lblMotel_Name.Size = New System.Drawing.Size(128, 22)
        Me.lblMotel_Name.TabIndex = 1
        '
        'lblOtt
        '
        Me.lblOtt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOtt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOtt.Location = New System.Drawing.Point(154, 2)
        Me.lblOtt.Name = "lblOtt"
        Me.lblOtt.Size = New System.Drawing.Size(38, 22)
        Me.lblOtt.TabIndex = 2
        Me.lblOtt.Text = "OTT"
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12.Location = New System.Drawing.Point(194, 2)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(40, 22)
        Me.Button12.TabIndex = 3
        '
        'pbNFHelper
        '
        Me.pbNFHelper.Image = CType(resources.GetObject("pbNFHelper.Image"), System.Drawing.Image)
        Me.pbNFHelper.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbNFHelper.Location = New System.Drawing.Point(236, 3)
        Me.pbNFHelper.Name = "pbNFHelper"
        Me.pbNFHelper.Size = New System.Drawing.Size(20, 20)
        Me.pbNFHelper.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbNFHelper.TabIndex = 4
        Me.pbNFHelper.TabStop = False
        '
        'picSpeaker
        '
        Me.picSpeaker.Image = CType(resources.GetObject("picSpeaker.Image"), System.Drawing.Image)
        Me.picSpeaker.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picSpeaker.Location = New System.Drawing.Point(258, 3)
        Me.picSpeaker.Name = "picSpeaker"
        Me.picSpeaker.Size = New System.Drawing.Size(20, 20)
        Me.picSpeaker.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSpeaker.TabIndex = 5
        Me.picSpeaker.TabStop = False
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(280, 4)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(40, 18)
        Me.RadioButton1.TabIndex = 6
        Me.RadioButton1.Text = "TV"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(320, 4)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(40, 18)
        Me.RadioButton2.TabIndex = 7
        Me.RadioButton2.Text = "PC"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Location = New System.Drawing.Point(375, 3)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 8
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Location = New System.Drawing.Point(398, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'EventPIctureBox
        '
        Me.EventPIctureBox.Image = CType(resources.GetObject("EventPIctureBox.Image"), System.Drawing.Image)
        Me.EventPIctureBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EventPIctureBox.Location = New System.Drawing.Point(2, 26)
        Me.EventPIctureBox.Name = "EventPIctureBox"
        Me.EventPIctureBox.Size = New System.Drawing.Size(56, 20)
        Me.EventPIctureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.EventPIctureBox.TabIndex = 10
        Me.EventPIctureBox.TabStop = False
        '
        'lblNews
        '
        Me.lblNews.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblNews.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNews.Location = New System.Drawing.Point(60, 26)
        Me.lblNews.Name = "lblNews"
        Me.lblNews.Size = New System.Drawing.Size(358, 20)
        Me.lblNews.TabIndex = 11
        '
        'Button2
        '
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(2, 48)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(57, 30)
        Me.Button2.TabIndex = 12
        '
        'Button3
        '
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Location = New System.Drawing.Point(61, 48)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(57, 30)
        Me.Button3.TabIndex = 13
        '
        'Button4
        '
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Location = New System.Drawing.Point(120, 48)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(57, 30)
        Me.Button4.TabIndex = 14
        '
        'Button5
        '
        Me.Button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Location = New System.Drawing.Point(179, 48)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(57, 30)
        Me.Button5.TabIndex = 15
        '
        'Button6
        '
        Me.Button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Location = New System.Drawing.Point(238, 48)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(57, 30)
        Me.Button6.TabIndex = 16
        '
        'Button7
        '
        Me.Button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Location = New System.Drawing.Point(297, 48)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(57, 30)
        Me.Button7.TabIndex = 17
        '
        'Button8
        '
        Me.Button8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button8.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Location = New System.Drawing.Point(356, 48)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(57, 30)
        Me.Button8.TabIndex = 18
        '
        'Button9
        '
        Me.Button9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.Location = New System.Drawing.Point(2, 80)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(57, 30)
        Me.Button9.TabIndex = 19
        '
        'Button10
        '
        Me.Button10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button10.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.Location = New System.Drawing.Point(61, 80)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(57, 30)
        Me.Button10.TabIndex = 20
        '
        'Button11
        '
        Me.Button11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button11.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.Location = New System.Drawing.Point(120, 80)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(57, 30)
        Me.Button11.TabIndex = 21
        '
        'picPage
        '
        Me.picPage.Image = CType(resources.GetObject("picPage.Image"), System.Drawing.Image)
        Me.picPage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picPage.Location = New System.Drawing.Point(179, 80)
        Me.picPage.Name = "picPage"
        Me.picPage.Size = New System.Drawing.Size(20, 30)
        Me.picPage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPage.TabIndex = 22
        Me.picPage.TabStop = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(201, 80)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(57, 30)
        Me.Button1.TabIndex = 23
        Me.Button1.Text = "YouTube"
        '
        'btnPremium
        '
        Me.btnPremium.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.btnPremium.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPremium.Location = New System.Drawing.Point(260, 80)
        Me.btnPremium.Name = "btnPremium"
        Me.btnPremium.Size = New System.Drawing.Size(57, 30)
        Me.btnPremium.TabIndex = 24
        '
        'btnCTV
        '
        Me.btnCTV.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.btnCTV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCTV.Location = New System.Drawing.Point(319, 80)
        Me.btnCTV.Name = "btnCTV"
        Me.btnCTV.Size = New System.Drawing.Size(76, 30)
        Me.btnCTV.TabIndex = 25
        '
        'picAdultOnly
        '
        Me.picAdultOnly.Image = CType(resources.GetObject("picAdultOnly.Image"), System.Drawing.Image)
        Me.picAdultOnly.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAdultOnly.Location = New System.Drawing.Point(397, 85)
        Me.picAdultOnly.Name = "picAdultOnly"
        Me.picAdultOnly.Size = New System.Drawing.Size(20, 20)
        Me.picAdultOnly.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAdultOnly.TabIndex = 26
        Me.picAdultOnly.TabStop = False
        '
        'btnService1
        '
        Me.btnService1.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.btnService1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnService1.Location = New System.Drawing.Point(2, 112)
        Me.btnService1.Name = "btnService1"
        Me.btnService1.Size = New System.Drawing.Size(207, 26)
        Me.btnService1.TabIndex = 27
        '
        'btnService2
        '
        Me.btnService2.BackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(79, Byte), Integer))
        Me.btnService2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnService2.Location = New System.Drawing.Point(211, 112)
        Me.btnService2.Name = "btnService2"
        Me.btnService2.Size = New System.Drawing.Size(207, 26)
        Me.btnService2.TabIndex = 28
        '
        'Messagehomebox
        '
        Me.Messagehomebox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Messagehomebox.Location = New System.Drawing.Point(2, 142)
        Me.Messagehomebox.Name = "Messagehomebox"
        Me.Messagehomebox.Size = New System.Drawing.Size(100, 50)
        Me.Messagehomebox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Messagehomebox.TabIndex = 29
        Me.Messagehomebox.TabStop = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 140)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(420, 236)
        Me.WebBrowser1.TabIndex = 30
        Me.WebBrowser1.Url = New System.Uri("about:blank", System.UriKind.Absolute)
        '
        'NetflixTimer
        '
        Me.NetflixTimer.Tag = "Netflix"
        '
        'TvingTimer
        '
        Me.TvingTimer.Tag = "Tving"
        '
        'DisneyplusTimer
        '
        Me.DisneyplusTimer.Tag = "Disneyplus"
        '
        'WavveTimer
        '
        Me.WavveTimer.Tag = "Wavve"
        '
        'WatchaTimer
        '
        Me.WatchaTimer.Tag = "Watcha"
        '
        'AppletvplusTimer
        '
        Me.AppletvplusTimer.Tag = "Appletvplus"
        '
        'CoupangplayTimer
        '
        Me.CoupangplayTimer.Tag = "Coupangplay"
        '
        'btnimglist
        '
        Me.btnimglist.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.btnimglist.ImageSize = New System.Drawing.Size(16, 16)
        Me.btnimglist.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmMLauncher
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(33, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(420, 376)
        Me.Controls.Add(Me.Messagehomebox)
        Me.Controls.Add(Me.picAdultOnly)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblMotel_Name)
        Me.Controls.Add(Me.lblOtt)
        Me.Controls.Add(Me.Button12)
        Me.Controls.Add(Me.pbNFHelper)
        Me.Controls.Add(Me.picSpeaker)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.EventPIctureBox)
        Me.Controls.Add(Me.lblNews)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.picPage)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnPremium)
        Me.Controls.Add(Me.btnCTV)
        Me.Controls.Add(Me.btnService1)
        Me.Controls.Add(Me.btnService2)
        Me.Controls.Add(Me.WebBrowser1)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "frmMLauncher"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "OTT 런처 2.0"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbNFHelper, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSpeaker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EventPIctureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAdultOnly, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Messagehomebox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents picSpeaker As PictureBox
    Friend WithEvents ToolTipforSpeaker As ToolTip
    Friend WithEvents btnPremium As Button
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents WebBrowser1 As WebBrowser
    Friend WithEvents btnCTV As Button
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents RadioButton2 As RadioButton
    Friend WithEvents Messagehomebox As PictureBox
    Friend WithEvents EventTimer As Timer
    Friend WithEvents EventPIctureBox As PictureBox
    Friend WithEvents btnService1 As Button
    Friend WithEvents btnService2 As Button
    Friend WithEvents lblMotel_Name As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents TvingTimer As Timer
    Friend WithEvents DisneyplusTimer As Timer
    Friend WithEvents WavveTimer As Timer
    Friend WithEvents WatchaTimer As Timer
    Friend WithEvents NetflixTimer As Timer
    Friend WithEvents lblOtt As Label
    Friend WithEvents lblNews As Label
    Friend WithEvents scrollTImer As Timer
    Friend WithEvents picAdultOnly As PictureBox
    Friend WithEvents bgworker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnimglist As System.Windows.Forms.ImageList
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
End Class
