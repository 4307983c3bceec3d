''' <summary>
''' Dialog for each side's total time allowance in minutes, using index 1 for Black and 2 for White
''' in the shared TotalTime and UsedTime arrays. It loads the inputs from TotalTime when built or
''' reset. When it closes, unless Cancel was pressed, it writes the inputs back to TotalTime and
''' sets the result to OK.
''' </summary>
Public Class SetIndividualTimers

    ''' <summary>
    ''' Only Cancel sets this, so any other close, including the window's close box, keeps the
    ''' entered times.
    ''' </summary>
    Dim Cancelled As Boolean = False

    Sub New()
        MyBase.New()
        InitializeComponent()
        ResetDlg()
    End Sub

    Public Sub ResetDlg()
        numudBlack.Value = TotalTime(1).TotalMinutes
        numudWhite.Value = TotalTime(2).TotalMinutes
        ' Time used is shown rounded to whole minutes.
        lblBlackUsed.Text = String.Format("(Black has used {0} minutes so far.)", CInt(UsedTime(1).TotalMinutes))
        lblWhiteUsed.Text = String.Format("(White has used {0} minutes so far.)", CInt(UsedTime(2).TotalMinutes))
    End Sub

    Private Sub Close_OK(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Cancelled Then
            DialogResult = DialogResult.Cancel
        Else
            DialogResult = DialogResult.OK
            TotalTime(1) = TimeSpan.FromMinutes(Val(numudBlack.Value))
            TotalTime(2) = TimeSpan.FromMinutes(Val(numudWhite.Value))
        End If
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Call ResetDlg()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The flag is set before Close so the Closing handler leaves TotalTime unchanged.
        Cancelled = True
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
