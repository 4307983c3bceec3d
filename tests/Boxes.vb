''' <summary>
''' Answers the modal boxes that the program opens while a test runs, so that none blocks it:
''' a message box gets Answer and its text is kept in Texts; any other dialog is handed to
''' OnDialog, which must close it.
''' </summary>
Friend Class Boxes
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Public Answer As MsgBoxResult = MsgBoxResult.Ok
    Public OnDialog As Action(Of Form)
    Private WithEvents Ticker As New Timer With {.Interval = 20}

    Sub New()
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each f As Form In New ArrayList(Application.OpenForms)
            If Not f.Modal OrElse f.Disposing OrElse Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                f.DialogResult = CType(Answer, DialogResult)
                f.Close()
            ElseIf OnDialog IsNot Nothing Then
                OnDialog(f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Stop()
        Ticker.Dispose()
    End Sub

End Class
