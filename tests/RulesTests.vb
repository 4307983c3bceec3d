''' <summary>
''' Checks the play rules through recorded moves: captures, refused suicide, the ko rule and
''' handicap stones. The handicap tests cover both the welcome dialog and the HA2AB routine for a
''' given board size.
''' </summary>
Public Class RulesTests

    <Fact>
    Public Sub CaptureRemovesTheStoneAndSuicideIsRefused()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Using b As New Boxes()
            ' Black ba and ab take White aa's last liberties, so aa is removed. Later White's "aa"
            ' would have no liberties, so it is refused: jMove stays 5 and White is still to move.
            Play(k, "ba", "aa", "ab")
            Assert.Equal(FieldType.Empty, Board(0, 0))
            Assert.Equal(1, CurrentKilledStones)
            Play(k, "dd", "jj", "aa")
            Assert.Equal(FieldType.Empty, Board(0, 0))
            Assert.Equal(5, jMove)
            Assert.Equal(Movekind.White, CurrentTurn)
            Assert.Equal({"suicide not allowed"}, b.Texts)
        End Using
        Close(k)
    End Sub

    <Fact>
    Public Sub ImmediateKoRetakeIsRefusedButLaterAllowed()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Using b As New Boxes()
            ' Black cb captures White bb at move 9. White's immediate retake at bb is refused, but
            ' after one move each (pd and qq) the retake is allowed and removes cb at (2, 1).
            Play(k, "ba", "ca", "ab", "db", "bc", "cc", "kk", "bb", "cb")
            Assert.Equal(FieldType.Empty, Board(1, 1))
            Play(k, "bb")
            Assert.Equal({"This is Ko (or suicide)."}, b.Texts)
            Assert.Equal(FieldType.Empty, Board(1, 1))
            Play(k, "pd", "qq", "bb")
            Assert.Equal(FieldType.White, Board(1, 1))
            Assert.Equal(FieldType.Empty, Board(2, 1))
        End Using
        Close(k)
    End Sub

    <Fact>
    Public Sub HandicapStonesAreSetAndWhiteMovesFirst()
        Dim black As Boolean, first As FieldType
        FromWelcome(Function(f) f.btnWelcomePlay,
                    Sub(k)
                        black = Board(3, 3) = FieldType.Black AndAlso Board(15, 15) = FieldType.Black
                        Play(k, "jj")
                        first = Board(9, 9)
                    End Sub,
                    Sub(d) d.cbxHA.Text = "2")
        Assert.True(black)
        Assert.Equal(FieldType.White, first)
    End Sub

    <Fact>
    Public Sub HandicapPlacesStonesByBoardSize()
        ' A 9 by 9 board with handicap 3 gives cc, gc and gg and passes the turn to White. On a 7
        ' by 7 board HA2AB places no stones.
        RootNode.SZ = 9
        RootNode.HA = 3
        HA2AB()
        Assert.Equal("[cc][gc][gg]", Group2Str(RootNode_AB))
        Assert.Equal(Movekind.White, CurrentTurn)
        RootNode.SZ = 7
        HA2AB()
        Assert.Equal(0, RootNode_AB.Count)
    End Sub

End Class
