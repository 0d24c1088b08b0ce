Partial Public Class promotion
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RadioQueen As System.Windows.Forms.CheckBox
    Friend WithEvents RadioRook As System.Windows.Forms.CheckBox
    Friend WithEvents RadioKnight As System.Windows.Forms.CheckBox
    Friend WithEvents RadioBishop As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.RadioQueen = New System.Windows.Forms.CheckBox
        Me.RadioRook = New System.Windows.Forms.CheckBox
        Me.RadioKnight = New System.Windows.Forms.CheckBox
        Me.RadioBishop = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.Controls.Add(Me.RadioQueen)
        Me.Panel1.Controls.Add(Me.RadioRook)
        Me.Panel1.Controls.Add(Me.RadioKnight)
        Me.Panel1.Controls.Add(Me.RadioBishop)
        Me.Panel1.Location = New System.Drawing.Point(16, 32)
        Me.Panel1.Size = New System.Drawing.Size(80, 104)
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
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 8)
        Me.Label1.Size = New System.Drawing.Size(141, 21)
        Me.Label1.Text = "Promote Pawn to:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "OK"
        '
        'promotion
        '
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Menu = Me.MainMenu1
        Me.Text = "Promotion"

    End Sub

End Class
