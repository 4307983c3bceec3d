Option Strict On
Option Explicit On 
Imports System
Imports Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Data
Public Class TextInput1

    Public Sub New(ByVal v_title As String, ByVal v_prompt As String, ByVal v_DefaultText As String, _
    Optional ByVal v_multiline As Boolean = False, Optional v_SelectAll As Boolean = True)

        MyBase.New()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Enable the input panel before sizing tb1, so that VisibleDesktop already leaves out the
        ' keyboard area.
        inpupaTextInput1.Enabled = True ' Causes keyboard to show up now.

        'Adjust tb1 so that it doesn't block out the Reset and Cancel buttons at the bottom.
        tb1.Height = inpupaTextInput1.VisibleDesktop.Height - 60

        'Add any initialization after the InitializeComponent() call
        DefaultText = v_DefaultText

        tb1.Multiline = v_multiline
        ' The buttons sit 4 pixels below tb1, so this must follow the height change. For example,
        ' a desktop height of 188 gives tb1 a height of 128, and with tb1 at top 44 the buttons
        ' land at 176.
        btnOK.Top = tb1.Top + tb1.Height + 4
        btnCancel.Top = btnOK.Top
        btnReset.Top = btnOK.Top

        Me.Text = v_title
        lblPrompt1.Text = v_prompt
        ResetDlg(DefaultText, v_SelectAll)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ' The purpose of this module is to allow the user to enter multiline
    ' unformatted text - the alternative to RichTextBox.   It generally
    ' displays in an underlying window in slow motion :-(
    Private Cancelled As Boolean = False
    Private DefaultText As String

    'ResetDlg sets the words of the text box to the default words at startup or reset.
    Public Sub ResetDlg(ByVal v_DefaultText As String, Optional ByVal v_SelectAll As Boolean = True)
        tb1.Text = v_DefaultText
        If v_SelectAll Then
            ' Len of Nothing is 0, so a null default selects nothing.
            tb1.Select(0, Len(v_DefaultText))
        End If
    End Sub

    Private Sub HandleClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' This runs on every close and overwrites any result set earlier, so only Cancelled
        ' decides. Closing any way except Cancel returns OK.
        Me.DialogResult = CType(Switch(Not Cancelled, DialogResult.OK, Cancelled, DialogResult.Cancel), DialogResult)
        inpupaTextInput1.Enabled = False
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset always selects all, whatever v_SelectAll the constructor was given.
        ResetDlg(DefaultText, True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Cancelled = True ' So handleclosing will return cancelled.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
