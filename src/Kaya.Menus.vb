' Handles the menus and buttons of the board form. SetTapMode switches between recording,
' building, unravelling, auto replay and stone adjusting, and the Update* methods and RearrangeUI
' keep menu items, buttons and layout in step with TapMode and the current move. Game state is
' shared through TapMode, jMove, CurrentMove and the Moves list; every edit of CurrentMove is
' written back to Moves(jMove). Loading and new games run through ResetKaya, which clears the
' board and sets a starting mode before the file or the options fill it in again.
Imports System.IO
Imports Microsoft.WindowsCE.Forms

Partial Public Class Kaya
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Switches to a new tap mode and sets up the board size, display mode, buttons and status text
    ''' for it. The chosen menu item is checked and disabled so the active mode cannot be chosen
    ''' again. Choosing the mode that is already active does nothing, so a caller that needs the
    ''' setup run again must first set TapMode to something else.
    ''' </summary>
    Sub SetTapMode(ByVal v_tm As TapModeType, ByRef r_s As MenuItem)
        If v_tm = TapMode Then Exit Sub
        ' PreviousTapMode is kept so the Record branch below can tell which mode it is leaving.
        PreviousTapMode = TapMode
        TapMode = v_tm
        ResetMiModes()
        r_s.Checked = True
        r_s.Enabled = False
        Select Case TapMode
            Case TapModeType.Record
                ' With no real move yet there is no comment worth showing, so a hint is shown
                ' instead.
                If NoRealMoveYet() Then
                    ShowStatus("Tap on an empty field to make a move.", False)
                Else
                    ShowComment()
                End If
                ' The clocks need the smaller board, so full width is for games without timers.
                miFullWidth.Checked = Not ShowTimers
                ' Board size is adjusted after miFullWidth is set, because SetGobanWidth reads
                ' that check mark.
                AdjustGobanSize()
                Select Case PreviousTapMode
                    Case TapModeType.Unravel
                        DrawSituation(MaxMoves)
                    Case TapModeType.Build
                        DrawSituation(MaxMoves)
                        'if new game and new variation
                        If NoRealMoveYet() Then
                            Select Case CurrentBuildKind
                                Case FieldType.Black
                                    CurrentTurn = Movekind.White
                                Case FieldType.White
                                    CurrentTurn = Movekind.Black
                            End Select
                        End If
                End Select
                SetDisplayMode(DisplayMode.Record)
            Case TapModeType.Build
                miFullWidth.Checked = True
                AdjustGobanSize()
                ' Build starts with the colour of the side to move, so placed stones match the
                ' turn.
                CurrentBuildKind = ToFieldType(CurrentTurn)
                SetDisplayMode(DisplayMode.Build)
                ShowStatus("Tap on empty field to place stone. Tap again to change its color or to remove it.", False)
            Case TapModeType.Unravel
                miFullWidth.Checked = False
                AdjustGobanSize()
                SetDisplayMode(DisplayMode.Build)
                btnBack.Visible = True
                btnFwd.Visible = True
                btnUnravelEnd.Visible = True
                btnUnravelStart.Visible = True
                ' The hint about tapping stones is shown only when there are moves to go back to;
                ' at jMove 0 or 1 the comment is shown.
                If jMove > 1 Then
                    ShowStatus("Tap on any stone to go back to that move.", False)
                Else
                    ShowComment()
                End If
            Case TapModeType.AutoReplay
                miFullWidth.Checked = False
                AdjustGobanSize()
                SetDisplayMode(DisplayMode.AutoReplay)
                ' The replay timer drives the moves; btnBigger becomes the stop control, handled
                ' by btnBigger_Click.
                TimerReplay.Enabled = True
                btnBigger.Text = "Stop"
            Case TapModeType.AdjustStone
                SetDisplayMode(DisplayMode.Build)
                ' Centres the view on the current move's point, so the stone to drag is in view.
                ProposeViewCenter(CurrentMove.Pos(), False, True)
                ShowStatus("Drag any stone. You can also change the view, e.g. zoom in.", False)
            Case Else
                SetDisplayMode(DisplayMode.Build)
        End Select
    End Sub

    ''' <summary>
    ''' Menu Click handlers pass sender as Object; this casts it to the MenuItem that SetTapMode
    ''' checks and disables.
    ''' </summary>
    Private Sub SetTapMode_Object(ByVal v_tm As TapModeType, ByRef r_s As Object)
        SetTapMode(v_tm, CType(r_s, MenuItem))
    End Sub

    Private Sub miRecordMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miRecordMode.Click
        SetTapMode_Object(TapModeType.Record, sender)
    End Sub

    Private Sub miUnravelMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miUnravelMode.Click
        SetTapMode_Object(TapModeType.Unravel, sender)
    End Sub

    ''' <summary>
    ''' Shared by the menu item and the button, so it always passes miAdjustStone, never the sender,
    ''' which may be a button.
    ''' </summary>
    Private Sub AdjustStone(ByVal sender As Object, ByVal e As System.EventArgs) Handles miAdjustStone.Click, btnAdjust.Click
        SetTapMode(TapModeType.AdjustStone, miAdjustStone)
    End Sub

    Private Sub miBuildMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miBuildMode.Click
        SetTapMode_Object(TapModeType.Build, sender)
    End Sub

    Private Sub miSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miSave.Click
        SaveFile(False)
    End Sub

    Private Sub miSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miSaveAs.Click
        SaveFile(True)
    End Sub

    Private Sub miLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miLoad.Click
        LoadFile(0)
    End Sub

    ''' <summary>
    ''' Takes back the last move. The clock of the side to move is stopped first. The board is then
    ''' redrawn one move earlier, and the node is removed from Moves. Finally the clock is restarted
    ''' for CurrentTurn as it stands after those steps. At the root (no real move) nothing happens.
    ''' </summary>
    Private Sub Undo(ByVal sender As Object, ByVal e As System.EventArgs) Handles miUndo.Click, btnUndo.Click
        If NoRealMoveYet() Then Exit Sub
        StartOrStopClock4Player(CurrentTurn, False)
        DrawSituation(jMove - 1)
        Moves_RemoveLast()
        UpdateUndoAndAdjustBtn()
        UpdateNavigationBtn()
        UpdateAnnotationBtn()
        ShowComment()
        StartOrStopClock4Player(CurrentTurn, True)
        StartOrStopClockProper(True)
    End Sub

    Private Sub miPass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miPass.Click
        ' A pass is a node of its own, with no point at all.
        CurrentMove = Nothing
        ' The point (-1, -1) lies off the board, so the node holds no board position.
        CurrentMove.SetPos(XYgm2BoardPosition(-1, -1))
        Select Case CurrentTurn
            Case Movekind.Black
                CurrentMove.Kind = Movekind.BlackPass
            Case Movekind.White
                CurrentMove.Kind = Movekind.WhitePass
        End Select
        ' AddCurrentMove adds the pass, switches the turn and marks the game dirty.
        AddCurrentMove()
        DeleteOldNumber()
    End Sub

    Private Sub miComment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miComment.Click
        Dim inputform As New TextInput1("Comment", "Enter Comment for this node:", CurrentMove.Comment, True, False)
        If inputform.ShowDialog() = DialogResult.OK Then
            CurrentMove.Comment = inputform.tb1.Text
            ' The edited node is written back into Moves, since CurrentMove is what was edited.
            Moves(jMove) = CurrentMove
            Dirty = True
        End If
        ' Runs even when the dialog is cancelled, so the comment area shows the node's comment
        ' again.
        ShowComment()
    End Sub

    Private Sub miTakeKo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miTakeKo.Click
        MoveAt(KoPos)
        ' The menu item is turned off once taking at KoPos captures nothing.
        If CurrentKilledStones = 0 Then
            miTakeKo.Enabled = False
        End If
    End Sub

    Private Sub miClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miNewGame.Click
        ClearGame()
    End Sub

    ''' <summary>
    ''' Shows or hides the left button panel and turns the five annotation menu items on or off
    ''' together.
    ''' </summary>
    Public Sub EnableMarkupFunctions(ByVal v_val As Boolean)
        pnlLeftButtons.Visible = v_val
        miMarkHO.Enabled = v_val
        miMarkBM.Enabled = v_val
        miMarkTE.Enabled = v_val
        miMarkIT.Enabled = v_val
        miMarkDO.Enabled = v_val
    End Sub

    ''' <summary>
    ''' Undo and stone adjusting make sense only in Record and Build, and only past the root node
    ''' (jMove 0). For example, at jMove 3 in Record both are shown; in Unravel they are always
    ''' hidden.
    ''' </summary>
    Sub UpdateUndoAndAdjustBtn()
        Select Case TapMode
            Case TapModeType.Record, TapModeType.Build
                btnUndo.Visible = (jMove > 0)
                miUndo.Enabled = (jMove > 0)
                btnAdjust.Visible = (jMove > 0)
                miAdjustStone.Enabled = (jMove > 0)
            Case Else
                btnUndo.Visible = False
                miUndo.Enabled = False
                btnAdjust.Visible = False
                miAdjustStone.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Navigation buttons appear only in Unravel and Guess. Back and Start need a node before
    ''' jMove; Forward and End need one after it. With 5 nodes (indices 0 to 4) and jMove 4, Forward
    ''' and End are disabled.
    ''' </summary>
    Sub UpdateNavigationBtn()
        Select Case TapMode
            Case TapModeType.Unravel, TapModeType.Guess
                btnUnravelStart.Visible = True
                btnUnravelEnd.Visible = True
                btnFwd.Visible = True
                btnBack.Visible = True
                btnBack.Enabled = (jMove > 0)
                btnUnravelStart.Enabled = btnBack.Enabled
                btnFwd.Enabled = (jMove < Moves.Count - 1)
                btnUnravelEnd.Enabled = btnFwd.Enabled
            Case Else
                btnUnravelStart.Visible = False
                btnUnravelEnd.Visible = False
                btnFwd.Visible = False
                btnBack.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Annotations apply to a real move, so at the root node (jMove 0) and in other modes the
    ''' markup functions are turned off.
    ''' </summary>
    Sub UpdateAnnotationBtn()
        Select Case TapMode
            Case TapModeType.Record, TapModeType.Unravel, TapModeType.Build, TapModeType.Guess
                If jMove > 0 Then
                    EnableMarkupFunctions(True)
                    ' Only one of the two HO buttons is visible, and it shows the flag's state.
                    miMarkHO.Checked = ((CurrentMove.NodeAnn And HO_bits) <> 0)
                    If miMarkHO.Checked Then
                        btnMarkHO_1.Visible = True
                        btnMarkHO.Visible = False
                    Else
                        btnMarkHO_1.Visible = False
                        btnMarkHO.Visible = True
                    End If
                Else
                    EnableMarkupFunctions(False)
                End If
            Case Else
                EnableMarkupFunctions(False)
        End Select
    End Sub

    ''' <summary>
    ''' Lays out the mini board, left buttons, comment box and status label. The clock panels show
    ''' only in Record mode with timers on and full width off. With clocks, the mini board is
    ''' centred and the comment sits to its right. Without them, the mini board goes to the left
    ''' edge and the buttons go just right of it.
    ''' </summary>
    Sub RearrangeUI()
        Select Case TapMode
            Case TapModeType.Record
                ' Same as ShowTimers AndAlso Not miFullWidth.Checked.
                pnlWhite.Visible = Not (Not ShowTimers OrElse miFullWidth.Checked)
            Case Else
                pnlWhite.Visible = False
        End Select

        pnlBlack.Visible = pnlWhite.Visible

        ' Worked case: InteriorWidth 240 and a MiniGoban 80 wide give MiniGoban.Left 80, and
        ' comment and status at Left 161 with Width 79.
        If pnlWhite.Visible Then
            With MiniGoban
                .Left = (InteriorWidth - .Width) \ 2
            End With
            With pnlInsteadOfMiniGoban
                .Left = MiniGoban.Left
            End With
            With pnlLeftButtons
                .Left = 0
            End With
            With tbComment
                .Left = (InteriorWidth + MiniGoban.Width) \ 2 + 1
                .Top = 0
                .Width = (InteriorWidth - MiniGoban.Width) \ 2 - 1
                .Height = 32
            End With
            With lblStatus
                .Left = (InteriorWidth + MiniGoban.Width) \ 2 + 1
                .Top = 0
                .Width = (InteriorWidth - MiniGoban.Width) \ 2 - 1
                .Height = 32
            End With
        Else
            With MiniGoban
                .Left = 0
            End With
            With pnlInsteadOfMiniGoban
                .Left = MiniGoban.Left
            End With
            With pnlLeftButtons
                .Left = MiniGoban.Width + 1
            End With
            ' Full width uses one 24-pixel row beside the buttons (or beside the mini board if the
            ' buttons are hidden), running to the right edge.
            If miFullWidth.Checked Then
                With tbComment
                    If pnlLeftButtons.Visible Then
                        .Left = pnlLeftButtons.Left + pnlLeftButtons.Width
                    Else
                        .Left = MiniGoban.Left + MiniGoban.Width
                    End If
                    .Top = 0
                    .Width = InteriorWidth - .Left
                    .Height = 24
                End With
            Else
                With tbComment
                    .Left = pnlLeftButtons.Left
                    .Top = 24
                    .Width = InteriorWidth - MiniGoban.Width - 1
                    .Height = 32
                End With
            End If
            ' The status label always takes the comment box's rectangle, so the two overlap and
            ' one is shown in place of the other.
            lblStatus.Size = tbComment.Size
            lblStatus.Location = tbComment.Location
        End If
    End Sub

    ''' <summary>
    ''' Refreshes all mode-dependent controls; RearrangeUI runs last because the comment layout
    ''' reads pnlLeftButtons.Visible, which UpdateAnnotationBtn sets.
    ''' </summary>
    Sub UpdateButtonsAndLabels()
        UpdateUndoAndAdjustBtn()
        UpdateNavigationBtn()
        UpdateAnnotationBtn()
        RearrangeUI()
    End Sub

#Region " Toggling Markup "
    Private Sub MarkHO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        miMarkHO.Click, btnMarkHO.Click, _
        btnMarkHO_1.Click
        ' Xor flips only the HO bit and keeps the other NodeAnn bits.
        CurrentMove.NodeAnn = CurrentMove.NodeAnn Xor HO_bits
        ' Written back so the flag is stored in the move list, then the HO buttons are refreshed
        ' to show it.
        Moves(jMove) = CurrentMove
        UpdateAnnotationBtn()
    End Sub

    ''' <summary>
    ''' Stores a move annotation value on the current node and redraws that point. The stone, its
    ''' number and the point are drawn again so the new annotation shows at once.
    ''' </summary>
    Sub SetMoveAnn(ByVal v As Byte)
        CurrentMove.MoveAnn = v
        Moves(jMove) = CurrentMove
        DrawAt(CurrentMove, True, False)
        DrawMoveNumber(True)
        With CurrentMove.Pos()
            ForceDisplay(.Xgm, .Ygm, False)
        End With
        UpdateAnnotationBtn()
    End Sub

    Private Sub btnMarkBM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMarkBM.Click
        ' The button toggles: if the value is already 1 it is cleared to 0, otherwise it is set to
        ' 1. The menu items below only set their value.
        If CurrentMove.MoveAnn = 1 Then
            SetMoveAnn(0)
        Else
            SetMoveAnn(1)
        End If
    End Sub

    Private Sub miMarkBM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMarkBM.Click
        SetMoveAnn(1)
    End Sub
    Private Sub miMarkTE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMarkTE.Click
        SetMoveAnn(13)
    End Sub
    Private Sub miMarkIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMarkIT.Click
        SetMoveAnn(9)
    End Sub
    Private Sub miMarkDO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMarkDO.Click
        SetMoveAnn(5)
    End Sub

    Private Sub miForgottenMove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miForgottenMove.Click
        ErrorMsg("Sorry, not yet implemented.", MsgBoxStyle.OkOnly, "Insert Move")
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub miAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miAbout.Click
        MsgBox( _
            "Version " & MyProductVersion & vbCrLf & _
            "(c) 2003 Jane Doe" & vbCrLf & _
            "http://www.go-author.example/s/en/go.htm" & vbCrLf & _
            "Unreleased evaluation version. All rights reserved." & vbCrLf, , _
            "Miniban")
    End Sub

    ''' <summary>
    ''' The clock is paused while the timer dialog is open; the times are shown again before it
    ''' restarts.
    ''' </summary>
    Private Sub miIndividualTimes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miIndividualTimes.Click
        Dim inputform As New SetIndividualTimers()
        StartOrStopClock(False)
        inputform.ShowDialog()
        DisplayTime()
        StartOrStopClock(True)
    End Sub

    ''' <summary>
    ''' Opening the File or Info menu pauses the clock.
    ''' </summary>
    Private Sub menuFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFile.Click
        StartOrStopClock(False)
    End Sub

    Private Sub menuInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuInfo.Click
        StartOrStopClock(False)
    End Sub

    ''' <summary>
    ''' Saves board size and handicap before the options dialog, so a change can be detected
    ''' afterwards.
    ''' </summary>
    Private Sub miGameOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miGameOptions.Click
        Dim l_size As Short = BoardSizeXYgm
        Dim l_handicap As Byte = RootNode.HA
        If InputGameOptions() Then
        End If
        ' A clean game takes a new size or handicap at once, as a new game does: the setup becomes
        ' the handicap stones for that board.
        If NoRealMoveYet() AndAlso (BoardSizeXYgm <> l_size OrElse RootNode.HA <> l_handicap) Then
            ' ResetKaya with AfterOptions skips the Play and Replay steps. It clears markup, turn,
            ' ko state and board, but draws no setup. So white setup stones are cleared, the
            ' handicap is turned into black setup stones by HA2AB, and both are drawn before
            ' zooming to the whole board.
            ResetKaya(ResetKayaMode_.AfterOptions)
            RootNode_AW.Clear()
            HA2AB()
            SetBuildup()
            ZoomWhole()
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub miDiscover_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miDiscover.Click
        DisplayDiscover()
    End Sub

    ''' <summary>
    ''' Full width makes the board a square InteriorWidth wide below a 25-pixel top band. Otherwise
    ''' it is a fixed 213 by 213 square at left 14 and top 59, leaving room for the clocks and mini
    ''' board.
    ''' </summary>
    Sub SetGobanWidth()
        If miFullWidth.Checked Then
            With Goban
                .Height = InteriorWidth
                .Width = InteriorWidth
                .Top = 25
                .Left = 0
            End With
        Else
            With Goban
                .Height = 213
                .Width = 213
                .Top = 40 + 19
                .Left = 14
            End With
        End If
    End Sub

    Sub AdjustGobanSize()
        SetGobanWidth()
        ' A zero view size means none is set yet; it becomes half the board size, 9.5 on a 19 by
        ' 19 board.
        If DetailSizeXYgm_2 = 0F Then
            DetailSizeXYgm_2 = BoardSizeXYgm * 0.5F
        End If
        Goban_Redraw()
    End Sub

    ''' <summary>
    ''' Clock view and full width cannot both be on; turning the clock on turns full width off. The
    ''' layout is rearranged before the board is resized.
    ''' </summary>
    Private Sub miViewClock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miViewClock.Click
        miViewClock.Checked = Not miViewClock.Checked
        If miViewClock.Checked Then
            miFullWidth.Checked = False
        End If
        ShowTimers = miViewClock.Checked
        RearrangeUI()
        AdjustGobanSize()
    End Sub

    ''' <summary>
    ''' The reverse of miViewClock_Click: full width turns the clock view off. The comment box is
    ''' hidden while full width is on.
    ''' </summary>
    Private Sub miFullWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miFullWidth.Click
        miFullWidth.Checked = Not miFullWidth.Checked
        If miFullWidth.Checked Then
            miViewClock.Checked = False
        End If
        tbComment.Visible = Not (miFullWidth.Checked)
        RearrangeUI()
        AdjustGobanSize()
    End Sub

    Private Sub miCredits_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miCredits.Click
        MsgBox("Thanks to Alex North, Maria Lind, Tom Berg, Ravi Patel, Paul Weber, Lin Zhou and the MS Go club for support, encouragement, valuable ideas and for teaching me this beautiful game.", , "Credits")
    End Sub

    Private Sub tbComment_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbComment.TextChanged
        ' The warning shows only while ReactToCommentChange is set, so comment edits go through
        ' miComment_Click.
        If ReactToCommentChange Then
            MsgBox("Please edit the comment with the command Comment in the Replay menu.")
        End If
    End Sub

    Private Sub CommentOrStatus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbComment.Click, lblStatus.Click
        ShowComment()
    End Sub

    Private Sub miCoordinates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miCoordinates.Click
        ' Coordinates need an 8-pixel border on each side. Changing the view to its current size
        ' and centre redraws it with the new border.
        miCoordinates.Checked = Not (miCoordinates.Checked)
        If miCoordinates.Checked Then
            BorderWidth = 8 : BorderHeight = 8
        Else
            BorderWidth = 0 : BorderHeight = 0
        End If
        ViewSizeChangeTo(DetailSizeXYgm_2, CurrentViewCenter, False)
    End Sub

    ''' <summary>
    ''' In auto replay this button reads "Stop" (set in SetTapMode) and ends the replay.
    ''' </summary>
    Private Sub btnBigger_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBigger.Click
        EndAutoReplay()
    End Sub

    ''' <summary>
    ''' A tap on the form or on either time label pauses the clock.
    ''' </summary>
    Private Sub Kaya_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, lblTime1.Click, lblTime2.Click
        StartOrStopClock(False)
    End Sub
#End Region

#Region " Loading and Initializing "
    ''' <summary>
    ''' Appends CurrentMove as a new node after switching turn and clock. The node ends up at index
    ''' jMove only when jMove was the last index of Moves before the call. For example, with 4 nodes
    ''' and jMove 3, the move becomes node 4 and jMove becomes 4.
    ''' </summary>
    Sub AddCurrentMove()
        'increase move number, add a new node.
        ToggleClockAndTurn()
        jMove += 1
        Moves.Add(CurrentMove)

        Dirty = True
        UpdateNavigationBtn()
        ' A new move may capture, so taking ko is offered again; miTakeKo_Click turns it off when
        ' nothing is captured.
        miTakeKo.Enabled = True

        'don't redraw the same move over and over
        'Update lastdrawMove when drawing or 1 is added to jMove or
        'when jMove is decreased (DrawSituation())
        LastDrawnSituation = jMove
    End Sub

    ''' <summary>
    ''' Draws the root node's black and white setup stones.
    ''' </summary>
    Sub SetBuildup()
        DisplayGroup(RootNode_AB, FieldType.Black)
        DisplayGroup(RootNode_AW, FieldType.White)
    End Sub


    ''' <summary>
    ''' Asks to save and shows the open dialog. It reads the whole file, resets the board for
    ''' replay, parses the text into Moves and shows the root node in Unravel mode. It returns False
    ''' if the user cancels either dialog or the size warning.
    ''' </summary>
    Function LoadFile(Optional ByVal v_ReplayTo As Integer = MaxMoves) As Boolean
        Dim l_tr As StreamReader
        Dim l_x As String
        Dim l_total As String
        Dim l_i As FileInfo
        Dim l_oldDirty As Boolean = Dirty
        Dim l_msg As MsgBoxResult

        Dim l_dlg As New OpenFileDialog
        l_dlg.Filter = MyFileFormats
        l_msg = AskToSave()

        ' A Cancel in AskToSave stops the load before the file dialog appears.
        If l_msg <> MsgBoxResult.Cancel AndAlso l_dlg.ShowDialog() = DialogResult.OK Then
            l_i = New FileInfo(l_dlg.FileName)
            ' Files over 50000 bytes need a confirmation; Retry goes on loading and Cancel returns
            ' False.
            If l_i.Length > 50000 Then
                Select Case MsgBox("This file is bigger than 50k and may cause your PPC to freeze." & vbCrLf & "Tap Retry to load it anyway or Cancel to not load the file.", MsgBoxStyle.RetryCancel)
                    Case MsgBoxResult.Cancel
                        Exit Function
                    Case MsgBoxResult.Abort, MsgBoxResult.Retry

                End Select
            End If
            ' Reset comes before parsing so the parser fills an empty board and move list.
            ResetKaya(ResetKayaMode_.Replay)
            GameFileNameAndPath = l_dlg.FileName
            l_tr = File.OpenText(l_dlg.FileName)
            NameIsDefault = False

            While True
                l_x = l_tr.ReadLine
                If l_x Is Nothing Then Exit While
                ' Lines are joined with line breaks, so a comment keeps the lines it was saved with.
                l_total = l_total & l_x & vbCrLf
            End While
            l_tr.Close()
            PresetRoot_for_Load()
            Parsing.ParseWholeText(l_total, Parsing.ParseMode_.InProperty, Nothing)
            ' The file may name another size than the board laid out by ResetKaya.
            ZoomWhole()
            l_total = Nothing
            DrawStone_Ukaz = True
            jMove = 0
            ' Node 0 is the root; its setup stones and markup are drawn first.
            CurrentMove = Moves(jMove)
            SetBuildup()
            ParseMarkup(CurrentMove.Markup)
            ' ResetKaya already set Unravel, so SetTapMode would return early. Forcing None makes
            ' the Unravel setup run again on the loaded game.
            TapMode = TapModeType.None
            SetTapMode(TapModeType.Unravel, miUnravelMode)
            LoadFile = True
        Else
            ' On cancel, Dirty is restored to its value from before AskToSave.
            Dirty = l_oldDirty
            LoadFile = False
        End If
    End Function

    ''' <summary>
    ''' Clears the board, markup, ko state and move index. It sets the starting turn and, for Play
    ''' or Replay, the tap mode, setup stones, view and clock labels. Other modes such as
    ''' AfterOptions get only the clearing steps, and the caller draws what it needs.
    ''' </summary>
    Sub ResetKaya(ByVal v_resetmode As ResetKayaMode_)
        Dim ii, jj As Int16
        Cursor.Current = Cursors.WaitCursor
        'initialize ("transparency" for brushes; make cursor visible)
        DrawView_Ukaz = False
        DrawStone_Ukaz = False
        jMove = 0

        'clear markup
        Array.Clear(Markup, 0, Markup.Length)

        ' The starting turn is set before SetTapMode, which may read CurrentTurn when entering
        ' Build.
        CurrentTurn = GetStartTurn()

        Select Case v_resetmode
            Case ResetKayaMode_.Play
                Reset2ndTime_for_Play()
                SetTapMode(TapModeType.Record, miRecordMode)
            Case ResetKayaMode_.Replay
                Reset2ndTime_for_ReplayFromFile()
                SetTapMode(TapModeType.Unravel, miUnravelMode)
        End Select

        SetKoState(KoState_.None)

        'clearboard
        For ii = 0 To BoardSizeXYgm_1
            For jj = 0 To BoardSizeXYgm_1
                SetAt(ii, jj, FieldType.Empty)
            Next
        Next

        Select Case v_resetmode
            Case ResetKayaMode_.Play, ResetKayaMode_.Replay
                BoardVector_Definitions()
                'Field( , ) will be filled from sgf file later.

                DrawStone_Ukaz = True
                Dirty = False

                CurrentViewCenter = TenGen

                ZoomWhole()

                '<Buildup>
                SetBuildup()
                LastDrawnSituation = 0    ' resetted all
                '</Buildup>

                'clear time data
                lblTime1.Text = TimeSpan.FromSeconds(RootNode.TM).ToString
                lblTime2.Text = lblTime1.Text
        End Select

        StartOrStopClock(False)
        DrawView_Ukaz = False   'Show the results for the user

        ' Dirty is False after a Play or Replay reset, so Undo starts disabled there.
        miUndo.Enabled = Dirty

        miViewClock.Checked = ShowTimers
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks to save only if the game is dirty, then resets for play only if the options dialog is
    ''' confirmed. It returns Cancel when the user declined to save, so callers can stop.
    ''' </summary>
    Function ClearGame() As MsgBoxResult
        Dim l_retval As MsgBoxResult
        If Dirty Then
            'Opposite in User interface is AskToSave.
            l_retval = AskToSave()
        Else
            l_retval = MsgBoxResult.Ok
        End If

        If l_retval <> MsgBoxResult.Cancel Then
            If InputGameOptions() Then
                ResetKaya(ResetKayaMode_.Play)
            End If
        End If
        Return l_retval
    End Function

    Private Sub Kaya_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The welcome screen choice decides the first state. Build resets to a Record game and
        ' then switches to Build. A failed or cancelled Open closes the form.
        Select Case WelcomeChoice
            Case WelcomeChoice_.Play, WelcomeChoice_.Record
                miFullWidth.Checked = True
                ResetKaya(ResetKayaMode_.Play)
            Case WelcomeChoice_.Open
                If LoadFile(0) = False Then
                    Me.Close()
                End If
            Case WelcomeChoice_.Build
                ResetKaya(ResetKayaMode_.Play)
                SetTapMode(TapModeType.Build, miBuildMode)
        End Select
        'hide waitcursor
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Kaya_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is cancelled if the user picks Cancel when asked to save a dirty game.
        If Dirty Then
            If AskToSave() = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Stores the markup in the board's Markup array and draws it at the point without changing the
    ''' stone there. Empty label text is replaced with "&amp;" before drawing.
    ''' </summary>
    Sub SetMarkupOnBoard(ByVal v_mk As Markup_, ByVal v_bp As BoardPosition, ByVal v_text As String)
        Markup(v_bp.Xgm, v_bp.Ygm) = v_mk

        If v_text = "" Then
            v_text = "&"
        End If
        DrawAt(v_bp.Xgm, v_bp.Ygm, FieldType.DontChange, True, True, v_text)
    End Sub

    ''' <summary>
    ''' Overload for a parsed property: the property name gives the markup kind, the coordinate the
    ''' point and the value the label text.
    ''' </summary>
    Sub SetMarkupOnBoard(ByVal v_pcv As PropCoordValue_)
        SetMarkupOnBoard(Str2Markup(v_pcv.Prop), v_pcv.Coord, v_pcv.Value)
    End Sub

    ''' <summary>
    ''' Removes the entry for one point from a markup string such as "TR[aa]SQ[bb]". InStr is
    ''' 1-based, so subtracting 1 gives the 0-based index of "[". Values below 2 (not found, or no
    ''' two-letter name in front) leave the string unchanged. If another entry precedes or follows
    ''' under the same name, only the brackets go; otherwise the name goes too.
    ''' </summary>
    Sub RemovePropertyAt(ByVal v_bp As String, ByRef r_list As String)
        Dim l_bpPos As Integer = InStr(r_list, "[" & v_bp) - 1
        If l_bpPos > 1 Then
            Dim l_bpPosEnd As Integer = InStr(l_bpPos + 2, r_list, "]") - 1
            ' For "TR[aa][bb]" and "bb", the "[" is at index 6 and follows "]", so "[bb]" is
            ' removed, leaving "TR[aa]".
            If r_list.Chars(l_bpPos - 1) = "]"c Then
                r_list = r_list.Remove(l_bpPos, (l_bpPosEnd - l_bpPos) + 1)
            ElseIf r_list.Length > l_bpPosEnd + 1 AndAlso r_list.Chars(l_bpPosEnd + 1) = "["c Then
                r_list = r_list.Remove(l_bpPos, (l_bpPosEnd - l_bpPos) + 1)
            Else
                ' For "TR[aa]SQ[bb]" and "bb", the index is 8 and the end 11. Removing 6
                ' characters from index 6 drops "SQ[bb]", leaving "TR[aa]".
                r_list = r_list.Remove((l_bpPos) - 2, (l_bpPosEnd - l_bpPos) + 3)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets one markup on a point, both on the board and in the current node's markup string. Any
    ''' earlier entry for that point is removed first, so each point holds at most one entry. A
    ''' markup that resolves to None only removes, which is how SetOrToggleMarkup clears a point.
    ''' </summary>
    Sub SetMarkup(ByVal v_mks As String, ByVal v_bp As BoardPosition)
        Dim l_lb As String
        'If first label then name this first, then second and so on
        If v_mks = "LB" Then
            ' Labels get the next free label text; other markup passes no label text.
            l_lb = GetNextFreeLabel()
        End If
        Dim l_markup As Markup_ = Str2Markup(v_mks)
        SetMarkupOnBoard(l_markup, v_bp, l_lb)

        Dim l_bp As String = Boardpos2Str(v_bp)
        'first remove any prior markup on that position
        RemovePropertyAt(l_bp, CurrentMove.Markup)
        'then set it
        Select Case l_markup
            Case Markup_.None
            Case Markup_.LB
                CurrentMove.Markup = CurrentMove.Markup & v_mks & "[" & l_bp & ":" & l_lb & "]"
            Case Else
                CurrentMove.Markup = CurrentMove.Markup & v_mks & "[" & l_bp & "]"
        End Select
        Moves(jMove) = CurrentMove
    End Sub

    ''' <summary>
    ''' Choosing the markup already on a point removes it; any other choice replaces it.
    ''' </summary>
    Sub SetOrToggleMarkup(ByVal v_mk As Markup_, ByVal v_bp As BoardPosition)
        If Markup(v_bp.Xgm, v_bp.Ygm) <> v_mk Then
            'Set new markup
            SetMarkup(Markup2Str(v_mk), v_bp)
        Else
            'Remove existing markup
            SetMarkup("", v_bp)
        End If
    End Sub

    ''' <summary>
    ''' Gives the property name written into the markup string for each markup kind; None gives an
    ''' empty name.
    ''' </summary>
    Function Markup2Str(ByVal v_ma As Markup_) As String
        Select Case v_ma
            Case Markup_.MA
                Return "MA"
            Case Markup_.SQ
                Return "SQ"
            Case Markup_.TR
                Return "TR"
            Case Markup_.CR
                Return "CR"
            Case Markup_.LB
                Return "LB"
            Case Markup_.RG
                Return "RG"
            Case Markup_.None
                Return ""
        End Select
    End Function
End Class
