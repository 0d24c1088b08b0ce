' Dialog for choosing a piece type. Its four check boxes act like radio buttons: clicking or
' focusing any one unchecks all four and checks that one. On load, the panel and its caption are
' centred horizontally. The OK menu item simply closes the form.
Option Explicit On 
Option Strict On
Partial Public Class promotion

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub promotion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centres the panel in the client area. For a client 300 wide and a panel 200 wide, Left
        ' is (300 - 200) / 2 = 50.
        panelPieces.Left = CInt((Me.ClientSize.Width - panelPieces.Width) / 2)
        panelPieces.Top = CInt((Me.ClientSize.Height - panelPieces.Height) / 2)
        ' Requests focus for the queen box. When that focus arrives, its GotFocus handler checks
        ' it, so the queen becomes the initial choice.
        RadioQueen.Focus()
        ' Places the label above the panel by one and a quarter times its own height. Example: a
        ' panel top of 100 and a label height of 20 give 100 - 25 = 75.
        labelPromote.Top = CInt(panelPieces.Top - (labelPromote.Height * 1.25))
        labelPromote.Left = CInt((Me.ClientSize.Width - labelPromote.Width) / 2)


    End Sub
    Private Sub mnuOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears all four boxes before checking the given one, which is what keeps the choices
    ''' exclusive.
    ''' </summary>
    Private Sub CheckRadio(ByVal c As System.Windows.Forms.CheckBox)
        RadioBishop.Checked = False : RadioKnight.Checked = False : RadioRook.Checked = False : RadioQueen.Checked = False
        c.Checked = True
    End Sub

    Private Sub RadioQueen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioQueen.Click
        CheckRadio(CType(sender, System.Windows.Forms.CheckBox))
    End Sub

    Private Sub RadioRook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioRook.Click
        CheckRadio(CType(sender, System.Windows.Forms.CheckBox))
    End Sub

    Private Sub RadioBishop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBishop.Click
        CheckRadio(CType(sender, System.Windows.Forms.CheckBox))
    End Sub

    Private Sub RadioKnight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioKnight.Click
        CheckRadio(CType(sender, System.Windows.Forms.CheckBox))
    End Sub

    ''' <summary>
    ''' Handling GotFocus as well as Click means that moving focus between the boxes with the
    ''' keyboard also changes the selection.
    ''' </summary>
    Private Sub RadioQueen_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioQueen.GotFocus
        CheckRadio(CType(sender, System.Windows.Forms.CheckBox))
    End Sub

    Private Sub RadioRook_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioRook.GotFocus
        CheckRadio(CType(sender, System.Windows.Forms.CheckBox))
    End Sub

    Private Sub RadioBishop_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioBishop.GotFocus
        CheckRadio(CType(sender, System.Windows.Forms.CheckBox))
    End Sub

    Private Sub RadioKnight_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioKnight.GotFocus
        CheckRadio(CType(sender, System.Windows.Forms.CheckBox))
    End Sub

End Class
