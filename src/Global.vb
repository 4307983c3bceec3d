' Holds the program's shared state and helpers for a Go game board: board size and pixel geometry,
' the stone grid, the move list, the root node's game properties, clocks and save-file settings.
' Moves are stored as boxed MoveType entries in the Moves ArrayList, and jMove with CurrentMove
' track the selected one. PresetRoot or PresetRoot_for_Load fill the root, and a Reset2ndTime_
' routine then clears the lists and clocks. SaveFile turns the root, the setup stones and each
' move into SGF text through PropAndValue, Group2Str and Node2Str. The parsing helpers (Chop,
' Peel, ParamStr2BoardPosition, AddStones) go the other way, from bracketed SGF values to
' positions.
Imports System
Imports System.Object
Imports System.Array
Imports System.Collections
Imports System.Convert
Imports System.Math

Public Module [Global] '-------------------------------------------------------------------

#Region "Declarations" '------------------------------------------------------------------- 


#Region "Version etc" '------------------------------------------------------------------- 


    Public Const MyProductVersion As String = "0.6.0831.12"

    Enum DisplayMode
        Record
        Build
        AutoReplay
    End Enum

    Enum TapModeType
        Record
        Unravel
        Build
        AdjustStone
        Guess
        AutoReplay
        None
    End Enum

    Public Enum WelcomeChoice_
        Discover
        Play
        Record
        Open
        Build
    End Enum

    '-------------------------------------------------------------------------------------- 


#End Region ' Version etc

#Region "Constants" '------------------------------------------------------------------- 


    Public Const l_other As String = "<other>"
    Public Const l_owner As String = "<owner>"

    Public Const ProgramPath As String = "\Program Files\Miniban\"

    Public Const MaxMoves As Integer = 1000
    ''' <summary>
    ''' Bit mask tested against MoveType.NodeAnn in Node2Str; when the bit is set the node gets an
    ''' HO[] property.
    ''' </summary>
    Public Const HO_bits As Byte = 16
    Public Const Position_bits As Byte = 12
    Public Const PositionParam_bits As Byte = 3
    Public Const DY_Time_bit As Byte = 1

    '------------------------------------------------------ 

    Public Const [IsTest] As Boolean = True 'change to false for end-user release version 


#End Region ' Constants

#Region "Variables" '------------------------------------------------------------------- 


    Public OwnerName As String = "(undefined)"
    Public NameIsDefault As Boolean = True
    Public GameFileNameAndPath As String

    Public ShowTimers As Boolean
    Public AlwaysAsk_Autosave As Boolean = True
    Public WelcomeChoice As WelcomeChoice_

    Public MouseDownAtXpx As Int32
    Public MouseDownAtYpx As Int32
    Public DetailSizeXYgm_2 As Single
    Public HoshiSizeXYpx As Int32
    Public OffsetXpx As Int32
    Public OffsetYpx As Int32

    Public DetailSizeXYmb As Int32
    Public BoardSizeXYgm As Int16 = 19
    ''' <summary>
    ''' Computed once when the module starts (19 - 1 = 18), so it only stays in step with
    ''' BoardSizeXYgm because BoardSizeChanged recomputes both together.
    ''' </summary>
    Public BoardSizeXYgm_1 As Int16 = CType(BoardSizeXYgm - 1, Short)
    Public Xpx_gm As Int16 = 26
    Public Ypx_gm As Int16 = 26
    ''' <summary>
    ''' Half of a grid cell in pixels: 26 * 0.5 gives 13. Like Xpx_gm, it is set only here and does
    ''' not follow later changes to Xpx_gm.
    ''' </summary>
    Public Xpx_gm_2 As Int16 = CType(Xpx_gm * 0.5, Short)
    Public Ypx_gm_2 As Int16 = CType(Ypx_gm * 0.5, Short)
    Public WholeBoardDisplayed As Boolean

    ''' <summary>
    ''' Five entries indexed by the Direction enum (Up..Center). All are zero vectors until
    ''' BoardVector_Definitions runs.
    ''' </summary>
    Public bvDirections(4) As BoardVector

    Public CurrentViewCenter As BoardPosition
    Public LastViewedView As BoardPosition
    Public PreviousViewedView As BoardPosition
    Public CurrentBuildPos As BoardPosition
    Public TenGen As BoardPosition
    Public MouseDownAt As BoardPosition

    Public CurrentBuildKind As FieldType

    Public CurrentMove As MoveType
    Public LastMove As MoveType
    Public CurrentTurn As Movekind
    Public TapMode As TapModeType = TapModeType.None
    Public PreviousTapMode As TapModeType = TapModeType.None

    Public CurrentKilledStones As Int32
    Public KoPos As BoardPosition
    Public PosOfCapturedStone As BoardPosition
    ''' <summary>
    ''' VB array bounds are upper indices, so this starts as a 20 x 20 grid. BoardSizeChanged
    ''' re-dimensions it to size x size and clears it. Markup and untersucht keep their fixed 20 x
    ''' 20 shape.
    ''' </summary>
    Public Board(19, 19) As FieldType
    Public Markup(19, 19) As Markup_

    Public Dirty As Boolean

    '------------------------------------------------------ 

#Region "Timing option" '------------------------------------------------------------------- 


    Public Enum TimingModeType
        None
        Standard
        Individual
    End Enum

    Public TimingMode As TimingModeType

    ''' <summary>
    ''' Indices 1 and 2 line up with Movekind.Black (1) and Movekind.White (2). The reset routines
    ''' only touch those two slots, so index 0 is left alone.
    ''' </summary>
    Public TotalTime(2) As TimeSpan

    Public UsedTime(2) As TimeSpan
    Public TimeRunning(2) As Boolean
    Public ReferenceTime(2) As Date
    Public PositiveTime() As Boolean = New Boolean() {True, True, True}

#End Region ' Timing option

#Region "SGF" '------------------------------------------------------------------- 


    ''' <summary>
    ''' Lists the ASCII control whitespace and the space, plus "(", as one character set.
    ''' </summary>
    Public WhiteSpace4SGF() As Char = New Char() {ControlChars.NullChar, ControlChars.Tab, ControlChars.Lf, ControlChars.Cr, ControlChars.VerticalTab, ControlChars.FormFeed, " "c, "("c}


    'Property and value: 
    'A property value is contained in square brackets. White-space is ignored, 
    'except within Text and Simple text type values. 
    'Property values may be empty where permitted. They occur as two 
    'brackets directly following each other. 
    '(It is not allowed to write square brackets within a game comment. This restriction 
    'only applies to the actual "[" and "]" characters. The characters themselves must be 
    'escaped if written inside text. This is one of the simplifications changes between 
    'FF[3] and FF[4]) 
    Public WhiteSpace4PropVal() As Char = New Char() {ControlChars.NullChar, ControlChars.Tab, ControlChars.Lf, ControlChars.Cr, ControlChars.VerticalTab, ControlChars.FormFeed, " "c, "["c, "]"c}

