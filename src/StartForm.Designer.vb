Partial Class StartForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlWelcome As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnWelcomePlay As System.Windows.Forms.Button
    Friend WithEvents btnWelcomeOpen As System.Windows.Forms.Button
    Friend WithEvents lblPleaseWait As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)


    End Sub 'Dispose

    Friend WithEvents btnReadIntro As System.Windows.Forms.Button
    Friend WithEvents btnWelcomeRecord As System.Windows.Forms.Button
    Friend WithEvents btnWelcomeBuild As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(StartForm))
        Me.pnlWelcome = New System.Windows.Forms.Panel
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.btnWelcomePlay = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnWelcomeOpen = New System.Windows.Forms.Button
        Me.btnReadIntro = New System.Windows.Forms.Button
        Me.btnWelcomeRecord = New System.Windows.Forms.Button
        Me.btnWelcomeBuild = New System.Windows.Forms.Button
        Me.lblPleaseWait = New System.Windows.Forms.Label
        Me.pnlWelcome.Controls.Add(Me.lblCopyright)
        Me.pnlWelcome.Controls.Add(Me.btnWelcomePlay)
        Me.pnlWelcome.Controls.Add(Me.Label1)
        Me.pnlWelcome.Controls.Add(Me.btnWelcomeOpen)
        Me.pnlWelcome.Controls.Add(Me.btnReadIntro)
        Me.pnlWelcome.Controls.Add(Me.btnWelcomeRecord)
        Me.pnlWelcome.Controls.Add(Me.btnWelcomeBuild)
        Me.pnlWelcome.Size = New System.Drawing.Size(240, 268)
        '
        'lblCopyright
        '
        Me.lblCopyright.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblCopyright.Location = New System.Drawing.Point(16, 234)
        Me.lblCopyright.Size = New System.Drawing.Size(208, 30)
        Me.lblCopyright.Text = "Evaluation Version. Not for resale. Copyright © 2003 Alex Sample."
        Me.lblCopyright.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnWelcomePlay
        '
        Me.btnWelcomePlay.Location = New System.Drawing.Point(8, 68)
        Me.btnWelcomePlay.Size = New System.Drawing.Size(224, 24)
        Me.btnWelcomePlay.Text = "Record while Playing"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 4)
        Me.Label1.Size = New System.Drawing.Size(224, 20)
        Me.Label1.Text = "What would you like to do?"
        '
        'btnWelcomeOpen
        '
        Me.btnWelcomeOpen.Location = New System.Drawing.Point(8, 132)
        Me.btnWelcomeOpen.Size = New System.Drawing.Size(224, 24)
        Me.btnWelcomeOpen.Text = "Open Saved Game"
        '
        'btnReadIntro
        '
        Me.btnReadIntro.Location = New System.Drawing.Point(8, 36)
        Me.btnReadIntro.Size = New System.Drawing.Size(224, 24)
        Me.btnReadIntro.Text = "Read Introduction"
        '
        'btnWelcomeRecord
        '
        Me.btnWelcomeRecord.Location = New System.Drawing.Point(8, 100)
        Me.btnWelcomeRecord.Size = New System.Drawing.Size(224, 24)
        Me.btnWelcomeRecord.Text = "Record while Observing"
        '
        'btnWelcomeBuild
        '
        Me.btnWelcomeBuild.Location = New System.Drawing.Point(8, 164)
        Me.btnWelcomeBuild.Size = New System.Drawing.Size(224, 24)
        Me.btnWelcomeBuild.Text = "Set up a Board Position"
        '
        'lblPleaseWait
        '
        Me.lblPleaseWait.Location = New System.Drawing.Point(8, 48)
        Me.lblPleaseWait.Size = New System.Drawing.Size(224, 48)
        Me.lblPleaseWait.Text = "Please wait while the program is loading."
        '
        'StartForm
        '
        Me.Controls.Add(Me.pnlWelcome)
        Me.Controls.Add(Me.lblPleaseWait)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "Welcome to Miniban!"

    End Sub

End Class
