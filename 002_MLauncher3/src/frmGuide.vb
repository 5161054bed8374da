''' <summary>
''' The guide picture (pbGuide) that CtlGuideWindow places just above the launcher docked at the
''' bottom, or just below it when docked at the top, with the matching guide image.
''' </summary>
Public Class frmGuide

End Class
