Partial Class TextInput1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblPrompt1 As System.Windows.Forms.Label
    Friend WithEvents tb1 As System.Windows.Forms.TextBox
    Friend WithEvents inpupaTextInput1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TextInput1))
        Me.lblPrompt1 = New System.Windows.Forms.Label
        Me.tb1 = New System.Windows.Forms.TextBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.inpupaTextInput1 = New Microsoft.WindowsCE.Forms.InputPanel
        '
        'lblPrompt1
        '
        Me.lblPrompt1.Location = New System.Drawing.Point(8, 4)
        Me.lblPrompt1.Size = New System.Drawing.Size(224, 36)
        Me.lblPrompt1.Text = "lblPrompt1"
        '
        'tb1
        '
        Me.tb1.Location = New System.Drawing.Point(8, 44)
        Me.tb1.Multiline = True
        Me.tb1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tb1.Size = New System.Drawing.Size(224, 134)
        Me.tb1.Text = "tb1"
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(160, 188)
        Me.btnReset.Size = New System.Drawing.Size(56, 22)
        Me.btnReset.Text = "Reset"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(80, 188)
        Me.btnCancel.Size = New System.Drawing.Size(64, 22)
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(8, 188)
        Me.btnOK.Size = New System.Drawing.Size(56, 22)
        Me.btnOK.Text = "OK"
        '
        'TextInput1
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tb1)
        Me.Controls.Add(Me.lblPrompt1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "Miniban"

    End Sub

End Class
