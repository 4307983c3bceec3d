Partial Public Class Kaya
    Inherits System.Windows.Forms.Form

    Friend WithEvents miFind As System.Windows.Forms.MenuItem
    Friend WithEvents msepView3 As System.Windows.Forms.MenuItem
    Friend WithEvents miViewClock As System.Windows.Forms.MenuItem
    Friend WithEvents miCredits As System.Windows.Forms.MenuItem
    Friend WithEvents msepHelp1 As System.Windows.Forms.MenuItem
    Friend WithEvents tbComment As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pnlInsteadOfMiniGoban As System.Windows.Forms.Panel
    Friend WithEvents btnUndo As System.Windows.Forms.PictureBox
    Friend WithEvents btnAdjust As System.Windows.Forms.PictureBox
    Friend WithEvents miCoordinates As System.Windows.Forms.MenuItem
    Friend WithEvents miGotoAnything As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkup As System.Windows.Forms.MenuItem
    Friend WithEvents miFullWidth As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkLabel As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkupMA As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkupSQ As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkupRG As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkupTR As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkupCR As System.Windows.Forms.MenuItem
    Friend WithEvents msepMarkup1 As System.Windows.Forms.MenuItem
End Class
