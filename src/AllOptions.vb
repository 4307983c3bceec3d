Public Class AllOptions

    'Members
    Private testdummy As String
    ''' <summary>
    ''' Only the Cancel buttons set this flag. The Closing handler reads it.
    ''' </summary>
    Private Cancelled As Boolean = False

    'Constructor
    Sub New()

        'Set the cursor to show we are busy
        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        'Create the form
        InitializeComponent()
        'Load it
        ResetDlg()
        'Show we are ready
        Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Splits a rank into its leading digits and the rest. For example "30k?" gives "30" and "k?",
    ''' and "6d" gives "6" and "d". Text that doesn't start with a digit, such as "NR", is returned
    ''' whole in r_out1, with "" in r_out2.
    ''' </summary>
    Public Sub ParseRank(ByVal v_in As String, _
                            ByRef r_out1 As String, _
                            ByRef r_out2 As String)

        'This parses off the ranking notation from the users.  "6data" would become "6" for the number, and "data" for the indiction of
        ' amatuer, professional, kyu, dan,...

        Dim pos As Integer

        ' Test for an empty string first. OrElse then skips v_in(0), which would throw on an empty
        ' string. Nothing also takes this branch, because VB treats Nothing as equal to "".
        If v_in = "" OrElse InStr("0123456789", v_in(0)) = 0 Then
            r_out1 = v_in
            r_out2 = ""
        Else

            r_out1 = ""

            ' The loop body runs at least once, which is fine because the first character is known
            ' to be a digit.
            Do
                r_out1 &= v_in(pos)
                pos += 1
            Loop While pos < v_in.Length AndAlso InStr("0123456789", v_in(pos)) <> 0

            If pos >= v_in.Length Then
                r_out2 = ""
            Else
                r_out2 = v_in.Substring(pos)
            End If

        End If

    End Sub

    ''' <summary>
    ''' An empty v_str is ignored completely, so the box keeps its current text. A value is never
    ''' added twice. With v_default False the value is added but not selected.
    ''' </summary>
    Public Sub PushValue(ByVal v_str As String, ByRef r_cbx As ComboBox, Optional ByVal v_default As Boolean = True)

        'This pushes a specific string to the designated combobox.  If necessary, it will add that option to the box
        ' by tacking it on in the list at the end.  (1-eyed, +R, +T, +F are probably candidates for this).

        If v_str <> "" Then
            'Does it already exist?
            If Not r_cbx.Items.Contains(v_str) Then
                'No, create it
                r_cbx.Items.Add(v_str)
            End If
            If v_default Then
                'Default it
                r_cbx.Text = v_str
            End If
        End If

    End Sub


    Public Sub PushValues()

        Dim i_slash As Integer

        'Push all values from the main struct to the dialog

        cbxSZ.Text = RootNode.SZ.ToString

        ' Board size can only be edited while NoRealMoveYet returns True.
        cbxSZ.Enabled = NoRealMoveYet()

        'Should we try to push a PB?
        ' (i.e. first thing)
        If OwnerName = Nothing OrElse OwnerName = "(undefined)" Then
            ' An empty OwnerName also ends up here, since "" compares equal to Nothing.
            OwnerName = GetOwner(False)
        ElseIf OwnerName <> "" Then
            'we already tried - this never fails
        Else
            OwnerName = GetOwner(False)
        End If

        ' The record's own value goes in first and is selected. The owner and "<other>" are only
        ' added to the list.
        PushValue(RootNode.PB, cbxPB, True)
        PushValue(OwnerName, cbxPB, False)
        PushValue(l_other, cbxPB, False)

        PushValue(RootNode.PW, cbxPW, True)
        PushValue(OwnerName, cbxPW, False)
        PushValue(l_other, cbxPW, False)

        PushValue(RootNode.US, cbxUS, True)
        PushValue(OwnerName & " w/ Miniban", cbxUS, False)
        PushValue("both players w/ Miniban", cbxUS, False)
        PushValue(l_other, cbxUS, False)

        ' The Text properties are passed ByRef, so VB writes the parsed parts back into the combo
        ' boxes when the call returns.
        ParseRank(RootNode.BR, cbxBR.Text, cbxBR_kdp.Text)
        ParseRank(RootNode.WR, cbxWR.Text, cbxWR_kdp.Text)

        ' The parsed parts are already shown, so they are only added to the list here and the
        ' selection is left alone.
        PushValue(cbxBR.Text, cbxBR, False)
        PushValue(cbxBR_kdp.Text, cbxBR_kdp, False)

        PushValue(cbxWR.Text, cbxWR, False)
        PushValue(cbxWR_kdp.Text, cbxWR_kdp, False)

        tbGN.Text = RootNode.GN
        tbGC.Text = RootNode.GC

        PushValue(RootNode.HA.ToString, cbxHA, True)

        'Handicap only valid IF 1) game is clean
        cbxHA.Enabled = Not Dirty

        PushValue(RootNode.KM, cbxKM, True)

        PushValue(RootNode.RU, cbxRU, True)

        'Currently, we enable all time options no matter what
        cbxTM.Enabled = True

        If RootNode.TM = 0 Then

            TimingMode = TimingModeType.None
            PushValue("unlimited", cbxTM, True)

        Else

            TimingMode = TimingModeType.Standard
            ' TM is stored in seconds but shown in whole minutes, for example 2400 becomes "40".
            ' Integer division drops any leftover seconds, so 90 shows as "1".
            PushValue((RootNode.TM \ 60).ToString, cbxTM, True)

        End If

        PushValue(RootNode.OT, cbxOT, True)

        PushValue(RootNode.EV, cbxEV, True)
        PushValue(RootNode.PC, cbxPC, True)
        PushValue(RootNode.DT, cbxDT, True)
        PushValue(RootNode.RO, cbxRO, True)

        PushValue(RootNode.RE, cbxRE, True)

        'Filenames
        i_slash = InStrRev(GameFileNameAndPath, "\")
        ' "\Games\a.sgf" gives i_slash = 7, so the name is "a.sgf" and the folder is "\Games". With
        ' no backslash, i_slash is 0 and the whole string becomes the name.
        tbFina.Text = Mid(GameFileNameAndPath, i_slash + 1)
        If i_slash > 0 Then
            tbDir.Text = Mid(GameFileNameAndPath, 1, i_slash - 1)
        Else
            tbDir.Text = ""
        End If

    End Sub

    Public Sub PullValues()


        'Push all values from the dialog back to the main struct when we hit an OK button
        'THIS IS CALLED WHEN THE DIALOG IS CLOSED, SO WE DON'T HAVE TO WORRY ABOUT WHEN

        RootNode.GN = tbGN.Text
        RootNode.GC = tbGC.Text

        ' Val reads only leading digits, so text that doesn't start with a number becomes 0.
        RootNode.HA = Val(cbxHA.Text)
        RootNode.RU = cbxRU.Text
        RootNode.KM = cbxKM.Text

        RootNode.SZ = Val(cbxSZ.Text)
        ' Only a new size redimensions, and so empties, the board: a game's position stays.
        If RootNode.SZ <> BoardSizeXYgm Then BoardSizeChanged(RootNode.SZ)

        RootNode.PB = cbxPB.Text
        ' This rebuilds the rank as number plus suffix, the reverse of ParseRank. For example "6"
        ' and "d" give "6d".
        RootNode.BR = cbxBR.Text & cbxBR_kdp.Text
        RootNode.PW = cbxPW.Text
        RootNode.WR = cbxWR.Text & cbxWR_kdp.Text

        'Timing
        RootNode.OT = cbxOT.Text

        ' "" or "unlimited" means no timing; anything else is a time,
        ' such as "2400s" (seconds) or "15" (minutes)
        '    cbx        case     what to do?          use timingmode
        '  "" or        Diff       set TM = ""            none
        '  "Un.."       Diff         =                    =
        '  "15.."       Diff       set TM = ""          standard

        Select Case cbxTM.Text

            Case "", "unlimited"

                TimingMode = TimingModeType.None
                RootNode.TM = 0

                'only truly fair mode
            Case Else

                'Initialize the timing mode - done BEFORE PULL VALUES then

                TimingMode = TimingModeType.Standard

                ' A trailing "s" means seconds, so "2400s" gives 2400. Otherwise the value is
                ' minutes, so "15" gives 900.
                If Strings.Right(cbxTM.Text, 1) = "s" Then
                    RootNode.TM = Val(cbxTM.Text.Substring(0, cbxTM.Text.Length - 1))
                Else
                    RootNode.TM = CInt(Val(cbxTM.Text)) * 60
                End If

                ' Both players start with the same total time.
                TotalTime(Movekind.Black) = TimeSpan.FromSeconds(RootNode.TM)
                TotalTime(Movekind.White) = TotalTime(Movekind.Black)

        End Select

        ' The player to move is always set to Black here.
        RootNode.PL = Movekind.Black

        RootNode.US = cbxUS.Text
        RootNode.EV = cbxEV.Text
        RootNode.PC = cbxPC.Text
        RootNode.DT = cbxDT.Text
        RootNode.RO = cbxRO.Text
        RootNode.RE = cbxRE.Text

    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        'Sets all options and fields to their defaults

        ResetDlg()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnCancel1.Click, btnCancel2.Click, btnCancel3.Click

        'Pass back via the cancel value (false) for OK and (true) for Cancel

        Cancelled = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, btnOK1.Click, btnOK2.Click, btnOK3.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub GameOptions_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Only a close that isn't a Cancel writes the dialog's values back to the record.
        If Not Cancelled Then PullValues()
        ' The result follows the Cancelled flag, so any close that doesn't go through a Cancel
        ' button reports OK.
        Me.DialogResult = Switch(Cancelled = False, Windows.Forms.DialogResult.OK, Cancelled = True, Windows.Forms.DialogResult.Cancel)

    End Sub

    Public Sub ResetDlg()

        'Set DisplayMembers
        'We use the ListControl methods instead of the individual controls because we
        ' get the string returned we want for SGF values (e.g. "19" and "NR") instead of
        ' what might not have the correct value
        cbxPB.DisplayMember = "PB"
        ' Each DisplayMember string is the key that any_SelectedIndexChanged and StandardValue
        ' switch on.
        cbxPW.DisplayMember = "PW"
        cbxBR.DisplayMember = "BR"
        cbxWR.DisplayMember = "WR"
        cbxHA.DisplayMember = "HA"
        cbxSZ.DisplayMember = "SZ"
        cbxKM.DisplayMember = "KM"
        cbxTM.DisplayMember = "TM"
        cbxOT.DisplayMember = "OT"
        cbxRU.DisplayMember = "RU"
        cbxEV.DisplayMember = "EV"
        cbxRO.DisplayMember = "RO"
        cbxPC.DisplayMember = "PC"
        cbxDT.DisplayMember = "DT"
        cbxUS.DisplayMember = "US"

        'Push the values of the current root Go Node into the combo boxes
        PushValues()

        'Set to initial control
        cbxHA.Focus()

    End Sub

    ''' <summary>
    ''' Returns the record's value for a DisplayMember key. An unknown key gives "".
    ''' </summary>
    Public Function StandardValue(ByVal v_name As String) As String

        Dim t_standard As String
        Dim t_tmp As String

        'Returns the standard value for variable (value in a timing choice replaced by "unlimited" if 0)
        Select Case v_name

            Case "PB" : t_standard = RootNode.PB
            Case "PW" : t_standard = RootNode.PW
            Case "BR" : t_standard = RootNode.BR
            Case "WR" : t_standard = RootNode.WR
            Case "HA" : t_standard = RootNode.HA.ToString
            Case "KM" : t_standard = RootNode.KM
            Case "TM"
                ' Whole minutes, so 2700 gives "45". Anything under 60 seconds gives "0", which is
                ' shown as "unlimited".
                t_tmp = (RootNode.TM \ 60).ToString
                If t_tmp = "0" Then
                    t_standard = "unlimited"
                Else
                    t_standard = t_tmp
                End If
            Case "OT" : t_standard = RootNode.OT
            Case "RU" : t_standard = RootNode.RU
            Case "EV" : t_standard = RootNode.EV
            Case "RO" : t_standard = RootNode.RO
            Case "PC" : t_standard = RootNode.PC
            Case "DT" : t_standard = RootNode.DT
            Case "US" : t_standard = RootNode.US
            Case Else : t_standard = ""
        End Select

        Return t_standard

    End Function

    Private Sub any_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPB.SelectedIndexChanged, cbxBR.SelectedIndexChanged, cbxPW.SelectedIndexChanged, cbxWR.SelectedIndexChanged, cbxKM.SelectedIndexChanged, cbxTM.SelectedIndexChanged, cbxOT.SelectedIndexChanged, cbxRU.SelectedIndexChanged, cbxEV.SelectedIndexChanged, cbxRO.SelectedIndexChanged, cbxPC.SelectedIndexChanged, cbxDT.SelectedIndexChanged, cbxUS.SelectedIndexChanged, cbxSZ.SelectedIndexChanged

        Dim cbx As ComboBox = CType(sender, ComboBox)

        Dim k_main As String
        Dim k_sub As String
        Dim std As String
        Dim dlg As TextInput1

        Select Case cbx.Text

            Case l_other

                Select Case cbx.DisplayMember

                    Case "PB" : k_sub = "Black Player" : k_main = "Enter the black player's name:"
                    Case "PW" : k_sub = "White Player" : k_main = "Enter the white player's name:"
                    Case "BR" : k_sub = "Black Rank" : k_main = "Enter the black player's rank:"
                    Case "WR" : k_sub = "White Rank" : k_main = "Enter the white player's rank:"
                    Case "KM" : k_sub = "Komi" : k_main = "Enter the komi:"
                    Case "SZ" : k_sub = "Board Size" : k_main = "Enter the length of one side:"
                    Case "TM" : k_sub = "Game Time" : k_main = "Time for both players:"
                    Case "OT" : k_sub = "Byoyomi" : k_main = "Enter the overtime information, such as stones/time:"
                    Case "RU" : k_sub = "Rules" : k_main = "Enter the name for the rules used:"
                    Case "EV" : k_sub = "Event" : k_main = "Enter the name of the event:"
                    Case "RO" : k_sub = "Round" : k_main = "Enter the number for the round:"
                    Case "PC" : k_sub = "Place" : k_main = "Enter the location of the game:"
                    Case "DT" : k_sub = "Date" : k_main = "Enter the date of the game in SGF syntax (standard is ""YYYY-MM-DD""):"
                    Case "US" : k_sub = "Recorder" : k_main = "The person or program who entered the game:"

                End Select

                std = StandardValue(cbx.DisplayMember)

                ' The prompt starts with the record's current value.
                dlg = New TextInput1(k_sub, k_main, std, False, True)

                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    'Add it to the end of the list and display it
                    cbx.SelectedIndex = cbx.Items.Add(dlg.tb1.Text)
                    cbx.Text = dlg.tb1.Text
                Else
                    'Cancel, we want the standard value
                    If Not cbx.Items.Contains(std) Then
                        cbx.Items.Add(std)
                    End If
                    cbx.Text = std
                End If

            Case l_owner

                'Let the user know what we'll put in is not the value actually in the file (note we don't do this
                ' in the <other> case -- it would almost certainly totally confuse them)

                OwnerName = GetOwner(True)

                ' The "<owner>" placeholder is replaced by the actual owner name, which is added
                ' to the list.
                cbx.SelectedIndex = cbx.Items.Add(OwnerName)
                cbx.Text = OwnerName

        End Select

    End Sub

End Class
