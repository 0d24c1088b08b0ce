Partial Public Class promotion
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents labelPromote As System.Windows.Forms.Label
    Friend WithEvents RadioQueen As System.Windows.Forms.CheckBox
    Friend WithEvents RadioRook As System.Windows.Forms.CheckBox
    Friend WithEvents RadioKnight As System.Windows.Forms.CheckBox
    Friend WithEvents RadioBishop As System.Windows.Forms.CheckBox
    Friend WithEvents panelPieces As System.Windows.Forms.Panel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuOK As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.panelPieces = New System.Windows.Forms.Panel
        Me.RadioQueen = New System.Windows.Forms.CheckBox
        Me.RadioRook = New System.Windows.Forms.CheckBox
        Me.RadioKnight = New System.Windows.Forms.CheckBox
        Me.RadioBishop = New System.Windows.Forms.CheckBox
        Me.labelPromote = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuOK = New System.Windows.Forms.MenuItem
        '
        'panelPieces
        '
        Me.panelPieces.BackColor = System.Drawing.SystemColors.Info
        Me.panelPieces.Controls.Add(Me.RadioQueen)
        Me.panelPieces.Controls.Add(Me.RadioRook)
        Me.panelPieces.Controls.Add(Me.RadioKnight)
        Me.panelPieces.Controls.Add(Me.RadioBishop)
        Me.panelPieces.Location = New System.Drawing.Point(16, 32)
        Me.panelPieces.Size = New System.Drawing.Size(80, 104)
        '
        'RadioQueen
        '
        Me.RadioQueen.Checked = True
        Me.RadioQueen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RadioQueen.Location = New System.Drawing.Point(8, 8)
        Me.RadioQueen.Size = New System.Drawing.Size(64, 16)
        Me.RadioQueen.Text = "Queen"
        '
        'RadioRook
        '
        Me.RadioRook.Location = New System.Drawing.Point(8, 32)
        Me.RadioRook.Size = New System.Drawing.Size(64, 16)
        Me.RadioRook.Text = "Rook"
        '
        'RadioKnight
        '
        Me.RadioKnight.Location = New System.Drawing.Point(8, 56)
        Me.RadioKnight.Size = New System.Drawing.Size(64, 16)
        Me.RadioKnight.Text = "Knight"
        '
        'RadioBishop
        '
        Me.RadioBishop.Location = New System.Drawing.Point(8, 80)
        Me.RadioBishop.Size = New System.Drawing.Size(64, 16)
        Me.RadioBishop.Text = "Bishop"
        '
        'labelPromote
        '
        Me.labelPromote.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.labelPromote.Location = New System.Drawing.Point(3, 8)
        Me.labelPromote.Size = New System.Drawing.Size(141, 21)
        Me.labelPromote.Text = "Promote Pawn to:"
        Me.labelPromote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuOK)
        '
        'mnuOK
        '
        Me.mnuOK.Text = "OK"
        '
        'promotion
        '
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.labelPromote)
        Me.Controls.Add(Me.panelPieces)
        Me.Menu = Me.MainMenu1
        Me.Text = "Promotion"

    End Sub

End Class
