''' <summary>
''' Steps through recorded games in replay mode with the start, end, back and forward buttons and
''' with taps on the board. Also covers searching for marked moves and zooming into a dragged detail
''' of the board.
''' </summary>
Public Class ReplayTests

    <Fact>
    Public Sub ButtonsKeysAndTapsStepThroughTheGame()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        ' Black "ab" captures White "aa", so at the end Board(0, 0) is Empty (0), while after two
        ' steps forward it is White. CInt lets both values sit in one Integer array.
        Play(k, "ba", "aa", "ab", "dd", "jj")
        k.miUnravelMode.PerformClick()
        k.btnUnravelStart.PerformClick()
        Assert.Equal({0, 0}, {jMove, CInt(Board(1, 0))})
        k.btnFwd.PerformClick()
        k.btnFwd.PerformClick()
        Assert.Equal(FieldType.White, Board(0, 0))
        k.btnUnravelEnd.PerformClick()
        Assert.Equal({5, 0}, {jMove, CInt(Board(0, 0))})
        Assert.Equal("<<", k.btnUnravelStart.Text)
        k.btnUnravelStart.PerformClick()
        Assert.Equal(0, jMove)
        k.btnUnravelEnd.PerformClick()
        ' Tapping the stone at dd jumps to move 4, where it was played. At move 4 the point jj is
        ' still empty, so tapping it changes nothing and shows no message.
        Tap(k, 3, 3)
        Assert.Equal(4, jMove)
        Using b As New Boxes()
            Tap(k, 9, 9)
            Assert.Equal(4, jMove)
            Assert.Equal(0, b.Texts.Count)
        End Using
        Close(k)
    End Sub

    <Fact>
    Public Sub FindGoesToWhatIsNotedAndSearchesOn()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        Play(k, "dd", "jd")
        k.miMarkHO.PerformClick()
        Play(k, "pp", "dp")
        k.miMarkBM.PerformClick()
        k.miUnravelMode.PerformClick()
        ' HO marks move 2 and BM marks move 4. Searching for HO again past the last mark reports
        ' "not found", and searching comments for "x" returns 0.
        k.GotoMove(0)
        k.miGotoHO.PerformClick()
        Assert.Equal(2, jMove)
        k.miGotoAnything.PerformClick()
        Assert.Equal(4, jMove)
        k.btnUnravelStart.PerformClick()
        Assert.Equal(2, jMove)
        Using b As New Boxes()
            k.miGotoHO.PerformClick()
            Assert.Equal({"not found"}, b.Texts)
        End Using
        Assert.Equal(0, k.FindNext(Kaya.Searchable_.C, "x", Kaya.SearchDir_.ForwardFirst))
        k.miGotoEnd.PerformClick()
        Assert.Equal(4, jMove)
        Close(k)
    End Sub

    <Fact>
    Public Sub DragOpensADetailAndPansIt()
        Dim k As Kaya = Shown(WelcomeChoice_.Record)
        ' Dragging from (2, 2) to (8, 6) opens a detail view with a half-size of 3. Dragging from
        ' x 6 to x 8 then moves the centre by -2. Zoom in turns 3 into 2.4.
        Drag(k, 2, 2, 8, 6)
        Assert.False(WholeBoardDisplayed)
        Assert.Equal(3.0F, DetailSizeXYgm_2)
        Assert.True(k.MiniGoban.Visible)
        Dim x As Short = CurrentViewCenter.Xgm
        Drag(k, 6, 6, 8, 6)
        Assert.Equal(x - 2, CInt(CurrentViewCenter.Xgm))
        k.miZoomIn.PerformClick()
        Assert.Equal(2.4F, DetailSizeXYgm_2, 3)
        k.miZoomWhole.PerformClick()
        Assert.True(WholeBoardDisplayed)
        k.miZoom9.PerformClick()
        Assert.Equal(4.75F, DetailSizeXYgm_2)
        Close(k)
    End Sub

End Class
