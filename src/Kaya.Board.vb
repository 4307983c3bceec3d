' Handles the go board on the main form: drawing points on the main and mini boards, keeping the
' Board array in step with what is drawn, and turning mouse taps and drags into moves, setup
' stones, markup, stone adjustments, zooming or panning. A recorded move goes MoveAt →
' MakeNewCurrentMove → SetAt → Check5Lives, which captures dead opponent groups, refuses suicide
' and sets the ko state. Liberty search shares the untersucht flags, CurrentUntersucht,
' CurrentGroup and CurrentKilledStones, and Untersuchen clears the search state after each call.
' Goban_MouseDown must store MouseDownAt before Goban_MouseUp calls PointClicked, which compares
' the two points to tell a tap from a drag.
Option Strict On
Option Explicit On

Partial Public Class Kaya
  Inherits System.Windows.Forms.Form


  ''' <summary>
  ''' Only the low four bits of the annotation choose the tag; low-nibble values 0, 4, 8 and 12
  ''' match no case, so the function returns Nothing for them.
  ''' </summary>
  Public Function MoveAnn2Tag(ByVal v_ma As Byte) As String
    Select Case (v_ma) And &HF
      Case 1
        Return "?"
      Case 2 To 3
        Return "??"
      Case 5 To 7
        Return "?!"
      Case 9 To 11
        Return "!?"
      Case 13
        Return "!"
      Case 14 To 15
        Return "!!"
    End Select
  End Function


  ''' <summary>
  ''' An annotation tag always wins over the number. Otherwise the number is drawn only when the
  ''' caller forces it or DrawMoveNumber_Ukaz is set, and only its last two digits fit: move 123 is
  ''' labelled "23".
  ''' </summary>
  Public Sub DrawMoveNumber(ByVal v_OverrideUkaz As Boolean)
    If NotOnBoard(CurrentMove.Pos) Then Exit Sub 'a pass has no point to label
    If CurrentMove.MoveAnn <> 0 Then 'If there is a move annotation it will override move #
      DrawLabel(CurrentMove.Xgm, CurrentMove.Ygm, MoveAnn2Tag(CurrentMove.MoveAnn), PaletteForLabels.HighlightOnAnything)
    ElseIf v_OverrideUkaz OrElse DrawMoveNumber_Ukaz Then
      If jMove > 0 Then
        DrawLabel(CurrentMove.Xgm, CurrentMove.Ygm, Strings.Right(jMove.ToString, 2))
      End If
    End If
  End Sub


  ''' <summary>
  ''' Redraws one point. DontChange means "use what Board holds", and the default text "GetLabel"
  ''' means "fetch the stored label". Xgm2px gives the point's centre, so the cell is the square
  ''' around it, and the hoshi dot is centred in it: cell 20 px and hoshi 5 px give an inset of
  ''' (20-5+1)\2 = 8.
  ''' </summary>
  Public Sub DrawAt(ByVal Xgm As Int16, ByVal Ygm As Int16, ByVal v_elt As FieldType, ByVal v_clear As Boolean, ByVal v_forcedisplay As Boolean, Optional ByVal v_text As String = "GetLabel")
    Dim GobanBrush As SolidBrush
    Dim pntGobanPen As System.Drawing.Pen
    Dim x, y As Int32
    Dim MemberBrush As SolidBrush
    Dim r_hoshi As Rectangle
    Dim r_cell As Rectangle
    Dim xbr_2, ybr_2 As Int32 'border rectangle

    Dim MiniGobanPen As System.Drawing.Pen
    Dim x_mb, y_mb As Int32 'Minigoban boardpos on MG in pixels
    Dim r_mb As Rectangle 'rectangle on MG in pixels
    Dim g As Graphics

    If v_elt = FieldType.DontChange Then v_elt = Board(Xgm, Ygm)
    MemberBrush = New SolidBrush(ElementColors(v_elt))
    GobanBrush = New SolidBrush(BoardColor)

    ' In detail view a point is drawn only when it lies inside the visible square: with a half
    ' size of 3 around column 9, columns 6 to 12 pass the < 4 test.
    If WholeBoardDisplayed OrElse (System.Math.Abs(Xgm - CurrentViewCenter.Xgm) < DetailSizeXYgm_2 + 1 AndAlso System.Math.Abs(Ygm - CurrentViewCenter.Ygm) < DetailSizeXYgm_2 + 1) Then 'on goban: draw stone or if there is none m/u
      xbr_2 = (Xpx_gm - HoshiSizeXYpx + 1) \ 2
      ybr_2 = (Ypx_gm - HoshiSizeXYpx + 1) \ 2
      x = Xgm2px(Xgm) - Xpx_gm_2
      y = Ygm2px(Ygm) - Ypx_gm_2
      r_cell = New Rectangle(x, y, Xpx_gm, Ypx_gm)
      r_hoshi = New Rectangle(x:=r_cell.X + xbr_2, y:=r_cell.Y + ybr_2, Width:=HoshiSizeXYpx, Height:=HoshiSizeXYpx)
      With GobanGraphics
        ' With v_clear false, the new element is painted over whatever is already in the cell;
        ' callers that cleared the whole board first pass false.
        If v_clear Then
          .FillRectangle(GobanBrush, r_cell)
        End If
        Select Case v_elt
          Case FieldType.Black
            .FillEllipse(MemberBrush, r_cell)
          Case FieldType.White
            .FillEllipse(MemberBrush, r_cell)
            pntGobanPen = New System.Drawing.Pen(Color.Black)
            .DrawEllipse(pntGobanPen, r_cell)
            pntGobanPen.Dispose()
          Case FieldType.Empty
          Case FieldType.Hoshi
            .FillEllipse(MemberBrush, r_hoshi)
        End Select
      End With
      ' A plain point is invalidated only when forced, so bulk redraws can repaint once at the
      ' end. Labels and other markup are always repainted over the stone.
      Select Case Markup(Xgm, Ygm)
        Case Markup_.LB
          If (v_text = "GetLabel") Then v_text = GetLabel(Xgm, Ygm)
          DrawLabel(Xgm, Ygm, v_text)
          Goban.Invalidate(r_cell)
        Case Markup_.None
          If v_forcedisplay Then
            Goban.Invalidate(r_cell)
          End If
        Case Else
          DrawMarkup(Xgm, Ygm, x + Xpx_gm_2, y + Ypx_gm_2, False)
          Goban.Invalidate(r_cell)
      End Select
    End If

    ' On the mini board only stones are filled and hoshi drawn as a small cross; other field types
    ' paint nothing there.
    If MiniGoban.Visible Then
      x_mb = Xgm2mb(Xgm)
      y_mb = Ygm2mb(Ygm)
      r_mb = New Rectangle(x_mb - Xmb_gm_2, y_mb - Ymb_gm_2, CInt(Xmb_gm), CInt(Ymb_gm))
      MiniGobanPen = New System.Drawing.Pen(Color.Green)
      g = MiniGobanGraphics
      With g
        Select Case v_elt
          Case FieldType.Black, FieldType.White
            .FillRectangle(MemberBrush, r_mb)
          Case FieldType.Hoshi
            .DrawLine(MiniGobanPen, x_mb, y_mb - Ymb_gm_2, x_mb, y_mb + Ymb_gm_2)
            .DrawLine(MiniGobanPen, x_mb - Xmb_gm_2, y_mb, x_mb + Xmb_gm_2, y_mb)
        End Select
      End With
      MiniGobanPen.Dispose()
      If v_forcedisplay Then
        MiniGoban.Invalidate(r_mb)
      End If
    End If

    MemberBrush.Dispose()
    GobanBrush.Dispose()
  End Sub


  Public Sub DrawAt(ByVal v_mv As MoveType, ByVal v_clear As Boolean, ByVal v_forcedisplay As Boolean)
    If NotOnBoard(v_mv.Pos) Then Exit Sub
    DrawAt(Xgm:=v_mv.Xgm, Ygm:=v_mv.Ygm, v_elt:=ToFieldType(v_mv.Kind), v_clear:=v_clear, v_forcedisplay:=v_forcedisplay)
  End Sub


  ''' <summary>
  ''' Board is always updated, but drawing happens only when DrawStone_Ukaz is True; the cell is
  ''' then cleared and repainted at once.
  ''' </summary>
  Public Sub SetAt(ByVal v_Xgm As Int16, ByVal v_Ygm As Int16, ByVal v_ft As FieldType)
    Board(v_Xgm, v_Ygm) = v_ft
    If DrawStone_Ukaz = True Then
      DrawAt(v_Xgm, v_Ygm, v_ft, True, True)
    End If
  End Sub

  Public Sub SetAt(ByVal v_mv As MoveType)
    SetAt(v_Xgm:=v_mv.Xgm, v_Ygm:=v_mv.Ygm, v_ft:=ToFieldType(v_mv.Kind))
  End Sub

  Public Sub SetAt(ByVal v_bp As BoardPosition, ByVal v_ft As FieldType)
    SetAt(v_bp.Xgm, v_bp.Ygm, v_ft)
  End Sub 'SetAt

  ''' <summary>
  ''' Indexes of zero or less are ignored; otherwise the stored move at that index is placed on the
  ''' board again.
  ''' </summary>
  Public Sub SetAt(ByVal v_j As Int32)
    If v_j > 0 Then
      With Me
        .SetAt(CType(Moves(v_j), MoveType))
      End With
    End If
  End Sub

  ''' <summary>
  ''' Assigning a fresh MoveType wipes annotations and markup left from the previous move. The stone
  ''' is placed before Check5Lives runs, because the capture and suicide tests read it from Board.
  ''' </summary>
  Public Sub MakeNewCurrentMove(ByVal v_bp As BoardPosition)
    Dim mv As MoveType
    CurrentMove = mv 'reinit
    CurrentMove.Kind = CurrentTurn
    CurrentMove.Xgm = v_bp.Xgm
    CurrentMove.Ygm = v_bp.Ygm
    SetAt(CurrentMove)
  End Sub

  ''' <summary>
  ''' Redrawing the previous move's stone with a cleared cell erases its number. This happens only
  ''' when that move was not a pass and its point still holds something, i.e. the stone was not
  ''' captured by the new move.
  ''' </summary>
  Public Sub DeleteOldNumber()
    'take out old number (if it has not been changed to stone)
    If jMove > 1 Then
      Dim oldpos As BoardPosition = CType(Moves(jMove - 1), MoveType).Pos
      If Not NotOnBoard(oldpos) AndAlso Board(oldpos.Xgm, oldpos.Ygm) <> FieldType.Empty Then
        SetAt(jMove - 1)
      End If
    End If
  End Sub 'DeleteOldNumber

  ''' <summary>
  ''' While a ko is fresh, playing on KoPos is refused before anything reaches the board. A rejected
  ''' move still marks the game Dirty.
  ''' </summary>
  Public Sub MoveAt(ByVal v_bp As BoardPosition)
    If KoState = KoState_.Fresh AndAlso KoPos.Equals(v_bp) Then
      MsgBox("This is Ko (or suicide).")
    Else
      MakeNewCurrentMove(v_bp)
      If Check5Lives(CurrentMove) = True Then
        AddCurrentMove()
        DrawMoveNumber(v_OverrideUkaz:=True)
        DeleteOldNumber()
        If WholeBoardDisplayed Then
          AddToViewHistory(v_bp)
        End If
      Else 'take out rejected move
        ' Check5Lives has already emptied the point on suicide; clearing it here also covers any
        ' other rejection.
        SetAt(CurrentMove.Pos, FieldType.Empty)
      End If
      Dirty = True
    End If
  End Sub 'MoveAt

