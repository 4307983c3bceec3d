<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The assembly attribute makes tests run one at a time, since they share module state such as
''' RootNode, Board and jMove.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub WelcomeOffersFiveChoices()
        Dim f As New StartForm()
        Assert.Equal("Welcome to Miniban!", f.Text)
        Assert.Equal({"Read Introduction", "Record while Playing", "Record while Observing", "Open Saved Game", "Set up a Board Position"},
                     {f.btnReadIntro.Text, f.btnWelcomePlay.Text, f.btnWelcomeRecord.Text, f.btnWelcomeOpen.Text, f.btnWelcomeBuild.Text})
    End Sub

    <Fact>
    Public Sub ReadIntroductionShowsDiscoverFromTheInstallFolder()
        Dim shown As String = Nothing
        Using b As New Boxes()
            ' The handler copies the introduction text and closes the display so the click can
            ' return.
            b.OnDialog = Sub(d)
                             shown = CType(d, PlaintextDisplay).tb.Text
                             d.Close()
                         End Sub
            Dim f As New StartForm()
            f.Show()
            f.btnReadIntro.PerformClick()
            f.Close()
        End Using
        ' discover.txt is read relative to the test output folder. Line endings are normalised so
        ' CRLF and LF files compare equal.
        Assert.Equal(IO.File.ReadAllText("../../../../src/discover.txt").Replace(vbCrLf, vbLf), shown.Replace(vbCrLf, vbLf))
    End Sub

    <Fact>
    Public Sub MissingIntroductionSaysItCouldNotBeRead()
        Dim d As New PlaintextDisplay()
        ' A path that does not exist gives the error message, a CRLF, then the path.
        d.DisplayFile("\Program Files\Miniban\missing.txt")
        Assert.StartsWith("The file could not be read:" & vbCrLf & "\Program Files\Miniban\missing.txt", d.tb.Text)
    End Sub

End Class
