''' <summary>
''' Answers the modal boxes that the program opens while a test runs, so that none blocks it:
''' a message box gets Answer and its text is kept in Texts; any other dialog is handed once to
''' OnDialog, which must close it. What OnDialog throws closes that dialog and is thrown again by
''' Dispose.
''' </summary>
Friend Class Boxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public Answer As MsgBoxResult = MsgBoxResult.Ok
    Public OnDialog As Action(Of Form)
    Private Failure As Exception
    Private ReadOnly Handled As New HashSet(Of Form)
    Private WithEvents Ticker As New Timer With {.Interval = 20}

    Sub New(Optional ByVal v_onDialog As Action(Of Form) = Nothing)
        OnDialog = v_onDialog
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        ' Only the topmost dialog is answered: the ones below it wait for it.
        Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
        If f Is Nothing Then Return
        If f.GetType().Name = "MessageBoxForm" Then
            If Handled.Add(f) Then Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
            f.DialogResult = CType(Answer, DialogResult)
            f.Close()
        ElseIf Handled.Add(f) Then
            ' A timer does not tick again while its handler runs, so another one answers the
            ' boxes that OnDialog opens.
            Dim inner As New Timer With {.Interval = 20}
            AddHandler inner.Tick, AddressOf Ticker_Tick
            inner.Start()
            Try
                OnDialog(f)
            Catch ex As Exception
                If Failure Is Nothing Then Failure = ex
                Answer = MsgBoxResult.No
                f.Close()
            Finally
                inner.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills the file name of a file dialog and presses its Open or Save button.
    ''' </summary>
    Public Shared Sub ChooseFile(ByVal v_dialog As Form, ByVal v_path As String)
        v_dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = v_path
        v_dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Stop()
        Ticker.Dispose()
        If Failure IsNot Nothing Then Throw New Exception("in a dialog: " & Failure.Message, Failure)
    End Sub

End Class