#End Region ' SGF

#Region "Board display" '------------------------------------------------------------------- 


    Public Const MyFileFormats As String = "Games|*.sgf"

    '------------------------------------------------------ 


    Public BoardColor As Color = Color.Peru
    Public DarkBoardColor As Color = Color.LightGreen
    Public LineColor As Color = Color.Black
    Public HoshiColor As Color = Color.Black

#End Region

#Region "Moves and Tree" '------------------------------------------------------------------- 


    ''' <summary>
    ''' Each element is a boxed MoveType. In a game started by Reset2ndTime_for_Play, element 0 is a
    ''' RootNode entry that writes no move text. This is why NoRealMoveYet counts one element as no
    ''' moves.
    ''' </summary>
    Public Moves As New ArrayList
    ''' <summary>
    ''' Index of the selected entry in Moves. CurrentMove_Set can leave it outside the list bounds,
    ''' and in that case CurrentMove is empty.
    ''' </summary>
    Public jMove As Int32 = 0

    '------------------------------------------------------ 

    Public Structure PropCoordValue_
        Public Prop As String
        Public Coord As BoardPosition
        Public Value As String
    End Structure

    '------------------------------------------------------ 

    Public IsRoot As Boolean = True

#End Region '  MOves and Tree  

#Region "Root:" '------------------------------------------------------------------- 


    ''' <summary>
    ''' Assigning Nothing to a structure resets every field to its default, which PresetRoot and
    ''' PresetRoot_for_Load use before filling it.
    ''' </summary>
    Public RootNode As RootType = Nothing
    ''' <summary>
    ''' Black and white setup stones as BoardPosition entries. SaveFile writes them as AB and AW.
    ''' HA2AB refills RootNode_AB from the handicap.
    ''' </summary>
    Public RootNode_AB As New ArrayList
    Public RootNode_AW As New ArrayList

    Public CurrentGroup As New ArrayList
    Public CurrentUntersucht As New ArrayList
    Public untersucht(19, 19) As Boolean

#End Region ' Root:

#End Region

#End Region ' Declarations

#Region "Type structure" '------------------------------------------------------------------- 


    ''' <summary>
    ''' A grid coordinate with (0,0) at the top-left. Boardpos2Str maps each axis to a letter from
    ''' "a" upward.
    ''' </summary>
    Public Structure BoardPosition
        Public Xgm As Int16
        Public Ygm As Int16

        ''' <summary>
        ''' Returns a new position shifted by the vector and leaves this one unchanged, e.g. (3,3)
        ''' plus bvDirections(Direction.Up) gives (3,2). No bounds check is made, so the result can
        ''' fall off the board.
        ''' </summary>
        Public Function Add(ByVal bp As BoardVector) As BoardPosition
            Dim bp2 As BoardPosition

            bp2.Xgm = Me.Xgm + bp.Xgm
            bp2.Ygm = Me.Ygm + bp.Ygm
            Return bp2
        End Function

    End Structure

    ''' <summary>
    ''' One node of the game: a move or pass with optional comment, annotations and markup. Markup
    ''' is stored as ready-made SGF text, and Node2Str appends it unchanged.
    ''' </summary>
    Public Structure MoveType
        Public Kind As Movekind
        Public Xgm As Int16
        Public Ygm As Int16
        Public Markup As String
        Public E As ArrayList
        Public Comment As String
        Public NodeAnn As Byte
        Public MoveAnn As Byte
        Public OtherStuff As String

        Public Function Pos() As BoardPosition
            Dim bp As BoardPosition
            bp.Xgm = Xgm
            bp.Ygm = Ygm
            Return bp
        End Function

        Public Sub SetPos(ByVal v_p As BoardPosition)
            Xgm = v_p.Xgm
            Ygm = v_p.Ygm
        End Sub
    End Structure

    ''' <summary>
    ''' The member order gives the indices into bvDirections, so reordering it changes which vector
    ''' each name selects.
    ''' </summary>
    Public Enum Direction As Integer
        Up
        Right
        Down
        Left
        Center
    End Enum

    Public Structure BoardVector
        Public Xgm, Ygm As Int16
    End Structure

    ''' <summary>
    ''' The first three values double as stone colours. ToFieldType maps Movekind to them.
    ''' </summary>
    Enum FieldType As Byte 'aka "Color" 
        Empty
        Black
        White
        Hoshi
        Border
        DontChange
    End Enum

    Enum Markup_ As Byte
        None
        SQ
        TR
        CR
        MA
        RG
        LB
        Unknown
    End Enum

    ''' <summary>
    ''' Black = 1 and White = 2, the same numbers as FieldType.Black and FieldType.White. The clock
    ''' arrays are sized so these values can index them.
    ''' </summary>
    Public Enum Movekind As Short
        Undefined
        Black
        White
        BlackPass
        WhitePass
        RootNode
    End Enum

    Public Structure RootType
        Public SZ As Byte
        Public PB As String
        Public PW As String
        Public BR As String
        Public WR As String
        Public DY As Byte
        Public GN As String
        Public GC As String
        Public HA As Byte
        Public KM As String
        Public OT As String
        Public RE As String
        Public RU As String
        Public TM As Integer
        Public BL As Integer
        Public WL As Integer
        Public OB As Integer
        Public OW As Integer
        Public QB As Integer
        Public QW As Integer
        Public US As String
        Public EV As String
        Public RO As String
        Public PC As String
        Public DT As String
        Public PL As Movekind
    End Structure

#End Region ' Type structure

#Region "Functions" '------------------------------------------------------------------- 


    ''' <summary>
    ''' Compares only the bits selected by the pattern. For example, flags 0110 and 0011 with
    ''' pattern 0010 both give 0010, so the result is True.
    ''' </summary>
    Public Function FlagMatch(ByVal v_flags1 As Byte, ByVal v_flags2 As Byte, ByVal v_pattern As Byte) As Boolean
        Return (v_flags1 And v_pattern) = (v_flags2 And v_pattern)
    End Function

    ''' <summary>
    ''' CByte(True) is 255 and CByte(False) is 0, so the pattern bits are set or cleared while all
    ''' other bits keep their value. For example, flags 0101, pattern 0011 and True give 0011 Or
    ''' 0100 = 0111.
    ''' </summary>
    Public Sub SetFlag(ByRef r_flags As Byte, ByVal v_pattern As Byte, ByVal v_condition As Boolean)
        r_flags = (v_pattern And CByte(v_condition)) Or (Not v_pattern And r_flags)
    End Sub

    ''' <summary>
    ''' Must run before bvDirections is used. Y grows downward, so Up is (0,-1) and Down is (0,1).
    ''' </summary>
    Public Sub BoardVector_Definitions()
        bvDirections(Direction.Up).Xgm = 0
        bvDirections(Direction.Up).Ygm = -1

        bvDirections(Direction.Right).Xgm = 1
        bvDirections(Direction.Right).Ygm = 0

        bvDirections(Direction.Down).Xgm = 0
        bvDirections(Direction.Down).Ygm = 1

        bvDirections(Direction.Left).Xgm = -1
        bvDirections(Direction.Left).Ygm = 0

        bvDirections(Direction.Center).Xgm = 0
        bvDirections(Direction.Center).Ygm = 0
    End Sub

    '------------------------------------------------------ 


    Public Function GetMove(ByVal j As Int32) As MoveType
        ' Unboxing a structure gives a copy. Changes to the returned move do not reach Moves
        ' unless the copy is stored back.
        Return CType(Moves(j), MoveType)
    End Function

    Public Sub CurrentMove_Set(ByVal v_jm As Int32)

        ' jMove takes the requested value even when it is out of range. CurrentMove then becomes
        ' an all-default MoveType, for example for -1 on an empty list.
        jMove = v_jm
        If jMove >= 0 AndAlso jMove < Moves.Count AndAlso _
         Moves.Count > 0 Then

            CurrentMove = CType(Moves(v_jm), MoveType)
        Else
            CurrentMove = Nothing
        End If
    End Sub

    Public Sub Moves_RemoveLast()
        ' Needs at least one entry, because RemoveAt(-1) throws on an empty list. Afterwards the
        ' new last entry becomes current, or an empty CurrentMove when none is left.
        Moves.RemoveAt(Moves.Count - 1)
        CurrentMove_Set(Moves.Count - 1)
    End Sub

    Public Function ToFieldType(ByVal v_mk As Movekind) As FieldType
        ' Passes, Undefined and RootNode all fall back to Black.
        Select Case v_mk
            Case Movekind.Black
                Return FieldType.Black
            Case Movekind.White
                Return FieldType.White
            Case Else
                Return FieldType.Black
        End Select
    End Function

    Public Function GetStartTurn() As Movekind
        Return RootNode.PL
    End Function

    Public Function Movekind2Str(ByVal v_mk As Movekind) As String
        Dim result As String = Nothing
        ' Only the two stone colours have a letter. Any other kind shows an error box and returns
        ' Nothing.
        Select Case v_mk
            Case Movekind.Black
                result = "B"
            Case Movekind.White
                result = "W"
            Case Else
                ErrorMsg("unhandled MoveKind: " & v_mk.ToString(), "MoveKind2Str")
        End Select
        Return result
    End Function

    Public Function Boardpos2Str(ByVal v_bp As BoardPosition) As String
        ' 97 is the code of "a", so (3,15) becomes "dp". Coordinates of 26 or more leave the
        ' lowercase letters.
        Return Chr(97 + v_bp.Xgm) & Chr(97 + v_bp.Ygm)
    End Function

    Public Function Boardpos2Str(ByVal xgm As Short, ByVal ygm As Short) As String
        Return Chr(97 + xgm) & Chr(97 + ygm)
    End Function

    Public Function Move2Str(ByVal v_mv As MoveType) As String
        ' Passes are written with an empty value. The root entry gives no text, so the leading
        ' RootNode entry in Moves adds nothing to a saved file.
        Select Case v_mv.Kind
            Case Movekind.BlackPass
                Return ";B[]"
            Case Movekind.WhitePass
                Return ";W[]"
            Case Movekind.RootNode
                Return ""
            Case Else
                Return ";" & Movekind2Str(v_mv.Kind) & "[" & Boardpos2Str(v_mv.Pos()) & "]"
        End Select
    End Function

    Public Function CommentEscape(ByVal raw As String) As String
        ' Backslashes are doubled first, so the backslashes inserted below are not doubled again.
        raw = raw.Replace("\", "\\")
        ' InStr is 1-based and Insert is 0-based, so Insert(pos - 1) puts the backslash just
        ' before the bracket. The bracket then sits at pos + 1, and the next search starts after
        ' it at pos + 2. For example, "a]b]" becomes "a\]b\]".
        Dim pos As Integer = InStr(raw, "]")
        While pos > 0
            raw = raw.Insert(pos - 1, "\")
            pos = InStr(pos + 2, raw, "]")
        End While
        ' Colons are escaped the same way, so "1:2" becomes "1\:2".
        pos = InStr(raw, ":")
        While pos > 0
            raw = raw.Insert(pos - 1, "\")
            pos = InStr(pos + 2, raw, ":")
        End While
        Return raw
    End Function

    Public Function Node2Str(ByVal v_mv As MoveType) As String
        Dim s As String = Move2Str(v_mv)
        If v_mv.Comment <> "" Then
            s = s & "C[" & CommentEscape(v_mv.Comment) & "]"
        End If
        ' Only the single bit in HO_bits counts here. The other NodeAnn bits are ignored.
        If (v_mv.NodeAnn And HO_bits) <> 0 Then
            s &= "HO[]"
        End If
        ' Only the low four bits of MoveAnn are read. Values 0, 4, 8 and 12 match no case and
        ' write nothing. For example, 6 gives DO[] and 15 gives TE[2].
        Select Case v_mv.MoveAnn And 15
            Case 1
                s &= "BM[1]"
            Case 2, 3
                s &= "BM[2]"
            Case 5, 6, 7
                s &= "DO[]"
            Case 9, 10, 11
                s &= "IT[]"
            Case 13
                s &= "TE[1]"
            Case 14, 15
                s &= "TE[2]"
        End Select
        If v_mv.Markup <> "" Then
            s &= v_mv.Markup
        End If
        Return s
    End Function

    ''' <summary>
    ''' An empty value omits the property altogether. A value that already starts with "[" is taken
    ''' as bracketed, e.g. "[dd][pp]" gives "AB[dd][pp]"; any other is escaped as a comment is, so
    ''' "a]b" gives "GN[a\]b]". Numeric ToString values are never empty, so HA[0] and similar are
    ''' always written.
    ''' </summary>
    Public Function PropAndValue(ByVal v_prop As String, ByVal v_value As String) As String
        If v_value = "" Then
            Return ""
        ElseIf v_value.Chars(0) = "["c Then
            Return String.Format("{0}{1}", v_prop, v_value)
        Else
            Return String.Format("{0}[{1}]", v_prop, CommentEscape(v_value))
        End If
    End Function

    Public Function Group2Str(ByVal v_grp As ArrayList) As String
        Dim s As String = Nothing
        ' Returns Nothing for an empty list. VB's string comparison treats Nothing as "", so
        ' PropAndValue then leaves out AB or AW entirely.
        If v_grp.Count > 0 Then
            For Each bp As BoardPosition In v_grp
                s = s & "[" & Boardpos2Str(bp) & "]"
            Next
        End If
        Return s
    End Function

    Public Sub SaveFile(ByVal v_askname As Boolean)
        Dim initialDir, defaultName As String
        Dim ok As Boolean = True
        ' Minute-based default name. Two saves with the default name in the same minute write to
        ' the same file.
        defaultName = DateTime.Now.ToString("yy-MM-dd HHmm")
        Dim writer As IO.StreamWriter
        Dim dlg As SaveFileDialog
        If v_askname Then
            dlg = New SaveFileDialog
            dlg.Filter = MyFileFormats
            ' A default or empty current name offers the time stamp. Otherwise the last path is
            ' offered again.
            If NameIsDefault Or GameFileNameAndPath = "" Then
                dlg.FileName = defaultName
            Else
                dlg.FileName = GameFileNameAndPath
            End If
            ' Used only to rebuild the path the default name would have, so that NameIsDefault
            ' stays True when the user accepts the time stamp unchanged.
            initialDir = dlg.InitialDirectory & "\"
            ok = dlg.ShowDialog() = DialogResult.OK
            If ok Then
                GameFileNameAndPath = dlg.FileName
                NameIsDefault = GameFileNameAndPath = initialDir & defaultName & ".sgf"
            End If
        End If
        If ok Then
            ' And binds tighter than Or, so this reads as (Not v_askname And NameIsDefault) Or the
            ' path is empty. Autosaves of an unnamed game therefore get the time-stamp name,
            ' relative to the current directory.
            If Not v_askname And NameIsDefault Or GameFileNameAndPath = "" Then
                GameFileNameAndPath = defaultName & ".sgf"
            End If
            writer = IO.File.CreateText(GameFileNameAndPath)
            ' The header and SZ end the first line. The root properties then follow on further
            ' lines, and each move gets a line of its own.
            writer.Write("(;GM[1]FF[4]AP[Miniban: " & MyProductVersion & "]")
            writer.WriteLine("SZ[{0}]", RootNode.SZ.ToString())
            writer.Write(PropAndValue("GN", RootNode.GN))
            writer.Write(PropAndValue("PB", RootNode.PB))
            writer.Write(PropAndValue("BR", RootNode.BR))
            writer.Write(PropAndValue("PW", RootNode.PW))
            writer.Write(PropAndValue("WR", RootNode.WR))
            writer.Write(PropAndValue("DT", RootNode.DT))
            writer.Write(PropAndValue("US", RootNode.US))
            writer.Write(PropAndValue("EV", RootNode.EV))
            writer.Write(PropAndValue("RO", RootNode.RO))
            writer.Write(PropAndValue("PC", RootNode.PC))
            writer.WriteLine()
            writer.Write(PropAndValue("GC", RootNode.GC))
            writer.Write(PropAndValue("HA", RootNode.HA.ToString()))
            writer.Write(PropAndValue("KM", RootNode.KM))
            ' In individual timing, OT is replaced by the fixed "OT[individual]" and per-player
            ' values written in the Select below.
            If TimingMode <> TimingModeType.Individual Then writer.Write(PropAndValue("OT", RootNode.OT))
            writer.Write(PropAndValue("RE", RootNode.RE))
            writer.Write(PropAndValue("RU", RootNode.RU))
            Select Case TimingMode
                Case TimingModeType.Standard
                    writer.Write(PropAndValue("TM", RootNode.TM.ToString()))
                Case TimingModeType.Individual
                    writer.Write("OT[individual]")
                    writer.Write(PropAndValue("BL", RootNode.BL.ToString()))
                    writer.Write(PropAndValue("OB", RootNode.OB.ToString()))
                    writer.Write(PropAndValue("QB", RootNode.QB.ToString()))
                    writer.Write(PropAndValue("WL", RootNode.WL.ToString()))
                    writer.Write(PropAndValue("OW", RootNode.OW.ToString()))
                    writer.Write(PropAndValue("QW", RootNode.QW.ToString()))
            End Select
            writer.Write(PropAndValue("AB", Group2Str(RootNode_AB)))
            writer.Write(PropAndValue("AW", Group2Str(RootNode_AW)))
            ' PL is written only when white starts, for example after HA2AB with a handicap. A
            ' black start is left implicit.
            Select Case RootNode.PL
                Case Movekind.White, Movekind.WhitePass
                    writer.Write("PL[W]")
            End Select
            ' Every entry is written in list order, the root entry included. Move2Str gives it no
            ' text, although its comment and annotations are still written.
            For i As Integer = 0 To Moves.Count - 1
                writer.WriteLine(Node2Str(CType(Moves(i), MoveType)))
            Next
            writer.WriteLine(")")
            writer.Close()
            Dirty = False
            ' Shown only for saves without a dialog. Pressing Cancel turns the message off for the
            ' rest of the run, because AlwaysAsk_Autosave becomes False.
            If AlwaysAsk_Autosave AndAlso Not v_askname Then
                AlwaysAsk_Autosave = ErrorMsg(String.Format("File saved successfully as {0}." & vbCrLf & vbCrLf & "Tap Cancel if you don't want this message to appear again", GameFileNameAndPath), MsgBoxStyle.OkCancel, "SaveFile") = MsgBoxResult.Ok
            End If
        End If
    End Sub

    Public Function AskToSave() As MsgBoxResult
        ' Yes saves through the file dialog. No discards by clearing Dirty. Cancel changes
        ' nothing. A clean game returns Ok without asking, so callers can treat Ok and Yes/No
        ' alike and stop only on Cancel.
        If Dirty Then
            Dim answer As MsgBoxResult = MsgBox("Save current game?", MsgBoxStyle.YesNoCancel)
            Select Case answer
                Case MsgBoxResult.Yes
                    SaveFile(True)
                Case MsgBoxResult.No
                    Dirty = False
            End Select
            Return answer
        Else
            Return MsgBoxResult.Ok
        End If
    End Function

    Public Function Chop(ByRef r_str As String, ByVal v_separator As Char) As String
        Dim part As String
        ' Cuts at the first separator, which is dropped. For example, "[dd][pp]" with "]" returns
        ' "[dd" and leaves "[pp]". With no separator the whole string is returned and r_str
        ' becomes empty, which ends AddStones' loop.
        Dim pos As Integer = InStr(r_str, v_separator)
        If pos = 0 Then
            part = r_str
            r_str = ""
            Return part
        Else
            part = Mid(r_str, 1, pos - 1)
            r_str = Mid(r_str, pos + 1)
            Return part
        End If
    End Function

    Public Function XYgm2BoardPosition(ByVal v_Xgm As Short, ByVal v_Ygm As Short) As BoardPosition
        Dim bp As BoardPosition
        bp.Xgm = v_Xgm
        bp.Ygm = v_Ygm
        Return bp
    End Function

    Public Function Str2BoardPosition(ByVal v_str As String) As BoardPosition
        ' Takes the two letters directly, with no bracket, e.g. "dp" gives (3,15).
        Return XYgm2BoardPosition(CShort(Asc(v_str.Chars(0)) - 97), CShort(Asc(v_str.Chars(1)) - 97))
    End Function

    Public Function ParamStr2BoardPosition(ByVal v_str As String) As BoardPosition
        ' Expects the opening "[" at index 0. An empty value gives (-1,-1), and otherwise the
        ' letters at indices 1 and 2 are used, e.g. "[dd" gives (3,3).
        If v_str.Chars(1) = "]"c Then
            Return XYgm2BoardPosition(-1, -1)
        Else
            Return XYgm2BoardPosition(CShort(Asc(v_str.Chars(1)) - 97), CShort(Asc(v_str.Chars(2)) - 97))
        End If
    End Function

    Public Function ParamStr2Doublevalue(ByVal v_str As String) As Byte
        ' An empty value counts as 1. Otherwise the digit after "[" is read, so "[2]" gives 2.
        If v_str.Chars(1) = "]"c Then
            Return 1
        Else
            Return CByte(Asc(v_str.Chars(1)) - 48)
        End If
    End Function

    Public Function Peel(ByVal v_str As String) As String
        Dim escaped As Boolean = False
        ' Starts at index 1 to skip the opening "[" and returns the text up to the first unescaped
        ' "]", with backslash escapes removed. For example, "[a\]b]" gives "a]b".
        For pos As Integer = 1 To v_str.Length - 1
            If escaped Then
                ' The backslash goes; the escaped character now stands at pos - 1.
                v_str = v_str.Remove(pos - 1, 1)
                pos -= 1
                escaped = False
            Else
                Select Case v_str.Chars(pos)
                    Case "\"c
                        escaped = True
                    Case "]"c
                        ' At this point pos is the index of the closing bracket, so length pos - 1
                        ' excludes both brackets.
                        Return v_str.Substring(1, pos - 1)
                End Select
            End If
        Next
        ' With no unescaped closing bracket, the string comes back with its leading character
        ' still in place.
        Return v_str
    End Function

    Public Sub AddStone(ByVal v_stone As FieldType, ByVal v_bp As BoardPosition)
        ' Stones are recorded in CurrentUntersucht as well as in the setup list. Any other
        ' FieldType is ignored.
        Select Case v_stone
            Case FieldType.Black
                CurrentUntersucht.Add(v_bp)
                RootNode_AB.Add(v_bp)
            Case FieldType.White
                CurrentUntersucht.Add(v_bp)
                RootNode_AW.Add(v_bp)
        End Select
    End Sub

    Public Sub AddStone(ByVal v_stone As FieldType, ByVal v_Xgm As Short, ByVal v_Ygm As Short)
        AddStone(v_stone, XYgm2BoardPosition(v_Xgm, v_Ygm))
    End Sub

    Public Sub AddStones(ByVal v_stone As FieldType, ByVal v_pars As String)
        ' Each Chop call consumes one "[xy]" group, so "[dd][pp]" adds (3,3) and then (15,15).
        While v_pars <> ""
            Dim bp As BoardPosition = ParamStr2BoardPosition(Chop(v_pars, "]"c))
            AddStone(v_stone, bp)
        End While
    End Sub

    Public Sub HA2AB()
        ' Only the black setup list is cleared, and CurrentUntersucht keeps growing through
        ' AddStone.
        RootNode_AB.Clear()
        ' Sizes other than 19, 13 and 9, and handicaps outside the listed counts, add no stones.
        ' White still moves first whenever HA is above 0.
        Select Case RootNode.SZ
            Case 19
                Select Case RootNode.HA
                    Case 1
                        AddStones(FieldType.Black, "[dd]")
                    Case 2
                        AddStones(FieldType.Black, "[dd][pp]")
                    Case 3
                        AddStones(FieldType.Black, "[dd][pd][pp]")
                    Case 4
                        AddStones(FieldType.Black, "[dd][pd][pp][dp]")
                    Case 5
                        AddStones(FieldType.Black, "[dd][pd][jj][pp][dp]")
                    Case 6
                        AddStones(FieldType.Black, "[dd][jd][pd][pp][jp][dp]")
                    Case 7
                        AddStones(FieldType.Black, "[dd][jd][pd][jj][pp][jp][dp]")
                    Case 8
                        AddStones(FieldType.Black, "[dd][jd][pd][dj][pj][dp][jp][pp]")
                    Case 9
                        AddStones(FieldType.Black, "[dd][jd][pd][dj][jj][pj][dp][jp][pp]")
                End Select
            Case 13
                Select Case RootNode.HA
                    Case 1
                        AddStones(FieldType.Black, "[dd]")
                    Case 2
                        AddStones(FieldType.Black, "[dd][jj]")
                    Case 3
                        AddStones(FieldType.Black, "[dd][jd][jj]")
                    Case 4
                        AddStones(FieldType.Black, "[dd][jd][jj][dj]")
                    Case 5
                        AddStones(FieldType.Black, "[dd][jd][gg][jj][dj]")
                    Case 6
                        AddStones(FieldType.Black, "[dd][gd][jd][jj][gj][dj]")
                    Case 7
                        AddStones(FieldType.Black, "[dd][gd][jd][gg][jj][gj][dj]")
                    Case 8
                        AddStones(FieldType.Black, "[dd][gd][jd][dg][jg][dj][gj][jj]")
                    Case 9
                        AddStones(FieldType.Black, "[dd][gd][jd][dg][gg][jg][dj][gj][jj]")
                End Select
            Case 9
                Select Case RootNode.HA
                    Case 1
                        AddStones(FieldType.Black, "[cc]")
                    Case 2
                        AddStones(FieldType.Black, "[cc][gg]")
                    Case 3
                        AddStones(FieldType.Black, "[cc][gc][gg]")
                    Case 4
                        AddStones(FieldType.Black, "[cc][gc][gg][cg]")
                End Select
        End Select
        If RootNode.HA > 0 Then
            RootNode.PL = Movekind.White
        End If
        ' Taken from the root, so a game with no handicap starts with whatever PL holds. After
        ' PresetRoot that is the default Undefined.
        CurrentTurn = RootNode.PL
    End Sub

    Public Function Str2Movekind(ByVal v_pars As String) As Movekind
        Dim result As Movekind = Nothing
        Select Case v_pars
            Case "[W]"
                result = Movekind.White
            Case "[B]"
                result = Movekind.Black
            Case Else
                ErrorMsg("Not a color according to http://www.red-bean.com/sgf/sgf4.html#types: " & v_pars, "Str2Movekind")
        End Select
        Return result
    End Function

    Public Sub BoardSizeChanged(ByVal v_newsize As Short)
        ' Updates the size, its minus-one companion and the centre point together, so the three
        ' stay consistent.
        BoardSizeXYgm = v_newsize
        BoardSizeXYgm_1 = CShort(BoardSizeXYgm - 1)
        ' Integer division gives the centre index: 19 \ 2 = 9, 13 \ 2 = 6, 9 \ 2 = 4.
        TenGen.Xgm = CShort(BoardSizeXYgm \ 2)
        TenGen.Ygm = CShort(BoardSizeXYgm \ 2)
        LastViewedView = TenGen
        ' ReDim without Preserve drops every stone on the board.
        ReDim Board(BoardSizeXYgm_1, BoardSizeXYgm_1)
    End Sub

    Public Sub MakeNewNode()
        ' Clears every field. Only while IsRoot is True does the new node become a RootNode entry.
        CurrentMove = Nothing
        If IsRoot Then CurrentMove.Kind = Movekind.RootNode
    End Sub

    Public Sub PresetRoot()
        BoardSizeChanged(19)
        TimingMode = TimingModeType.Standard
        ' Settings for a new game: standard timing, DY 1, a komi of 6.5 written in the current
        ' culture's number format, and today's date.
        RootNode = Nothing
        RootNode.DY = 1
        RootNode.SZ = CByte(BoardSizeXYgm)
        RootNode.PB = ""
        RootNode.PW = ""
        RootNode.BR = ""
        RootNode.WR = ""
        RootNode.GN = ""
        RootNode.GC = ""
        RootNode.HA = 0
        RootNode.KM = CStr(6.5)
        RootNode.OT = "0"
        RootNode.RE = ""
        RootNode.RU = "AGA"
        RootNode.TM = 0
        RootNode.US = ""
        RootNode.EV = ""
        RootNode.RO = ""
        RootNode.PC = ""
        RootNode.DT = DateTime.Now.ToString("yyyy-MM-dd")
    End Sub

    Public Sub PresetRoot_for_Load()
        BoardSizeChanged(19)
        ' Unlike PresetRoot, this leaves komi, rules and date empty and sets no timing. The loaded
        ' file is expected to supply those values.
        TimingMode = TimingModeType.None
        RootNode = Nothing
        RootNode.DY = 0
        RootNode.SZ = CByte(BoardSizeXYgm)
        RootNode.PB = ""
        RootNode.PW = ""
        RootNode.BR = ""
        RootNode.WR = ""
        RootNode.GN = ""
        RootNode.GC = ""
        RootNode.HA = 0
        RootNode.KM = ""
        RootNode.OT = "0"
        RootNode.RE = ""
        RootNode.RU = ""
        RootNode.TM = 0
        RootNode.US = ""
        RootNode.EV = ""
        RootNode.RO = ""
        RootNode.PC = ""
        RootNode.DT = ""
    End Sub

    Public Sub Moves_Clear()
        ' jMove goes back to 0 but CurrentMove is not touched. The callers reset it themselves.
        Moves.Clear()
        jMove = 0
    End Sub

    Public Sub Reset2ndTime_for_Play()
        ' New lists are created, not cleared, so any other reference to the old lists keeps the
        ' old stones.
        RootNode_AB = New ArrayList
        RootNode_AW = New ArrayList
        ' Must run after the new lists exist, because it fills RootNode_AB and sets CurrentTurn
        ' from the handicap.
        HA2AB()
        Moves_Clear()
        ' Only slots 1 and 2, the two players, are reset.
        ReferenceTime(1) = Now
        ReferenceTime(2) = Now
        UsedTime(1) = TimeSpan.Zero
        UsedTime(2) = TimeSpan.Zero
        Dirty = False
        TapMode = TapModeType.None
        RootNode.DT = DateTime.Now.ToString("yyyy-MM-dd")
        GameFileNameAndPath = ""
        ' The root entry added here becomes element 0 of Moves, and NoRealMoveYet relies on that.
        MakeNewNode()
        CurrentMove.Kind = Movekind.RootNode
        Moves.Add(CurrentMove)
    End Sub

    Public Sub Reset2ndTime_for_ReplayFromFile()
        RootNode_AB = New ArrayList
        RootNode_AW = New ArrayList
        ' Unlike the play reset, no handicap stones and no root entry are added. The loading code
        ' fills Moves from the file.
        Moves_Clear()
        jMove = 0
        CurrentMove = Nothing
        ReferenceTime(1) = Now
        ReferenceTime(2) = Now
        UsedTime(1) = TimeSpan.Zero
        UsedTime(2) = TimeSpan.Zero
        Dirty = False
        TapMode = TapModeType.None
        RootNode.DT = ""
        GameFileNameAndPath = ""
    End Sub

    Public Function InputGameOptions() As Boolean
        Dim dlg As New AllOptions
        Cursor.Current = Cursors.Default
        Return dlg.ShowDialog() = DialogResult.OK
    End Function

    Public Sub ErrorMsg(ByVal v_message As String, ByVal v_sender As String)
        ErrorMsg(v_message, MsgBoxStyle.OkOnly, v_sender)
    End Sub

    Public Function ErrorMsg(ByVal v_message As String, ByVal v_style As MsgBoxStyle, ByVal v_sender As String) As Object
        ' Long messages are cut to their first 128 and last 128 characters around "...", giving
        ' 259 characters.
        If v_message.Length > 259 Then
            v_message = v_message.Substring(0, 128) & "..." & Right(v_message, 128)
        End If
        Return MsgBox(v_message, v_style, v_sender)
    End Function

    Public Sub DisplayDiscover()
        Dim dlg As New PlaintextDisplay
        dlg.ShowDialog()
    End Sub

    Public Function NoRealMoveYet() As Boolean
        ' Treats the list as holding only the root entry that Reset2ndTime_for_Play adds. An empty
        ' list counts as no move too.
        Return Moves.Count <= 1
    End Function

#End Region  'Functions

End Module
