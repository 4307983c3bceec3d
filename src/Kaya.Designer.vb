Option Strict On
Option Explicit On

Imports Microsoft
Imports System.Windows.Forms
Imports System.Math
Imports System.ComponentModel
Imports System.Windows.Forms.DataObject
Imports System.IO

Partial Public Class Kaya
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Kaya))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.menuFile = New System.Windows.Forms.MenuItem
        Me.miLoad = New System.Windows.Forms.MenuItem
        Me.miSave = New System.Windows.Forms.MenuItem
        Me.miSaveAs = New System.Windows.Forms.MenuItem
        Me.msepFile2 = New System.Windows.Forms.MenuItem
        Me.miNewGame = New System.Windows.Forms.MenuItem
        Me.msepFile1 = New System.Windows.Forms.MenuItem
        Me.miGameOptions = New System.Windows.Forms.MenuItem
        Me.menuView = New System.Windows.Forms.MenuItem
        Me.miZoomWhole = New System.Windows.Forms.MenuItem
        Me.miZoom9 = New System.Windows.Forms.MenuItem
        Me.miZoomIn = New System.Windows.Forms.MenuItem
        Me.miZoomOut = New System.Windows.Forms.MenuItem
        Me.msepView3 = New System.Windows.Forms.MenuItem
        Me.miViewClock = New System.Windows.Forms.MenuItem
        Me.miFullWidth = New System.Windows.Forms.MenuItem
        Me.miCoordinates = New System.Windows.Forms.MenuItem
        Me.msepView1 = New System.Windows.Forms.MenuItem
        Me.miViewCurrentMove = New System.Windows.Forms.MenuItem
        Me.miViewLastView = New System.Windows.Forms.MenuItem
        Me.miViewKo = New System.Windows.Forms.MenuItem
        Me.msepView2 = New System.Windows.Forms.MenuItem
        Me.miFind = New System.Windows.Forms.MenuItem
        Me.miGotoMove = New System.Windows.Forms.MenuItem
        Me.miGotoStart = New System.Windows.Forms.MenuItem
        Me.miGotoEnd = New System.Windows.Forms.MenuItem
        Me.miGotoComment = New System.Windows.Forms.MenuItem
        Me.miGotoHO = New System.Windows.Forms.MenuItem
        Me.miGotoAnno = New System.Windows.Forms.MenuItem
        Me.miGotoAnything = New System.Windows.Forms.MenuItem
        Me.menuMove = New System.Windows.Forms.MenuItem
        Me.miRecordMode = New System.Windows.Forms.MenuItem
        Me.msepPlay0 = New System.Windows.Forms.MenuItem
        Me.miUndo = New System.Windows.Forms.MenuItem
        Me.miAdjustStone = New System.Windows.Forms.MenuItem
        Me.miForgottenMove = New System.Windows.Forms.MenuItem
        Me.msepMove1 = New System.Windows.Forms.MenuItem
        Me.miPass = New System.Windows.Forms.MenuItem
        Me.miTakeKo = New System.Windows.Forms.MenuItem
        Me.msepMove2 = New System.Windows.Forms.MenuItem
        Me.miStartClock = New System.Windows.Forms.MenuItem
        Me.miIndividualTimes = New System.Windows.Forms.MenuItem
        Me.menuReview = New System.Windows.Forms.MenuItem
        Me.miUnravelMode = New System.Windows.Forms.MenuItem
        Me.miBuildMode = New System.Windows.Forms.MenuItem
        Me.msepMode1 = New System.Windows.Forms.MenuItem
        Me.miMarkAs = New System.Windows.Forms.MenuItem
        Me.miMarkHO = New System.Windows.Forms.MenuItem
        Me.msepMark1 = New System.Windows.Forms.MenuItem
        Me.miMarkTE = New System.Windows.Forms.MenuItem
        Me.miMarkBM = New System.Windows.Forms.MenuItem
        Me.miMarkIT = New System.Windows.Forms.MenuItem
        Me.miMarkDO = New System.Windows.Forms.MenuItem
        Me.miComment = New System.Windows.Forms.MenuItem
        Me.miMarkup = New System.Windows.Forms.MenuItem
        Me.miMarkLabel = New System.Windows.Forms.MenuItem
        Me.msepMarkup1 = New System.Windows.Forms.MenuItem
        Me.miMarkupMA = New System.Windows.Forms.MenuItem
        Me.miMarkupSQ = New System.Windows.Forms.MenuItem
        Me.miMarkupRG = New System.Windows.Forms.MenuItem
        Me.miMarkupTR = New System.Windows.Forms.MenuItem
        Me.miMarkupCR = New System.Windows.Forms.MenuItem
        Me.menuInfo = New System.Windows.Forms.MenuItem
        Me.miDiscover = New System.Windows.Forms.MenuItem
        Me.msepHelp1 = New System.Windows.Forms.MenuItem
        Me.miAbout = New System.Windows.Forms.MenuItem
        Me.miCredits = New System.Windows.Forms.MenuItem
        Me.lblTime1 = New System.Windows.Forms.Label
        Me.lblTime2 = New System.Windows.Forms.Label
        Me.Goban = New System.Windows.Forms.PictureBox
        Me.MiniGoban = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnFwd = New System.Windows.Forms.Button
        Me.btnUnravelEnd = New System.Windows.Forms.Button
        Me.btnUnravelStart = New System.Windows.Forms.Button
        Me.btnBigger = New System.Windows.Forms.Button
        Me.TimerReplay = New System.Windows.Forms.Timer
        Me.pnlBlack = New System.Windows.Forms.Panel
        Me.pnlWhite = New System.Windows.Forms.Panel
        Me.btnMarkBM = New System.Windows.Forms.Button
        Me.btnMarkHO = New System.Windows.Forms.PictureBox
        Me.btnMarkHO_1 = New System.Windows.Forms.PictureBox
        Me.pnlLeftButtons = New System.Windows.Forms.Panel
        Me.tbComment = New System.Windows.Forms.TextBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.pnlInsteadOfMiniGoban = New System.Windows.Forms.Panel
        Me.btnUndo = New System.Windows.Forms.PictureBox
        Me.btnAdjust = New System.Windows.Forms.PictureBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.menuFile)
        Me.MainMenu1.MenuItems.Add(Me.menuView)
        Me.MainMenu1.MenuItems.Add(Me.menuMove)
        Me.MainMenu1.MenuItems.Add(Me.menuReview)
        Me.MainMenu1.MenuItems.Add(Me.menuInfo)
        '
        'menuFile
        '
        Me.menuFile.MenuItems.Add(Me.miLoad)
        Me.menuFile.MenuItems.Add(Me.miSave)
        Me.menuFile.MenuItems.Add(Me.miSaveAs)
        Me.menuFile.MenuItems.Add(Me.msepFile2)
        Me.menuFile.MenuItems.Add(Me.miNewGame)
        Me.menuFile.MenuItems.Add(Me.msepFile1)
        Me.menuFile.MenuItems.Add(Me.miGameOptions)
        Me.menuFile.Text = "File"
        '
        'miLoad
        '
        Me.miLoad.Text = "Open..."
        '
        'miSave
        '
        Me.miSave.Text = "Save"
        '
        'miSaveAs
        '
        Me.miSaveAs.Text = "Save As..."
        '
        'msepFile2
        '
        Me.msepFile2.Text = "-"
        '
        'miNewGame
        '
        Me.miNewGame.Text = "New Game..."
        '
        'msepFile1
        '
        Me.msepFile1.Text = "-"
        '
        'miGameOptions
        '
        Me.miGameOptions.Text = "Info/Options..."
        '
        'menuView
        '
        Me.menuView.MenuItems.Add(Me.miZoomWhole)
        Me.menuView.MenuItems.Add(Me.miZoom9)
        Me.menuView.MenuItems.Add(Me.miZoomIn)
        Me.menuView.MenuItems.Add(Me.miZoomOut)
        Me.menuView.MenuItems.Add(Me.msepView3)
        Me.menuView.MenuItems.Add(Me.miViewClock)
        Me.menuView.MenuItems.Add(Me.miFullWidth)
        Me.menuView.MenuItems.Add(Me.miCoordinates)
        Me.menuView.MenuItems.Add(Me.msepView1)
        Me.menuView.MenuItems.Add(Me.miViewCurrentMove)
        Me.menuView.MenuItems.Add(Me.miViewLastView)
        Me.menuView.MenuItems.Add(Me.miViewKo)
        Me.menuView.MenuItems.Add(Me.msepView2)
        Me.menuView.MenuItems.Add(Me.miFind)
        Me.menuView.Text = "View"
        '
        'miZoomWhole
        '
        Me.miZoomWhole.Text = "Full Board"
        '
        'miZoom9
        '
        Me.miZoom9.Text = "Zoom 200%"
        '
        'miZoomIn
        '
        Me.miZoomIn.Text = "Zoom In"
        '
        'miZoomOut
        '
        Me.miZoomOut.Text = "Zoom Out"
        '
        'msepView3
        '
        Me.msepView3.Text = "-"
        '
        'miViewClock
        '
        Me.miViewClock.Text = "Clock"
        '
        'miFullWidth
        '
        Me.miFullWidth.Text = "Biggest Board"
        '
        'miCoordinates
        '
        Me.miCoordinates.Text = "Coordinates"
        '
        'msepView1
        '
        Me.msepView1.Text = "-"
        '
        'miViewCurrentMove
        '
        Me.miViewCurrentMove.Text = "Current Move"
        '
        'miViewLastView
        '
        Me.miViewLastView.Text = "Previous View"
        '
        'miViewKo
        '
        Me.miViewKo.Text = "Ko"
        '
        'msepView2
        '
        Me.msepView2.Text = "-"
        '
        'miFind
        '
        Me.miFind.MenuItems.Add(Me.miGotoMove)
        Me.miFind.MenuItems.Add(Me.miGotoStart)
        Me.miFind.MenuItems.Add(Me.miGotoEnd)
        Me.miFind.MenuItems.Add(Me.miGotoComment)
        Me.miFind.MenuItems.Add(Me.miGotoHO)
        Me.miFind.MenuItems.Add(Me.miGotoAnno)
        Me.miFind.MenuItems.Add(Me.miGotoAnything)
        Me.miFind.Text = "Find"
        '
        'miGotoMove
        '
        Me.miGotoMove.Text = "Move Number..."
        '
        'miGotoStart
        '
        Me.miGotoStart.Text = "Start"
        '
        'miGotoEnd
        '
        Me.miGotoEnd.Text = "End"
        '
        'miGotoComment
        '
        Me.miGotoComment.Text = "Comment..."
        '
        'miGotoHO
        '
        Me.miGotoHO.Text = "Hotspot"
        '
        'miGotoAnno
        '
        Me.miGotoAnno.Text = "Annotations such as ""?"""
        '
        'miGotoAnything
        '
        Me.miGotoAnything.Text = "Anything of Note"
        '
        'menuMove
        '
        Me.menuMove.MenuItems.Add(Me.miRecordMode)
        Me.menuMove.MenuItems.Add(Me.msepPlay0)
        Me.menuMove.MenuItems.Add(Me.miUndo)
        Me.menuMove.MenuItems.Add(Me.miAdjustStone)
        Me.menuMove.MenuItems.Add(Me.miForgottenMove)
        Me.menuMove.MenuItems.Add(Me.msepMove1)
        Me.menuMove.MenuItems.Add(Me.miPass)
        Me.menuMove.MenuItems.Add(Me.miTakeKo)
        Me.menuMove.MenuItems.Add(Me.msepMove2)
        Me.menuMove.MenuItems.Add(Me.miStartClock)
        Me.menuMove.MenuItems.Add(Me.miIndividualTimes)
        Me.menuMove.Text = "Play"
        '
        'miRecordMode
        '
        Me.miRecordMode.Checked = True
        Me.miRecordMode.Enabled = False
        Me.miRecordMode.Text = "Play"
        '
        'msepPlay0
        '
        Me.msepPlay0.Text = "-"
        '
        'miUndo
        '
        Me.miUndo.Text = "Undo"
        '
        'miAdjustStone
        '
        Me.miAdjustStone.Text = "Adjust Stone"
        '
        'miForgottenMove
        '
        Me.miForgottenMove.Text = "Insert Move"
        '
        'msepMove1
        '
        Me.msepMove1.Text = "-"
        '
        'miPass
        '
        Me.miPass.Text = "Pass"
        '
        'miTakeKo
        '
        Me.miTakeKo.Text = "Take/Fill Ko"
        '
        'msepMove2
        '
        Me.msepMove2.Text = "-"
        '
        'miStartClock
        '
        Me.miStartClock.Text = "Stop/Resume Clock"
        '
        'miIndividualTimes
        '
        Me.miIndividualTimes.Text = "Time..."
        '
        'menuReview
        '
        Me.menuReview.MenuItems.Add(Me.miUnravelMode)
        Me.menuReview.MenuItems.Add(Me.miBuildMode)
        Me.menuReview.MenuItems.Add(Me.msepMode1)
        Me.menuReview.MenuItems.Add(Me.miMarkAs)
        Me.menuReview.MenuItems.Add(Me.miComment)
        Me.menuReview.MenuItems.Add(Me.miMarkup)
        Me.menuReview.Text = "Edit"
        '
        'miUnravelMode
        '
        Me.miUnravelMode.Text = "Replay"
        '
        'miBuildMode
        '
        Me.miBuildMode.Text = "Build"
        '
        'msepMode1
        '
        Me.msepMode1.Text = "-"
        '
        'miMarkAs
        '
        Me.miMarkAs.MenuItems.Add(Me.miMarkHO)
        Me.miMarkAs.MenuItems.Add(Me.msepMark1)
        Me.miMarkAs.MenuItems.Add(Me.miMarkTE)
        Me.miMarkAs.MenuItems.Add(Me.miMarkBM)
        Me.miMarkAs.MenuItems.Add(Me.miMarkIT)
        Me.miMarkAs.MenuItems.Add(Me.miMarkDO)
        Me.miMarkAs.Text = "Annotate"
        '
        'miMarkHO
        '
        Me.miMarkHO.Text = "Hotspot (*)"
        '
        'msepMark1
        '
        Me.msepMark1.Text = "-"
        '
        'miMarkTE
        '
        Me.miMarkTE.Enabled = False
        Me.miMarkTE.Text = "Tesuji (!)"
        '
        'miMarkBM
        '
        Me.miMarkBM.Enabled = False
        Me.miMarkBM.Text = "Bad (?)"
        '
        'miMarkIT
        '
        Me.miMarkIT.Enabled = False
        Me.miMarkIT.Text = "Interesting (!?)"
        '
        'miMarkDO
        '
        Me.miMarkDO.Enabled = False
        Me.miMarkDO.Text = "Doubtful (?!)"
        '
        'miComment
        '
        Me.miComment.Text = "Comment..."
        '
        'miMarkup
        '
        Me.miMarkup.MenuItems.Add(Me.miMarkLabel)
        Me.miMarkup.MenuItems.Add(Me.msepMarkup1)
        Me.miMarkup.MenuItems.Add(Me.miMarkupMA)
        Me.miMarkup.MenuItems.Add(Me.miMarkupSQ)
        Me.miMarkup.MenuItems.Add(Me.miMarkupRG)
        Me.miMarkup.MenuItems.Add(Me.miMarkupTR)
        Me.miMarkup.MenuItems.Add(Me.miMarkupCR)
        Me.miMarkup.Text = "Mark"
        '
        'miMarkLabel
        '
        Me.miMarkLabel.Text = "Label"
        '
        'msepMarkup1
        '
        Me.msepMarkup1.Text = "-"
        '
        'miMarkupMA
        '
        Me.miMarkupMA.Text = "Cross"
        '
        'miMarkupSQ
        '
        Me.miMarkupSQ.Text = "Square"
        '
        'miMarkupRG
        '
        Me.miMarkupRG.Text = "Diamond"
        '
        'miMarkupTR
        '
        Me.miMarkupTR.Text = "Triangle"
        '
        'miMarkupCR
        '
        Me.miMarkupCR.Text = "Circle"
        '
        'menuInfo
        '
        Me.menuInfo.MenuItems.Add(Me.miDiscover)
        Me.menuInfo.MenuItems.Add(Me.msepHelp1)
        Me.menuInfo.MenuItems.Add(Me.miAbout)
        Me.menuInfo.MenuItems.Add(Me.miCredits)
        Me.menuInfo.Text = "Help"
        '
        'miDiscover
        '
        Me.miDiscover.Text = "Discover..."
        '
        'msepHelp1
        '
        Me.msepHelp1.Text = "-"
        '
        'miAbout
        '
        Me.miAbout.Text = "About..."
        '
        'miCredits
        '
        Me.miCredits.Text = "Credits..."
        '
        'lblTime1
        '
        Me.lblTime1.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTime1.ForeColor = System.Drawing.Color.White
        Me.lblTime1.Size = New System.Drawing.Size(88, 24)
        Me.lblTime1.Text = "00:00"
        Me.lblTime1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTime2
        '
        Me.lblTime2.Font = New System.Drawing.Font("Verdana", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTime2.Size = New System.Drawing.Size(88, 24)
        Me.lblTime2.Text = "00:00"
        Me.lblTime2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Goban
        '
        Me.Goban.Image = CType(resources.GetObject("Goban.Image"), System.Drawing.Image)
        Me.Goban.Location = New System.Drawing.Point(13, 58)
        Me.Goban.Size = New System.Drawing.Size(214, 214)
        Me.Goban.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'MiniGoban
        '
        Me.MiniGoban.Size = New System.Drawing.Size(57, 57)
        Me.MiniGoban.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'btnBack
        '
        Me.btnBack.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnBack.Location = New System.Drawing.Point(160, 0)
        Me.btnBack.Size = New System.Drawing.Size(24, 24)
        Me.btnBack.Text = "<"
        '
        'btnFwd
        '
        Me.btnFwd.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnFwd.Location = New System.Drawing.Point(188, 0)
        Me.btnFwd.Size = New System.Drawing.Size(24, 24)
        Me.btnFwd.Text = ">"
        '
        'btnUnravelEnd
        '
        Me.btnUnravelEnd.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnUnravelEnd.Location = New System.Drawing.Point(216, 0)
        Me.btnUnravelEnd.Size = New System.Drawing.Size(24, 24)
        Me.btnUnravelEnd.Text = ">|"
        '
        'btnUnravelStart
        '
        Me.btnUnravelStart.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnUnravelStart.Location = New System.Drawing.Point(132, 0)
        Me.btnUnravelStart.Size = New System.Drawing.Size(24, 24)
        Me.btnUnravelStart.Text = "|<"
        '
        'btnBigger
        '
        Me.btnBigger.Location = New System.Drawing.Point(160, 0)
        Me.btnBigger.Size = New System.Drawing.Size(80, 24)
        Me.btnBigger.Text = "btnBigger"
        '
        'TimerReplay
        '
        Me.TimerReplay.Interval = 1500
        '
        'pnlBlack
        '
        Me.pnlBlack.BackColor = System.Drawing.Color.Black
        Me.pnlBlack.Controls.Add(Me.lblTime1)
        Me.pnlBlack.Location = New System.Drawing.Point(0, 33)
        Me.pnlBlack.Size = New System.Drawing.Size(88, 24)
        '
        'pnlWhite
        '
        Me.pnlWhite.BackColor = System.Drawing.Color.White
        Me.pnlWhite.Controls.Add(Me.lblTime2)
        Me.pnlWhite.Location = New System.Drawing.Point(152, 33)
        Me.pnlWhite.Size = New System.Drawing.Size(88, 24)
        '
        'btnMarkBM
        '
        Me.btnMarkBM.Location = New System.Drawing.Point(28, 0)
        Me.btnMarkBM.Size = New System.Drawing.Size(24, 24)
        Me.btnMarkBM.Text = "?"
        '
        'btnMarkHO
        '
        Me.btnMarkHO.Image = CType(resources.GetObject("btnMarkHO.Image"), System.Drawing.Image)
        Me.btnMarkHO.Size = New System.Drawing.Size(24, 24)
        '
        'btnMarkHO_1
        '
        Me.btnMarkHO_1.Image = CType(resources.GetObject("btnMarkHO_1.Image"), System.Drawing.Image)
        Me.btnMarkHO_1.Size = New System.Drawing.Size(24, 24)
        '
        'pnlLeftButtons
        '
        Me.pnlLeftButtons.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.pnlLeftButtons.Controls.Add(Me.btnMarkHO)
        Me.pnlLeftButtons.Controls.Add(Me.btnMarkHO_1)
        Me.pnlLeftButtons.Controls.Add(Me.btnMarkBM)
        Me.pnlLeftButtons.Location = New System.Drawing.Point(40, 84)
        Me.pnlLeftButtons.Size = New System.Drawing.Size(72, 24)
        '
        'tbComment
        '
        Me.tbComment.Location = New System.Drawing.Point(64, 24)
        Me.tbComment.Multiline = True
        Me.tbComment.ReadOnly = True
        Me.tbComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbComment.Size = New System.Drawing.Size(176, 32)
        Me.tbComment.Text = ""
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(64, 124)
        Me.lblStatus.Size = New System.Drawing.Size(176, 32)
        '
        'pnlInsteadOfMiniGoban
        '
        Me.pnlInsteadOfMiniGoban.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.pnlInsteadOfMiniGoban.Controls.Add(Me.btnAdjust)
        Me.pnlInsteadOfMiniGoban.Controls.Add(Me.btnUndo)
        Me.pnlInsteadOfMiniGoban.Size = New System.Drawing.Size(57, 24)
        '
        'btnUndo
        '
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.Size = New System.Drawing.Size(24, 24)
        '
        'btnAdjust
        '
        Me.btnAdjust.Image = CType(resources.GetObject("btnAdjust.Image"), System.Drawing.Image)
        Me.btnAdjust.Location = New System.Drawing.Point(28, 0)
        Me.btnAdjust.Size = New System.Drawing.Size(24, 24)
        '
        'Kaya
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(InteriorWidth, 281)
        Me.Controls.Add(Me.pnlInsteadOfMiniGoban)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.tbComment)
        Me.Controls.Add(Me.pnlLeftButtons)
        Me.Controls.Add(Me.pnlWhite)
        Me.Controls.Add(Me.pnlBlack)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.MiniGoban)
        Me.Controls.Add(Me.btnFwd)
        Me.Controls.Add(Me.btnUnravelEnd)
        Me.Controls.Add(Me.btnUnravelStart)
        Me.Controls.Add(Me.btnBigger)
        Me.Controls.Add(Me.Goban)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "Miniban"

    End Sub

