<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPellaTra_Setup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPellaTra_Setup))
        Me.AudioDeviceForTV = New System.Windows.Forms.ComboBox()
        Me.AudioDeviceForPC = New System.Windows.Forms.ComboBox()
        Me.AutoSound = New System.Windows.Forms.ComboBox()
        Me.txtIP_Address = New System.Windows.Forms.TextBox()
        Me.txtMac_Address = New System.Windows.Forms.TextBox()
        Me.txtMotel_Code = New System.Windows.Forms.TextBox()
        Me.TxtMotel_Key = New System.Windows.Forms.TextBox()
        Me.txtMotel_Name = New System.Windows.Forms.TextBox()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.frmSetupOKbutton = New System.Windows.Forms.Button()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.txtRoom_Number = New System.Windows.Forms.TextBox()
        Me.btnRemoteSave = New System.Windows.Forms.Button()
        Me.cbPosition = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAdmin = New System.Windows.Forms.Button()
        Me.chkNetFlix = New System.Windows.Forms.CheckBox()
        Me.chkWavveOn = New System.Windows.Forms.CheckBox()
        Me.chkCtvCh = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkTving = New System.Windows.Forms.CheckBox()
        Me.chkDisneyPlus = New System.Windows.Forms.CheckBox()
        Me.chkWatcha = New System.Windows.Forms.CheckBox()
        Me.chkPellatra = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cbGuide = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtbrowserversion = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnRemoteSupport = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.chkATVPLUS = New System.Windows.Forms.CheckBox()
        Me.ChkCoupang = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'AudioDeviceForTV
        '
        Me.AudioDeviceForTV.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AudioDeviceForTV.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AudioDeviceForTV.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.AudioDeviceForTV.ForeColor = System.Drawing.Color.Black
        Me.AudioDeviceForTV.FormattingEnabled = True
        Me.AudioDeviceForTV.ImeMode = System.Windows.Forms.ImeMode.Hangul
        Me.AudioDeviceForTV.Location = New System.Drawing.Point(198, 34)
        Me.AudioDeviceForTV.Name = "AudioDeviceForTV"
        Me.AudioDeviceForTV.Size = New System.Drawing.Size(327, 25)
        Me.AudioDeviceForTV.TabIndex = 12
        '
        'AudioDeviceForPC
        '
        Me.AudioDeviceForPC.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AudioDeviceForPC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AudioDeviceForPC.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.AudioDeviceForPC.ForeColor = System.Drawing.Color.Black
        Me.AudioDeviceForPC.FormattingEnabled = True
        Me.AudioDeviceForPC.Location = New System.Drawing.Point(198, 65)
        Me.AudioDeviceForPC.Name = "AudioDeviceForPC"
        Me.AudioDeviceForPC.Size = New System.Drawing.Size(327, 25)
        Me.AudioDeviceForPC.TabIndex = 14
        '
        'AutoSound
        '
        Me.AutoSound.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AutoSound.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AutoSound.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.AutoSound.ForeColor = System.Drawing.Color.Black
        Me.AutoSound.FormattingEnabled = True
        Me.AutoSound.Items.AddRange(New Object() {"YES", "NO"})
        Me.AutoSound.Location = New System.Drawing.Point(198, 5)
        Me.AutoSound.Name = "AutoSound"
        Me.AutoSound.Size = New System.Drawing.Size(81, 25)
        Me.AutoSound.TabIndex = 10
        '
        'txtIP_Address
        '
        Me.txtIP_Address.BackColor = System.Drawing.Color.White
        Me.txtIP_Address.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIP_Address.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtIP_Address.ForeColor = System.Drawing.Color.Black
        Me.txtIP_Address.Location = New System.Drawing.Point(198, 67)
        Me.txtIP_Address.Name = "txtIP_Address"
        Me.txtIP_Address.ReadOnly = True
        Me.txtIP_Address.Size = New System.Drawing.Size(181, 25)
        Me.txtIP_Address.TabIndex = 6
        '
        'txtMac_Address
        '
        Me.txtMac_Address.BackColor = System.Drawing.Color.White
        Me.txtMac_Address.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMac_Address.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtMac_Address.ForeColor = System.Drawing.Color.Black
        Me.txtMac_Address.Location = New System.Drawing.Point(198, 96)
        Me.txtMac_Address.Name = "txtMac_Address"
        Me.txtMac_Address.ReadOnly = True
        Me.txtMac_Address.Size = New System.Drawing.Size(181, 25)
        Me.txtMac_Address.TabIndex = 8
        '
        'txtMotel_Code
        '
        Me.txtMotel_Code.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtMotel_Code.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMotel_Code.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtMotel_Code.ForeColor = System.Drawing.Color.Black
        Me.txtMotel_Code.Location = New System.Drawing.Point(198, 6)
        Me.txtMotel_Code.Name = "txtMotel_Code"
        Me.txtMotel_Code.Size = New System.Drawing.Size(80, 25)
        Me.txtMotel_Code.TabIndex = 20
        '
        'TxtMotel_Key
        '
        Me.TxtMotel_Key.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtMotel_Key.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMotel_Key.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.TxtMotel_Key.ForeColor = System.Drawing.Color.Black
        Me.TxtMotel_Key.Location = New System.Drawing.Point(198, 37)
        Me.TxtMotel_Key.Name = "TxtMotel_Key"
        Me.TxtMotel_Key.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtMotel_Key.Size = New System.Drawing.Size(80, 25)
        Me.TxtMotel_Key.TabIndex = 21
        '
        'txtMotel_Name
        '
        Me.txtMotel_Name.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtMotel_Name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMotel_Name.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtMotel_Name.ForeColor = System.Drawing.Color.DimGray
        Me.txtMotel_Name.Location = New System.Drawing.Point(77, 9)
        Me.txtMotel_Name.Name = "txtMotel_Name"
        Me.txtMotel_Name.ReadOnly = True
        Me.txtMotel_Name.Size = New System.Drawing.Size(240, 25)
        Me.txtMotel_Name.TabIndex = 23
        '
        'btnRegister
        '
        Me.btnRegister.AutoSize = True
        Me.btnRegister.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRegister.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnRegister.ForeColor = System.Drawing.Color.Black
        Me.btnRegister.Location = New System.Drawing.Point(286, 7)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(120, 55)
        Me.btnRegister.TabIndex = 26
        Me.btnRegister.Text = "단말기 등록"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'frmSetupOKbutton
        '
        Me.frmSetupOKbutton.AutoSize = True
        Me.frmSetupOKbutton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.frmSetupOKbutton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.frmSetupOKbutton.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.frmSetupOKbutton.ForeColor = System.Drawing.Color.Black
        Me.frmSetupOKbutton.Location = New System.Drawing.Point(429, 455)
        Me.frmSetupOKbutton.Name = "frmSetupOKbutton"
        Me.frmSetupOKbutton.Size = New System.Drawing.Size(120, 35)
        Me.frmSetupOKbutton.TabIndex = 28
        Me.frmSetupOKbutton.Text = "확 인"
        Me.frmSetupOKbutton.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.AutoSize = True
        Me.btnRemove.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemove.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnRemove.ForeColor = System.Drawing.Color.Black
        Me.btnRemove.Location = New System.Drawing.Point(413, 7)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(120, 55)
        Me.btnRemove.TabIndex = 27
        Me.btnRemove.Text = "단말기 제거"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'txtRoom_Number
        '
        Me.txtRoom_Number.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.txtRoom_Number.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRoom_Number.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtRoom_Number.ForeColor = System.Drawing.Color.Black
        Me.txtRoom_Number.Location = New System.Drawing.Point(198, 151)
        Me.txtRoom_Number.Name = "txtRoom_Number"
        Me.txtRoom_Number.Size = New System.Drawing.Size(80, 25)
        Me.txtRoom_Number.TabIndex = 19
        '
        'btnRemoteSave
        '
        Me.btnRemoteSave.AutoSize = True
        Me.btnRemoteSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.btnRemoteSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoteSave.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnRemoteSave.ForeColor = System.Drawing.Color.Black
        Me.btnRemoteSave.Location = New System.Drawing.Point(413, 149)
        Me.btnRemoteSave.Name = "btnRemoteSave"
        Me.btnRemoteSave.Size = New System.Drawing.Size(120, 29)
        Me.btnRemoteSave.TabIndex = 24
        Me.btnRemoteSave.Text = "원격 저장"
        Me.btnRemoteSave.UseVisualStyleBackColor = True
        '
        'cbPosition
        '
        Me.cbPosition.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cbPosition.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbPosition.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.cbPosition.ForeColor = System.Drawing.Color.Black
        Me.cbPosition.FormattingEnabled = True
        Me.cbPosition.Items.AddRange(New Object() {"아래", "위", "아래축소"})
        Me.cbPosition.Location = New System.Drawing.Point(198, 96)
        Me.cbPosition.Name = "cbPosition"
        Me.cbPosition.Size = New System.Drawing.Size(81, 25)
        Me.cbPosition.TabIndex = 16
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.ForestGreen
        Me.Label11.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Location = New System.Drawing.Point(11, 153)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(178, 23)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "객실 호수"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.ForestGreen
        Me.Label9.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(11, 96)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(178, 23)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "포로그램 화면 위치"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.ForestGreen
        Me.Label8.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(11, 37)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(178, 23)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "모텔 인증키"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.ForestGreen
        Me.Label7.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(11, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(178, 23)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "모텔 고객 코드"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.Label6.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(10, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(180, 23)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "맥 주소"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.Label5.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(10, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 23)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "IP(아이피) 주소"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.ForestGreen
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(11, 6)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(178, 23)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "소리 출력 자동 전환"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.ForestGreen
        Me.Label2.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(11, 66)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(178, 23)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "게임,인터넷 사용시 소리 출력"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.ForestGreen
        Me.Label1.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(11, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(178, 23)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "영화 시청시 소리 출력 "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnAdmin
        '
        Me.btnAdmin.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.btnAdmin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdmin.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnAdmin.ForeColor = System.Drawing.Color.Black
        Me.btnAdmin.Location = New System.Drawing.Point(432, 2)
        Me.btnAdmin.Name = "btnAdmin"
        Me.btnAdmin.Size = New System.Drawing.Size(120, 35)
        Me.btnAdmin.TabIndex = 25
        Me.btnAdmin.Text = "관 리"
        Me.btnAdmin.UseVisualStyleBackColor = True
        Me.btnAdmin.Visible = False
        '
        'chkNetFlix
        '
        Me.chkNetFlix.AutoSize = True
        Me.chkNetFlix.Enabled = False
        Me.chkNetFlix.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkNetFlix.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkNetFlix.ForeColor = System.Drawing.Color.DimGray
        Me.chkNetFlix.Location = New System.Drawing.Point(279, 9)
        Me.chkNetFlix.Name = "chkNetFlix"
        Me.chkNetFlix.Size = New System.Drawing.Size(36, 17)
        Me.chkNetFlix.TabIndex = 2
        Me.chkNetFlix.Text = "NF"
        Me.chkNetFlix.UseVisualStyleBackColor = True
        '
        'chkWavveOn
        '
        Me.chkWavveOn.AutoSize = True
        Me.chkWavveOn.Enabled = False
        Me.chkWavveOn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkWavveOn.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkWavveOn.ForeColor = System.Drawing.Color.DimGray
        Me.chkWavveOn.Location = New System.Drawing.Point(239, 9)
        Me.chkWavveOn.Name = "chkWavveOn"
        Me.chkWavveOn.Size = New System.Drawing.Size(40, 17)
        Me.chkWavveOn.TabIndex = 3
        Me.chkWavveOn.Text = "WV"
        Me.chkWavveOn.UseVisualStyleBackColor = True
        '
        'chkCtvCh
        '
        Me.chkCtvCh.AutoSize = True
        Me.chkCtvCh.Enabled = False
        Me.chkCtvCh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkCtvCh.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkCtvCh.ForeColor = System.Drawing.Color.DimGray
        Me.chkCtvCh.Location = New System.Drawing.Point(500, 9)
        Me.chkCtvCh.Name = "chkCtvCh"
        Me.chkCtvCh.Size = New System.Drawing.Size(43, 17)
        Me.chkCtvCh.TabIndex = 4
        Me.chkCtvCh.Text = "CTV"
        Me.chkCtvCh.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.Label4.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(10, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(180, 23)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "이용 가능 서비스"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkTving
        '
        Me.chkTving.AutoSize = True
        Me.chkTving.Enabled = False
        Me.chkTving.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkTving.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkTving.ForeColor = System.Drawing.Color.DimGray
        Me.chkTving.Location = New System.Drawing.Point(315, 9)
        Me.chkTving.Name = "chkTving"
        Me.chkTving.Size = New System.Drawing.Size(36, 17)
        Me.chkTving.TabIndex = 30
        Me.chkTving.Text = "TV"
        Me.chkTving.UseVisualStyleBackColor = True
        '
        'chkDisneyPlus
        '
        Me.chkDisneyPlus.AutoSize = True
        Me.chkDisneyPlus.Enabled = False
        Me.chkDisneyPlus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkDisneyPlus.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkDisneyPlus.ForeColor = System.Drawing.Color.DimGray
        Me.chkDisneyPlus.Location = New System.Drawing.Point(351, 9)
        Me.chkDisneyPlus.Name = "chkDisneyPlus"
        Me.chkDisneyPlus.Size = New System.Drawing.Size(37, 17)
        Me.chkDisneyPlus.TabIndex = 31
        Me.chkDisneyPlus.Text = "DP"
        Me.chkDisneyPlus.UseVisualStyleBackColor = True
        '
        'chkWatcha
        '
        Me.chkWatcha.AutoSize = True
        Me.chkWatcha.Enabled = False
        Me.chkWatcha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkWatcha.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkWatcha.ForeColor = System.Drawing.Color.DimGray
        Me.chkWatcha.Location = New System.Drawing.Point(388, 9)
        Me.chkWatcha.Name = "chkWatcha"
        Me.chkWatcha.Size = New System.Drawing.Size(40, 17)
        Me.chkWatcha.TabIndex = 32
        Me.chkWatcha.Text = "WC"
        Me.chkWatcha.UseVisualStyleBackColor = True
        '
        'chkPellatra
        '
        Me.chkPellatra.AutoSize = True
        Me.chkPellatra.Enabled = False
        Me.chkPellatra.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkPellatra.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkPellatra.ForeColor = System.Drawing.Color.DimGray
        Me.chkPellatra.Location = New System.Drawing.Point(198, 9)
        Me.chkPellatra.Name = "chkPellatra"
        Me.chkPellatra.Size = New System.Drawing.Size(41, 17)
        Me.chkPellatra.TabIndex = 33
        Me.chkPellatra.Text = "MN"
        Me.chkPellatra.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.Label10.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Location = New System.Drawing.Point(10, 38)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(180, 23)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "브라우저/드라이버 버전"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.ForestGreen
        Me.Label12.Font = New System.Drawing.Font("맑은 고딕", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label12.Location = New System.Drawing.Point(11, 124)
        Me.Label12.Margin = New System.Windows.Forms.Padding(0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(178, 23)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "무료영화 고지"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbGuide
        '
        Me.cbGuide.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cbGuide.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbGuide.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.cbGuide.ForeColor = System.Drawing.Color.Black
        Me.cbGuide.FormattingEnabled = True
        Me.cbGuide.Items.AddRange(New Object() {"NO", "YES"})
        Me.cbGuide.Location = New System.Drawing.Point(198, 122)
        Me.cbGuide.Name = "cbGuide"
        Me.cbGuide.Size = New System.Drawing.Size(81, 25)
        Me.cbGuide.TabIndex = 39
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkATVPLUS)
        Me.Panel1.Controls.Add(Me.ChkCoupang)
        Me.Panel1.Controls.Add(Me.chkDisneyPlus)
        Me.Panel1.Controls.Add(Me.chkWatcha)
        Me.Panel1.Controls.Add(Me.chkPellatra)
        Me.Panel1.Controls.Add(Me.chkWavveOn)
        Me.Panel1.Controls.Add(Me.chkNetFlix)
        Me.Panel1.Controls.Add(Me.chkTving)
        Me.Panel1.Controls.Add(Me.txtbrowserversion)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.chkCtvCh)
        Me.Panel1.Controls.Add(Me.txtIP_Address)
        Me.Panel1.Controls.Add(Me.txtMac_Address)
        Me.Panel1.Location = New System.Drawing.Point(12, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(540, 127)
        Me.Panel1.TabIndex = 40
        '
        'txtbrowserversion
        '
        Me.txtbrowserversion.BackColor = System.Drawing.Color.White
        Me.txtbrowserversion.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtbrowserversion.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtbrowserversion.ForeColor = System.Drawing.Color.Black
        Me.txtbrowserversion.Location = New System.Drawing.Point(199, 38)
        Me.txtbrowserversion.Name = "txtbrowserversion"
        Me.txtbrowserversion.ReadOnly = True
        Me.txtbrowserversion.Size = New System.Drawing.Size(181, 25)
        Me.txtbrowserversion.TabIndex = 35
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.cbGuide)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.cbPosition)
        Me.Panel2.Controls.Add(Me.btnRemoteSave)
        Me.Panel2.Controls.Add(Me.txtRoom_Number)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.AutoSound)
        Me.Panel2.Controls.Add(Me.AudioDeviceForPC)
        Me.Panel2.Controls.Add(Me.AudioDeviceForTV)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(11, 176)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(541, 188)
        Me.Panel2.TabIndex = 41
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.White
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.btnRemove)
        Me.Panel3.Controls.Add(Me.btnRegister)
        Me.Panel3.Controls.Add(Me.TxtMotel_Key)
        Me.Panel3.Controls.Add(Me.txtMotel_Code)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Location = New System.Drawing.Point(12, 374)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(540, 69)
        Me.Panel3.TabIndex = 42
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.DimGray
        Me.Label13.Location = New System.Drawing.Point(14, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 12)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "가맹점명"
        '
        'btnRemoteSupport
        '
        Me.btnRemoteSupport.AutoSize = True
        Me.btnRemoteSupport.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.btnRemoteSupport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.btnRemoteSupport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoteSupport.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.btnRemoteSupport.ForeColor = System.Drawing.Color.Black
        Me.btnRemoteSupport.Location = New System.Drawing.Point(12, 458)
        Me.btnRemoteSupport.Name = "btnRemoteSupport"
        Me.btnRemoteSupport.Size = New System.Drawing.Size(90, 29)
        Me.btnRemoteSupport.TabIndex = 44
        Me.btnRemoteSupport.Tag = "1"
        Me.btnRemoteSupport.Text = "원격 지원 1"
        Me.btnRemoteSupport.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.AutoSize = True
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(56, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("맑은 고딕", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(114, 458)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 29)
        Me.Button1.TabIndex = 45
        Me.Button1.Tag = "2"
        Me.Button1.Text = "원격 지원 2"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'chkATVPLUS
        '
        Me.chkATVPLUS.AutoSize = True
        Me.chkATVPLUS.Enabled = False
        Me.chkATVPLUS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkATVPLUS.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkATVPLUS.ForeColor = System.Drawing.Color.DimGray
        Me.chkATVPLUS.Location = New System.Drawing.Point(428, 9)
        Me.chkATVPLUS.Name = "chkATVPLUS"
        Me.chkATVPLUS.Size = New System.Drawing.Size(36, 17)
        Me.chkATVPLUS.TabIndex = 36
        Me.chkATVPLUS.Text = "AP"
        Me.chkATVPLUS.UseVisualStyleBackColor = True
        '
        'ChkCoupang
        '
        Me.ChkCoupang.AutoSize = True
        Me.ChkCoupang.Enabled = False
        Me.ChkCoupang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkCoupang.Font = New System.Drawing.Font("맑은 고딕", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.ChkCoupang.ForeColor = System.Drawing.Color.DimGray
        Me.ChkCoupang.Location = New System.Drawing.Point(464, 9)
        Me.ChkCoupang.Name = "ChkCoupang"
        Me.ChkCoupang.Size = New System.Drawing.Size(36, 17)
        Me.ChkCoupang.TabIndex = 37
        Me.ChkCoupang.Text = "CP"
        Me.ChkCoupang.UseVisualStyleBackColor = True
        '
        'frmPellaTra_Setup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(571, 504)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnRemoteSupport)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.btnAdmin)
        Me.Controls.Add(Me.frmSetupOKbutton)
        Me.Controls.Add(Me.txtMotel_Name)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPellaTra_Setup"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OTT  서비스 설정 (2.2)"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents AudioDeviceForTV As System.Windows.Forms.ComboBox
    Friend WithEvents AudioDeviceForPC As System.Windows.Forms.ComboBox
    Friend WithEvents AutoSound As System.Windows.Forms.ComboBox
    Friend WithEvents txtIP_Address As System.Windows.Forms.TextBox
    Friend WithEvents txtMac_Address As System.Windows.Forms.TextBox
    Friend WithEvents txtMotel_Code As System.Windows.Forms.TextBox
    Friend WithEvents TxtMotel_Key As System.Windows.Forms.TextBox
    Friend WithEvents txtMotel_Name As System.Windows.Forms.TextBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents frmSetupOKbutton As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents txtRoom_Number As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnRemoteSave As System.Windows.Forms.Button
    Friend WithEvents cbPosition As System.Windows.Forms.ComboBox
    Friend WithEvents btnAdmin As System.Windows.Forms.Button
    Friend WithEvents chkNetFlix As System.Windows.Forms.CheckBox
    Friend WithEvents chkWavveOn As System.Windows.Forms.CheckBox
    Friend WithEvents chkCtvCh As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkTving As System.Windows.Forms.CheckBox
    Friend WithEvents chkDisneyPlus As System.Windows.Forms.CheckBox
    Friend WithEvents chkWatcha As System.Windows.Forms.CheckBox
    Friend WithEvents chkPellatra As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cbGuide As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtbrowserversion As System.Windows.Forms.TextBox
    Friend WithEvents btnRemoteSupport As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkATVPLUS As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCoupang As System.Windows.Forms.CheckBox

End Class
