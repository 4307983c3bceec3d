Option Explicit On 
Option Strict On


Imports System.Drawing.Drawing2D

Partial Public Class Kaya
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only exact uppercase codes match; an empty string gives None, and anything else, including
    ''' lowercase, gives Unknown, which DrawMarkup draws as its own shape.
    ''' </summary>
    Function Str2Markup(ByVal v_ma As String) As Markup_
        Select Case (v_ma)
            Case "MA"
                Str2Markup = Markup_.MA
            Case "TR"
                Str2Markup = Markup_.TR
            Case "SQ"
                Str2Markup = Markup_.SQ
            Case "RG"
                Str2Markup = Markup_.RG
            Case "CR"
                Str2Markup = Markup_.CR
            Case "LB"
                Str2Markup = Markup_.LB
            Case ""
                Str2Markup = Markup_.None
            Case Else
                Str2Markup = Markup_.Unknown
        End Select
    End Function
    ''' <summary>
    ''' Draws the mark of grid point (v_Xgm, v_Ygm) centred on pixel (v_Xpx, v_Ypx). The pen colour
    ''' comes from ContrastColors of the field underneath, so one mark can stay visible on a black
    ''' stone, a white stone or an empty point. LB and None draw nothing here.
    ''' </summary>
    Sub DrawMarkup(ByVal v_Xgm As Short, ByVal v_Ygm As Short, ByVal v_Xpx As Integer, ByVal v_Ypx As Integer, _
                   ByVal v_redraw As Boolean)

        Dim m As Markup_
        With GobanGraphics
            m = [Global].Markup(v_Xgm, v_Ygm)
            Dim ForeP As New Pen(ContrastColors([Global].Board(v_Xgm, v_Ygm)))
            ' Averaging width and height keeps shapes regular on non-square cells, e.g. Xpx_gm=30
            ' and Ypx_gm=32 give Ideal_gm=31, the value used in the examples below.
            Dim Ideal_gm As Single = 0.5F * ([Global].Xpx_gm + [Global].Ypx_gm)   'like board position triangle
            Select Case (m)
                Case Markup_.MA 'Mark
                    ' Two diagonals running from corner to corner of the cell, each spanning half
                    ' a cell on either side of the centre.
                    .DrawLine(ForeP, v_Xpx - [Global].Xpx_gm_2, v_Ypx - [Global].Ypx_gm_2, _
                                     v_Xpx + [Global].Xpx_gm_2, v_Ypx + [Global].Ypx_gm_2)
                    .DrawLine(ForeP, v_Xpx - [Global].Xpx_gm_2, v_Ypx + [Global].Ypx_gm_2, _
                                     v_Xpx + [Global].Xpx_gm_2, v_Ypx - [Global].Ypx_gm_2)
                Case Markup_.SQ 'Square
                    ' Half-side of 0.354 of a cell; with Ideal_gm=31, sq_2gm=CInt(10.974)=11, so
                    ' the square is 22 pixels wide.
                    Dim sq_2gm As Integer = CInt(0.354F * Ideal_gm)
                    .DrawRectangle(ForeP, v_Xpx - sq_2gm, v_Ypx - sq_2gm, 2 * sq_2gm, 2 * sq_2gm)
                Case Markup_.TR 'Triangle
                    ' The apex sits half a cell above the centre and the base a quarter cell below
                    ' it, because of the integer division. gmUp is half the base width:
                    ' Ideal_gm=31 gives 13, so the base is 26 wide.
                    Dim gmUp As Integer = CInt(0.433F * Ideal_gm)
                    Dim TRTop As New Point(v_Xpx, v_Ypx - [Global].Ypx_gm_2)
                    Dim TRRightDown As New Point(v_Xpx + gmUp, v_Ypx + [Global].Ypx_gm_2 \ 2)
                    Dim TRLeftDown As New Point(v_Xpx - gmUp, v_Ypx + [Global].Ypx_gm_2 \ 2)
                    Dim TRPunten() As Point = {TRTop, TRRightDown, TRLeftDown}
                    .DrawPolygon(ForeP, TRPunten)
                Case Markup_.CR 'Cirkel:
                    ' A circle is drawn as an octagon whose vertices are (±gmUp, ±gmRad) and
                    ' (±gmRad, ±gmUp). Ideal_gm=31 gives gmRad=10 and gmUp=4. The points are
                    ' listed in order around the centre, so the outline never crosses itself.
                    Dim gmRad As Integer = CInt(0.33 * Ideal_gm)
                    Dim gmUp As Integer = CInt(0.414F * gmRad)
                    Dim CIrightdown As New Point(v_Xpx + gmUp, v_Ypx + gmRad)
                    Dim CIdownright As New Point(v_Xpx + gmRad, v_Ypx + gmUp)
                    Dim CIdownleft As New Point(v_Xpx + gmRad, v_Ypx - gmUp)
                    Dim CIrightup As New Point(v_Xpx + gmUp, v_Ypx - gmRad)
                    Dim CIleftup As New Point(v_Xpx - gmUp, v_Ypx - gmRad)
                    Dim CIupleft As New Point(v_Xpx - gmRad, v_Ypx - gmUp)
                    Dim CIupright As New Point(v_Xpx - gmRad, v_Ypx + gmUp)
                    Dim CIleftdown As New Point(v_Xpx - gmUp, v_Ypx + gmRad)
                    Dim CIPUNTEN() As Point = {CIrightdown, CIdownright, CIdownleft, _
                        CIrightup, CIleftup, CIupleft, CIupright, CIleftdown}
                    .DrawPolygon(ForeP, CIPUNTEN)
                Case Markup_.RG 'Rhombus
                    ' Four points 0.45 of a cell from the centre, one in each direction;
                    ' Ideal_gm=31 puts them 14 pixels out.
                    Dim gmRhombusRad As Integer = CInt(0.45 * Ideal_gm)
                    Dim RGRight As New Point(v_Xpx + gmRhombusRad, v_Ypx)
                    Dim RGDown As New Point(v_Xpx, v_Ypx + gmRhombusRad)
                    Dim RGLeft As New Point(v_Xpx - gmRhombusRad, v_Ypx)
                    Dim RGUp As New Point(v_Xpx, v_Ypx - gmRhombusRad)
                    Dim RGPUNTEN() As Point = {RGRight, RGDown, RGLeft, RGUp}
                    .DrawPolygon(ForeP, RGPUNTEN)
                Case Markup_.Unknown 'lets draw a xmen character meaning that something strange happened: 
                    ' Eight points whose offsets grow with their index, from 1 to 8 times gmZ or
                    ' gm1. This gives a small irregular figure that no valid code produces.
                    ' Ideal_gm=31 gives gmZ=2 and gm1=1.
                    Dim gmZ As Integer = CInt(0.05 * Ideal_gm)
                    Dim gm1 As Integer = CInt(0.414F * gmZ)
                    Dim gmRE_1_RI As New Point(v_Xpx + 1 * gm1, v_Ypx + 1 * gmZ)
                    Dim gmRI_1_BO As New Point(v_Xpx + 2 * gmZ, v_Ypx + 2 * gm1)
                    Dim gmBO_1_RE As New Point(v_Xpx + 3 * gmZ, v_Ypx - 3 * gm1)
                    Dim gmBO_1_RI As New Point(v_Xpx + 4 * gm1, v_Ypx - 4 * gmZ)
                    Dim gmLI_1_BO As New Point(v_Xpx - 5 * gm1, v_Ypx - 5 * gmZ)
                    Dim gmBO_1_LI As New Point(v_Xpx - 6 * gmZ, v_Ypx - 6 * gm1)
                    Dim gmLI_1_ON As New Point(v_Xpx - 7 * gmZ, v_Ypx + 7 * gm1)
                    Dim gmON_1_LI As New Point(v_Xpx - 8 * gm1, v_Ypx + 8 * gmZ)
                    Dim gmX() As Point = {gmRE_1_RI, gmRI_1_BO, gmBO_1_RE, gmBO_1_RI, gmLI_1_BO, gmBO_1_LI, _
                      gmLI_1_ON, gmON_1_LI}
                    .DrawPolygon(ForeP, gmX)
            End Select
            ' The pen is created for every call, even when nothing is drawn, so it is disposed
            ' here after the Select.
            ForeP.Dispose()

            ' Only the one-cell rectangle centred on the point is invalidated, so Goban repaints
            ' just that region.
            If v_redraw Then 'Sometimes extra-redraw is requested (e.g. after deleting custom-labels)
                Dim RectToRedraw As New Rectangle(v_Xpx - [Global].Xpx_gm_2, v_Ypx - [Global].Ypx_gm_2, _
                                                  [Global].Xpx_gm, [Global].Ypx_gm)
                Goban.Invalidate(RectToRedraw)
            End If
        End With
    End Sub 'DrawMarkup
    ''' <summary>
    ''' A character-by-character state machine over UrText. ipCurState is Static but reset on every
    ''' call, so no parse state carries over. ipParse, ipCurProp, ipParams and ipEnd are not
    ''' declared in this method, so they are class-level state that outlives the call.
    ''' </summary>
    Sub ParseMarkup(ByRef UrText As String)
        '-------------------------------------------------------------------------------------
        'Pars's iets zoals AB[dd:aa]
        '-------------------------------------------------------------------------------------
        Static ipCurState As ParseState_
        Dim ipSquareOpen As Integer
        Dim res As PropCoordValue_
        ipCurState = ParseState_.ExpectingPropName
        ipCurProp = 0
        ' The whole grid is wiped before parsing, so each call replaces all earlier markup; an
        ' empty string therefore leaves the board unmarked.
        Array.Clear([Global].Markup, 0, [Global].Markup.Length)
        If UrText = "" Then Exit Sub
        ' Trace of "TR[dd]LB[aa:X]": T at 0 starts a name (ipCurProp=0), '[' at 2 opens a value,
        ' and ']' at 5 stores TR at dd. L at 6 starts LB, '[' at 8 opens a value, and ']' at 13
        ' gives the label from index 12 with length 1, "X".
        For ipParse = 0 To (UrText.Length - 1)
            Select Case (ipCurState)
                Case ParseState_.GettingPropName
                    Select Case (UrText.Chars(ipParse))
                        ' Further capitals extend the name, but only its first two characters
                        ' become res.Prop.
                        Case "A"c To "Z"c
                        Case "["c
                            ipParams = ipParse
                            ipSquareOpen = ipParse
                            ipCurState = ParseState_.GettingPars
                        Case Else : Parse_ErrorMsg(UrText, "Expecting remainder of property name or ""["".")
                    End Select
                Case ParseState_.GettingPars
                    Select Case (UrText.Chars(ipParse))
                        Case "]"c
                            ipCurState = ParseState_.JustFinishedParam
                            ipEnd = ipParse
                            res.Prop = UrText.Substring(ipCurProp, 2)
                            ' The coordinate is always the two characters straight after '['.
                            res.Coord = Str2BoardPosition(UrText.Substring(ipSquareOpen + 1, 2))
                            Select Case (res.Prop)
                                Case "LB"
                                    ' Label text starts after "xx:", four characters past '['. For
                                    ' "LB[jj:]" the length is 0, and the guard skips values too
                                    ' short to hold a colon.
                                    If ipEnd - (ipSquareOpen + 4) >= 0 Then 'bij ""LB[jj:]"" *kan*
                                        '(jammer) ipEnd < (ipSquareOpen + 4)
                                        res.Value = UrText.Substring(ipSquareOpen + 4, ipEnd - (ipSquareOpen + 4))
                                    End If
                            End Select
                            SetMarkupOnBoard(res)

                        ' The escaped character is skipped by the Escaped state, so an escaped ']'
                        ' does not close the value.
                        Case "\"c : ipCurState = ParseState_.Escaped
                    End Select
                Case ParseState_.Escaped
                    ipCurState = ParseState_.GettingPars
                ' Here '[' starts another value for the same property, since ipCurProp is kept,
                ' e.g. "TR[aa][bb]".
                Case ParseState_.JustFinishedParam
                    Select Case (UrText.Chars(ipParse))
                        Case "A"c To "Z"c
                            ipCurState = ParseState_.GettingPropName
                            ipCurProp = ipParse
                        Case "["c
                            ipCurState = ParseState_.GettingPars
                            ipSquareOpen = ipParse
                        Case " "c, ControlChars.Tab, ControlChars.Lf, ControlChars.Cr, ControlChars.VerticalTab, ControlChars.NullChar, ControlChars.FormFeed
                            'nothing
                        Case Else : Parse_ErrorMsg(UrText, "Unexpected character (JustFinishedParam).")
                    End Select
                Case ParseState_.ExpectingPropName
                    Select Case (UrText.Chars(ipParse))
                        Case "A"c To "Z"c
                            ipCurState = ParseState_.GettingPropName
                            ipCurProp = ipParse
                        Case " "c, ControlChars.Tab, ControlChars.Lf, ControlChars.Cr, ControlChars.VerticalTab, ControlChars.NullChar, ControlChars.FormFeed
                            'nothing
                        Case Else : Parse_ErrorMsg(UrText, "Expecting begin of property name.")
                    End Select
            End Select
        Next ipParse
        ' Only input that ends right after a closing ']' is accepted.
        If ipCurState <> ParseState_.JustFinishedParam Then
            Parse_ErrorMsg(UrText, "String ends before property.")
        End If

    End Sub

    ''' <summary>
    ''' Times how long clearing the markup grid takes, repeated as often as requested. Non-numeric
    ''' input gives Val=0 and no iterations. The current markup is wiped either way.
    ''' </summary>
    Private Sub msepMarkup1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles msepMarkup1.Click
        Dim StartTime As Date = Now()
        Dim endTime As Date
        Dim times As Integer = CInt(Val(InputBox("how often:")))
        For i As Integer = 1 To times
            Array.Clear([Global].Markup, 0, [Global].Markup.Length)
        Next i
        endTime = Now()
        Dim span As TimeSpan = endTime.Subtract(StartTime)
        MsgBox("done. Time=" & span.ToString)

    End Sub

    ''' <summary>
    ''' Scans for ":&lt;letter&gt;]" from A up to Z and returns the first letter not found. For
    ''' example, "LB[aa:A]LB[bb:B]" gives "C". When all 26 are in use it returns "@".
    ''' </summary>
    Function GetNextFreeLabel() As String
        'Return the first char that doesn't occur in the CurrentLabeLString
        Dim TryChar As String = "A"
        Do
            If InStr([Global].CurrentMove.Markup, ":" & TryChar & "]") = 0 Then
                GetNextFreeLabel = TryChar
                Exit Do
            Else
                If TryChar = "Z" Then
                    GetNextFreeLabel = "@"
                    Exit Do
                End If
                TryChar = Chr(Asc(TryChar) + 1)
            End If
        Loop
    End Function

    ''' <summary>
    ''' One handler for all six mark menu items, acting like a radio group. All of them are
    ''' unchecked and the clicked one is toggled, so clicking the item that is already checked turns
    ''' marking off (None).
    ''' </summary>
    Sub miMarkupOrLabel(ByVal sender As Object, ByVal e As System.EventArgs) Handles miMarkupTR.Click, _
        miMarkupSQ.Click, miMarkupRG.Click, _
        miMarkupMA.Click, miMarkupCR.Click, miMarkLabel.Click
        Dim VorigeStand As Boolean
        Dim sm As MenuItem = CType(sender, MenuItem)
        VorigeStand = sm.Checked
        miMarkupMA.Checked = False
        miMarkupRG.Checked = False
        miMarkupTR.Checked = False
        miMarkupCR.Checked = False
        miMarkupSQ.Checked = False
        miMarkLabel.Checked = False
        sm.Checked = Not VorigeStand
        If sm.Checked Then
            ' Items are told apart by their Text, so if two items shared a caption the first
            ' matching Case would win.
            Select Case (sm.Text)
                Case Me.miMarkupTR.Text : MarkMode = Markup_.TR
                Case Me.miMarkupSQ.Text : MarkMode = Markup_.SQ
                Case Me.miMarkupCR.Text : MarkMode = Markup_.CR
                Case Me.miMarkupMA.Text : MarkMode = Markup_.MA
                Case Me.miMarkupRG.Text : MarkMode = Markup_.RG
                Case Me.miMarkLabel.Text : MarkMode = Markup_.LB
            End Select
        Else
            MarkMode = Markup_.None
        End If
    End Sub
    ''' <summary>
    ''' InStr is 1-based, and the offset 6 skips "LB[xx:", which assumes Boardpos2Str returns two
    ''' characters. For "LB[cd:Hi]", LabelBegin=1 and LabelEnd=9, so the length is 9-1-6=2 and Mid
    ''' from 7 gives "Hi". A point without a label gives "@".
    ''' </summary>
    Function GetLabel(ByVal Xgm As Short, ByVal Ygm As Short) As String

        'We've got to search the label on this current field.
        Const LB As String = "LB"
        Dim LabelBegin As Integer = InStr(CurrentMove.Markup, LB & "[" & Boardpos2Str(Xgm, Ygm) & ":")
        Dim LabelEnd As Integer
        Dim LabelLength As Integer


        If LabelBegin > 0 Then
            ' If no closing bracket follows, the rest of the markup string is returned.
            LabelEnd = InStr(LabelBegin + 1, CurrentMove.Markup, "]")
            If LabelEnd > 0 Then
                LabelLength = LabelEnd - LabelBegin - 6
                GetLabel = Mid(CurrentMove.Markup, LabelBegin + 6, LabelLength)
            Else
                GetLabel = Mid(CurrentMove.Markup, LabelBegin + 6)
            End If
        Else
            GetLabel = "@"  'Greetings from Xmen
        End If
    End Function 'GetLabel

    Sub NudgeStone(ByVal v_dir As Direction)
        'We will remove the stone here and move it to "+1 place" in the direction "v_dir"
        If NotOnBoard(CurrentMove.Pos) Then Exit Sub 'a pass has no stone

        ' The old field is cleared only once the new position is known to be free on the board.
        Dim NewPos As BoardPosition = CurrentMove.Pos.Add(bvDirections(v_dir))
        ' Occupied points and points off the board both stop the nudge before anything changes.
        If ExtendedBoard(NewPos) <> FieldType.Empty Then Exit Sub 'off the board is Border
        ' The old field is cleared, the move's position updated and the new field filled, in that
        ' order. The stone is then redrawn with its move number.
        SetAt(CurrentMove.Pos, FieldType.Empty)
        CurrentMove.SetPos(NewPos)
        SetAt(NewPos, ToFieldType(CurrentMove.Kind))
        DrawMoveNumber(True)
        With CurrentMove.Pos
            ForceDisplay(.Xgm, .Ygm, False)
        End With
        ' The updated move is stored back into Moves at jMove so the move list keeps the new
        ' position.
        Moves.Item(jMove) = CurrentMove
    End Sub

    Enum ResetKayaMode_
        Play
        Replay
        AfterOptions
        InProcess
    End Enum

    Enum SearchDir_
        ForwardOnly
        BackwardOnly
        ForwardFirst
    End Enum
    Enum Searchable_
        HO
        C
        MoveAnno
        Unravel
        Anything
    End Enum

    ''' <summary>
    ''' Wired to the form and to many controls so the arrow keys work whichever of them has focus.
    ''' </summary>
    Private Sub Kaya_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, _
        Goban.KeyDown, MiniGoban.KeyDown, _
        lblTime1.KeyDown, lblTime2.KeyDown, tbComment.KeyDown, _
        pnlLeftButtons.KeyDown, pnlInsteadOfMiniGoban.KeyDown, _
        btnBigger.KeyDown, btnUndo.KeyDown, btnAdjust.KeyDown, btnBack.KeyDown, btnFwd.KeyDown, _
        btnUnravelEnd.KeyDown, btnUnravelStart.KeyDown, lblStatus.KeyDown, _
        pnlBlack.KeyDown, pnlWhite.KeyDown, _
        btnMarkHO.KeyDown, btnMarkHO_1.KeyDown, btnMarkBM.KeyDown

        Select Case (TapMode)
            ' SetTapMode(Record) runs after any key in these modes, not only after the arrow keys.
            Case TapModeType.Record, TapModeType.AdjustStone
                Select Case (e.KeyCode)
                    Case Keys.Left : NudgeStone(Direction.Left)
                    Case Keys.Up : NudgeStone(Direction.Up)
                    Case Keys.Down : NudgeStone(Direction.Down)
                    Case Keys.Right : NudgeStone(Direction.Right)
                End Select
                SetTapMode(TapModeType.Record)

            Case TapModeType.Unravel
                Select Case e.KeyCode
                    Case Keys.Left, Keys.Up
                        ' jMove 0 is the first move, so stepping back from it only beeps.
                        If Not jMove <= 0 Then
                            DrawSituation(jMove - 1)
                        Else
                            Beep()
                        End If
                    Case Keys.Right, Keys.Down
                        ' jMove+1 >= Moves.Count means jMove is already the last index, so
                        ' stepping forward only beeps.
                        If Not Moves.Count <= jMove + 1 Then
                            DrawSituation(jMove + 1)
                        Else
                            Beep()
                        End If
                End Select
        End Select
    End Sub

    Enum ViewKoText_
        Nowhere
        Hither
        Thither
    End Enum
    Enum PaletteForLabels
        TextOnBlack
        TextOnWhite
        TextOnBoard
        HighlightOnBlack
        HighlightOnWhite
        HighlightOnBoard
        HighlightOnAnything
        InobtrusiveOnBoard
    End Enum

    Enum KoState_
        None
        Fresh
        Open
    End Enum

End Class 'Kaya
