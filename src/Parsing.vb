''' <summary>
''' Reads SGF text into the game record: RootNode, RootNode_AB, RootNode_AW and Moves, where
''' Moves(0) is the root node and every further node is one MoveType. Kaya.ParseMarkup shares the
''' parse states and indices declared here.
''' </summary>
Public Module Parsing

    Public Enum ParseMode_
        InProperty
    End Enum

    Public Enum ParseState_
        ExpectingPropName
        GettingPropName
        GettingPars
        Escaped
        JustFinishedParam
    End Enum

    ''' <summary>
    ''' Index of the first letter of the property name being read.
    ''' </summary>
    Public ipCurProp As Integer
    ''' <summary>
    ''' Index of the "[" that opens the value being read.
    ''' </summary>
    Public ipParams As Integer
    ''' <summary>
    ''' Index of the "]" that closed the last value.
    ''' </summary>
    Public ipEnd As Integer

    Public Sub Parse_ErrorMsg(ByVal v_text As String, ByVal v_msg As String)
        ErrorMsg(v_msg & vbCrLf & v_text, "Parse")
    End Sub

    ''' <summary>
    ''' v_mode InProperty reads the text as SGF properties into the game record; the nodes go to
    ''' v_nodes, or to Moves when it is Nothing. Only the main line is read: the first ")" ends the
    ''' first variation at every branch, so everything after it is skipped.
    ''' </summary>
    Public Sub ParseWholeText(ByVal v_text As String, ByVal v_mode As ParseMode_, ByVal v_nodes As ArrayList)
        Dim l_state As ParseState_ = ParseState_.ExpectingPropName
        Dim l_prop As String = ""
        Dim l_nodes As Integer = 0
        Dim l_start As Integer = InStr(v_text, "(")
        If v_nodes Is Nothing Then v_nodes = Moves
        IsRoot = True
        MakeNewNode()
        If l_start = 0 Then
            Parse_ErrorMsg(Left(v_text, 40), "This is not a game record: there is no ""("".")
        Else
            For ipParse As Integer = l_start To v_text.Length - 1
                Dim c As Char = v_text.Chars(ipParse)
                If l_state = ParseState_.JustFinishedParam AndAlso c <> "["c AndAlso Not IsWhiteSpace(c) Then
                    l_state = ParseState_.ExpectingPropName
                End If
                Select Case l_state
                    Case ParseState_.ExpectingPropName
                        Select Case c
                            Case ";"c
                                ' A new node: the one before it is complete.
                                If l_nodes > 0 Then
                                    v_nodes.Add(CurrentMove)
                                    IsRoot = False
                                    MakeNewNode()
                                End If
                                l_nodes += 1
                            Case ")"c
                                Exit For
                            Case "A"c To "Z"c
                                ipCurProp = ipParse
                                l_prop = c
                                l_state = ParseState_.GettingPropName
                            Case Else
                                If c <> "("c AndAlso Not IsWhiteSpace(c) Then
                                    Parse_ErrorMsg(Mid(v_text, ipParse + 1, 40), "Expecting begin of property name.")
                                    Exit For
                                End If
                        End Select
                    Case ParseState_.GettingPropName
                        Select Case c
                            Case "A"c To "Z"c
                                l_prop &= c
                            Case "["c
                                ipParams = ipParse
                                l_state = ParseState_.GettingPars
                            Case Else
                                ' FF[3] names may hold lower case letters, which are left out.
                                If Not Char.IsLower(c) AndAlso Not IsWhiteSpace(c) Then
                                    Parse_ErrorMsg(Mid(v_text, ipCurProp + 1, 40), "Expecting remainder of property name or ""["".")
                                    Exit For
                                End If
                        End Select
                    Case ParseState_.GettingPars
                        Select Case c
                            Case "]"c
                                ipEnd = ipParse
                                ReadProperty(l_prop, v_text.Substring(ipParams, ipEnd - ipParams + 1))
                                l_state = ParseState_.JustFinishedParam
                            Case "\"c
                                l_state = ParseState_.Escaped
                        End Select
                    Case ParseState_.Escaped
                        l_state = ParseState_.GettingPars
                    Case ParseState_.JustFinishedParam
                        If c = "["c Then
                            ipParams = ipParse
                            l_state = ParseState_.GettingPars
                        End If
                End Select
            Next ipParse
            If l_state = ParseState_.GettingPropName OrElse l_state = ParseState_.GettingPars OrElse l_state = ParseState_.Escaped Then
                Parse_ErrorMsg(Mid(v_text, ipCurProp + 1, 40), "The text ends inside a property.")
            End If
        End If
        v_nodes.Add(CurrentMove)
        IsRoot = True
    End Sub

    Private Function IsWhiteSpace(ByVal c As Char) As Boolean
        Return Array.IndexOf(WhiteSpace4SGF, c) >= 0 AndAlso c <> "("c
    End Function

    ''' <summary>
    ''' Takes one value of a property, with its brackets, e.g. "B" and "[dd]", into the current node
    ''' or the root. What the program does not use is kept in OtherStuff.
    ''' </summary>
    Private Sub ReadProperty(ByVal v_prop As String, ByVal v_par As String)
        Select Case v_prop
            Case "B", "W"
                CurrentMove.Kind = Str2Movekind("[" & v_prop & "]")
                Dim l_bp As BoardPosition = ParamStr2BoardPosition(v_par)
                ' An empty value, or a point off the board such as FF[3]'s "tt", is a pass: a
                ' pass has no point at all.
                If l_bp.Xgm < 0 OrElse l_bp.Xgm >= BoardSizeXYgm OrElse l_bp.Ygm < 0 OrElse l_bp.Ygm >= BoardSizeXYgm Then
                    CurrentMove.Kind = If(CurrentMove.Kind = Movekind.Black, Movekind.BlackPass, Movekind.WhitePass)
                    l_bp = XYgm2BoardPosition(-1, -1)
                End If
                CurrentMove.SetPos(l_bp)
            Case "C" : CurrentMove.Comment = Peel(v_par)
            Case "HO" : SetFlag(CurrentMove.NodeAnn, HO_bits, True)
            ' The values that Node2Str writes back: BM[1] 1, BM[2] 2, DO 5, IT 9, TE[1] 13, TE[2] 14.
            Case "BM" : CurrentMove.MoveAnn = ParamStr2Doublevalue(v_par)
            Case "DO" : CurrentMove.MoveAnn = 5
            Case "IT" : CurrentMove.MoveAnn = 9
            Case "TE" : CurrentMove.MoveAnn = CByte(12 + ParamStr2Doublevalue(v_par))
            Case "MA", "SQ", "TR", "CR", "RG", "LB" : CurrentMove.Markup &= v_prop & v_par
            Case "AB" : AddStones(FieldType.Black, v_par)
            Case "AW" : AddStones(FieldType.White, v_par)
            Case "SZ"
                Dim l_size As Integer = CInt(Val(Peel(v_par)))
                If l_size < 2 OrElse l_size > 19 Then
                    Parse_ErrorMsg(v_par, "Only boards of 2 to 19 lines are supported.")
                Else
                    RootNode.SZ = CByte(l_size)
                    BoardSizeChanged(CShort(l_size))
                End If
            Case "PB" : RootNode.PB = Peel(v_par)
            Case "PW" : RootNode.PW = Peel(v_par)
            Case "BR" : RootNode.BR = Peel(v_par)
            Case "WR" : RootNode.WR = Peel(v_par)
            Case "DT" : RootNode.DT = Peel(v_par)
            Case "US" : RootNode.US = Peel(v_par)
            Case "EV" : RootNode.EV = Peel(v_par)
            Case "RO" : RootNode.RO = Peel(v_par)
            Case "PC" : RootNode.PC = Peel(v_par)
            Case "GN" : RootNode.GN = Peel(v_par)
            Case "GC" : RootNode.GC = Peel(v_par)
            Case "KM" : RootNode.KM = Peel(v_par)
            Case "OT" : RootNode.OT = Peel(v_par)
            Case "RE" : RootNode.RE = Peel(v_par)
            Case "RU" : RootNode.RU = Peel(v_par)
            Case "HA" : RootNode.HA = CByte(Val(Peel(v_par)))
            Case "TM"
                RootNode.TM = CInt(Val(Peel(v_par)))
                ' As in the options dialog: a time means standard timing, so it is saved again.
                If RootNode.TM > 0 Then TimingMode = TimingModeType.Standard
            Case "BL" : RootNode.BL = CInt(Val(Peel(v_par)))
            Case "WL" : RootNode.WL = CInt(Val(Peel(v_par)))
            Case "OB" : RootNode.OB = CInt(Val(Peel(v_par)))
            Case "OW" : RootNode.OW = CInt(Val(Peel(v_par)))
            Case "PL" : RootNode.PL = Str2Movekind(v_par)
            Case Else : CurrentMove.OtherStuff &= v_prop & v_par
        End Select
    End Sub

End Module
