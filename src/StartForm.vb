' Welcome window where the user picks a mode, which is stored in the shared WelcomeChoice and
' ShowTimers variables before anything else runs. Play, Record and Build go through StartGame,
' which prepares the root node, labels its US field, asks for game options and then opens the Kaya
' game window. Open goes straight to the game window. Discover only shows the introduction and
' leaves this window open.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class StartForm

    Shared Sub Main()
        Application.Run(New StartForm)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub 'New

#Region "Loading a Game"
    ''' <summary>
    ''' The caller must set WelcomeChoice and ShowTimers first, because this method branches on
    ''' WelcomeChoice.
    ''' </summary>
    Public Sub StartGame()
        Cursor.Current = Cursors.WaitCursor
        PresetRoot()
        GetOwner(False)

        Select Case WelcomeChoice
            Case WelcomeChoice_.Record, WelcomeChoice_.Build
                ' The owner's name is added only when it is a real name: not Nothing, not empty,
                ' not l_owner and not "(undefined)".
                If Not (OwnerName = Nothing) And Not (OwnerName = "") And Not (OwnerName = l_owner) And Not (OwnerName = "(undefined)") Then
                    RootNode.US = OwnerName + " w/ Miniban"
                End If
            Case WelcomeChoice_.Play
                RootNode.US = "both players w/ Miniban"
        End Select

        ' On cancel the welcome panel stays visible, so the user can pick again.
        If Not InputGameOptions() Then
            Return                          ' because the user has pressed cancel
        End If

        Cursor.Current = Cursors.WaitCursor
        pnlWelcome.Visible = False


        'Open the Game window to the whole screen dimensions
        Dim frmResults As Kaya = New Kaya()
        ' ShowDialog blocks until the game window closes. Closing this window afterwards ends the
        ' program, because it is the form given to Application.Run.
        frmResults.ShowDialog()
        Me.Close()

    End Sub
#End Region

    Private Sub btnWelcomePlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWelcomePlay.Click
        WelcomeChoice = WelcomeChoice_.Play
        ShowTimers = True
        StartGame()
    End Sub

    Private Sub btnWelcomeOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWelcomeOpen.Click
#Region "Opening a Saved Game"
        WelcomeChoice = WelcomeChoice_.Open
        Dim frmResults As Kaya = New Kaya()
        frmResults.ShowDialog()     ' Showdialog operates like Show but waits for the new form to close before proceeding
        Me.Close()
#End Region 'Opening a Saved Game
    End Sub

    Private Sub btnReadIntro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadIntro.Click
        WelcomeChoice = WelcomeChoice_.Discover
        DisplayDiscover()
    End Sub

    Private Sub btnWelcomeRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWelcomeRecord.Click
        WelcomeChoice = WelcomeChoice_.Record
        ' Record and Build hide timers, while Play shows them.
        ShowTimers = False
        StartGame()
    End Sub

    Private Sub btnWelcomeBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWelcomeBuild.Click
        WelcomeChoice = WelcomeChoice_.Build
        ShowTimers = False
        StartGame()
    End Sub

End Class
