''' <summary>
''' Checks that the options dialog shows RootNode's values when it is built and writes them back on
''' PullValues. The tests cover the splitting of ranks, the units of the time limit and the
''' &lt;other&gt; and &lt;owner&gt; choices. RootNode is preset before each dialog is built.
''' </summary>
Public Class OptionsTests

    <Fact>
    Public Sub DialogShowsTheRecordAndWritesItBack()
        PresetRoot()
        RootNode.BR = "6d"
        RootNode.WR = "NR"
        RootNode.TM = 2400
        Dim d As New AllOptions()
        ' "6d" splits into number and letter, a rank without digits stays whole, and TM 2400
        ' seconds shows as 40 minutes.
        Assert.Equal({"6", "d", "NR", "", "40"}, {d.cbxBR.Text, d.cbxBR_kdp.Text, d.cbxWR.Text, d.cbxWR_kdp.Text, d.cbxTM.Text})
        d.cbxBR_kdp.Text = "k"
        ' "90s" is read as seconds and "15" as minutes, giving 900 seconds and White's total time;
        ' "unlimited" switches timing off and clears TM.
        d.cbxTM.Text = "90s"
        d.cbxRO.Text = "3"
        d.cbxRE.Text = "B+R"
        d.PullValues()
        Assert.Equal("6k", RootNode.BR)
        Assert.Equal({"3", "B+R"}, {RootNode.RO, RootNode.RE})
        Assert.Equal(90, RootNode.TM)
        d.cbxTM.Text = "15"
        d.PullValues()
        Assert.Equal(900, RootNode.TM)
        Assert.Equal(TimeSpan.FromMinutes(15), TotalTime(Movekind.White))
        d.cbxTM.Text = "unlimited"
        d.PullValues()
        Assert.Equal(TimingModeType.None, TimingMode)
        Assert.Equal(0, RootNode.TM)
    End Sub

    <Fact>
    Public Sub OtherAsksForTheTextAndOwnerTakesTheName()
        ' <owner> takes its name from this players file, which Finally deletes again.
        IO.File.WriteAllText("\Program Files\Miniban\players.ini", "Ann" & vbLf)
        Try
            PresetRoot()
            Dim d As New AllOptions()
            Using New Boxes(Typing("7.5"))
                ' <other> opens the text dialog, here answered with 7.5.
                d.cbxKM.SelectedItem = "<other>"
            End Using
            d.cbxPB.SelectedItem = "<owner>"
            d.PullValues()
        Finally
            IO.File.Delete("\Program Files\Miniban\players.ini")
        End Try
        Assert.Equal("7.5", RootNode.KM)
        Assert.Equal("Ann", RootNode.PB)
    End Sub

End Class