#Region " ------AddBW-------------"

  ''' <summary>
  ''' Gives the other colour; anything other than Black or White is reported through ErrorMsg.
  ''' </summary>
  Public Function Opponent(ByVal v_ft As FieldType) As FieldType
    Select Case v_ft
      Case FieldType.Black : Return FieldType.White
      Case FieldType.White : Return FieldType.Black
      Case Else : ErrorMsg("wrong FieldType: " & v_ft.ToString, "Opponent")
    End Select
  End Function '( = Anziehen) mod but also mod the board pos and the visible position Board(x,y)

  ''' <summary>
  ''' Keeps the setup lists in step with Board: a stone being replaced leaves its colour's list and
  ''' the new stone joins its own. Replacing white with black moves the point from RootNode_AW to
  ''' RootNode_AB, and building Empty only removes it.
  ''' </summary>
  Public Sub BuildAt(ByVal v_bp As BoardPosition, ByVal v_ft As FieldType)
    Select Case Board(v_bp.Xgm, v_bp.Ygm)
      Case FieldType.Black : RootNode_AB.Remove(v_bp)
      Case FieldType.White : RootNode_AW.Remove(v_bp)
    End Select
    SetAt(v_bp, v_ft)
    Select Case v_ft
      Case FieldType.Black : RootNode_AB.Add(v_bp)
      Case FieldType.White : RootNode_AW.Add(v_bp)
    End Select
  End Sub 'BuildAt


