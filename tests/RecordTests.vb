''' <summary>
''' Covers recording mode: option dialogs opened during a game, a board size change before the first
''' move, a pass seen through replay, and saving to SGF. The SGF tests check the escaping of ], :
''' and \, and the order of properties in a node. One Boxes object can have its dialog handler
''' replaced partway through a test, so a later dialog is answered differently from the first.
''' </summary>
Public Class RecordTests

    <Fact>
    Public Sub OptionsDuringAGameKeepThePosition()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        ' The first options dialog is closed with OK. Before the second one opens, the handler is
        ' replaced with one that edits the game name and cancels, so "edited" must never reach
        ' RootNode.GN.
        Using b As New Boxes(Sub(d) CType(d, AllOptions).btnOK.PerformClick())
            Play(k, "dd", "jd")
            k.miGameOptions.PerformClick()
            b.OnDialog = Sub(d)
                             CType(d, AllOptions).tbGN.Text = "edited"
                             CType(d, AllOptions).btnCancel.PerformClick()
                         End Sub
            k.miGameOptions.PerformClick()
            Assert.Equal("", RootNode.GN)
            ' "dd" is already occupied, so jMove stays 2 and jd stays White. After "pp" is played,
            ' the saved text holds B[dd] exactly once.
            Play(k, "dd")
            Assert.Equal(2, jMove)
            Assert.Equal(FieldType.White, Board(9, 3))
            Play(k, "pp")
            Assert.Equal(1, Regex.Matches(Saved(), "B\[dd\]").Count)
        End Using
        Close(k)
    End Sub

    <Fact>
    Public Sub SizeChangeBeforeTheFirstMoveGivesTheNewBoard()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Using New Boxes(Sub(d)
                            ' Choosing size 9 before any move gives board indices 0 to 8, so
                            ' GetUpperBound is 8 and "hh" lands on Board(7, 7).
                            CType(d, AllOptions).cbxSZ.Text = "9"
                            CType(d, AllOptions).btnOK.PerformClick()
                        End Sub)
            k.miGameOptions.PerformClick()
        End Using
        Play(k, "hh")
        Assert.Equal(8, Board.GetUpperBound(0))
        Assert.Equal(FieldType.Black, Board(7, 7))
        Close(k)
    End Sub

    <Fact>
    Public Sub PassLeavesTheBoardInEveryReplay()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd", "jd")
        ' The mark goes on move 2 and the pass is recorded as move 3, ";B[]". Stepping to the end
        ' and back and forth must leave jd White. The next move after the pass is then White's, so
        ' "pp" is White.
        k.miMarkHO.PerformClick()
        k.miPass.PerformClick()
        Assert.Equal(";B[]", Node2Str(GetMove(3)))
        k.miUnravelMode.PerformClick()
        k.btnUnravelStart.PerformClick()
        k.btnUnravelEnd.PerformClick()
        Assert.Equal(FieldType.White, Board(9, 3))
        Assert.Equal(Movekind.White, CurrentTurn)
        k.btnBack.PerformClick()
        k.btnFwd.PerformClick()
        Assert.Equal(FieldType.White, Board(9, 3))
        k.miRecordMode.PerformClick()
        Play(k, "pp")
        Assert.Equal(FieldType.White, Board(9, 3))
        Assert.Equal(FieldType.White, Board(15, 15))
        Close(k)
    End Sub

    <Fact>
    Public Sub SaveWritesTheGameAsSgf()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        RootNode.PB = "Ann"
        RootNode.GN = "Cup [final]"
        Play(k, "dd", "jd")
        ' The comment text contains ], : and \, and each is saved escaped with a backslash
        ' (a\]b\:c\\d). In GN only the ] is escaped: Cup [final\].
        Using b As New Boxes(Typing("a]b:c\d"))
            k.miComment.PerformClick()
            ' With both flags set, the save uses a generated date-and-time name and reports it in
            ' a single message box.
            AlwaysAsk_Autosave = True
            NameIsDefault = True
            k.miSave.PerformClick()
            Assert.Matches("^File saved successfully as \d\d-\d\d-\d\d \d{4}\.sgf\.", b.Texts.Single())
        End Using
        Dim file As String = IO.File.ReadAllText(GameFileNameAndPath)
        IO.File.Delete(GameFileNameAndPath)
        Assert.StartsWith("(;GM[1]FF[4]AP[Miniban: 0.6.0831.12]SZ[19]", file)
        Assert.Contains("GN[Cup [final\]]PB[Ann]", file)
        Assert.Contains(";B[dd]" & Environment.NewLine & ";W[jd]C[a\]b\:c\\d]" & Environment.NewLine & ")", file)
        ' Standard timing adds exactly one OT property. TimingMode is then reset to None because
        ' it keeps its value into later tests.
        TimingMode = TimingModeType.Standard
        Assert.Single(Regex.Matches(Saved(), "OT\["))
        TimingMode = TimingModeType.None
        Close(k)
    End Sub

    <Fact>
    Public Sub NodeTextHoldsCommentAnnotationsAndMarks()
        Dim mv As MoveType
        mv.Kind = Movekind.White
        mv.SetPos(Str2BoardPosition("cd"))
        mv.Comment = "x]y"
        mv.NodeAnn = HO_bits
        mv.Markup = "TR[aa]"
        ' Each MoveAnn value maps to one annotation: 1 to BM[1], 3 to BM[2], 6 to DO[], 10 to
        ' IT[], 13 to TE[1] and 15 to TE[2]; 4 writes nothing. The order is move, comment, HO,
        ' annotation, then markup.
        For Each pair In {Tuple.Create(1, "BM[1]"), Tuple.Create(3, "BM[2]"), Tuple.Create(6, "DO[]"), Tuple.Create(10, "IT[]"), Tuple.Create(13, "TE[1]"), Tuple.Create(15, "TE[2]"), Tuple.Create(4, "")}
            mv.MoveAnn = CByte(pair.Item1)
            Assert.Equal(";W[cd]C[x\]y]HO[]" & pair.Item2 & "TR[aa]", Node2Str(mv))
        Next
        ' An empty value drops the property entirely. Otherwise the value text is appended to the
        ' name unchanged.
        Assert.Equal("", PropAndValue("GN", ""))
        Assert.Equal("AB[dd][pp]", PropAndValue("AB", "[dd][pp]"))
    End Sub

    <Fact>
    Public Sub SaveAsAsksForTheName()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd")
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "saveas.sgf")
        ' ChooseFile answers the save dialog with the temporary path.
        Using New Boxes(Sub(d) Boxes.ChooseFile(d, path))
            k.miSaveAs.PerformClick()
        End Using
        Assert.Contains(";B[dd]", IO.File.ReadAllText(path))
        IO.File.Delete(path)
        Close(k)
    End Sub

End Class
