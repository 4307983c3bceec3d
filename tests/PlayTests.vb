''' <summary>
''' Drives the welcome screen's choices that open a board (playing, observing and building a
''' position) and checks what each one sets up: clocks, stone colours, turn order and the saved game
''' text. Most tests pass FromWelcome a selector for the welcome button and a callback that acts on
''' the opened Kaya form. The callback copies board values into locals, and the assertions run after
''' FromWelcome returns. The observing test writes a players.ini file before starting and deletes it
''' in a Finally block, so a failure leaves no file behind for the other tests.
''' </summary>
Public Class PlayTests

    <Fact>
    Public Sub RecordWhilePlayingAlternatesColoursUnderTwoClocks()
        Dim clocks As Boolean, stones As FieldType() = Nothing, moves As Integer
        FromWelcome(Function(f) f.btnWelcomePlay,
                    Sub(k)
                        clocks = k.pnlBlack.Visible AndAlso k.pnlWhite.Visible
                        Play(k, "dd", "jd", "pp")
                        ' Points are two letters, column then row, with a as index 0: "dd" is
                        ' Board(3, 3), "jd" is Board(9, 3) and "pp" is Board(15, 15), so the
                        ' colours alternate Black, White, Black.
                        stones = {Board(3, 3), Board(9, 3), Board(15, 15)}
                        moves = jMove
                    End Sub)
        Assert.True(clocks)
        Assert.Equal({FieldType.Black, FieldType.White, FieldType.Black}, stones)
        Assert.Equal(3, moves)
    End Sub

    <Fact>
    Public Sub CancelInTheOptionsKeepsTheWelcomeScreen()
        Dim f As New StartForm()
        f.Show()
        ' The handler clicks Cancel in the options dialog that the Play button opens, so no game
        ' should start.
        Using New Boxes(Sub(d) CType(d, AllOptions).btnCancel.PerformClick())
            f.btnWelcomePlay.PerformClick()
        End Using
        Assert.True(f.pnlWelcome.Visible)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ObservingHasNoClocksAndTheOwnerRecords()
        ' The owner name "Ann" from this file is expected to appear in the root node's US value as
        ' "Ann w/ Miniban".
        IO.File.WriteAllText("\Program Files\Miniban\players.ini", "Ann" & vbLf)
        Dim clocks As Boolean = True
        Try
            FromWelcome(Function(f) f.btnWelcomeRecord, Sub(k) clocks = k.pnlBlack.Visible)
        Finally
            IO.File.Delete("\Program Files\Miniban\players.ini")
        End Try
        Assert.False(clocks)
        Assert.Equal("Ann w/ Miniban", RootNode.US)
    End Sub

    <Fact>
    Public Sub BuildPlacesRecoloursAndRemovesThenPlayGoesOn()
        Dim sequence As New List(Of FieldType), turn As Movekind, file As String = Nothing
        FromWelcome(Function(f) f.btnWelcomeBuild,
                    Sub(k)
                        ' Three taps on the same point should cycle it from Black to White to
                        ' Empty.
                        For i As Integer = 1 To 3
                            Tap(k, 3, 3)
                            sequence.Add(Board(3, 3))
                        Next
                        Play(k, "pp", "dp")
                        ' Stones placed before switching to record mode are saved as the setup
                        ' property AB[pp][dp], and the next move, jj, is White's.
                        k.miRecordMode.PerformClick()
                        turn = CurrentTurn
                        Play(k, "jj")
                        file = Saved()
                    End Sub)
        Assert.Equal({FieldType.Black, FieldType.White, FieldType.Empty}, sequence.ToArray())
        Assert.Equal(Movekind.White, turn)
        Assert.Contains("AB[pp][dp]", file)
        Assert.Contains(";W[jj]", file)
    End Sub

    <Fact>
    Public Sub BuildCyclesEachPointOnItsOwn()
        Dim k As Kaya = Shown(WelcomeChoice_.Build)
        Play(k, "cc", "cc", "gg", "gg")
        Assert.Equal({FieldType.White, FieldType.Black}, {Board(2, 2), Board(6, 6)})
        Close(k)
    End Sub

End Class
