' Drives the board view, move navigation, game clocks and display modes of the Kaya form. Zoom
' commands pick a view radius in ZoomDetail or ZoomWhole, and ViewSizeChangeTo turns it into
' stone, hoshi and font pixel sizes. ProposeViewCenter then clamps the wanted center against the
' board edges, and ViewCenterChanged computes pixel offsets and the visible range before
' DrawView_Mother paints. Navigation funnels into DrawSituation, which replays moves forward or
' rebuilds from move 0, while FindNext and Heureka scan the move list for searches. Clocks keep
' per-player used time in [Global], and Timer1 refreshes the labels; ProposeViewCenter reads
' DrawView_Ukaz and then clears it.
Imports System.Math

Partial Public Class Kaya
 Inherits System.Windows.Forms.Form

#Region "View"


 ''' <summary>
 ''' v_border packs the edge flags: its low two bits give 2 for the west edge or 3 for the east
 ''' edge, and its value And 12 gives 8 for the north edge or 12 for the south edge.
 ''' </summary>
 Public Sub ViewCenterChanged(BYVAL v_border as byte)
 ' Gets at least 6 pixels, or the larger of BorderWidth and BorderHeight.
 dim kl as Integer   'length of inset in terms of gm 
 
   DrawStone_Ukaz=TRUE
 
   If [Global].WholeBoardDisplayed Then
     ' Centers the whole board in Goban; a negative result means the board is smaller than the
     ' control.
     CurrentOffsetXpx=(([Global].Xpx_gm*[Global].BoardSizeXYgm_1-Goban.Width)\2)
     CurrentOffsetYpx=(([Global].Ypx_gm*[Global].BoardSizeXYgm_1-Goban.Height)\2)
     MinXgm=0
     MinYgm=0
     MaxXgm=[Global].BoardSizeXYgm_1
     MaxYgm=[Global].BoardSizeXYgm_1
   else
     kl=Max(6,Max(BorderWidth,BorderHeight))
     ' Adding 0.001 here and subtracting it for the maxima makes half-way values round inward
     ' instead of by CShort's banker's rounding: with center 9 and radius 4.5, the minimum is
     ' CShort(4.501)=5 and the maximum CShort(13.499)=13.
     MinXgm=CShort(Max([Global].CurrentViewCenter.Xgm-[Global].DetailSizeXYgm_2+0.001f,0))
     MinYgm=CShort(Max([Global].CurrentViewCenter.Ygm-[Global].DetailSizeXYgm_2+0.001f,0))
     MaxXgm=CShort(Min([Global].CurrentViewCenter.Xgm+[Global].DetailSizeXYgm_2-0.001f,CSng([Global].BoardSizeXYgm_1)))
     MaxYgm=CShort(Min([Global].CurrentViewCenter.YGm+[Global].DetailSizeXYgm_2-0.001f,CSng([Global].BoardSizeXYgm_1)))
 
   'vertical
     select case v_border and 3
       case 0
         CurrentOffsetXpx=0
         ' With no border flag, the offset puts the view center's pixel position in the middle of
         ' Goban.
         CurrentOffsetXpx=Xgm2px([Global].CurrentViewCenter.Xgm)-Goban.Width\2
       case 2 'left border
         ' The negative offset shifts the board right by half a stone plus kl pixels, so the west
         ' edge and its margin stay visible.
         CurrentOffsetXpx=-([Global].Xpx_gm\2+kl)
         MinXgm=0
       case 3 'right border
         ' Example: BoardSizeXYgm_1 18, radius 4.5, Xpx_gm 20, kl 6 gives (18-9)*20+(10+6)=196.
         CurrentOffsetXpx=CInt(([Global].BoardSizeXYgm_1-2*[Global].DetailSizeXYgm_2)*[Global].Xpx_gm+([Global].Xpx_gm\2+kl))
         MaxXgm=[Global].BoardSizeXYgm_1
     end select
   'horizontal
     select case v_border and 12
       case 0
         CurrentOffsetYpx=0
         CurrentOffsetYpx=Ygm2px([Global].CurrentViewCenter.Ygm)-(Goban.Height\2)
       case 8 'above
         CurrentOffsetYpx=-([Global].Ypx_gm\2+kl)
         MinYgm=0
       case 12 'below
         CurrentOffsetYpx=CInt(([Global].BoardSizeXYgm_1-2*[Global].DetailSizeXYgm_2)*[Global].Ypx_gm+([Global].Ypx_gm\2+kl))
         MaxYgm=[Global].BoardsizeXYgm_1
     end select
   End If

   DrawView_Mother()
 End Sub
 ''' <summary>
 ''' Keeps a two-slot history; the older slot is what miViewLastView_Click swaps back to.
 ''' </summary>
 sub AddToViewHistory( byval v_bp as [Global].BoardPosition)
   [Global].PreviousViewedView=[Global].LastViewedView
   [Global].LastViewedView=v_bp 
 end sub
 sub Goban_Redraw()
   ' Re-applies the current radius and center, which recomputes pixel sizes after Goban changes
   ' size, without touching the view history.
   ViewSizeChangeTo([Global].DetailSizeXYgm_2,[Global].CurrentViewCenter,FALSE)    
 end Sub
 ''' <summary>
 ''' v_history records the request before clamping. v_alwaysrecenter forces a recenter even when the
 ''' move is small.
 ''' </summary>
 Sub ProposeViewCenter(ByVal v_bp As [Global].BoardPosition, ByVal v_history As Boolean, ByVal v_alwaysrecenter As Boolean)
   Dim v_recenter As Boolean = FALSE
   dim v_border as byte
   
   If Not [Global].WholeBoardDisplayed Then
     If v_history Then
       AddToViewHistory(v_bp)
     End If
     
     ' CShort rounds half to even, so a radius of 4.5 gives 4 and 5.5 gives 6.
     dim v_rd_2 as short = CShort([Global].DetailSizeXYgm_2)
     
     'limit v_bp to within Goban
     v_border=0
     ' On a 19-line board with v_rd_2 4, x 3 becomes 4 with the west flag, and x 14 or more
     ' becomes 14 with the east flag.
     If v_bp.Xgm <= v_rd_2 Then
       v_border = 2 'ShowBorderWest
       v_bp.Xgm = v_rd_2
     ElseIf v_bp.Xgm >= ([Global].BoardSizeXYgm_1-v_rd_2) Then
       v_border=3 'ShowBorderEast
       v_bp.Xgm = [Global].BoardSizeXYgm_1 - v_rd_2
     End If
    
     If v_bp.Ygm <= v_rd_2 Then
       v_border = v_border Or CByte(8) 'ShowBorderNorth
       v_bp.Ygm = v_rd_2 'simplify calculation of CurrentOffsetYpx in ViewCenterChanged
     ElseIf v_bp.Ygm >= ([Global].BoardSizeXYgm_1 - v_rd_2) Then
       ' 12 is 8 Or 4, so the south flag also carries the north bit; ViewCenterChanged tells them
       ' apart by testing the value And 12.
       v_border = v_border Or CByte(12) 'ShowBorderSouth
       v_bp.Ygm = [Global].BoardSizeXYgm_1 - v_rd_2
     End If

   'logic: if shift extends beyond view   
     v_recenter = (Abs(v_bp.Xgm - [Global].CurrentViewCenter.Xgm) > ([Global].DetailSizeXYgm_2*CenterMoveThreshold)) _
           OrElse (Abs(v_bp.Ygm - [Global].CurrentViewCenter.Ygm) > ([Global].DetailSizeXYgm_2*CenterMoveThreshold))
   End If

   ' On the whole board v_recenter stays FALSE, so only v_alwaysrecenter redraws through
   ' ViewCenterChanged; otherwise a pending DrawView_Ukaz still repaints without moving the view.
   If v_alwaysrecenter OrElse v_recenter Then
     [Global].CurrentViewCenter = v_bp
     ViewCenterChanged(v_border)
   ElseIf DrawView_Ukaz Then
     DrawView_Mother()
   End If
   ' Clears the request so the next call repaints only if something asks for it again.
   DrawView_Ukaz = FAlSE
 End Sub
 Public Sub ViewSizeChangeTo(ByVal v_radius As Single, ByVal v_ViewCenter As [Global].BoardPosition, ByVal v_history As Boolean)
''Sets up the following stone size variables:
''Xpx_gm, Ypx_gm            stone dimensions in pixels: width and height
''Xpx_gm_2, Ypx_gm_2        stone dimensions /2 
''HoshiSizeXYpx, FontSize, FontOffset
 DrawView_Ukaz=True
 
 [Global].DetailSizeXYgm_2=v_radius
 ' The space inside the borders is split into 2*radius stones: width 240, border 6 and radius 4.5
 ' give 0.5*228/4.5, about 25 pixels.
 [Global].Xpx_gm=CShort(0.5*(Goban.Width-2*BorderWidth)/[Global].DetailSizeXYgm_2)
 [Global].Ypx_gm=CShort(0.5*(Goban.Height-2*BorderHeight)/[Global].DetailSizeXYgm_2)
 [Global].Xpx_gm_2=CShort(([Global].Xpx_gm \ 2))
 [Global].Ypx_gm_2=CShort(([Global].Ypx_gm \ 2))
 ' For Xpx_gm 25 these give hoshi 7, font size 10 and font offset 7.05.
 [Global].HoshiSizeXYpx=CInt((0.2*[Global].Xpx_gm+2))
 FontSize=CInt((0.352*[Global].Xpx_gm+1))
 FontOffset=CSng(0.27 * [Global].Xpx_gm+0.3)

 If MiniGoban.Visible Then
   ' Mini-board cells come from integer division of the control size by the line count.
   Xmb_gm=MiniGoban.Width\[Global].BoardSizeXYgm
   Ymb_gm=MiniGoban.Height\[Global].BoardSizeXYgm
   Xmb_gm_2=CInt(Fix(0.5*Xmb_gm))
   Ymb_gm_2=CInt(Fix(0.5*Ymb_gm))
   [Global].DetailSizeXYmb=CInt(2*[Global].DetailSizeXYgm_2*Ymb_gm+0.5)
 End If

 ' Always recenters, because every offset and range depends on the pixel sizes just computed.
 ProposeViewCenter(v_ViewCenter,v_history,TRUE)
 
End Sub
 Public Sub ZoomDetail(ByVal v_radius As Single, ByVal v_bp As [Global].BoardPosition, ByVal v_history As Boolean)
 ' On a 19-line board, any radius of 8.55 or more switches to the whole board, so zooming out 1.25
 ' times from 7 (8.75) lands there.
 If v_radius >= 0.45F*[Global].BoardSizeXYgm Then
   ZoomWhole()
 Else  
   Cursor.Current = Cursors.WaitCursor
   [Global].WholeBoardDisplayed = FALSE


   MiniGoban.Visible = TRUE
   pnlInsteadOfMiniGoban.Visible = FALSE
   miViewCurrentMove.Enabled = TRUE
   miViewLastView.Enabled = TRUE
   miZoomWhole.Enabled = TRUE
   miZoomOut.Enabled = TRUE
   ' Radius is floored at 1.5 and zoom-in is disabled at that floor; 1.6*0.8=1.28 is raised to
   ' 1.5.
   If v_radius >= 1.5f Then
     miZoomIn.Enabled = TRUE
   Else
     v_radius = 1.5f
     miZoomIn.Enabled = FALSE
   End If
   ViewSizeChangeTo(v_radius, v_bp, v_history)
 End If
 End Sub
 Public Sub ZoomWhole()
   Cursor.Current = Cursors.WaitCursor
   [Global].WholeBoardDisplayed = TRUE
   miViewCurrentMove.Enabled = FALSE
   miZoomOut.Enabled = FALSE
   miViewLastView.Enabled = FALSE
   miZoomWhole.Enabled = FALSE
   MiniGoban.Hide()
   pnlInsteadOfMiniGoban.Visible = TRUE
   ' A radius of half the board size with the center at TenGen.
   ViewSizeChangeTo([Global].BoardSizeXYgm * 0.5F, [Global].TenGen,FALSE)
 End Sub
  
 Private Sub miZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miZoomIn.Click
   ZoomDetail(0.8F * [Global].DetailSizeXYgm_2, [Global].CurrentViewCenter,FALSE)
 End Sub
 Private Sub miZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miZoomOut.Click
   ZoomDetail(1.25F * [Global].DetailSizeXYgm_2, [Global].CurrentViewCenter,FALSE)
 End Sub
 Private Sub miZoom9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miZoom9.Click
   ' A radius of a quarter of the board size, 4.75 for 19 lines, centered on the current move.
   ZoomDetail([Global].BoardSizeXYgm * 0.25F, [Global].CurrentMove.Pos(),FALSE)
 End Sub
 Private Sub miZoomWhole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miZoomWhole.Click
   ZoomWhole()
 End Sub
 Private Sub MiniGoban_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MiniGoban.MouseUp
 Dim v_bp As [Global].BoardPosition

   ' Converts mini-board pixels to board coordinates; this is the only view change here that
   ' records history.
   v_bp.Xgm = Xmb2gm(e.X)
   v_bp.Ygm = Ymb2gm(e.Y)
   ProposeViewCenter(v_bp, True, TRUE)
 End Sub
 Private Sub miViewCurrentMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewCurrentMove.Click
   ProposeViewCenter([Global].CurrentMove.Pos(),FALSE, TRUE)
 End Sub
 Private Sub miViewLastView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewLastView.Click
   Dim v_History As [Global].BoardPosition

   ' Swaps the two history slots so that pressing again returns to the view just left.
   v_history = [Global].PreviousViewedView
   [Global].PreviousViewedView = [Global].LastViewedView
   [Global].LastViewedView = v_History
 
 'i.e. swap current and former view centre
   ProposeViewCenter([Global].LastViewedView,FALSE, TRUE)
 End Sub
Public Sub miViewKo_Set(ByVal v_atko As Kaya.ViewKoText_)
  ' Enabled only when a ko position exists and a detail view is shown.
  miViewKo.Enabled = v_atko <> Kaya.ViewKoText_.Nowhere And Not [Global].WholeBoardDisplayed
  miViewKo.Text = miViewKo_Text(v_atko)
end sub 
 Private Sub miViewKo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miViewKo.Click
   ' The menu text acts as the state: one click jumps to the ko without recording history, so
   ' LastViewedView still holds the view to return to on the next click.
   if miViewKo.Text = miViewKo_Text(1) Then
     ProposeViewCenter([Global].KoPos,FALSE, TRUE)
     miViewKo_Set( Kaya.ViewKoText_.Thither)
   Else
     ProposeViewCenter([Global].LastViewedView,FALSE, TRUE)
     miViewKo_Set( Kaya.ViewKoText_.Hither)
   End If
 End Sub 

#End Region

#Region "Navigation"

 ''' <summary>
 ''' Advances jMove by one and applies that move. A pass returns before Check5Lives, so no board
 ''' checks run for it.
 ''' </summary>
 Private Sub Replay1()
   [Global].CurrentMove_Set([Global].jMove+1)
   ParseMarkup([Global].CurrentMove.Markup)
   If NotOnBoard([Global].CurrentMove.Pos()) Then Return 'a pass puts no stone
   SetAt([Global].CurrentMove.Pos(), [Global].ToFieldType([Global].CurrentMove.Kind))
   Check5Lives([Global].CurrentMove)
 End Sub

 Public Sub DrawSituation(optional ByVal v_MoveIndex As Integer = [Global].MaxMoves)

   Dim v_IteraOne As Boolean
   
   ' A step of exactly one move draws incrementally. Going back rebuilds from move 0, because
   ' positions are only built forward. Indices past the end, including the default MaxMoves, clamp to
   ' the last move.
   If v_MoveIndex = LastDrawnSituation+1 Then
     v_IteraOne = TRUE
   ElseIf v_MoveIndex >= [Global].Moves.Count Then
     v_MoveIndex = [Global].Moves.Count - 1
   Else
     If v_MoveIndex < LastDrawnSituation Then 
       DrawStone_Ukaz=FALSE
       ResetKaya(ResetKayaMode_.InProcess)

       Cursor.Current = Cursors.WaitCursor
       [Global].CurrentMove_Set(0)
       SetBuildup()
     End If
   End If
 
   If v_IteraOne Then
     DrawStone_Ukaz=TRUE
     DrawMoveNumber_Ukaz=TRUE
     Replay1()
     DeleteOldNumber()
     ProposeViewCenter([Global].CurrentMove.Pos(),FALSE, FALSE)
   Else
     ' Stone and number drawing stay off during bulk replay; one ProposeViewCenter then repaints
     ' once, because DrawView_Ukaz is set.
     For v_i As Integer = [Global].jMove+1 To v_MoveIndex
       DrawStone_Ukaz = FALSE
       DrawMoveNumber_Ukaz = FALSE
       Replay1()
     Next
     DrawStone_Ukaz = TRUE
     DrawView_Ukaz = TRUE

     ProposeViewCenter([Global].CurrentMove.Pos(),TRUE, FALSE)
   End If
 
   ' At move 0 the game's first player is to move: White after handicap stones, else Black.
   [Global].CurrentTurn = If([Global].jMove = 0 AndAlso [Global].GetStartTurn() = [Global].Movekind.White, [Global].Movekind.White, NextTurn([Global].CurrentMove.Kind)) 'must come before DrawMoveNumber
   ShowTurn()
   DrawMoveNumber(TRUE)
   ParseMarkup([Global].CurrentMove.Markup)
   ' DrawSituation compares its next request against this value to choose the one-step path.
   LastDrawnSituation = [Global].jMove
   UpdateUndoAndAdjustBtn()
   UpdateNavigationBtn()
   UpdateAnnotationBtn()
   ShowComment()
   Cursor.Current = Cursors.Default
 End Sub

 Public Sub EndAutoReplay()
   ' The timer is disposed, so later auto-replay has to set up TimerReplay again.
   TimerReplay.Enabled = False
   TimerReplay.Dispose()
   SetTapMode([Global].TapModeType.Unravel, miUnravelMode)
 End Sub

 Private Sub TimerReplay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerReplay.Tick
   ' The forward button's enabled state serves as the end-of-game test for auto-replay.
   If btnFwd.Enabled Then
     DrawSituation([Global].jMove + 1)
   Else
     EndAutoReplay()
   End If
 End Sub

 ''' <summary>
 ''' Saves the current move in LastMove, then jumps to the latest earlier move played at v_bp.
 ''' </summary>
 Public Sub Unravel(ByVal v_bp As [Global].BoardPosition)
   [Global].LastMove = [Global].CurrentMove
   
   GotoNext(Kaya.Searchable_.Unravel, v_bp, Kaya.SearchDir_.BackwardOnly)
 End Sub
 Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
   DrawSituation([Global].jMove - 1)
   ' After a single step, the end-jump labels turn into ten-move steps.
   if btnUnravelStart.Text = "|<" then btnUnravelStart.Text= "<<"
   MyBase.Focus()
 End Sub
 Private Sub btnFwd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFwd.Click
   DrawSituation([Global].jMove + 1)
   if btnUnravelEnd.Text = ">|" then btnUnravelEnd.Text= ">>"
   MyBase.Focus()
 End Sub
 ''' <summary>
 ''' The caption of the start and end buttons holds their current mode, which is set by GotoMove and
 ''' by the search menu handlers.
 ''' </summary>
 Private Sub btnNav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnravelStart.Click, btnUnravelEnd.Click
 Dim v_str As String

   v_str = CType(sender, System.Windows.Forms.Button).Text
   If v_str = "|<" Then
     GotoMove(0)
   ElseIf v_str = ">|" Then 
     GotoMove([Global].MaxMoves)
   ElseIf v_str = "<<" Then
     GotoMove(Math.Max(0,[Global].jMove - 10))
   ElseIf v_str = ">>" Then
     ' No upper clamp is needed here, because DrawSituation clamps past the last move.
     GotoMove([Global].jMove + 10)
   elseif v_str = ">*" Then
     GotoNext(Kaya.Searchable_.HO, Nothing, Kaya.SearchDir_.ForwardOnly)
   elseif v_str = "*<" Then
     GotoNext(Kaya.Searchable_.HO, Nothing, Kaya.SearchDir_.BackwardOnly)
   elseif v_str = ">?" Then
     GotoNext(Kaya.Searchable_.MoveAnno, Nothing, Kaya.SearchDir_.ForwardOnly)
   elseif v_str = "?<" Then
     GotoNext(Kaya.Searchable_.MoveAnno, Nothing, Kaya.SearchDir_.BackwardOnly)
   elseif v_str = ">""" Then
     ' These captions read >" and "<; they repeat the comment search with the SearchString saved
     ' by miGotoComment_Click.
     GotoNext(Kaya.Searchable_.C, SearchString, Kaya.SearchDir_.ForwardOnly)
   elseif v_str = """<" Then
     GotoNext(Kaya.Searchable_.C, SearchString, Kaya.SearchDir_.BackwardOnly)
   elseif v_str = ">$" Then
     GotoNext(Kaya.Searchable_.Anything, Nothing, Kaya.SearchDir_.ForwardOnly)
   elseif v_str = "$<" Then
     GotoNext(Kaya.Searchable_.Anything, Nothing, Kaya.SearchDir_.BackwardOnly)

   End If
   MyBase.Focus()
 End Sub
 ''' <summary>
 ''' Unlisted search types fall out of the Select and return False, the default for a Boolean
 ''' function.
 ''' </summary>
 Public Function Heureka(ByVal v_i As Integer, ByVal v_type As Kaya.Searchable_, ByVal v_param As Object) As Boolean
 Dim v_mv As [Global].MoveType
 
   v_mv = CType([Global].Moves.Item(v_i), [Global].MoveType)
   Select Case v_type
     Case Kaya.Searchable_.C
       ' Empty comments never match. With an empty search string InStr returns 1, so any move with
       ' a non-empty comment matches.
       Return If("" <> v_mv.Comment, InStr(v_mv.Comment, CStr(v_param)) > 0, FALSE)
     Case Kaya.Searchable_.HO
       Return [Global].FlagMatch(v_mv.NodeAnn, [Global].HO_bits, [Global].HO_bits)
     Case Kaya.Searchable_.MoveAnno
       Return v_mv.MoveAnn <> 0
     Case Kaya.Searchable_.Unravel
       Return v_mv.Pos().Equals(CType(v_param, [Global].BoardPosition))
     Case Kaya.Searchable_.Anything
       Return If( 0<>v_mv.MoveAnn OrElse 0<>v_mv.NodeAnn OrElse "" <> v_mv.Comment,TRUE,FALSE)
   End Select
 End Function
 ''' <summary>
 ''' ForwardFirst is neither one-way value, so it searches forward to the end and then backward from
 ''' jMove-1. The result is 0 when nothing matches.
 ''' </summary>
 Public Function FindNext(ByVal v_type As Kaya.Searchable_, ByVal v_param As Object, ByVal v_direction As Kaya.SearchDir_) As Integer
 Dim v_Found As Boolean
 Dim v_index As Integer
 
   Cursor.Current = Cursors.WaitCursor

   ' Each loop starts next to jMove, so the current move itself is never a match.
   If v_direction <> Kaya.SearchDir_.BackwardOnly Then
     For v_index = [Global].jMove + 1 To [Global].Moves.Count - 1
       If Heureka(v_index, v_type, v_param) Then
         v_Found = TRUE
         Exit For
        End If
      Next v_index
   End If
   If (Not v_Found) AndAlso (v_direction <> Kaya.SearchDir_.ForwardOnly) Then
     For v_index = [Global].jMove - 1 To 0 step -1
       If Heureka(v_index, v_type, v_param) Then
         v_Found = TRUE
         Exit For
        End If
      Next v_index
   End If
   If v_Found Then
     Return v_index
   Else
     Return 0
   End If
   
 End Function
 Public Sub GotoNext(ByVal v_type As Kaya.Searchable_, byval v_param as object, ByVal v_direction As Kaya.SearchDir_)
   Dim v_mi As Integer
   
   v_mi = FindNext(v_type, v_param, v_direction)
   ' A result of 0 is treated as not found. FindNext's wait cursor is reset on both branches.
   If v_mi > 0 Then
     DrawSituation(v_mi)
     Cursor.Current = Cursors.Default
   Else
     Cursor.Current = Cursors.Default
     MsgBox("not found" )
   End If
 End Sub

 Public Sub GotoMove(ByVal v_mi As integer)
   DrawSituation(v_mi)
   btnUnravelStart.Text= "<<"
   btnUnravelEnd.Text= ">>"
 End Sub
 Private Sub miGotoMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGotoMove.Click
   ' Val of a cancelled or non-numeric entry is 0, which goes to the start; values past the end
   ' are clamped by DrawSituation.
   GotoMove(CInt(Val(InputBox("Go to move #:", "",[Global].jMove.Tostring))))
 End Sub
 Private Sub miGotoStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGotoStart.Click
   GotoMove(0)
 End Sub
 Private Sub miGotoEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGotoEnd.Click
   GotoMove([Global].MaxMoves)
 End Sub
 Private Sub miGotoComment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGotoComment.Click
   ' SearchString is kept so that the relabelled buttons can repeat this search in either
   ' direction.
   SearchString=InputBox("Search for Comment containing:", "", "")
   GotoNext(Kaya.Searchable_.C, SearchString, Kaya.SearchDir_.ForwardFirst)
   btnUnravelStart.Text= """<"
   btnUnravelEnd.Text= ">"""
 End Sub
 Private Sub miGotoHO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGotoHO.Click
   GotoNext(Kaya.Searchable_.HO, Nothing, Kaya.SearchDir_.ForwardFirst)
   btnUnravelStart.Text= "*<"
   btnUnravelEnd.Text= ">*"
 End Sub
 Private Sub miGotoMoveAnno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGotoAnno.Click
   GotoNext(Kaya.Searchable_.MoveAnno, Nothing, Kaya.SearchDir_.ForwardFirst)
   btnUnravelStart.Text= "?<"
   btnUnravelEnd.Text= ">?"
 End Sub
 Private Sub miGotoAnything_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miGotoAnything.Click
   GotoNext(Kaya.Searchable_.Anything, Nothing, Kaya.SearchDir_.ForwardFirst)
   btnUnravelStart.Text= "$<"
   btnUnravelEnd.Text= ">$"
 End Sub

