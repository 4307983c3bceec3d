''' <summary>
''' Drives the game window through its menu items, buttons and board taps, then checks the shared
''' game state left behind: Board, Moves, CurrentMove, the clocks and the markup. Each test opens
''' its own window through Shown or FromWelcome. Windows from Shown end with Close, which clears
''' Dirty so that closing asks nothing. Dialogs and message boxes raised meanwhile are answered by a
''' Boxes scope, whose Texts record what was asked.
''' </summary>
Public Class MenuTests

    <Fact>
    Public Sub NewGameOffersSavingThenStartsAnEmptyBoard()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd")
        Using b As New Boxes(Sub(d) CType(d, AllOptions).btnOK.PerformClick())
            ' Answering No to the save prompt starts the new game without writing a file, and the
            ' handler OKs the options dialog that follows.
            b.Answer = MsgBoxResult.No
            k.miNewGame.PerformClick()
            Assert.Equal({"Save current game?"}, b.Texts)
        End Using
        ' Only the root node is left, and the stone at "dd" (column 3, row 3) is gone.
        Assert.Equal(1, Moves.Count)
        Assert.Equal(FieldType.Empty, Board(3, 3))
        Close(k)
    End Sub

    <Fact>
    Public Sub UndoAdjustNudgeAndTakeKo()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd", "jd", "pp")
        k.miUndo.PerformClick()
        Assert.Equal(FieldType.Empty, Board(15, 15))
        Assert.Equal(Movekind.Black, CurrentTurn)
        ' Adjust mode moves the stone dragged from (3,3) to (4,4) and rewrites move 1 as "ee"; the
        ' mode then falls back to Record.
        k.miAdjustStone.PerformClick()
        Drag(k, 3, 3, 4, 4)
        Assert.Equal({FieldType.Empty, FieldType.Black}, {Board(3, 3), Board(4, 4)})
        Assert.Equal("ee", Boardpos2Str(GetMove(1).Pos))
        Assert.Equal(TapModeType.Record, TapMode)
        ' The nudge moves the last move, White's "jd" at (9,3), one point right.
        k.NudgeStone(Direction.Right)
        Assert.Equal({FieldType.Empty, FieldType.White}, {Board(9, 3), Board(10, 3)})
        ' Dropping onto the occupied point (10,3) leaves both stones where they were.
        k.miAdjustStone.PerformClick()
        Drag(k, 4, 4, 10, 3)
        Assert.Equal({FieldType.Black, FieldType.White}, {Board(4, 4), Board(10, 3)})
        ' Black's "cb" captures White's "bb" and leaves a ko; White's "qq" and Black's "pq" bring
        ' the turn back to White, so Take ko retakes at (1,1) and empties (2,1).
        Play(k, "ba", "ca", "ab", "db", "bc", "cc", "kk", "bb", "cb", "qq", "pq")
        Assert.True(k.miTakeKo.Enabled)
        k.miTakeKo.PerformClick()
        Assert.Equal({FieldType.White, FieldType.Empty}, {Board(1, 1), Board(2, 1)})
        ' A nudge onto Black's stone at (0,1) is refused.
        k.NudgeStone(Direction.Left)
        Assert.Equal({FieldType.Black, FieldType.White}, {Board(0, 1), Board(1, 1)})
        ' "sa" sits on the last column, so nudging it right leaves it at (18,0).
        Play(k, "sa")
        k.NudgeStone(Direction.Right)
        Assert.Equal(FieldType.Black, Board(18, 0))
        Close(k)
    End Sub

    <Fact>
    Public Sub UndoOfTheFirstMoveGivesTheFirstPlayerTheTurn()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd")
        ' Once the first move is undone, Black moves again.
        k.miUndo.PerformClick()
        Play(k, "dd")
        Assert.Equal(FieldType.Black, Board(3, 3))
        Close(k)
        Dim first As FieldType
        ' With a handicap of 3 set in the options dialog, the same undo gives the turn to White,
        ' so "jj" is a White stone.
        FromWelcome(Function(f) f.btnWelcomeRecord,
                    Sub(g)
                        Play(g, "jj")
                        g.miUndo.PerformClick()
                        Play(g, "jj")
                        first = Board(9, 9)
                    End Sub,
                    Sub(d) d.cbxHA.Text = "3")
        Assert.Equal(FieldType.White, first)
    End Sub

    <Fact>
    Public Sub ClockStopsResumesAndTakesTimers()
        Dim k As Kaya = Shown(WelcomeChoice_.Play)
        Play(k, "dd")
        ' The first click stops the clock: the timer halts, and White, who is to move after "dd",
        ' is not running; the second click resumes White.
        k.miStartClock.PerformClick()
        Assert.False(k.Timer1.Enabled)
        Assert.False(TimeRunning(Movekind.White))
        k.miStartClock.PerformClick()
        Assert.True(TimeRunning(Movekind.White))
        Using New Boxes(Sub(d)
                            CType(d, SetIndividualTimers).numudBlack.Value = 30
                            CType(d, SetIndividualTimers).btnOK.PerformClick()
                        End Sub)
            ' The dialog takes Black's time in minutes: 30 gives a 30-minute total.
            k.miIndividualTimes.PerformClick()
        End Using
        Assert.Equal(TimeSpan.FromMinutes(30), TotalTime(Movekind.Black))
        Close(k)
    End Sub

    <Fact>
    Public Sub TimeoutIsToldOnce()
        Dim k As Kaya = Shown(WelcomeChoice_.Play)
        TimingMode = TimingModeType.Standard
        TotalTime(Movekind.Black) = TimeSpan.FromMinutes(1)
        UsedTime(Movekind.Black) = TimeSpan.FromSeconds(61)
        Using b As New Boxes()
            ' With 61 seconds used of one minute, the label shows "-0:01", and the second call
            ' while over time adds no second message.
            k.DisplayTime(Movekind.Black)
            k.DisplayTime(Movekind.Black)
            Assert.Equal("-0:01", k.lblTime1.Text)
            b.OnDialog = Sub(d)
                             CType(d, SetIndividualTimers).numudBlack.Value = 5
                             CType(d, SetIndividualTimers).btnOK.PerformClick()
                         End Sub
            ' Five minutes less the 61 seconds used leaves 3:59, so the label starts "3:5".
            k.miIndividualTimes.PerformClick()
            Assert.StartsWith("3:5", k.lblTime1.Text)
            ' Six minutes used runs out the new time, and that timeout is told again, giving two
            ' texts in all.
            UsedTime(Movekind.Black) = TimeSpan.FromMinutes(6)
            k.DisplayTime(Movekind.Black)
            Assert.Equal({"Black lost by timeout", "Black lost by timeout"}, b.Texts)
        End Using
        ' Hours are not split off: 1 h 15 min 5 s shows as 75 minutes.
        Assert.Equal("75:05", k.Time2Display(New TimeSpan(1, 15, 5)))
        Close(k)
    End Sub

    <Fact>
    Public Sub AnnotationsAndCommentBelongToTheMove()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd", "jd")
        ' A move holds one move annotation, so BM after TE replaces it, and only BM[1] is written,
        ' after C and HO.
        k.miMarkTE.PerformClick()
        k.btnMarkBM.PerformClick()
        k.miMarkHO.PerformClick()
        Using New Boxes(Typing("sharp"))
            k.miComment.PerformClick()
        End Using
        Assert.Equal("sharp", k.tbComment.Text)
        Assert.Equal(";W[jd]C[sharp]HO[]BM[1]", Node2Str(GetMove(2)))
        Assert.True(k.btnMarkHO_1.Visible)
        Close(k)
    End Sub

    <Fact>
    Public Sub MarksToggleAndLabelsCountOn()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd")
        ' Label mode gives "aa" and "bb" the next letters, A and B, and triangle mode marks "cc";
        ' these taps add no moves, so jMove stays 1.
        k.miMarkLabel.PerformClick()
        Play(k, "aa", "bb")
        k.miMarkupTR.PerformClick()
        Play(k, "cc")
        Assert.Equal("LB[aa:A]LB[bb:B]TR[cc]", CurrentMove.Markup)
        Assert.Equal("B", k.GetLabel(1, 1))
        ' Tapping a marked point again removes its mark, so "cc" and label A go, and A is free
        ' again.
        Play(k, "cc")
        k.miMarkLabel.PerformClick()
        Play(k, "aa")
        Assert.Equal("LB[bb:B]", CurrentMove.Markup)
        Assert.Equal("A", k.GetNextFreeLabel())
        Assert.Equal({Markup_.None, Markup_.LB}, {Markup(0, 0), Markup(1, 1)})
        Assert.Equal(1, jMove)
        Dim list As String = "TR[aa][bb]SQ[cc]"
        ' Removing "bb" leaves the TR property holding "aa", and removing the only value of SQ
        ' drops that property too.
        k.RemovePropertyAt("bb", list)
        k.RemovePropertyAt("cc", list)
        Assert.Equal("TR[aa]", list)
        Close(k)
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsksAndCancelKeepsTheWindow()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd")
        ' Cancel on the save prompt stops the close; the About and Credits boxes follow it in
        ' Texts.
        Using b As New Boxes()
            b.Answer = MsgBoxResult.Cancel
            k.Close()
            Assert.True(k.Visible)
            k.miAbout.PerformClick()
            k.miCredits.PerformClick()
            Assert.Equal("Save current game?", b.Texts(0))
            Assert.StartsWith("Version 0.6.0831.12", b.Texts(1))
            Assert.StartsWith("Thanks to", b.Texts(2))
        End Using
        Close(k)
    End Sub

End Class