#End Region
    Sub ForceDisplay()
        With Goban
            .Invalidate()
        End With
        If MiniGoban.Visible Then
            MiniGoban.Invalidate()
        End If

    End Sub

    Sub ForceDisplay(ByVal v_Xgm As Short, ByVal v_Ygm As Short, ByVal v_forceMiniGoban As Boolean)
        Dim LocalRectangle As Rectangle
        Dim xpx As Integer
        Dim ypx As Integer

        xpx = Xgm2px(v_Xgm)
        ypx = Ygm2px(v_Ygm)

        ' One cell wide and high, centred on the intersection, so only that stone's area is
        ' repainted.
        LocalRectangle = New Rectangle(xpx - Xpx_gm_2, ypx - Ypx_gm_2, Xpx_gm, Ypx_gm)

        With Goban
            .Invalidate(LocalRectangle)
        End With
        If v_forceMiniGoban Then
            If MiniGoban.Visible Then
                MiniGoban.Invalidate()
            End If
        End If

    End Sub

    Private Sub Goban_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Goban.Paint
        e.Graphics.DrawImage(GobanBitmap4PPC, 0, 0)
    End Sub
    Private Sub MiniGoban_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MiniGoban.Paint
        e.Graphics.DrawImage(MiniGobanBitmap4PPC, 0, 0)
    End Sub


    Function Xpx2gm(ByVal Xpx As Integer) As Short
        ' Adding Xpx_gm_2 before the integer division picks the nearest intersection rather than
        ' the one to the left. The result is clamped to 0..BoardSizeXYgm_1, so taps past the edge
        ' land on the edge line.
        Return Min(Max(CShort((Xpx + CurrentOffsetXpx + Xpx_gm_2) \ Xpx_gm), CShort(0)), BoardSizeXYgm_1)
    End Function
    Function Ypx2gm(ByVal Ypx As Integer) As Short
        Return Min(Max(CShort((Ypx + CurrentOffsetYpx + Ypx_gm_2) \ Ypx_gm), CShort(0)), BoardSizeXYgm_1)
    End Function

    ''' <summary>
    ''' Gives the pixel of the intersection itself, not a cell corner. Xpx2gm of this value returns
    ''' Xgm again.
    ''' </summary>
    Function Xgm2px(ByVal Xgm As Short) As Integer
        Return Xpx_gm * Xgm - CurrentOffsetXpx
    End Function
    Function Ygm2px(ByVal Ygm As Short) As Integer
        Return Ypx_gm * Ygm - CurrentOffsetYpx
    End Function


    Function Xmb2gm(ByVal Xmb As Integer) As Byte
        ' "/" divides as floating point and CByte then rounds to the nearest value. Unlike Xpx2gm
        ' there is no clamp, and a negative result throws OverflowException.
        Return CByte(Xmb * BoardSizeXYgm_1 / MiniGoban.Width)
    End Function
    Function Ymb2gm(ByVal Ymb As Integer) As Byte
        Return CByte(Ymb * BoardSizeXYgm_1 / MiniGoban.Height)
    End Function

    Function Xgm2mb(ByVal v_Xgm As Short) As Integer
        Return CInt(Xmb_gm * v_Xgm + Xmb_gm_2)
    End Function
    Function Ygm2mb(ByVal v_Ygm As Short) As Integer
        Return CInt(Ymb_gm * v_Ygm + Ymb_gm_2)
    End Function


    ''' <summary>
    ''' Any kind other than Black or BlackPass, white moves included, hands the turn to Black.
    ''' </summary>
    Function NextTurn(ByVal v_e As Movekind) As Movekind
        Select Case v_e
            Case Movekind.Black, Movekind.BlackPass : Return Movekind.White
            Case Else : Return Movekind.Black
        End Select

    End Function

    Sub DrawLabel(ByVal Xpx As Integer, ByVal Ypx As Integer, ByVal v_label As String, ByVal v_color As PaletteForLabels, ByVal v_size As Integer)
        Dim local_brush As SolidBrush
        Dim local_font As Font
        Dim local_forecolour As System.Drawing.Color
        Dim local_fontstyle As System.Drawing.FontStyle

        Select Case v_color
            Case PaletteForLabels.TextOnBlack : local_forecolour = System.Drawing.Color.White : local_fontstyle = FontStyle.Regular
            Case PaletteForLabels.TextOnWhite, PaletteForLabels.TextOnBoard : local_forecolour = System.Drawing.Color.Black : local_fontstyle = FontStyle.Regular
            Case PaletteForLabels.InobtrusiveOnBoard : local_forecolour = System.Drawing.Color.Wheat : local_fontstyle = FontStyle.Regular
            Case Else : local_forecolour = System.Drawing.Color.Red : local_fontstyle = FontStyle.Bold
        End Select

        local_brush = New SolidBrush(local_forecolour)
        ' Font and brush are made on every call and disposed below, so repeated labels do not hold
        ' on to GDI handles.
        local_font = New Font("System", v_size, local_fontstyle)

        GobanGraphics.DrawString(v_label, local_font, local_brush, Xpx, Ypx)

        local_font.Dispose()
        local_brush.Dispose()

    End Sub

    Sub DrawLabel(ByVal Xgm As Short, ByVal Ygm As Short, ByVal v_label As String, ByVal v_color As PaletteForLabels)
        Dim local_Xhalfoffset As Integer ' Careful: scale not 1 for these variables.
        Dim local_Yhalfoffset As Integer

        local_Xhalfoffset = CInt(FontOffset * 1.3)
        ' Single-character labels are narrower, so a smaller left shift keeps them centred on the
        ' point.
        If Len(v_label) < 2 Then
            local_Xhalfoffset = CInt(FontOffset * 0.7)
        End If
        local_Yhalfoffset = CInt(FontOffset)
        DrawLabel(Xgm2px(Xgm) - local_Xhalfoffset, Ygm2px(Ygm) - local_Yhalfoffset, v_label, v_color, FontSize)

    End Sub

    Sub DrawLabel(ByVal Xgm As Short, ByVal Ygm As Short, ByVal v_label As String)
        ' The palette follows what lies on the point, so the text contrasts with the stone or the
        ' board under it.
        DrawLabel(Xgm, Ygm, v_label, ContrastPalette(Board(Xgm, Ygm)))

    End Sub


End Class
