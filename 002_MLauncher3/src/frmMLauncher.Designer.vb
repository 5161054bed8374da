Partial Class frmMLauncher
    Inherits System.Windows.Forms.Form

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
