' Holds the main window of a board display program as a Windows Forms form: designer-created
' menus, buttons, panels, timers and picture boxes, plus drawing flags, colour tables and fields
' for ko, markup mode and search text. The constructor first runs the designer setup. It then
' builds two off-screen bitmaps, each with its own Graphics object: a fixed square one for the
' main board and one matching the mini board picture box. Drawing can therefore go to memory
' rather than straight to the controls. Comment-change reaction is enabled only after all of this
' is in place.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.XML
Imports System.Math
Imports System.io.IsolatedStorage
Partial Public Class Kaya
Inherits System.Windows.Forms.Form

#Region " Vars "

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Public CurrentOffsetXpx As Integer
    Public CurrentOffsetYpx As Integer

    ''' <summary>
    ''' Public drawing switches; the first two start False by default, while the view switch below
    ''' starts True.
    ''' </summary>
    Public DrawStone_Ukaz As Boolean

    Public DrawMoveNumber_Ukaz As Boolean

    Public DrawView_Ukaz As Boolean = True

    ''' <summary>
    ''' Public tuning value, defaulting to 0.67 as a Single.
    ''' </summary>
    Public CenterMoveThreshold As Single = 0.67F


    ''' <summary>
    ''' Each Graphics object is bound to the matching bitmap below, so anything drawn through it
    ''' lands in that bitmap rather than on screen.
    ''' </summary>
    Dim GobanGraphics As Graphics
    Dim MiniGobanGraphics As Graphics
    Dim GobanBitmap4PPC As Bitmap
    Dim MiniGobanBitmap4PPC As Bitmap
    ''' <summary>
    ''' Side length in pixels of the square main board bitmap; New builds a 240 by 240 image from
    ''' it.
    ''' </summary>
    Const InteriorWidth As Integer = 240
    Private SomeImage As Image
    Private LastDrawnSituation As Integer
    Private ReactToCommentChange As Boolean = False 'jestli ma prerysowanki reagovat na komentar
    ''' <summary>
    ''' Both start at zero until code elsewhere assigns them.
    ''' </summary>
    Private BorderWidth As Integer = 0, BorderHeight As Integer = 0
    Private Xmb_gm, Ymb_gm As Single
    Private Xmb_gm_2, Ymb_gm_2 As Integer
    ''' <summary>
    ''' Parallel to ContrastColors: the entry at each index is paired with the entry at the same
    ''' index there. For example, index 1 pairs Black with White, and index 2 pairs White with
    ''' Black.
    ''' </summary>
    Public ElementColors As Color() = New Color() {LineColor, Color.Black, Color.White, HoshiColor}
    Public ContrastColors As Color() = New Color() {Color.Black, Color.White, Color.Black, Color.Black}
    ''' <summary>
    ''' Three entries against four colours above, so only indexes 0 to 2 have a palette.
    ''' </summary>
    Public ContrastPalette As PaletteForLabels() = New PaletteForLabels() {PaletteForLabels.TextOnBoard, PaletteForLabels.TextOnBlack, PaletteForLabels.TextOnWhite}
    ''' <summary>
    ''' Default label font size 10 with a text offset of 8.0.
    ''' </summary>
    Dim FontSize As Integer = 10, FontOffset As Single = 8.0F

#End Region

    Sub New()

        MyBase.New()

        'Tento call je wżadyny pro Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        GobanBitmap4PPC = New Bitmap(InteriorWidth, InteriorWidth)
        ' Must come after the bitmap is created, since Graphics.FromImage needs an existing image
        ' to draw into.
        GobanGraphics = Graphics.FromImage(GobanBitmap4PPC)
        ' Reads MiniGoban's size, so it depends on InitializeComponent having already created that
        ' picture box; moving it earlier would fail on a missing control.
        MiniGobanBitmap4PPC = New Bitmap(MiniGoban.Size.Width, MiniGoban.Size.Height)
        MiniGobanGraphics = Graphics.FromImage(MiniGobanBitmap4PPC)

        ' Set last so that anything reacting to comment changes during the designer setup above
        ' still sees the initial False.
        ReactToCommentChange = True
    End Sub

    ''' <summary>
    ''' Passes the disposing flag straight to the base Form, which releases its child controls.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents miSave As System.Windows.Forms.MenuItem
    Friend WithEvents btnUnravelEnd As System.Windows.Forms.Button
    Friend WithEvents btnFwd As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnUnravelStart As System.Windows.Forms.Button
    Friend WithEvents miAdjustStone As System.Windows.Forms.MenuItem
    Friend WithEvents btnBigger As System.Windows.Forms.Button
    Friend WithEvents miViewCurrentMove As System.Windows.Forms.MenuItem
    Friend WithEvents TimerReplay As System.Windows.Forms.Timer
    Friend WithEvents msepFile1 As System.Windows.Forms.MenuItem
    Friend WithEvents msepMove1 As System.Windows.Forms.MenuItem
    Friend WithEvents msepMove2 As System.Windows.Forms.MenuItem
    Friend WithEvents msepMode1 As System.Windows.Forms.MenuItem
    Friend WithEvents menuView As System.Windows.Forms.MenuItem
    Friend WithEvents msepView1 As System.Windows.Forms.MenuItem
    Friend WithEvents miZoomIn As System.Windows.Forms.MenuItem
    Friend WithEvents miZoomOut As System.Windows.Forms.MenuItem
    Friend WithEvents miZoomWhole As System.Windows.Forms.MenuItem
    Friend WithEvents miZoom9 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlBlack As System.Windows.Forms.Panel
    Friend WithEvents pnlWhite As System.Windows.Forms.Panel
    Friend WithEvents miNewGame As System.Windows.Forms.MenuItem
    Friend WithEvents miLoad As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkHO As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkBM As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkTE As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkIT As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkDO As System.Windows.Forms.MenuItem
    Friend WithEvents msepMark1 As System.Windows.Forms.MenuItem
    Friend WithEvents btnMarkBM As System.Windows.Forms.Button
    Friend WithEvents miBuildMode As System.Windows.Forms.MenuItem
    Friend WithEvents miMarkAs As System.Windows.Forms.MenuItem
    Friend WithEvents miStartClock As System.Windows.Forms.MenuItem
    Friend WithEvents miIndividualTimes As System.Windows.Forms.MenuItem
    Friend WithEvents miGameOptions As System.Windows.Forms.MenuItem
    Friend WithEvents btnMarkHO As System.Windows.Forms.PictureBox
    Friend WithEvents btnMarkHO_1 As System.Windows.Forms.PictureBox
    Friend WithEvents miSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents msepFile2 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlLeftButtons As System.Windows.Forms.Panel
    Friend WithEvents miDiscover As System.Windows.Forms.MenuItem
    Friend WithEvents menuReview As System.Windows.Forms.MenuItem
    Friend WithEvents msepPlay0 As System.Windows.Forms.MenuItem
    Friend WithEvents msepView2 As System.Windows.Forms.MenuItem
    Friend WithEvents miGotoHO As System.Windows.Forms.MenuItem
    Friend WithEvents miGotoAnno As System.Windows.Forms.MenuItem
    Friend WithEvents miGotoMove As System.Windows.Forms.MenuItem
    Friend WithEvents miGotoStart As System.Windows.Forms.MenuItem
    Friend WithEvents miGotoEnd As System.Windows.Forms.MenuItem
    Friend WithEvents miGotoComment As System.Windows.Forms.MenuItem

    Friend WithEvents lblTime1 As System.Windows.Forms.Label
    Friend WithEvents lblTime2 As System.Windows.Forms.Label
    ''' <summary>
    ''' Main board picture box; the 240-pixel bitmap built in New is the off-screen image for it.
    ''' </summary>
    Friend WithEvents Goban As System.Windows.Forms.PictureBox
    Friend WithEvents menuFile As System.Windows.Forms.MenuItem
    Friend WithEvents menuMove As System.Windows.Forms.MenuItem
    Friend WithEvents miUndo As System.Windows.Forms.MenuItem
    Friend WithEvents miPass As System.Windows.Forms.MenuItem
    Friend WithEvents miComment As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Its size at construction fixes the size of MiniGobanBitmap4PPC; later resizing does not
    ''' rebuild that bitmap here.
    ''' </summary>
    Friend WithEvents MiniGoban As System.Windows.Forms.PictureBox
    Friend WithEvents menuInfo As System.Windows.Forms.MenuItem
    Friend WithEvents miAbout As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents miRecordMode As System.Windows.Forms.MenuItem
    Friend WithEvents miUnravelMode As System.Windows.Forms.MenuItem
    Friend WithEvents miTakeKo As System.Windows.Forms.MenuItem
    Friend WithEvents miViewLastView As System.Windows.Forms.MenuItem
    Friend WithEvents miViewKo As System.Windows.Forms.MenuItem
    Friend WithEvents miForgottenMove As System.Windows.Forms.MenuItem
#Region " Implementation "

    ''' <summary>
    ''' Starts False for every new form.
    ''' </summary>
    Private AlreadyTwice As Boolean = False
    Private Attacker As [Global].FieldType, Defender As [Global].FieldType
    ''' <summary>
    ''' Starts at None, so no ko is held when the form opens.
    ''' </summary>
    Private KoState As KoState_ = KoState_.None
    Private MinXgm, MinYgm, MaxXgm, MaxYgm As Short
    ''' <summary>
    ''' Three fixed menu captions kept in one array so a caption can be chosen by position; position
    ''' 0 is the text used when nothing is remembered.
    ''' </summary>
    Private miViewKo_Text() As String = New String() {"(No ko remembered)", "Center on ko", "Center on ko threat"}

    Private ViewKoText As ViewKoText_
    Private SearchString As String


    ''' <summary>
    ''' Current markup mode, left at the enum's default value until assigned.
    ''' </summary>
    Private MarkMode As Markup_

#End Region
End Class
