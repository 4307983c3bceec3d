<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlaintextDisplay
    Inherits System.Windows.Forms.Form

    'Form-Überschreibungen bereinigen nach dem Löschen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tb As System.Windows.Forms.TextBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tb = New System.Windows.Forms.TextBox
        Me.tb.Multiline = True
        Me.tb.ReadOnly = True
        Me.tb.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tb.Size = New System.Drawing.Size(240, 300)
        Me.tb.Text = "tb"
        Me.Controls.Add(Me.tb)
        Me.Text = "Miniban Help"
    End Sub
End Class
