Partial Class AllOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Tabcontrol1 As System.Windows.Forms.TabControl
    Friend WithEvents tabpgPlayers As System.Windows.Forms.TabPage
    Friend WithEvents tabpgGame As System.Windows.Forms.TabPage
    Friend WithEvents tabpgFile As System.Windows.Forms.TabPage
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents cbxPB As System.Windows.Forms.ComboBox
    Public WithEvents cbxBR As System.Windows.Forms.ComboBox
    Public WithEvents cbxPW As System.Windows.Forms.ComboBox
    Public WithEvents lblB As System.Windows.Forms.Label
    Public WithEvents lblW As System.Windows.Forms.Label
    Friend WithEvents btnCancel1 As System.Windows.Forms.Button
    Friend WithEvents btnOK1 As System.Windows.Forms.Button
    Public WithEvents cbxSZ As System.Windows.Forms.ComboBox
    Public WithEvents lblSZ As System.Windows.Forms.Label
    Public WithEvents cbxRU As System.Windows.Forms.ComboBox
    Public WithEvents lblRU As System.Windows.Forms.Label
    Public WithEvents lblHA As System.Windows.Forms.Label
    Public WithEvents cbxHA As System.Windows.Forms.ComboBox
    Public WithEvents cbxKM As System.Windows.Forms.ComboBox
    Public WithEvents lblKM As System.Windows.Forms.Label
    Public WithEvents cbxOT As System.Windows.Forms.ComboBox
    Public WithEvents lblTM As System.Windows.Forms.Label
    Public WithEvents cbxTM As System.Windows.Forms.ComboBox
    Public WithEvents lblOT As System.Windows.Forms.Label
    Public WithEvents lblGN As System.Windows.Forms.Label
    Friend WithEvents tbGN As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel2 As System.Windows.Forms.Button
    Friend WithEvents btnOK2 As System.Windows.Forms.Button
    Friend WithEvents lbl2Write As System.Windows.Forms.Label
    Friend WithEvents cb2Time As System.Windows.Forms.CheckBox
    Friend WithEvents cb2MoveProps As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Public WithEvents lblBR As System.Windows.Forms.Label
    Public WithEvents cbxBR_kdp As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel3 As System.Windows.Forms.Button
    Friend WithEvents btnOK3 As System.Windows.Forms.Button
    Public WithEvents cbxWR_kdp As System.Windows.Forms.ComboBox
    Public WithEvents cbxWR As System.Windows.Forms.ComboBox
    Public WithEvents lblWR As System.Windows.Forms.Label
    Friend WithEvents tabpgMore As System.Windows.Forms.TabPage
    Friend WithEvents tbGC As System.Windows.Forms.TextBox
    Public WithEvents lblGC As System.Windows.Forms.Label
    Friend WithEvents lblEV As System.Windows.Forms.Label
    Friend WithEvents cbxEV As System.Windows.Forms.ComboBox
    Friend WithEvents cbxRO As System.Windows.Forms.ComboBox
    Friend WithEvents lblRO As System.Windows.Forms.Label
    Friend WithEvents lblPC As System.Windows.Forms.Label
    Friend WithEvents cbxPC As System.Windows.Forms.ComboBox
    Friend WithEvents lblDT As System.Windows.Forms.Label
    Friend WithEvents cbxDT As System.Windows.Forms.ComboBox
    Friend WithEvents cbxRE As System.Windows.Forms.ComboBox
    Public WithEvents lblRE As System.Windows.Forms.Label
    Public WithEvents cbxUS As System.Windows.Forms.ComboBox
    Public WithEvents lblUS As System.Windows.Forms.Label
    Friend WithEvents lblFina As System.Windows.Forms.Label
    Friend WithEvents tbFina As System.Windows.Forms.TextBox
    Friend WithEvents tbDir As System.Windows.Forms.TextBox
    Friend WithEvents lblDir As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AllOptions))
        Me.Tabcontrol1 = New System.Windows.Forms.TabControl
        Me.tabpgPlayers = New System.Windows.Forms.TabPage
        Me.cbxBR_kdp = New System.Windows.Forms.ComboBox
        Me.lblBR = New System.Windows.Forms.Label
        Me.lblB = New System.Windows.Forms.Label
        Me.lblW = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.cbxPB = New System.Windows.Forms.ComboBox
        Me.cbxBR = New System.Windows.Forms.ComboBox
        Me.cbxPW = New System.Windows.Forms.ComboBox
        Me.cbxWR_kdp = New System.Windows.Forms.ComboBox
        Me.cbxWR = New System.Windows.Forms.ComboBox
        Me.lblWR = New System.Windows.Forms.Label
        Me.cbxUS = New System.Windows.Forms.ComboBox
        Me.lblUS = New System.Windows.Forms.Label
        Me.tabpgGame = New System.Windows.Forms.TabPage
        Me.cbxRE = New System.Windows.Forms.ComboBox
        Me.tbGN = New System.Windows.Forms.TextBox
        Me.lblGN = New System.Windows.Forms.Label
        Me.btnCancel1 = New System.Windows.Forms.Button
        Me.btnOK1 = New System.Windows.Forms.Button
        Me.cbxSZ = New System.Windows.Forms.ComboBox
        Me.lblSZ = New System.Windows.Forms.Label
        Me.cbxRU = New System.Windows.Forms.ComboBox
        Me.lblRU = New System.Windows.Forms.Label
        Me.lblHA = New System.Windows.Forms.Label
        Me.cbxHA = New System.Windows.Forms.ComboBox
        Me.cbxKM = New System.Windows.Forms.ComboBox
        Me.lblKM = New System.Windows.Forms.Label
        Me.cbxOT = New System.Windows.Forms.ComboBox
        Me.lblTM = New System.Windows.Forms.Label
        Me.cbxTM = New System.Windows.Forms.ComboBox
        Me.lblOT = New System.Windows.Forms.Label
        Me.lblRE = New System.Windows.Forms.Label
        Me.tabpgMore = New System.Windows.Forms.TabPage
        Me.cbxEV = New System.Windows.Forms.ComboBox
        Me.lblEV = New System.Windows.Forms.Label
        Me.tbGC = New System.Windows.Forms.TextBox
        Me.lblGC = New System.Windows.Forms.Label
        Me.btnCancel3 = New System.Windows.Forms.Button
        Me.btnOK3 = New System.Windows.Forms.Button
        Me.cbxRO = New System.Windows.Forms.ComboBox
        Me.lblRO = New System.Windows.Forms.Label
        Me.lblPC = New System.Windows.Forms.Label
        Me.cbxPC = New System.Windows.Forms.ComboBox
        Me.lblDT = New System.Windows.Forms.Label
        Me.cbxDT = New System.Windows.Forms.ComboBox
        Me.tabpgFile = New System.Windows.Forms.TabPage
        Me.tbFina = New System.Windows.Forms.TextBox
        Me.lblFina = New System.Windows.Forms.Label
        Me.cb2MoveProps = New System.Windows.Forms.CheckBox
        Me.cb2Time = New System.Windows.Forms.CheckBox
        Me.lbl2Write = New System.Windows.Forms.Label
        Me.btnCancel2 = New System.Windows.Forms.Button
        Me.btnOK2 = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.tbDir = New System.Windows.Forms.TextBox
        Me.lblDir = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        '
        'Tabcontrol1
        '
        Me.Tabcontrol1.Controls.Add(Me.tabpgPlayers)
        Me.Tabcontrol1.Controls.Add(Me.tabpgGame)
        Me.Tabcontrol1.Controls.Add(Me.tabpgMore)
        Me.Tabcontrol1.Controls.Add(Me.tabpgFile)
        Me.Tabcontrol1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Tabcontrol1.SelectedIndex = 0
        Me.Tabcontrol1.Size = New System.Drawing.Size(240, 272)
        '
        'tabpgPlayers
        '
        Me.tabpgPlayers.Controls.Add(Me.cbxBR_kdp)
        Me.tabpgPlayers.Controls.Add(Me.lblBR)
        Me.tabpgPlayers.Controls.Add(Me.lblB)
        Me.tabpgPlayers.Controls.Add(Me.lblW)
        Me.tabpgPlayers.Controls.Add(Me.btnCancel)
        Me.tabpgPlayers.Controls.Add(Me.btnOK)
        Me.tabpgPlayers.Controls.Add(Me.cbxPB)
        Me.tabpgPlayers.Controls.Add(Me.cbxBR)
        Me.tabpgPlayers.Controls.Add(Me.cbxPW)
        Me.tabpgPlayers.Controls.Add(Me.cbxWR_kdp)
        Me.tabpgPlayers.Controls.Add(Me.cbxWR)
        Me.tabpgPlayers.Controls.Add(Me.lblWR)
        Me.tabpgPlayers.Controls.Add(Me.cbxUS)
        Me.tabpgPlayers.Controls.Add(Me.lblUS)
        Me.tabpgPlayers.Location = New System.Drawing.Point(4, 4)
        Me.tabpgPlayers.Size = New System.Drawing.Size(232, 245)
        Me.tabpgPlayers.Text = "Players"
        '
        'cbxBR_kdp
        '
        Me.cbxBR_kdp.Items.Add("p")
        Me.cbxBR_kdp.Items.Add("d")
        Me.cbxBR_kdp.Items.Add("d*")
        Me.cbxBR_kdp.Items.Add("d?")
        Me.cbxBR_kdp.Items.Add("k")
        Me.cbxBR_kdp.Items.Add("k*")
        Me.cbxBR_kdp.Items.Add("k?")
        Me.cbxBR_kdp.Location = New System.Drawing.Point(128, 26)
        Me.cbxBR_kdp.Size = New System.Drawing.Size(64, 22)
        '
        'lblBR
        '
        Me.lblBR.Location = New System.Drawing.Point(0, 28)
        Me.lblBR.Size = New System.Drawing.Size(50, 16)
        Me.lblBR.Text = "Rank:"
        '
        'lblB
        '
        Me.lblB.Location = New System.Drawing.Point(0, 2)
        Me.lblB.Size = New System.Drawing.Size(48, 16)
        Me.lblB.Text = "Black:"
        '
        'lblW
        '
        Me.lblW.Location = New System.Drawing.Point(0, 68)
        Me.lblW.Size = New System.Drawing.Size(50, 16)
        Me.lblW.Text = "White:"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(72, 172)
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(0, 172)
        Me.btnOK.Size = New System.Drawing.Size(56, 24)
        Me.btnOK.Text = "OK"
        '
        'cbxPB
        '
        Me.cbxPB.Items.Add("<owner>")
        Me.cbxPB.Items.Add("<other>")
        Me.cbxPB.Location = New System.Drawing.Point(56, 0)
        Me.cbxPB.Size = New System.Drawing.Size(176, 22)
        '
        'cbxBR
        '
        Me.cbxBR.Items.Add("NR")
        Me.cbxBR.Items.Add("1")
        Me.cbxBR.Items.Add("2")
        Me.cbxBR.Items.Add("3")
        Me.cbxBR.Items.Add("4")
        Me.cbxBR.Items.Add("5")
        Me.cbxBR.Items.Add("6")
        Me.cbxBR.Items.Add("7")
        Me.cbxBR.Items.Add("8")
        Me.cbxBR.Items.Add("9")
        Me.cbxBR.Items.Add("10")
        Me.cbxBR.Items.Add("11")
        Me.cbxBR.Items.Add("12")
        Me.cbxBR.Items.Add("13")
        Me.cbxBR.Items.Add("14")
        Me.cbxBR.Items.Add("15")
        Me.cbxBR.Items.Add("16")
        Me.cbxBR.Items.Add("17")
        Me.cbxBR.Items.Add("18")
        Me.cbxBR.Items.Add("19")
        Me.cbxBR.Items.Add("20")
        Me.cbxBR.Items.Add("21")
        Me.cbxBR.Items.Add("22")
        Me.cbxBR.Items.Add("23")
        Me.cbxBR.Items.Add("24")
        Me.cbxBR.Items.Add("25")
        Me.cbxBR.Items.Add("26")
        Me.cbxBR.Items.Add("27")
        Me.cbxBR.Items.Add("28")
        Me.cbxBR.Items.Add("29")
        Me.cbxBR.Items.Add("30")
        Me.cbxBR.Items.Add("<other>")
        Me.cbxBR.Location = New System.Drawing.Point(56, 26)
        Me.cbxBR.Size = New System.Drawing.Size(64, 22)
        '
        'cbxPW
        '
        Me.cbxPW.Items.Add("<owner>")
        Me.cbxPW.Items.Add("<other>")
        Me.cbxPW.Location = New System.Drawing.Point(56, 66)
        Me.cbxPW.Size = New System.Drawing.Size(176, 22)
        '
        'cbxWR_kdp
        '
        Me.cbxWR_kdp.Items.Add("p")
        Me.cbxWR_kdp.Items.Add("d")
        Me.cbxWR_kdp.Items.Add("d*")
        Me.cbxWR_kdp.Items.Add("d?")
        Me.cbxWR_kdp.Items.Add("k")
        Me.cbxWR_kdp.Items.Add("k*")
        Me.cbxWR_kdp.Items.Add("k?")
        Me.cbxWR_kdp.Location = New System.Drawing.Point(128, 92)
        Me.cbxWR_kdp.Size = New System.Drawing.Size(64, 22)
        '
        'cbxWR
        '
        Me.cbxWR.Items.Add("NR")
        Me.cbxWR.Items.Add("1")
        Me.cbxWR.Items.Add("2")
        Me.cbxWR.Items.Add("3")
        Me.cbxWR.Items.Add("4")
        Me.cbxWR.Items.Add("5")
        Me.cbxWR.Items.Add("6")
        Me.cbxWR.Items.Add("7")
        Me.cbxWR.Items.Add("8")
        Me.cbxWR.Items.Add("9")
        Me.cbxWR.Items.Add("10")
        Me.cbxWR.Items.Add("11")
        Me.cbxWR.Items.Add("12")
        Me.cbxWR.Items.Add("13")
        Me.cbxWR.Items.Add("14")
        Me.cbxWR.Items.Add("15")
        Me.cbxWR.Items.Add("16")
        Me.cbxWR.Items.Add("17")
        Me.cbxWR.Items.Add("18")
        Me.cbxWR.Items.Add("19")
        Me.cbxWR.Items.Add("20")
        Me.cbxWR.Items.Add("21")
        Me.cbxWR.Items.Add("22")
        Me.cbxWR.Items.Add("23")
        Me.cbxWR.Items.Add("24")
        Me.cbxWR.Items.Add("25")
        Me.cbxWR.Items.Add("26")
        Me.cbxWR.Items.Add("27")
        Me.cbxWR.Items.Add("28")
        Me.cbxWR.Items.Add("29")
        Me.cbxWR.Items.Add("30")
        Me.cbxWR.Items.Add("<other>")
        Me.cbxWR.Location = New System.Drawing.Point(56, 92)
        Me.cbxWR.Size = New System.Drawing.Size(64, 22)
        '
        'lblWR
        '
        Me.lblWR.Location = New System.Drawing.Point(0, 94)
        Me.lblWR.Size = New System.Drawing.Size(50, 16)
        Me.lblWR.Text = "Rank:"
        '
        'cbxUS
        '
        Me.cbxUS.Items.Add("both players")
        Me.cbxUS.Items.Add("<owner>")
        Me.cbxUS.Items.Add("<other>")
        Me.cbxUS.Location = New System.Drawing.Point(56, 132)
        Me.cbxUS.Size = New System.Drawing.Size(176, 22)
        '
        'lblUS
        '
        Me.lblUS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblUS.Location = New System.Drawing.Point(0, 134)
        Me.lblUS.Size = New System.Drawing.Size(50, 16)
        Me.lblUS.Text = "Recorder:"
        '
        'tabpgGame
        '
        Me.tabpgGame.Controls.Add(Me.cbxRE)
        Me.tabpgGame.Controls.Add(Me.tbGN)
        Me.tabpgGame.Controls.Add(Me.lblGN)
        Me.tabpgGame.Controls.Add(Me.btnCancel1)
        Me.tabpgGame.Controls.Add(Me.btnOK1)
        Me.tabpgGame.Controls.Add(Me.cbxSZ)
        Me.tabpgGame.Controls.Add(Me.lblSZ)
        Me.tabpgGame.Controls.Add(Me.cbxRU)
        Me.tabpgGame.Controls.Add(Me.lblRU)
        Me.tabpgGame.Controls.Add(Me.lblHA)
        Me.tabpgGame.Controls.Add(Me.cbxHA)
        Me.tabpgGame.Controls.Add(Me.cbxKM)
        Me.tabpgGame.Controls.Add(Me.lblKM)
        Me.tabpgGame.Controls.Add(Me.cbxOT)
        Me.tabpgGame.Controls.Add(Me.lblTM)
        Me.tabpgGame.Controls.Add(Me.cbxTM)
        Me.tabpgGame.Controls.Add(Me.lblOT)
        Me.tabpgGame.Controls.Add(Me.lblRE)
        Me.tabpgGame.Location = New System.Drawing.Point(4, 4)
        Me.tabpgGame.Size = New System.Drawing.Size(232, 245)
        Me.tabpgGame.Text = "Game"
        '
        'cbxRE
        '
        Me.cbxRE.Items.Add("B+")
        Me.cbxRE.Items.Add("W+")
        Me.cbxRE.Items.Add("Draw")
        Me.cbxRE.Items.Add("B+R")
        Me.cbxRE.Items.Add("W+R")
        Me.cbxRE.Items.Add("B+T")
        Me.cbxRE.Items.Add("W+T")
        Me.cbxRE.Items.Add("B+F")
        Me.cbxRE.Items.Add("W+F")
        Me.cbxRE.Items.Add("Void")
        Me.cbxRE.Items.Add("?")
        Me.cbxRE.Items.Add("<other>")
        Me.cbxRE.Location = New System.Drawing.Point(171, 86)
        Me.cbxRE.Size = New System.Drawing.Size(64, 22)
        '
        'tbGN
        '
        Me.tbGN.Location = New System.Drawing.Point(50, 0)
        Me.tbGN.Size = New System.Drawing.Size(182, 22)
        Me.tbGN.Text = "<enter game name>"
        '
        'lblGN
        '
        Me.lblGN.Location = New System.Drawing.Point(0, 2)
        Me.lblGN.Size = New System.Drawing.Size(48, 16)
        Me.lblGN.Text = "Name:"
        '
        'btnCancel1
        '
        Me.btnCancel1.Location = New System.Drawing.Point(75, 188)
        Me.btnCancel1.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel1.Text = "Cancel"
        '
        'btnOK1
        '
        Me.btnOK1.Location = New System.Drawing.Point(3, 188)
        Me.btnOK1.Size = New System.Drawing.Size(56, 24)
        Me.btnOK1.Text = "OK"
        '
        'cbxSZ
        '
        Me.cbxSZ.Items.Add("19")
        Me.cbxSZ.Items.Add("13")
        Me.cbxSZ.Items.Add("9")
        Me.cbxSZ.Items.Add("7")
        Me.cbxSZ.Items.Add("6")
        Me.cbxSZ.Items.Add("<other>")
        Me.cbxSZ.Location = New System.Drawing.Point(50, 28)
        Me.cbxSZ.Size = New System.Drawing.Size(48, 22)
        '
        'lblSZ
        '
        Me.lblSZ.Enabled = False
        Me.lblSZ.Location = New System.Drawing.Point(0, 30)
        Me.lblSZ.Size = New System.Drawing.Size(48, 16)
        Me.lblSZ.Text = "Size:"
        '
        'cbxRU
        '
        Me.cbxRU.Items.Add("AGA")
        Me.cbxRU.Items.Add("GOE")
        Me.cbxRU.Items.Add("Japanese")
        Me.cbxRU.Items.Add("NZ")
        Me.cbxRU.Items.Add("1-eyed")
        Me.cbxRU.Location = New System.Drawing.Point(171, 28)
        Me.cbxRU.Size = New System.Drawing.Size(64, 22)
        '
        'lblRU
        '
        Me.lblRU.Location = New System.Drawing.Point(107, 30)
        Me.lblRU.Size = New System.Drawing.Size(64, 16)
        Me.lblRU.Text = "Rules:"
        '
        'lblHA
        '
        Me.lblHA.Location = New System.Drawing.Point(107, 60)
        Me.lblHA.Size = New System.Drawing.Size(64, 16)
        Me.lblHA.Text = "Handicap:"
        '
        'cbxHA
        '
        Me.cbxHA.Items.Add("0")
        Me.cbxHA.Items.Add("2")
        Me.cbxHA.Items.Add("3")
        Me.cbxHA.Items.Add("4")
        Me.cbxHA.Items.Add("5")
        Me.cbxHA.Items.Add("6")
        Me.cbxHA.Items.Add("7")
        Me.cbxHA.Items.Add("8")
        Me.cbxHA.Items.Add("9")
        Me.cbxHA.Location = New System.Drawing.Point(171, 58)
        Me.cbxHA.Size = New System.Drawing.Size(64, 22)
        '
        'cbxKM
        '
        Me.cbxKM.Items.Add("0.5")
        Me.cbxKM.Items.Add("5.5")
        Me.cbxKM.Items.Add("6.5")
        Me.cbxKM.Items.Add("<other>")
        Me.cbxKM.Location = New System.Drawing.Point(50, 60)
        Me.cbxKM.Size = New System.Drawing.Size(48, 22)
        '
        'lblKM
        '
        Me.lblKM.Location = New System.Drawing.Point(0, 60)
        Me.lblKM.Size = New System.Drawing.Size(48, 16)
        Me.lblKM.Text = "Komi:"
        '
        'cbxOT
        '
        Me.cbxOT.Items.Add("10 mv/5'")
        Me.cbxOT.Items.Add("15 mv/5'")
        Me.cbxOT.Items.Add("20 mv/5'")
        Me.cbxOT.Items.Add("25 mv/5'")
        Me.cbxOT.Items.Add("1 mv/10""")
        Me.cbxOT.Items.Add("1 mv/15""")
        Me.cbxOT.Items.Add("1 mv/20""")
        Me.cbxOT.Items.Add("1 mv/30""")
        Me.cbxOT.Items.Add("<other>")
        Me.cbxOT.Location = New System.Drawing.Point(171, 126)
        Me.cbxOT.Size = New System.Drawing.Size(64, 22)
        '
        'lblTM
        '
        Me.lblTM.Location = New System.Drawing.Point(0, 128)
        Me.lblTM.Size = New System.Drawing.Size(48, 16)
        Me.lblTM.Text = "Time:"
        '
        'cbxTM
        '
        Me.cbxTM.Items.Add("unlimited")
        Me.cbxTM.Items.Add("15")
        Me.cbxTM.Items.Add("20")
        Me.cbxTM.Items.Add("25")
        Me.cbxTM.Items.Add("30")
        Me.cbxTM.Items.Add("35")
        Me.cbxTM.Items.Add("40")
        Me.cbxTM.Items.Add("45")
        Me.cbxTM.Items.Add("50")
        Me.cbxTM.Items.Add("60")
        Me.cbxTM.Items.Add("90")
        Me.cbxTM.Items.Add("<other>")
        Me.cbxTM.Location = New System.Drawing.Point(48, 126)
        Me.cbxTM.Size = New System.Drawing.Size(48, 22)
        '
        'lblOT
        '
        Me.lblOT.Location = New System.Drawing.Point(107, 128)
        Me.lblOT.Size = New System.Drawing.Size(64, 16)
        Me.lblOT.Text = "Byoyomi:"
        '
        'lblRE
        '
        Me.lblRE.Location = New System.Drawing.Point(107, 88)
        Me.lblRE.Size = New System.Drawing.Size(48, 16)
        Me.lblRE.Text = "Result:"
        '
        'tabpgMore
        '
        Me.tabpgMore.Controls.Add(Me.cbxEV)
        Me.tabpgMore.Controls.Add(Me.lblEV)
        Me.tabpgMore.Controls.Add(Me.tbGC)
        Me.tabpgMore.Controls.Add(Me.lblGC)
        Me.tabpgMore.Controls.Add(Me.btnCancel3)
        Me.tabpgMore.Controls.Add(Me.btnOK3)
        Me.tabpgMore.Controls.Add(Me.cbxRO)
        Me.tabpgMore.Controls.Add(Me.lblRO)
        Me.tabpgMore.Controls.Add(Me.lblPC)
        Me.tabpgMore.Controls.Add(Me.cbxPC)
        Me.tabpgMore.Controls.Add(Me.lblDT)
        Me.tabpgMore.Controls.Add(Me.cbxDT)
        Me.tabpgMore.Location = New System.Drawing.Point(4, 4)
        Me.tabpgMore.Size = New System.Drawing.Size(232, 245)
        Me.tabpgMore.Text = "Event"
        '
        'cbxEV
        '
        Me.cbxEV.Items.Add("US Go Congress")
        Me.cbxEV.Items.Add("<other>")
        Me.cbxEV.Location = New System.Drawing.Point(48, 0)
        Me.cbxEV.Size = New System.Drawing.Size(184, 22)
        '
        'lblEV
        '
        Me.lblEV.Location = New System.Drawing.Point(0, 4)
        Me.lblEV.Size = New System.Drawing.Size(48, 14)
        Me.lblEV.Text = "Event:"
        '
        'tbGC
        '
        Me.tbGC.Location = New System.Drawing.Point(0, 98)
        Me.tbGC.Multiline = True
        Me.tbGC.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbGC.Size = New System.Drawing.Size(232, 80)
        Me.tbGC.Text = "<enter comment>"
        '
        'lblGC
        '
        Me.lblGC.Location = New System.Drawing.Point(0, 82)
        Me.lblGC.Size = New System.Drawing.Size(72, 16)
        Me.lblGC.Text = "Comment:"
        '
        'btnCancel3
        '
        Me.btnCancel3.Location = New System.Drawing.Point(80, 188)
        Me.btnCancel3.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel3.Text = "Cancel"
        '
        'btnOK3
        '
        Me.btnOK3.Location = New System.Drawing.Point(8, 188)
        Me.btnOK3.Size = New System.Drawing.Size(56, 24)
        Me.btnOK3.Text = "OK"
        '
        'cbxRO
        '
        Me.cbxRO.Items.Add("1")
        Me.cbxRO.Items.Add("2")
        Me.cbxRO.Items.Add("3")
        Me.cbxRO.Items.Add("4")
        Me.cbxRO.Items.Add("5")
        Me.cbxRO.Items.Add("6")
        Me.cbxRO.Items.Add("7")
        Me.cbxRO.Items.Add("8")
        Me.cbxRO.Items.Add("9")
        Me.cbxRO.Items.Add("0")
        Me.cbxRO.Items.Add("10")
        Me.cbxRO.Items.Add("11")
        Me.cbxRO.Items.Add("12")
        Me.cbxRO.Items.Add("13")
        Me.cbxRO.Items.Add("14")
        Me.cbxRO.Items.Add("15")
        Me.cbxRO.Items.Add("16")
        Me.cbxRO.Items.Add("17")
        Me.cbxRO.Items.Add("18")
        Me.cbxRO.Items.Add("19")
        Me.cbxRO.Items.Add("20")
        Me.cbxRO.Items.Add("<other>")
        Me.cbxRO.Location = New System.Drawing.Point(48, 26)
        Me.cbxRO.Size = New System.Drawing.Size(48, 22)
        '
        'lblRO
        '
        Me.lblRO.Location = New System.Drawing.Point(0, 30)
        Me.lblRO.Size = New System.Drawing.Size(48, 14)
        Me.lblRO.Text = "Round:"
        '
        'lblPC
        '
        Me.lblPC.Location = New System.Drawing.Point(104, 30)
        Me.lblPC.Size = New System.Drawing.Size(48, 14)
        Me.lblPC.Text = "Place:"
        '
        'cbxPC
        '
        Me.cbxPC.Items.Add("Houston, TX")
        Me.cbxPC.Items.Add("<other>")
        Me.cbxPC.Location = New System.Drawing.Point(152, 26)
        Me.cbxPC.Size = New System.Drawing.Size(80, 22)
        '
        'lblDT
        '
        Me.lblDT.Location = New System.Drawing.Point(0, 58)
        Me.lblDT.Size = New System.Drawing.Size(48, 14)
        Me.lblDT.Text = "Date:"
        '
        'cbxDT
        '
        Me.cbxDT.Items.Add("<other>")
        Me.cbxDT.Location = New System.Drawing.Point(48, 54)
        Me.cbxDT.Size = New System.Drawing.Size(104, 22)
        '
        'tabpgFile
        '
        Me.tabpgFile.Controls.Add(Me.tbFina)
        Me.tabpgFile.Controls.Add(Me.lblFina)
        Me.tabpgFile.Controls.Add(Me.cb2MoveProps)
        Me.tabpgFile.Controls.Add(Me.cb2Time)
        Me.tabpgFile.Controls.Add(Me.lbl2Write)
        Me.tabpgFile.Controls.Add(Me.btnCancel2)
        Me.tabpgFile.Controls.Add(Me.btnOK2)
        Me.tabpgFile.Controls.Add(Me.CheckBox1)
        Me.tabpgFile.Controls.Add(Me.tbDir)
        Me.tabpgFile.Controls.Add(Me.lblDir)
        Me.tabpgFile.Location = New System.Drawing.Point(4, 4)
        Me.tabpgFile.Size = New System.Drawing.Size(232, 245)
        Me.tabpgFile.Text = "File"
        '
        'tbFina
        '
        Me.tbFina.Enabled = False
        Me.tbFina.Location = New System.Drawing.Point(0, 18)
        Me.tbFina.Size = New System.Drawing.Size(224, 22)
        Me.tbFina.Text = "TextBox1"
        '
        'lblFina
        '
        Me.lblFina.Location = New System.Drawing.Point(0, 2)
        Me.lblFina.Size = New System.Drawing.Size(168, 16)
        Me.lblFina.Text = "File Name:"
        '
        'cb2MoveProps
        '
        Me.cb2MoveProps.Location = New System.Drawing.Point(184, 216)
        Me.cb2MoveProps.Size = New System.Drawing.Size(208, 16)
        Me.cb2MoveProps.Text = "any other move properties"
        Me.cb2MoveProps.Visible = False
        '
        'cb2Time
        '
        Me.cb2Time.Location = New System.Drawing.Point(184, 168)
        Me.cb2Time.Size = New System.Drawing.Size(208, 16)
        Me.cb2Time.Text = "Time per move (BL[], WL[])"
        Me.cb2Time.Visible = False
        '
        'lbl2Write
        '
        Me.lbl2Write.Location = New System.Drawing.Point(176, 136)
        Me.lbl2Write.Size = New System.Drawing.Size(176, 16)
        Me.lbl2Write.Text = "Write:"
        Me.lbl2Write.Visible = False
        '
        'btnCancel2
        '
        Me.btnCancel2.Location = New System.Drawing.Point(80, 168)
        Me.btnCancel2.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel2.Text = "Cancel"
        '
        'btnOK2
        '
        Me.btnOK2.Location = New System.Drawing.Point(8, 168)
        Me.btnOK2.Size = New System.Drawing.Size(56, 24)
        Me.btnOK2.Text = "OK"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(184, 192)
        Me.CheckBox1.Size = New System.Drawing.Size(208, 16)
        Me.CheckBox1.Text = "Killed stones (KW[], KB[])"
        Me.CheckBox1.Visible = False
        '
        'tbDir
        '
        Me.tbDir.Enabled = False
        Me.tbDir.Location = New System.Drawing.Point(0, 66)
        Me.tbDir.Size = New System.Drawing.Size(224, 22)
        Me.tbDir.Text = "TextBox1"
        '
        'lblDir
        '
        Me.lblDir.Location = New System.Drawing.Point(0, 50)
        Me.lblDir.Size = New System.Drawing.Size(168, 16)
        Me.lblDir.Text = "Directory:"
        '
        'AllOptions
        '
        Me.Controls.Add(Me.Tabcontrol1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "Miniban Options"

    End Sub
End Class
