''' <summary>
''' Starts games as the welcome screen does, and taps the board as a finger does.
''' </summary>
Friend Module Game

    ''' <summary>
    ''' Clicks a welcome button on a shown StartForm, OKs the options dialog after v_options, and
    ''' runs v_play on the game window, which is closed after it without saving.
    ''' </summary>
    Public Function FromWelcome(ByVal v_button As Func(Of StartForm, Button), ByVal v_play As Action(Of Kaya),
                                Optional ByVal v_options As Action(Of AllOptions) = Nothing, Optional ByVal v_file As String = Nothing) As Boxes
        Dim b As New Boxes()
        b.OnDialog = Sub(d)
                         If TypeOf d Is AllOptions Then
                             If v_options IsNot Nothing Then v_options(CType(d, AllOptions))
                             CType(d, AllOptions).btnOK.PerformClick()
                         ElseIf TypeOf d Is Kaya Then
                             v_play(CType(d, Kaya))
                             Dirty = False
                             d.Close()
                         Else
                             Boxes.ChooseFile(d, v_file)
                         End If
                     End Sub
        Using b
            Dim f As New StartForm()
            f.Show()
            v_button(f).PerformClick()
            f.Dispose()
        End Using
        Return b
    End Function

    ''' <summary>
    ''' A shown game window after the welcome choice and the options dialog's own values.
    ''' </summary>
    Public Function Shown(ByVal v_choice As WelcomeChoice_) As Kaya
        WelcomeChoice = v_choice
        ShowTimers = v_choice = WelcomeChoice_.Play
        PresetRoot()
        Dim d As New AllOptions()
        d.PullValues()
        Dim k As New Kaya()
        k.Show()
        Return k
    End Function

    ''' <summary>
    ''' Answers the text dialog (TextInput1) with v_text and OK.
    ''' </summary>
    Public Function Typing(ByVal v_text As String) As Action(Of Form)
        Return Sub(d)
                   CType(d, TextInput1).tb1.Text = v_text
                   CType(d, TextInput1).btnOK.PerformClick()
               End Sub
    End Function

    Public Sub Tap(ByVal k As Kaya, ByVal x As Short, ByVal y As Short)
        Drag(k, x, y, x, y)
    End Sub

    Public Sub Drag(ByVal k As Kaya, ByVal x0 As Short, ByVal y0 As Short, ByVal x As Short, ByVal y As Short)
        MouseDownAt = XYgm2BoardPosition(x0, y0)
        k.PointClicked(New MouseEventArgs(MouseButtons.Left, 1, k.Xgm2px(x), k.Ygm2px(y), 0))
    End Sub

    ''' <summary>
    ''' Taps "dd" style points in turn.
    ''' </summary>
    Public Sub Play(ByVal k As Kaya, ByVal ParamArray v_points() As String)
        For Each p As String In v_points
            Dim bp As BoardPosition = Str2BoardPosition(p)
            Tap(k, bp.Xgm, bp.Ygm)
        Next
    End Sub

    ''' <summary>
    ''' The text that File > Save writes for the game, with the confirmation switched off.
    ''' </summary>
    Public Function Saved() As String
        AlwaysAsk_Autosave = False
        GameFileNameAndPath = ""
        NameIsDefault = True
        SaveFile(False)
        Dim text As String = IO.File.ReadAllText(GameFileNameAndPath)
        IO.File.Delete(GameFileNameAndPath)
        Return text
    End Function

    Public Sub Close(ByVal k As Kaya)
        Dirty = False
        k.Close()
        k.Dispose()
    End Sub

End Module
