Option Explicit On 

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetIndividualTimers
    Inherits System.Windows.Forms.Form

    'Form-Überschreibungen bereinigen nach dem Löschen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblBlackUsed As System.Windows.Forms.Label
    Friend WithEvents lblWhiteUsed As System.Windows.Forms.Label

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SetIndividualTimers))
        Me.numudBlack = New System.Windows.Forms.NumericUpDown
        Me.lblBlack = New System.Windows.Forms.Label
        Me.lblWhite = New System.Windows.Forms.Label
        Me.numudWhite = New System.Windows.Forms.NumericUpDown
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblBlackUsed = New System.Windows.Forms.Label
        Me.lblWhiteUsed = New System.Windows.Forms.Label
        Me.numudBlack.Location = New System.Drawing.Point(104, 10)
        Me.numudBlack.Size = New System.Drawing.Size(64, 20)
        Me.lblBlack.Location = New System.Drawing.Point(8, 10)
        Me.lblBlack.Size = New System.Drawing.Size(88, 20)
        Me.lblBlack.Text = "Black:"
        Me.lblWhite.Location = New System.Drawing.Point(8, 70)
        Me.lblWhite.Size = New System.Drawing.Size(88, 20)
        Me.lblWhite.Text = "White:"
        Me.numudWhite.Location = New System.Drawing.Point(104, 70)
        Me.numudWhite.Size = New System.Drawing.Size(64, 20)
        Me.btnReset.Location = New System.Drawing.Point(168, 138)
        Me.btnReset.Size = New System.Drawing.Size(56, 24)
        Me.btnReset.Text = "Reset"
        Me.btnCancel.Location = New System.Drawing.Point(88, 138)
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnOK.Location = New System.Drawing.Point(16, 138)
        Me.btnOK.Size = New System.Drawing.Size(56, 24)
        Me.btnOK.Text = "OK"
        Me.lblBlackUsed.Location = New System.Drawing.Point(8, 36)
        Me.lblBlackUsed.Size = New System.Drawing.Size(224, 20)
        Me.lblWhiteUsed.Location = New System.Drawing.Point(8, 96)
        Me.lblWhiteUsed.Size = New System.Drawing.Size(224, 20)
        Me.ClientSize = New System.Drawing.Size(240, 186)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblBlackUsed)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblWhite)
        Me.Controls.Add(Me.numudWhite)
        Me.Controls.Add(Me.lblBlack)
        Me.Controls.Add(Me.numudBlack)
        Me.Controls.Add(Me.lblWhiteUsed)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Text = "Set Timers"
    End Sub
    Friend WithEvents numudBlack As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBlack As System.Windows.Forms.Label
    Friend WithEvents lblWhite As System.Windows.Forms.Label
    Friend WithEvents numudWhite As System.Windows.Forms.NumericUpDown

End Class