#End Region ' ------AddBW-------------

  Public Sub PointClicked(ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim v_bp As BoardPosition
    'whereclicked (or whereto)
    Dim v_ft As FieldType
    Dim ix As Int32
    Dim v_move As MoveType
    Dim CenterTo As BoardPosition
    v_bp.Xgm = Xpx2gm(e.X)
    v_bp.Ygm = Ypx2gm(e.Y)
    v_ft = ExtendedBoard(v_bp)

    ' A press and release on the same point count as a tap; any other release point is a drag.
    If MouseDownAt.Equals(v_bp) Then 'same loc (not a drag) 
      Select Case MarkMode
        Case Markup_.None
          Select Case TapMode
            Case TapModeType.Record
              Select Case v_ft
                ' Only empty points and hoshi take a move; taps on stones are ignored in Record
                ' mode.
                Case FieldType.Empty, FieldType.Hoshi
                  MoveAt(v_bp)
                  ' The first recorded move switches on the controls that need a move to exist.
                  If jMove = 1 Then 'first time a move has been entered
                    ShowStatus("", False)
                    UpdateUndoAndAdjustBtn()
                    UpdateAnnotationBtn()
                    RearrangeUI()
                  End If
                Case FieldType.Border
                  ErrorMsg("clicked at border?", "PointClicked")
              End Select
            Case TapModeType.Build
              ' Tapping cycles a point: with kind Black, tap an empty point to place black, tap it
              ' again to turn it white, and a third tap removes it and flips the kind back to
              ' black. AlreadyTwice is checked before the position, so after a colour swap the
              ' next tap on any stone removes it. Tapping some other stone removes it and adopts
              ' its colour for the next placement.
              Select Case v_ft
                Case FieldType.Empty
                  BuildAt(v_bp, CurrentBuildKind)
                  AlreadyTwice = False
                Case FieldType.Black, FieldType.White
                  If AlreadyTwice Then 'if lastpos already double clicked then remove last stone  
                    BuildAt(v_bp, FieldType.Empty)
                    AlreadyTwice = False
                    CurrentBuildKind = Opponent(CurrentBuildKind)
                  ElseIf v_bp.Equals(CurrentBuildPos) Then 'same as last point
                    CurrentBuildKind = Opponent(CurrentBuildKind)
                    BuildAt(v_bp, CurrentBuildKind)
                    AlreadyTwice = True
                  Else 'remove stone
                    CurrentBuildKind = v_ft
                    BuildAt(v_bp, FieldType.Empty)
                    AlreadyTwice = False
                  End If
              End Select
              CurrentBuildPos = v_bp
            Case TapModeType.Unravel
              Select Case v_ft
                Case FieldType.Black, FieldType.White
                  Unravel(v_bp)
                Case FieldType.Empty, FieldType.Hoshi
                  Beep()
              End Select
            Case TapModeType.AdjustStone
              MsgBox("You need to drag and drop a stone in Adjust mode.", , "Adjust Stone")
            Case Else
              ErrorMsg("mode " & TapMode.ToString & " NYI", "PointClicked")
          End Select
        Case Else
          SetOrToggleMarkup(MarkMode, v_bp)
      End Select
    Else 'MouseDownAt is not the same as the position of MouseUp 
      Select Case TapMode
        Case TapModeType.AdjustStone
          ' The dragged stone is the current move if the drag began on it; otherwise the most
          ' recent earlier move at that point is searched for backwards.
          If MouseDownAt.Equals(CurrentMove.Pos) Then
            ix = jMove
          Else
            ix = FindNext(Searchable_.Unravel, MouseDownAt, SearchDir_.BackwardOnly)
          End If
          ' The stone is moved only to an empty point or hoshi, and only if a move was found. The
          ' edited move is written back into Moves so the stored record follows the stone.
          If ix > 0 AndAlso (v_ft = FieldType.Empty OrElse v_ft = FieldType.Hoshi) Then
            v_move = GetMove(ix)
            SetAt(v_move.Pos, FieldType.Empty)
            v_move.SetPos(v_bp)
            SetAt(v_move.Pos, ToFieldType(v_move.Kind))
            If ix = jMove Then
              CurrentMove = v_move
              DrawMoveNumber(True)
            End If
            Moves(ix) = v_move
          Else
            Beep()
          End If
          ' Adjust mode lasts for one drag, then the previous tap mode returns.
          SetTapMode(PreviousTapMode)
          ShowComment()
        Case Else
          'drag: if in whole board mode
          If WholeBoardDisplayed Then
            'in whole board mode, dragging mouse sets size of detail square
            DetailSizeXYgm_2 = (Math.Abs(v_bp.Xgm - MouseDownAt.Xgm) _
                                            + 1 + Math.Abs(v_bp.Ygm - MouseDownAt.Ygm) + 1) * 0.25!
            ' Small drags do nothing: (0,0) to (2,2) gives exactly 1.5 and is ignored, while (0,0)
            ' to (3,2) gives 1.75 and is raised to the minimum of 3.
            If DetailSizeXYgm_2 > 1.5 Then
              If DetailSizeXYgm_2 < 3 Then
                DetailSizeXYgm_2 = 3
              End If
              'make sure center of new detail square is visible 
              CenterTo.Xgm = CShort((v_bp.Xgm + MouseDownAt.Xgm) \ 2)
              CenterTo.Ygm = CShort((v_bp.Ygm + MouseDownAt.Ygm) \ 2)
              ZoomDetail(DetailSizeXYgm_2, CenterTo, True)
            End If
          Else
            'in detail mode, dragging mouse moves detail view
            v_bp.Xgm = CurrentViewCenter.Xgm + MouseDownAt.Xgm - v_bp.Xgm
            v_bp.Ygm = CurrentViewCenter.Ygm + MouseDownAt.Ygm - v_bp.Ygm
            ProposeViewCenter(v_bp, True, True)
          End If
      End Select
    End If
  End Sub 'PointClicked

#Region " MouseEvents "
  Private Sub Goban_MouseDown(ByVal sender As Object, _
                             ByVal e As System.Windows.Forms.MouseEventArgs) Handles Goban.MouseDown
    MouseDownAtXpx = e.X
    MouseDownAtYpx = e.Y
    MouseDownAt.Xgm = Xpx2gm(MouseDownAtXpx)
    MouseDownAt.Ygm = Ypx2gm(MouseDownAtYpx)
  End Sub 'Goban_MouseDown

  Private Sub Goban_MouseUp(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.MouseEventArgs) Handles Goban.MouseUp
    PointClicked(e)
  End Sub 'Goban_MouseUp

#End Region

  ''' <summary>
  ''' Sets every position in the list to the same field type, drawing each one when drawing is
  ''' enabled.
  ''' </summary>
  Public Sub DisplayGroup(ByRef r_al As ArrayList, ByVal v_ft As FieldType)
    For Each bp As BoardPosition In r_al
      SetAt(bp, v_ft)
    Next bp
  End Sub

  ''' <summary>
  ''' Ko cycle: capturing exactly one stone makes the ko Fresh at that stone's point, and MoveAt
  ''' refuses a retake there. The next move opens it and enables the take-ko item, and a later move
  ''' played on KoPos ends it.
  ''' </summary>
  Public Sub SetKoState(Optional ByVal v_fresh As KoState_ = KoState_.Open)
    Select Case v_fresh
      Case KoState_.Fresh
        KoState = KoState_.Fresh
        miTakeKo.Enabled = False
        KoPos = PosOfCapturedStone
        miViewKo_Set(ViewKoText_.Thither)
      Case KoState_.None
        KoState = KoState_.None
        miTakeKo.Enabled = False
        miViewKo_Set(ViewKoText_.Nowhere)
      Case KoState_.Open
        Select Case KoState
          Case KoState_.Fresh
            KoState = KoState_.Open
            miTakeKo.Enabled = True
          Case KoState_.Open 'second move in row (related to KoPos I should think)
            If CurrentMove.Pos.Equals(KoPos) Then
              KoState = KoState_.None
              miTakeKo.Enabled = False
              miViewKo_Set(ViewKoText_.Nowhere)
            End If
        End Select
    End Select
  End Sub

#Region " Check5Lives "

  ''' <summary>
  ''' Valid coordinates run from 0 to BoardSizeXYgm_1 inclusive; passes carry an off-board position.
  ''' </summary>
  Public Function NotOnBoard(ByVal bp As BoardPosition) As Boolean
    'return true if (Xgm,Ygm) not in board   
    Return (bp.Xgm < 0 OrElse bp.Xgm > BoardSizeXYgm_1 _
            OrElse bp.Ygm < 0 OrElse bp.Ygm > BoardSizeXYgm_1)
  End Function

  ''' <summary>
  ''' Off-board points read as Border, so the neighbour scans need no bounds checks of their own.
  ''' </summary>
  Public Function ExtendedBoard(ByVal bp As BoardPosition) As FieldType
    If NotOnBoard(bp) Then
      Return FieldType.Border
    Else
      Return Board(bp.Xgm, bp.Ygm)
    End If
  End Function 'ExtendedBoard

  Public Function ExtendedBoard(ByVal v_Xgm As Int16, ByVal v_Ygm As Int16) As FieldType
    Return ExtendedBoard(XYgm2BoardPosition(v_Xgm, v_Ygm))
  End Function

  ''' <summary>
  ''' Only the flags recorded in CurrentUntersucht are cleared, so a reset costs the size of the
  ''' last search rather than the whole board.
  ''' </summary>
  Public Sub Reset_untersucht()
    For Each bp As BoardPosition In CurrentUntersucht
      untersucht(bp.Xgm, bp.Ygm) = False
    Next bp
    CurrentUntersucht.Clear()
  End Sub

  Public Sub Add_untersucht(ByVal bp As BoardPosition)
    untersucht(bp.Xgm, bp.Ygm) = True
    CurrentUntersucht.Add(bp)
  End Sub

  ''' <summary>
  ''' Each stone removed is counted in CurrentKilledStones, which Check5Lives uses to detect a
  ''' single-stone capture for ko.
  ''' </summary>
  Public Sub KillGroup() 'delete stones and update board graphic
    For Each bp As BoardPosition In CurrentGroup
      Select Case Board(bp.Xgm, bp.Ygm)
        Case FieldType.Black, FieldType.White 'optional if this assert cannot fail
          SetAt(bp.Xgm, bp.Ygm, FieldType.Empty)
          CurrentKilledStones += 1
      End Select
    Next bp
  End Sub 'KillGroup

  ''' <summary>
  ''' Depth-first flood fill: each point is marked visited before it is examined, so no point is
  ''' visited twice. It stops at the first liberty, so CurrentGroup is complete only when no liberty
  ''' exists. That is the only case in which KillGroup uses it.
  ''' </summary>
  Public Function Lebt(ByVal bp As BoardPosition, ByVal Freund As FieldType) As Boolean
    'a group lives if it has a liberty
    Dim n As Byte
    If NotOnBoard(bp) Then
      Return False
    ElseIf untersucht(bp.Xgm, bp.Ygm) Then
      Return False
    Else
      Add_untersucht(bp)
      Select Case Board(bp.Xgm, bp.Ygm)
        Case FieldType.Empty
          Return True
        Case Freund
          CurrentGroup.Add(bp)
          For n = 0 To 3
            If Lebt(bp.Add(bvDirections(n)), Freund) Then
              Return True
            End If
          Next n
        Case Else
          Return False
      End Select
    End If
    'returns false (no lives found) unless stone has been played at intersection
  End Function 'Lebt

#End Region

  ''' <summary>
  ''' Freund is whatever colour sits at bp. A dead defender group is captured. A dead group of the
  ''' mover's own colour is suicide, and only the played stone is removed.
  ''' </summary>
  Public Function Untersuchen(ByVal bp As BoardPosition) As Boolean
    'check to see if the group of {Freund} at position bp lives if not remove it from board (return false)
    Dim Freund As FieldType = Board(bp.Xgm, bp.Ygm)
    Dim still_alive As Boolean = True
    If Not Lebt(bp, Freund) Then
      If Freund = Defender Then
        KillGroup()
        ' With a single captured stone this is that stone's point, which SetKoState uses as KoPos.
        PosOfCapturedStone = bp
      Else
        If TapMode = TapModeType.Record Then
          MsgBox("suicide not allowed")
        Else
          Select Case MsgBox(String.Format("suicide move encountered. Retry=mark as hotspot. Move #= {0}", jMove), MsgBoxStyle.AbortRetryIgnore)
            Case MsgBoxResult.Abort : System.Diagnostics.Debugger.Break()
            ' The other bits of NodeAnn are kept.
            Case MsgBoxResult.Retry : CurrentMove.NodeAnn = CurrentMove.NodeAnn Or HO_bits 'set hotspot flag
            Case Else
          End Select
        End If
      End If
      SetAt(bp.Xgm, bp.Ygm, FieldType.Empty)
      still_alive = False
    End If
    ' Search state is cleared on every path so the next call starts with no visited points and an
    ' empty group.
    Reset_untersucht()
    CurrentGroup.Clear()
    Return still_alive
  End Function

#Region " Check5Lives: while recording a game Or unraveling Or reading a game "

  ''' <summary>
  ''' The mover attacks and the opponent defends; any kind other than Black counts as White.
  ''' </summary>
  Public Sub SetAttackerAndDefender(ByVal v_move As Movekind)
    If v_move = Movekind.Black Then
      Attacker = FieldType.Black
      Defender = FieldType.White
    Else
      Attacker = FieldType.White
      Defender = FieldType.Black
    End If
  End Sub

  ''' <summary>
  ''' Opponent neighbours are tested first, so captures happen before the suicide test: a stone
  ''' filling an opponent's last liberty frees its own group and is legal. A captured group's points
  ''' are already empty, so a defender group touching the move on two sides is re-examined only if
  ''' it survived.
  ''' </summary>
  Public Function Check5Lives(ByVal mv As MoveType) As Boolean
    Dim n As Byte
    Dim ExtendBP As BoardPosition
    SetAttackerAndDefender(mv.Kind)
    CurrentKilledStones = 0

    'check lives of group [Defender] not at same spot as where the move was played
    For n = 0 To 3 '0..3 for directions
      ExtendBP = mv.Pos.Add(bvDirections(n))
      If ExtendedBoard(ExtendBP.Xgm, ExtendBP.Ygm) = Defender Then
        Untersuchen(ExtendBP)  'check the group lives it's neighbor belongs to
      End If
    Next n

    'check move is not suicide
    If Untersuchen(mv.Pos) = False Then 'picture GobanGraphics is updated in untersuchen()
      Return False 'reject the move if it's suicide
    Else
      ' Exactly one captured stone starts a fresh ko; any other count, zero or more than one,
      ' advances the ko state with Open.
      If CurrentKilledStones = 1 Then SetKoState(KoState_.Fresh) Else SetKoState(KoState_.Open)
      Return True
    End If
  End Function 'Check5Lives

#End Region

#Region " ShowDetailInMiniGobanGraphics "
  Public Sub ShowDetailInMiniGobanGraphics()
    'shows the current offset as a square

    Dim Brush1 As New SolidBrush(BoardColor)
    Dim x, y As Int32
    Dim r As Rectangle
    'compute position on miniboard
    x = CInt(CurrentOffsetXpx * Xmb_gm / Xpx_gm + Xmb_gm * 0.5)
    y = CInt(CurrentOffsetYpx * Ymb_gm / Ypx_gm + Ymb_gm * 0.5)
    'draw the square
    r = New Rectangle(x, y, DetailSizeXYmb, DetailSizeXYmb)
    MiniGobanGraphics.FillRectangle(Brush1, r)
    'draw to screen
    MiniGoban.Invalidate(r)
    Brush1.Dispose()
  End Sub 'ShowDetailInMiniGobanGraphics

#End Region

  ''' <summary>
  ''' Coordinates are zero based. 19x19 gets nine star points at 3, 9 and 15, 13x13 nine at 3, 6 and
  ''' 9, 9x9 four corners at 2 and 6 plus the centre at 4, and 7x7 only the centre; any other size
  ''' has none.
  ''' </summary>
  Public Function IsHoshi(ByVal jXgm As Int16, ByVal jYgm As Int16) As Boolean
    'handicap stones are defined for 19x19 and 13x13 only
    Select Case BoardSizeXYgm
      Case 19
        If (jXgm = 3 OrElse jXgm = 9 OrElse jXgm = 15) _
            AndAlso (jYgm = 3 OrElse jYgm = 9 OrElse jYgm = 15) Then Return True
      Case 13
        If (jXgm = 3 OrElse jXgm = 6 OrElse jXgm = 9) _
            AndAlso (jYgm = 3 OrElse jYgm = 6 OrElse jYgm = 9) Then Return True
      Case 9
        If (jXgm = 2 OrElse jXgm = 6) _
            AndAlso (jYgm = 2 OrElse jYgm = 6) Then Return True
        If (jXgm = 4 AndAlso jYgm = 4) Then Return True
      Case 7
        If (jXgm = 3 AndAlso jYgm = 3) Then Return True
      Case Else
    End Select
    Return False
  End Function 'IsHoshi

  Public Sub DrawView_Mother()
    Dim x0, y0, xk, yk, x, y As Int32
    Dim i, j As Int16

    ' Full redraw: the canvases are cleared first, so every point is drawn without clearing or
    ' invalidating. ForceDisplay then repaints once at the end.
    Cursor.Current = Cursors.WaitCursor

    x0 = Xgm2px(0)
    y0 = Ygm2px(0)
    xk = Xgm2px(BoardSizeXYgm_1)
    yk = Ygm2px(BoardSizeXYgm_1)

    GobanGraphics.Clear(BoardColor)
    If MiniGoban.Visible Then
      MiniGobanGraphics.Clear(DarkBoardColor)
      ShowDetailInMiniGobanGraphics()
    End If

    'draw lines Goban
    Dim pntGobanPen As New System.Drawing.Pen(LineColor)
    ' Lines run across the whole board, but only the visible range is drawn. The outer lines are
    ' doubled one pixel outside the edge to frame the board.
    For i = MinXgm To MaxXgm
      x = Xgm2px(i)
      GobanGraphics.DrawLine(pntGobanPen, x, y0, x, yk)
      If i = 0 Then
        GobanGraphics.DrawLine(pntGobanPen, x - 1, y0, x - 1, yk)
      ElseIf i = BoardSizeXYgm_1 Then
        GobanGraphics.DrawLine(pntGobanPen, x + 1, y0, x + 1, yk)
      End If
    Next i
    For j = MinYgm To MaxYgm
      y = Ygm2px(j)
      GobanGraphics.DrawLine(pntGobanPen, x0, y, xk, y)
      If j = 0 Then
        GobanGraphics.DrawLine(pntGobanPen, x0, y - 1, xk, y - 1)
      ElseIf j = BoardSizeXYgm_1 Then
        GobanGraphics.DrawLine(pntGobanPen, x0, y + 1, xk, y + 1)
      End If
    Next j
    pntGobanPen.Dispose()

    'draw stones (or hoshi)
    For j = 0 To BoardSizeXYgm_1
      For i = 0 To BoardSizeXYgm_1
        If Board(i, j) = FieldType.Empty Then
          If IsHoshi(i, j) Then
            DrawAt(i, j, FieldType.Hoshi, False, False)
          End If
        Else
          DrawAt(i, j, Board(i, j), False, False)
        End If
      Next i
    Next j

    If miCoordinates.Checked Then DrawCoordinates()
    DrawMoveNumber(True)

    'Draw markup of last move
    ParseMarkup(CurrentMove.Markup)
    ForceDisplay()

    Cursor.Current = Cursors.Default
  End Sub 'DrawView_Mother

  Public Sub DrawCoordinates()
    Dim jLetter As String
    Dim jNumber As String
    Dim x0, y0 As Int32
    Dim i As Int16

    ' i is one based. Letters skip I, and numbers count down from the top: on 19x19, i = 1 gives
    ' column A and row 19. Str adds a leading space to positive numbers, and boards wider than 19
    ' get blank letters past T.
    For i = 1 To BoardSizeXYgm
      jLetter = Mid$("ABCDEFGHJKLMNOPQRST", i, 1)
      jNumber = Str(BoardSizeXYgm - i + 1)
      x0 = Xgm2px(CShort(i - 1)) - FontSize + 3
      y0 = Ygm2px(CShort(i - 1)) - FontSize + 3
      ' In detail view only columns and rows within the half size of the centre are labelled, each
      ' on both opposite edges.
      If WholeBoardDisplayed OrElse Math.Abs(i - 1 - CurrentViewCenter.Xgm) <= DetailSizeXYgm_2 Then
        DrawLabel(x0, 1, jLetter, PaletteForLabels.InobtrusiveOnBoard, FontSize)
        DrawLabel(x0, Goban.Height - FontSize - BorderHeight, jLetter, PaletteForLabels.InobtrusiveOnBoard, FontSize)
      End If
      If WholeBoardDisplayed OrElse Math.Abs(i - 1 - CurrentViewCenter.Ygm) <= DetailSizeXYgm_2 Then
        DrawLabel(1, y0, jNumber, PaletteForLabels.InobtrusiveOnBoard, FontSize)
        DrawLabel(Goban.Width - FontSize - BorderWidth, y0, jNumber, PaletteForLabels.InobtrusiveOnBoard, FontSize)
      End If
    Next i
  End Sub

End Class