#End Region

#Region "Timer"

 Public Function TimeDisplayForPlayer(ByVal v_player As [Global].Movekind) As System.Windows.Forms.Control
     Select Case v_player
       ' Black and BlackPass share lblTime1; every other kind shows in lblTime2.
       Case [Global].Movekind.Black, [Global].Movekind.BlackPass
         Return lblTime1
       Case [Global].Movekind.White
         Return lblTime2
       Case Else
         Return lblTime2
     End Select
 End Function
 Public Sub StartOrStopClock4Player(ByVal v_player As [Global].Movekind, ByVal v_start As Boolean)
   'timing of a player's moves
     If v_start AndAlso (Not [Global].TimeRunning(v_player)) Then
       [Global].ReferenceTime(v_player) = Now
     ElseIf (Not v_start) AndAlso [Global].TimeRunning(v_player) Then
       ' Elapsed time since the reference time is added to UsedTime when the clock stops.
       [Global].UsedTime(v_player) = [Global].UsedTime(v_player).Add(Now.Subtract([Global].ReferenceTime(v_player)))
     End If
     [Global].TimeRunning(v_player) = v_start
 End Sub
 ''' <summary>
 ''' Timer1 only refreshes the display; the time itself is derived from the reference times.
 ''' </summary>
 Public Sub StartOrStopClockProper(ByVal v_start As Boolean)
     miStartClock.Checked = v_start
     Timer1.Enabled = miStartClock.Checked
 End Sub
 Public Sub ShowTurn()
      Select Case [Global].CurrentTurn
       Case [Global].Movekind.Black, [Global].Movekind.BlackPass
         pnlBlack.BackColor = System.Drawing.Color.Black
         pnlWhite.BackColor = System.Drawing.Color.LightGray
       Case Else
         pnlWhite.BackColor = System.Drawing.Color.White
         pnlBlack.BackColor = System.Drawing.Color.DarkGray
     End Select
  End Sub
 ''' <summary>
 ''' Stops the mover's clock before the turn changes, then starts the new mover's clock, so only one
 ''' player's time runs.
 ''' </summary>
 Public Sub ToggleClockAndTurn()
   StartOrStopClock4Player([Global].CurrentTurn, FALSE)   
   [Global].CurrentTurn = NextTurn([Global].CurrentTurn)
   ShowTurn()
   StartOrStopClock4Player([Global].CurrentTurn, TRUE)   
   StartOrStopClockProper(TRUE)   
 End Sub
 Public Sub StartOrStopClock(ByVal v_start As Boolean)
   StartOrStopClock4Player([Global].CurrentTurn, v_start)   
   ' The opponent's clock is always stopped, whichever way v_start goes.
   StartOrStopClock4Player(NextTurn([Global].CurrentTurn), FALSE)   
   StartOrStopClockProper(v_start)   
 End Sub

 Public Function Time2Display(ByVal t As System.TimeSpan) As String
   t = t.Duration()
   ' Minutes are not wrapped at 60: 75 minutes 5 seconds gives "75:05"; the sign is dropped by
   ' Duration.
   Return Fix(t.TotalMinutes).ToString() + ":" + t.Seconds.ToString("00")
 End Function
 Public Function Time2Display(ByVal t As System.TimeSpan, ByVal v_positive As Boolean) As String
   t = t.Duration()
   ' No minus sign while v_positive is TRUE. Otherwise the result is "-1:30"
   ' and similar.
   If v_positive Then
     Return Fix(t.TotalMinutes).ToString() + ":" + t.Seconds.ToString("00")
   Else
     Return "-" + Fix(t.TotalMinutes).ToString() + ":" + t.Seconds.ToString("00")
   End If
 End Function

 Public Sub DisplayTime(ByVal v_player As [Global].Movekind)
 Dim timeLeft As System.TimeSpan
 Dim used_Time As System.TimeSpan

   If [Global].TimeRunning(v_player) Then
     ' A running clock adds time since the reference time without changing the stored total.
     used_Time = [Global].UsedTime(v_player).Add(Now.Subtract([Global].ReferenceTime(v_player)))
   Else
     used_Time = [Global].UsedTime(v_player)
   End If
   
   Select Case  [Global].TimingMode
     Case [Global].TimingModeType.None
       TimeDisplayForPlayer(v_player).Text = Time2Display(used_Time)
     Case [Global].TimingModeType.Standard   
       ' PositiveTime turns FALSE only on the first check below zero, so the timeout message
       ' appears once; it turns TRUE again if time left is back at zero or more.
       timeLeft = [Global].TotalTime(v_player).Subtract(used_Time)
       If timeLeft >= System.TimeSpan.Zero Then
         [Global].PositiveTime(v_player) = TRUE
       ElseIf [Global].PositiveTime(v_player) Then
         [Global].PositiveTime(v_player) = FALSE
         MsgBox(String.Format("{0} lost by timeout", v_player.ToString()), MsgBoxStyle.Exclamation)
       End If
       TimeDisplayForPlayer(v_player).Text = Time2Display(timeLeft, [Global].PositiveTime(v_player))
     ' In Individual mode no label is updated.
     Case [Global].TimingModeType.Individual
   End Select
 End Sub
 Public Sub DisplayTime()
   DisplayTime([Global].Movekind.Black)
   DisplayTime([Global].Movekind.White)
 End Sub
 Private Sub miStartClock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miStartClock.Click
     StartOrStopClock(Not miStartClock.Checked)
 End Sub
 Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
   ' Only the player to move can have changing time, so only that label is refreshed each tick.
   DisplayTime([Global].CurrentTurn)
 End Sub
 
#End Region

#Region "Tap Mode"

 ''' <summary>
 ''' Maps each mode to its menu item for the two-argument SetTapMode; other values give an error
 ''' message.
 ''' </summary>
 Public Sub SetTapMode(ByVal v_tapmode As [Global].TapModeType)
   Select Case v_tapmode
     Case [Global].TapModeType.Record
       SetTapMode(v_tapmode, miRecordMode)
     Case [Global].TapModeType.Build
       SetTapMode(v_tapmode, miBuildMode)
     Case [Global].TapModeType.Unravel
       SetTapMode([Global].TapModeType.Unravel, miUnravelMode)
     Case Else
       [Global].ErrorMsg(String.Format("unhandled TapMode: {0}", v_tapmode.ToString()), MsgBoxStyle.OkOnly, "SetTapMode")
   End Select
 End Sub

#End Region
#Region "DisplayMode"
 ''' <summary>
 ''' Clears the check on all four mode items and enables them.
 ''' </summary>
 Public Sub ResetMiModes()
   miRecordMode.Checked = FALSE
   miRecordMode.Enabled = TRUE
   miBuildMode.Checked = FALSE
   miBuildMode.Enabled = TRUE
   miUnravelMode.Checked = FALSE
   miUnravelMode.Enabled = TRUE
   miAdjustStone.Checked = FALSE
   miAdjustStone.Enabled = TRUE
 End Sub
