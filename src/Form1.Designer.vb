Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    'This procedure is required by the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuQuit = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuResume = New System.Windows.Forms.MenuItem
        Me.mnuNewGame = New System.Windows.Forms.MenuItem
        Me.menuBT = New System.Windows.Forms.MenuItem
        Me.mnuBTWhite = New System.Windows.Forms.MenuItem
        Me.mnuBTBlack = New System.Windows.Forms.MenuItem
        Me.mnuSolo = New System.Windows.Forms.MenuItem
        Me.mnuUndo = New System.Windows.Forms.MenuItem
        Me.mnuSwitchBoard = New System.Windows.Forms.MenuItem
        Me.mnuShowCursor = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuBTAccept = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.Panel0 = New System.Windows.Forms.Panel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.Panel17 = New System.Windows.Forms.Panel
        Me.Panel18 = New System.Windows.Forms.Panel
        Me.Panel19 = New System.Windows.Forms.Panel
        Me.Panel20 = New System.Windows.Forms.Panel
        Me.Panel21 = New System.Windows.Forms.Panel
        Me.Panel22 = New System.Windows.Forms.Panel
        Me.Panel23 = New System.Windows.Forms.Panel
        Me.Panel24 = New System.Windows.Forms.Panel
        Me.Panel25 = New System.Windows.Forms.Panel
        Me.Panel26 = New System.Windows.Forms.Panel
        Me.Panel27 = New System.Windows.Forms.Panel
        Me.Panel28 = New System.Windows.Forms.Panel
        Me.Panel29 = New System.Windows.Forms.Panel
        Me.Panel30 = New System.Windows.Forms.Panel
        Me.Panel31 = New System.Windows.Forms.Panel
        Me.Panel32 = New System.Windows.Forms.Panel
        Me.Panel33 = New System.Windows.Forms.Panel
        Me.Panel34 = New System.Windows.Forms.Panel
        Me.Panel35 = New System.Windows.Forms.Panel
        Me.Panel36 = New System.Windows.Forms.Panel
        Me.Panel37 = New System.Windows.Forms.Panel
        Me.Panel38 = New System.Windows.Forms.Panel
        Me.Panel39 = New System.Windows.Forms.Panel
        Me.Panel40 = New System.Windows.Forms.Panel
        Me.Panel41 = New System.Windows.Forms.Panel
        Me.Panel42 = New System.Windows.Forms.Panel
        Me.Panel43 = New System.Windows.Forms.Panel
        Me.Panel44 = New System.Windows.Forms.Panel
        Me.Panel45 = New System.Windows.Forms.Panel
        Me.Panel46 = New System.Windows.Forms.Panel
        Me.Panel47 = New System.Windows.Forms.Panel
        Me.Panel48 = New System.Windows.Forms.Panel
        Me.Panel49 = New System.Windows.Forms.Panel
        Me.Panel50 = New System.Windows.Forms.Panel
        Me.Panel51 = New System.Windows.Forms.Panel
        Me.Panel52 = New System.Windows.Forms.Panel
        Me.Panel53 = New System.Windows.Forms.Panel
        Me.Panel54 = New System.Windows.Forms.Panel
        Me.Panel55 = New System.Windows.Forms.Panel
        Me.Panel56 = New System.Windows.Forms.Panel
        Me.Panel57 = New System.Windows.Forms.Panel
        Me.Panel58 = New System.Windows.Forms.Panel
        Me.Panel59 = New System.Windows.Forms.Panel
        Me.Panel60 = New System.Windows.Forms.Panel
        Me.Panel61 = New System.Windows.Forms.Panel
        Me.Panel62 = New System.Windows.Forms.Panel
        Me.Panel63 = New System.Windows.Forms.Panel
        Me.PanelBoard = New System.Windows.Forms.Panel
        Me.PanelTaskBar = New System.Windows.Forms.Panel
        Me.TaskBarBody = New System.Windows.Forms.Panel
        Me.TaskLabel = New System.Windows.Forms.Label
        Me.panelSplash = New System.Windows.Forms.Panel
        Me.labelSplash2 = New System.Windows.Forms.Label
        Me.panelBTBack = New System.Windows.Forms.Panel
        Me.panelBT = New System.Windows.Forms.Panel
        Me.checkboxOnBT = New System.Windows.Forms.CheckBox
        Me.checkboxDiscoverable = New System.Windows.Forms.CheckBox
        Me.labelBTDevice = New System.Windows.Forms.Label
        Me.labelSplash3 = New System.Windows.Forms.Label
        Me.labelSplash1 = New System.Windows.Forms.Label
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuQuit)
        Me.MainMenu1.MenuItems.Add(Me.mnuMenu)
        '
        'mnuQuit
        '
        Me.mnuQuit.Text = "Quit"
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.Add(Me.mnuResume)
        Me.mnuMenu.MenuItems.Add(Me.mnuNewGame)
        Me.mnuMenu.MenuItems.Add(Me.mnuUndo)
        Me.mnuMenu.MenuItems.Add(Me.mnuSwitchBoard)
        Me.mnuMenu.MenuItems.Add(Me.mnuShowCursor)
        Me.mnuMenu.MenuItems.Add(Me.MenuItem2)
        Me.mnuMenu.MenuItems.Add(Me.mnuBTAccept)
        Me.mnuMenu.MenuItems.Add(Me.MenuItem5)
        Me.mnuMenu.MenuItems.Add(Me.mnuAbout)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuResume
        '
        Me.mnuResume.Enabled = False
        Me.mnuResume.Text = "Resume Game"
        '
        'mnuNewGame
        '
        Me.mnuNewGame.MenuItems.Add(Me.menuBT)
        Me.mnuNewGame.MenuItems.Add(Me.mnuSolo)
        Me.mnuNewGame.Text = "New Game"
        '
        'menuBT
        '
        Me.menuBT.Enabled = False
        Me.menuBT.MenuItems.Add(Me.mnuBTWhite)
        Me.menuBT.MenuItems.Add(Me.mnuBTBlack)
        Me.menuBT.Text = "BT Game"
        '
        'mnuBTWhite
        '
        Me.mnuBTWhite.Text = "Play as White"
        '
        'mnuBTBlack
        '
        Me.mnuBTBlack.Text = "Play as Black"
        '
        'mnuSolo
        '
        Me.mnuSolo.Text = "Solo Game"
        '
        'mnuUndo
        '
        Me.mnuUndo.Enabled = False
        Me.mnuUndo.Text = "Undo Move"
        '
        'mnuSwitchBoard
        '
        Me.mnuSwitchBoard.Text = "Turn Board"
        '
        'mnuShowCursor
        '
        Me.mnuShowCursor.Checked = True
        Me.mnuShowCursor.Text = "Show Cursor"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'mnuBTAccept
        '
        Me.mnuBTAccept.Enabled = False
        Me.mnuBTAccept.Text = "Accept BT Invitation"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "BT Setup"
        '
        'Panel0
        '
        Me.Panel0.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel0.Location = New System.Drawing.Point(16, 184)
        Me.Panel0.Size = New System.Drawing.Size(24, 24)
        Me.Panel0.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel1.Location = New System.Drawing.Point(40, 184)
        Me.Panel1.Size = New System.Drawing.Size(24, 24)
        Me.Panel1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel2.Location = New System.Drawing.Point(64, 184)
        Me.Panel2.Size = New System.Drawing.Size(24, 24)
        Me.Panel2.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel3.Location = New System.Drawing.Point(88, 184)
        Me.Panel3.Size = New System.Drawing.Size(24, 24)
        Me.Panel3.Visible = False
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel4.Location = New System.Drawing.Point(112, 184)
        Me.Panel4.Size = New System.Drawing.Size(24, 24)
        Me.Panel4.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel5.Location = New System.Drawing.Point(136, 184)
        Me.Panel5.Size = New System.Drawing.Size(24, 24)
        Me.Panel5.Visible = False
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel6.Location = New System.Drawing.Point(160, 184)
        Me.Panel6.Size = New System.Drawing.Size(24, 24)
        Me.Panel6.Visible = False
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel7.Location = New System.Drawing.Point(184, 184)
        Me.Panel7.Size = New System.Drawing.Size(24, 24)
        Me.Panel7.Visible = False
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel8.Location = New System.Drawing.Point(16, 160)
        Me.Panel8.Size = New System.Drawing.Size(24, 24)
        Me.Panel8.Visible = False
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel9.Location = New System.Drawing.Point(40, 160)
        Me.Panel9.Size = New System.Drawing.Size(24, 24)
        Me.Panel9.Visible = False
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel10.Location = New System.Drawing.Point(64, 160)
        Me.Panel10.Size = New System.Drawing.Size(24, 24)
        Me.Panel10.Visible = False
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel11.Location = New System.Drawing.Point(88, 160)
        Me.Panel11.Size = New System.Drawing.Size(24, 24)
        Me.Panel11.Visible = False
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel12.Location = New System.Drawing.Point(112, 160)
        Me.Panel12.Size = New System.Drawing.Size(24, 24)
        Me.Panel12.Visible = False
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel13.Location = New System.Drawing.Point(136, 160)
        Me.Panel13.Size = New System.Drawing.Size(24, 24)
        Me.Panel13.Visible = False
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel14.Location = New System.Drawing.Point(160, 160)
        Me.Panel14.Size = New System.Drawing.Size(24, 24)
        Me.Panel14.Visible = False
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel15.Location = New System.Drawing.Point(184, 160)
        Me.Panel15.Size = New System.Drawing.Size(24, 24)
        Me.Panel15.Visible = False
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel16.Location = New System.Drawing.Point(16, 136)
        Me.Panel16.Size = New System.Drawing.Size(24, 24)
        Me.Panel16.Visible = False
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel17.Location = New System.Drawing.Point(40, 136)
        Me.Panel17.Size = New System.Drawing.Size(24, 24)
        Me.Panel17.Visible = False
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel18.Location = New System.Drawing.Point(64, 136)
        Me.Panel18.Size = New System.Drawing.Size(24, 24)
        Me.Panel18.Visible = False
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel19.Location = New System.Drawing.Point(88, 136)
        Me.Panel19.Size = New System.Drawing.Size(24, 24)
        Me.Panel19.Visible = False
        '
        'Panel20
        '
        Me.Panel20.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel20.Location = New System.Drawing.Point(112, 136)
        Me.Panel20.Size = New System.Drawing.Size(24, 24)
        Me.Panel20.Visible = False
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel21.Location = New System.Drawing.Point(136, 136)
        Me.Panel21.Size = New System.Drawing.Size(24, 24)
        Me.Panel21.Visible = False
        '
        'Panel22
        '
        Me.Panel22.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel22.Location = New System.Drawing.Point(160, 136)
        Me.Panel22.Size = New System.Drawing.Size(24, 24)
        Me.Panel22.Visible = False
        '
        'Panel23
        '
        Me.Panel23.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel23.Location = New System.Drawing.Point(184, 136)
        Me.Panel23.Size = New System.Drawing.Size(24, 24)
        Me.Panel23.Visible = False
        '
        'Panel24
        '
        Me.Panel24.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel24.Location = New System.Drawing.Point(16, 112)
        Me.Panel24.Size = New System.Drawing.Size(24, 24)
        Me.Panel24.Visible = False
        '
        'Panel25
        '
        Me.Panel25.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel25.Location = New System.Drawing.Point(40, 112)
        Me.Panel25.Size = New System.Drawing.Size(24, 24)
        Me.Panel25.Visible = False
        '
        'Panel26
        '
        Me.Panel26.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel26.Location = New System.Drawing.Point(64, 112)
        Me.Panel26.Size = New System.Drawing.Size(24, 24)
        Me.Panel26.Visible = False
        '
        'Panel27
        '
        Me.Panel27.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel27.Location = New System.Drawing.Point(88, 112)
        Me.Panel27.Size = New System.Drawing.Size(24, 24)
        Me.Panel27.Visible = False
        '
        'Panel28
        '
        Me.Panel28.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel28.Location = New System.Drawing.Point(112, 112)
        Me.Panel28.Size = New System.Drawing.Size(24, 24)
        Me.Panel28.Visible = False
        '
        'Panel29
        '
        Me.Panel29.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel29.Location = New System.Drawing.Point(136, 112)
        Me.Panel29.Size = New System.Drawing.Size(24, 24)
        Me.Panel29.Visible = False
        '
        'Panel30
        '
        Me.Panel30.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel30.Location = New System.Drawing.Point(160, 112)
        Me.Panel30.Size = New System.Drawing.Size(24, 24)
        Me.Panel30.Visible = False
        '
        'Panel31
        '
        Me.Panel31.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel31.Location = New System.Drawing.Point(184, 112)
        Me.Panel31.Size = New System.Drawing.Size(24, 24)
        Me.Panel31.Visible = False
        '
        'Panel32
        '
        Me.Panel32.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel32.Location = New System.Drawing.Point(16, 88)
        Me.Panel32.Size = New System.Drawing.Size(24, 24)
        Me.Panel32.Visible = False
        '
        'Panel33
        '
        Me.Panel33.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel33.Location = New System.Drawing.Point(40, 88)
        Me.Panel33.Size = New System.Drawing.Size(24, 24)
        Me.Panel33.Visible = False
        '
        'Panel34
        '
        Me.Panel34.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel34.Location = New System.Drawing.Point(64, 88)
        Me.Panel34.Size = New System.Drawing.Size(24, 24)
        Me.Panel34.Visible = False
        '
        'Panel35
        '
        Me.Panel35.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel35.Location = New System.Drawing.Point(88, 88)
        Me.Panel35.Size = New System.Drawing.Size(24, 24)
        Me.Panel35.Visible = False
        '
        'Panel36
        '
        Me.Panel36.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel36.Location = New System.Drawing.Point(112, 88)
        Me.Panel36.Size = New System.Drawing.Size(24, 24)
        Me.Panel36.Visible = False
        '
        'Panel37
        '
        Me.Panel37.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel37.Location = New System.Drawing.Point(136, 88)
        Me.Panel37.Size = New System.Drawing.Size(24, 24)
        Me.Panel37.Visible = False
        '
        'Panel38
        '
        Me.Panel38.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel38.Location = New System.Drawing.Point(160, 88)
        Me.Panel38.Size = New System.Drawing.Size(24, 24)
        Me.Panel38.Visible = False
        '
        'Panel39
        '
        Me.Panel39.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel39.Location = New System.Drawing.Point(184, 88)
        Me.Panel39.Size = New System.Drawing.Size(24, 24)
        Me.Panel39.Visible = False
        '
        'Panel40
        '
        Me.Panel40.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel40.Location = New System.Drawing.Point(16, 64)
        Me.Panel40.Size = New System.Drawing.Size(24, 24)
        Me.Panel40.Visible = False
        '
        'Panel41
        '
        Me.Panel41.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel41.Location = New System.Drawing.Point(40, 64)
        Me.Panel41.Size = New System.Drawing.Size(24, 24)
        Me.Panel41.Visible = False
        '
        'Panel42
        '
        Me.Panel42.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel42.Location = New System.Drawing.Point(64, 64)
        Me.Panel42.Size = New System.Drawing.Size(24, 24)
        Me.Panel42.Visible = False
        '
        'Panel43
        '
        Me.Panel43.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel43.Location = New System.Drawing.Point(88, 64)
        Me.Panel43.Size = New System.Drawing.Size(24, 24)
        Me.Panel43.Visible = False
        '
        'Panel44
        '
        Me.Panel44.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel44.Location = New System.Drawing.Point(112, 64)
        Me.Panel44.Size = New System.Drawing.Size(24, 24)
        Me.Panel44.Visible = False
        '
        'Panel45
        '
        Me.Panel45.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel45.Location = New System.Drawing.Point(136, 64)
        Me.Panel45.Size = New System.Drawing.Size(24, 24)
        Me.Panel45.Visible = False
        '
        'Panel46
        '
        Me.Panel46.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel46.Location = New System.Drawing.Point(160, 64)
        Me.Panel46.Size = New System.Drawing.Size(24, 24)
        Me.Panel46.Visible = False
        '
        'Panel47
        '
        Me.Panel47.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel47.Location = New System.Drawing.Point(184, 64)
        Me.Panel47.Size = New System.Drawing.Size(24, 24)
        Me.Panel47.Visible = False
        '
        'Panel48
        '
        Me.Panel48.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel48.Location = New System.Drawing.Point(16, 40)
        Me.Panel48.Size = New System.Drawing.Size(24, 24)
        Me.Panel48.Visible = False
        '
        'Panel49
        '
        Me.Panel49.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel49.Location = New System.Drawing.Point(40, 40)
        Me.Panel49.Size = New System.Drawing.Size(24, 24)
        Me.Panel49.Visible = False
        '
        'Panel50
        '
        Me.Panel50.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel50.Location = New System.Drawing.Point(64, 40)
        Me.Panel50.Size = New System.Drawing.Size(24, 24)
        Me.Panel50.Visible = False
        '
        'Panel51
        '
        Me.Panel51.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel51.Location = New System.Drawing.Point(88, 40)
        Me.Panel51.Size = New System.Drawing.Size(24, 24)
        Me.Panel51.Visible = False
        '
        'Panel52
        '
        Me.Panel52.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel52.Location = New System.Drawing.Point(112, 40)
        Me.Panel52.Size = New System.Drawing.Size(24, 24)
        Me.Panel52.Visible = False
        '
        'Panel53
        '
        Me.Panel53.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel53.Location = New System.Drawing.Point(136, 40)
        Me.Panel53.Size = New System.Drawing.Size(24, 24)
        Me.Panel53.Visible = False
        '
        'Panel54
        '
        Me.Panel54.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel54.Location = New System.Drawing.Point(160, 40)
        Me.Panel54.Size = New System.Drawing.Size(24, 24)
        Me.Panel54.Visible = False
        '
        'Panel55
        '
        Me.Panel55.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel55.Location = New System.Drawing.Point(184, 40)
        Me.Panel55.Size = New System.Drawing.Size(24, 24)
        Me.Panel55.Visible = False
        '
        'Panel56
        '
        Me.Panel56.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel56.Location = New System.Drawing.Point(16, 16)
        Me.Panel56.Size = New System.Drawing.Size(24, 24)
        Me.Panel56.Visible = False
        '
        'Panel57
        '
        Me.Panel57.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel57.Location = New System.Drawing.Point(40, 16)
        Me.Panel57.Size = New System.Drawing.Size(24, 24)
        Me.Panel57.Visible = False
        '
        'Panel58
        '
        Me.Panel58.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel58.Location = New System.Drawing.Point(64, 16)
        Me.Panel58.Size = New System.Drawing.Size(24, 24)
        Me.Panel58.Visible = False
        '
        'Panel59
        '
        Me.Panel59.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel59.Location = New System.Drawing.Point(88, 16)
        Me.Panel59.Size = New System.Drawing.Size(24, 24)
        Me.Panel59.Visible = False
        '
        'Panel60
        '
        Me.Panel60.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel60.Location = New System.Drawing.Point(112, 16)
        Me.Panel60.Size = New System.Drawing.Size(24, 24)
        Me.Panel60.Visible = False
        '
        'Panel61
        '
        Me.Panel61.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel61.Location = New System.Drawing.Point(136, 16)
        Me.Panel61.Size = New System.Drawing.Size(24, 24)
        Me.Panel61.Visible = False
        '
        'Panel62
        '
        Me.Panel62.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel62.Location = New System.Drawing.Point(160, 16)
        Me.Panel62.Size = New System.Drawing.Size(24, 24)
        Me.Panel62.Visible = False
        '
        'Panel63
        '
        Me.Panel63.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel63.Location = New System.Drawing.Point(184, 16)
        Me.Panel63.Size = New System.Drawing.Size(24, 24)
        Me.Panel63.Visible = False
        '
        'PanelBoard
        '
        Me.PanelBoard.BackColor = System.Drawing.Color.Black
        Me.PanelBoard.Controls.Add(Me.Panel0)
        Me.PanelBoard.Controls.Add(Me.Panel1)
        Me.PanelBoard.Controls.Add(Me.Panel2)
        Me.PanelBoard.Controls.Add(Me.Panel3)
        Me.PanelBoard.Controls.Add(Me.Panel4)
        Me.PanelBoard.Controls.Add(Me.Panel5)
        Me.PanelBoard.Controls.Add(Me.Panel6)
        Me.PanelBoard.Controls.Add(Me.Panel7)
        Me.PanelBoard.Controls.Add(Me.Panel8)
        Me.PanelBoard.Controls.Add(Me.Panel9)
        Me.PanelBoard.Controls.Add(Me.Panel10)
        Me.PanelBoard.Controls.Add(Me.Panel11)
        Me.PanelBoard.Controls.Add(Me.Panel12)
        Me.PanelBoard.Controls.Add(Me.Panel13)
        Me.PanelBoard.Controls.Add(Me.Panel14)
        Me.PanelBoard.Controls.Add(Me.Panel15)
        Me.PanelBoard.Controls.Add(Me.Panel16)
        Me.PanelBoard.Controls.Add(Me.Panel17)
        Me.PanelBoard.Controls.Add(Me.Panel18)
        Me.PanelBoard.Controls.Add(Me.Panel19)
        Me.PanelBoard.Controls.Add(Me.Panel20)
        Me.PanelBoard.Controls.Add(Me.Panel21)
        Me.PanelBoard.Controls.Add(Me.Panel22)
        Me.PanelBoard.Controls.Add(Me.Panel23)
        Me.PanelBoard.Controls.Add(Me.Panel24)
        Me.PanelBoard.Controls.Add(Me.Panel25)
        Me.PanelBoard.Controls.Add(Me.Panel26)
        Me.PanelBoard.Controls.Add(Me.Panel27)
        Me.PanelBoard.Controls.Add(Me.Panel28)
        Me.PanelBoard.Controls.Add(Me.Panel29)
        Me.PanelBoard.Controls.Add(Me.Panel30)
        Me.PanelBoard.Controls.Add(Me.Panel31)
        Me.PanelBoard.Controls.Add(Me.Panel32)
        Me.PanelBoard.Controls.Add(Me.Panel33)
        Me.PanelBoard.Controls.Add(Me.Panel34)
        Me.PanelBoard.Controls.Add(Me.Panel35)
        Me.PanelBoard.Controls.Add(Me.Panel36)
        Me.PanelBoard.Controls.Add(Me.Panel37)
        Me.PanelBoard.Controls.Add(Me.Panel38)
        Me.PanelBoard.Controls.Add(Me.Panel39)
        Me.PanelBoard.Controls.Add(Me.Panel40)
        Me.PanelBoard.Controls.Add(Me.Panel41)
        Me.PanelBoard.Controls.Add(Me.Panel42)
        Me.PanelBoard.Controls.Add(Me.Panel43)
        Me.PanelBoard.Controls.Add(Me.Panel44)
        Me.PanelBoard.Controls.Add(Me.Panel45)
        Me.PanelBoard.Controls.Add(Me.Panel46)
        Me.PanelBoard.Controls.Add(Me.Panel47)
        Me.PanelBoard.Controls.Add(Me.Panel48)
        Me.PanelBoard.Controls.Add(Me.Panel49)
        Me.PanelBoard.Controls.Add(Me.Panel50)
        Me.PanelBoard.Controls.Add(Me.Panel51)
        Me.PanelBoard.Controls.Add(Me.Panel52)
        Me.PanelBoard.Controls.Add(Me.Panel53)
        Me.PanelBoard.Controls.Add(Me.Panel54)
        Me.PanelBoard.Controls.Add(Me.Panel55)
        Me.PanelBoard.Controls.Add(Me.Panel56)
        Me.PanelBoard.Controls.Add(Me.Panel57)
        Me.PanelBoard.Controls.Add(Me.Panel58)
        Me.PanelBoard.Controls.Add(Me.Panel59)
        Me.PanelBoard.Controls.Add(Me.Panel60)
        Me.PanelBoard.Controls.Add(Me.Panel61)
        Me.PanelBoard.Controls.Add(Me.Panel62)
        Me.PanelBoard.Controls.Add(Me.Panel63)
        Me.PanelBoard.Enabled = False
        Me.PanelBoard.Location = New System.Drawing.Point(8, 24)
        Me.PanelBoard.Size = New System.Drawing.Size(88, 40)
        Me.PanelBoard.Visible = False
        '
        'PanelTaskBar
        '
        Me.PanelTaskBar.BackColor = System.Drawing.Color.Black
        Me.PanelTaskBar.Controls.Add(Me.TaskBarBody)
        Me.PanelTaskBar.Location = New System.Drawing.Point(2, 247)
        Me.PanelTaskBar.Size = New System.Drawing.Size(224, 18)
        Me.PanelTaskBar.Visible = False
        '
        'TaskBarBody
        '
        Me.TaskBarBody.BackColor = System.Drawing.SystemColors.Info
        Me.TaskBarBody.Controls.Add(Me.TaskLabel)
        Me.TaskBarBody.Location = New System.Drawing.Point(119, 3)
        Me.TaskBarBody.Size = New System.Drawing.Size(86, 12)
        '
        'TaskLabel
        '
        Me.TaskLabel.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TaskLabel.Size = New System.Drawing.Size(100, 12)
        Me.TaskLabel.Text = "Label1"
        Me.TaskLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panelSplash
        '
        Me.panelSplash.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.panelSplash.Controls.Add(Me.labelSplash2)
        Me.panelSplash.Controls.Add(Me.panelBTBack)
        Me.panelSplash.Controls.Add(Me.labelSplash3)
        Me.panelSplash.Controls.Add(Me.labelSplash1)
        Me.panelSplash.Location = New System.Drawing.Point(16, 32)
        Me.panelSplash.Size = New System.Drawing.Size(208, 184)
        '
        'labelSplash2
        '
        Me.labelSplash2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.labelSplash2.Location = New System.Drawing.Point(8, 72)
        Me.labelSplash2.Size = New System.Drawing.Size(168, 16)
        Me.labelSplash2.Text = "www.jdoe.example"
        Me.labelSplash2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'panelBTBack
        '
        Me.panelBTBack.BackColor = System.Drawing.Color.Black
        Me.panelBTBack.Controls.Add(Me.panelBT)
        Me.panelBTBack.Location = New System.Drawing.Point(16, 96)
        Me.panelBTBack.Size = New System.Drawing.Size(168, 80)
        '
        'panelBT
        '
        Me.panelBT.BackColor = System.Drawing.SystemColors.Info
        Me.panelBT.Controls.Add(Me.checkboxOnBT)
        Me.panelBT.Controls.Add(Me.checkboxDiscoverable)
        Me.panelBT.Controls.Add(Me.labelBTDevice)
        Me.panelBT.Location = New System.Drawing.Point(1, 1)
        Me.panelBT.Size = New System.Drawing.Size(166, 78)
        '
        'checkboxOnBT
        '
        Me.checkboxOnBT.Location = New System.Drawing.Point(8, 32)
        Me.checkboxOnBT.Size = New System.Drawing.Size(152, 20)
        Me.checkboxOnBT.Text = "Turn On"
        '
        'checkboxDiscoverable
        '
        Me.checkboxDiscoverable.Enabled = False
        Me.checkboxDiscoverable.Location = New System.Drawing.Point(24, 56)
        Me.checkboxDiscoverable.Size = New System.Drawing.Size(136, 20)
        Me.checkboxDiscoverable.Text = "Make ""Discoverable"""
        '
        'labelBTDevice
        '
        Me.labelBTDevice.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.labelBTDevice.Location = New System.Drawing.Point(8, 8)
        Me.labelBTDevice.Size = New System.Drawing.Size(128, 16)
        Me.labelBTDevice.Text = "Bluetooth Device:"
        '
        'labelSplash3
        '
        Me.labelSplash3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.labelSplash3.Location = New System.Drawing.Point(8, 40)
        Me.labelSplash3.Size = New System.Drawing.Size(168, 16)
        Me.labelSplash3.Text = "Beta 1.0 (build 04092006)"
        Me.labelSplash3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labelSplash1
        '
        Me.labelSplash1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.labelSplash1.Location = New System.Drawing.Point(16, 16)
        Me.labelSplash1.Size = New System.Drawing.Size(160, 24)
        Me.labelSplash1.Text = "jdoe's BT Chess"
        Me.labelSplash1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(240, 245)
        Me.Controls.Add(Me.panelSplash)
        Me.Controls.Add(Me.PanelTaskBar)
        Me.Controls.Add(Me.PanelBoard)
        Me.Menu = Me.MainMenu1
        Me.Text = "BT Chess"

    End Sub

#End Region


End Class