Public Sub ShowStatus(ByVal v_str As String, ByVal v_important As Boolean)
 ' The status label and comment box share one place; in full-width mode it stays hidden unless one
 ' of them is already showing.
 Dim v_visible As Boolean = (Not miFullWidth.Checked) OrElse tbComment.Visible OrElse lblStatus.Visible
 tbComment.Hide()
 lblStatus.Text = v_str
 lblStatus.Visible = v_visible
End sub
Public Sub ShowComment()
 Dim v_visible As Boolean = (Not miFullWidth.Checked) OrElse tbComment.Visible OrElse lblStatus.Visible
 ' The flag is cleared while the comment is loaded, so code that checks ReactToCommentChange can
 ' ignore this change.
 ReactToCommentChange=FALSE
 lblStatus.Hide()
 tbComment.Text = [Global].CurrentMove.Comment
 tbComment.Visible = v_visible
 ReactToCommentChange=TRUE
End sub
Private Sub SetDisplayMode(v_dm as [Global].DisplayMode)
 DrawStone_Ukaz=TRUE
   
 ' The mini-board appears only in a detail view; otherwise the placeholder panel takes its place.
 MiniGoban.Visible=NOT [Global].WholeBoardDisplayed
 
 pnlInsteadOfMiniGoban.Visible=Not MiniGoban.Visible

 pnlLeftButtons.Top = 0
 Select Case v_dm
   Case [Global].DisplayMode.Record
     miViewClock.Enabled = TRUE
   
     ' Record mode runs the clock and Build mode stops it; other modes skip the Select and only
     ' get the shared layout and time refresh.
     StartOrStopClock(TRUE)
     btnBigger.Visible = FALSE
     DrawMoveNumber_Ukaz = FALSE
   Case [Global].DisplayMode.Build
     miViewClock.Enabled = FALSE
     StartOrStopClock(FALSE)
     btnBigger.Visible = FALSE
     DrawMoveNumber_Ukaz = TRUE
 End Select
 DisplayTime([Global].Movekind.Black)
 DisplayTime([Global].Movekind.White)
 UpdateButtonsAndLabels()
End Sub

#End Region

End Class
