' Holds the state of a Windows Forms chess window that can also link to an opponent over
' Bluetooth. The designer region declares sixty-four numbered panels, Panel0 through Panel63,
' beside PanelBoard and other panels, along with a main menu, a splash panel and a Bluetooth
' settings panel with on and discoverable checkboxes. The other fields hold the game model: the
' board, the undo history, valid moves, cell highlighting, check text, and end-of-game and
' in-progress flags. Further fields hold the Bluetooth link: a client, a listener, opponent
' addresses and a message string. Shared Main is the entry point and runs one new instance as the
' application's main form.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared without New, so this Collection is Nothing until a Collection object is assigned to
    ''' it.
    ''' </summary>
    Private GUISquares As Collection
    Private asm As System.Reflection.Assembly

    ''' <summary>
    ''' Like every Boolean field here, this starts as False when the form is constructed.
    ''' </summary>
    Private PanelClicked As Boolean
    ''' <summary>
    ''' A two-dimensional Boolean array indexed by row and column; no bounds are given here, so it
    ''' is Nothing until it is dimensioned with ReDim or assigned.
    ''' </summary>
    Private HighlightedCell(,) As Boolean
    Private FormLoaded As Boolean
    ''' <summary>
    ''' Integer fields default to 0, so any size computed from this before it is set would be zero.
    ''' </summary>
    Private squaresize As Integer

    'Board object, represents the chess board
    Private board As Board
    'List of all user moves for undo
    Private history As Collection
    Private SetBitmap As Bitmap

    Private highlightOn As Boolean
    ''' <summary>
    ''' Holds the moves offered for the current selection; like history, it stays Nothing until a
    ''' Collection is assigned.
    ''' </summary>
    Private validMoves As Collection 'collection of valid moves

    Private beforeRow, afterRow, beforeCol, afterCol As Integer 'when settting the bitmap of where move is made to and from
    Private wasPromoted As Boolean 'wether or not the move promoted a pawn

    ''' <summary>
    ''' Because a Boolean defaults to False, a new form counts as playing black, by the meaning
    ''' given in the comment, until this is set to True.
    ''' </summary>
    Private IsPlayingWhite As Boolean 'true if playing white, false if playing black

    ''' <summary>
    ''' Kept separate from IsPlayingWhite, so the side being viewed can change without changing the
    ''' side being played.
    ''' </summary>
    Private ToggleView As Boolean 'which side the user is currently viewing on the board

    Private InCheckString As String 'the previous turn string that has check info
    'is printed to the user

    Private IsEndOfGame As Boolean 'true if the game has ended
    ''' <summary>
    ''' Separate from IsEndOfGame, so "no game started" and "game finished" can be told apart; both
    ''' begin False.
    ''' </summary>
    Private GameInProgress As Boolean

    Private Const MAX_MESSAGE_SIZE As Integer = 128
    Private Const MAX_TRIES As Integer = 5
    Private ServiceName As System.Guid

    Friend WithEvents mnuQuit As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuShowCursor As System.Windows.Forms.MenuItem
    Friend WithEvents PanelTaskBar As System.Windows.Forms.Panel
    Friend WithEvents TaskLabel As System.Windows.Forms.Label
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Application.Run shows the new form and blocks in its message loop until that form closes;
    ''' when Main returns, the process ends.
    ''' </summary>
    Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1())
    End Sub 'Main

    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel36 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel37 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel38 As System.Windows.Forms.Panel
    Friend WithEvents Panel39 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel40 As System.Windows.Forms.Panel
    Friend WithEvents Panel41 As System.Windows.Forms.Panel
    Friend WithEvents Panel42 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel43 As System.Windows.Forms.Panel
    Friend WithEvents Panel44 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel45 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel28 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel46 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel47 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel48 As System.Windows.Forms.Panel
    Friend WithEvents Panel49 As System.Windows.Forms.Panel
    Friend WithEvents Panel50 As System.Windows.Forms.Panel
    Friend WithEvents Panel51 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel52 As System.Windows.Forms.Panel
    Friend WithEvents Panel53 As System.Windows.Forms.Panel
    Friend WithEvents Panel54 As System.Windows.Forms.Panel
    Friend WithEvents Panel0 As System.Windows.Forms.Panel
    Friend WithEvents Panel55 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel56 As System.Windows.Forms.Panel
    Friend WithEvents Panel57 As System.Windows.Forms.Panel
    Friend WithEvents Panel58 As System.Windows.Forms.Panel
    Friend WithEvents Panel59 As System.Windows.Forms.Panel
    Friend WithEvents Panel60 As System.Windows.Forms.Panel
    Friend WithEvents Panel61 As System.Windows.Forms.Panel
    Friend WithEvents Panel62 As System.Windows.Forms.Panel
    Friend WithEvents Panel63 As System.Windows.Forms.Panel
    Friend WithEvents PanelBoard As System.Windows.Forms.Panel
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUndo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewGame As System.Windows.Forms.MenuItem
    Friend WithEvents TaskBarBody As System.Windows.Forms.Panel
    Friend WithEvents mnuSwitchBoard As System.Windows.Forms.MenuItem
    Friend WithEvents Panel19 As System.Windows.Forms.Panel
    Friend WithEvents Panel27 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Only forwards the disposing flag to Form.Dispose, so control teardown follows the base Form;
    ''' this override releases nothing else.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSolo As System.Windows.Forms.MenuItem
    Friend WithEvents Panel20 As System.Windows.Forms.Panel
    Friend WithEvents menuBT As System.Windows.Forms.MenuItem
    Friend WithEvents panelSplash As System.Windows.Forms.Panel
    Friend WithEvents labelSplash1 As System.Windows.Forms.Label
    Friend WithEvents panelBT As System.Windows.Forms.Panel
    Friend WithEvents Panel21 As System.Windows.Forms.Panel
    Friend WithEvents checkboxOnBT As System.Windows.Forms.CheckBox
    Friend WithEvents checkboxDiscoverable As System.Windows.Forms.CheckBox
    Friend WithEvents labelBTDevice As System.Windows.Forms.Label
    Friend WithEvents Panel29 As System.Windows.Forms.Panel
    Friend WithEvents Panel22 As System.Windows.Forms.Panel
    Friend WithEvents labelSplash3 As System.Windows.Forms.Label
    Friend WithEvents labelSplash2 As System.Windows.Forms.Label
    Friend WithEvents Panel30 As System.Windows.Forms.Panel
    Friend WithEvents Panel23 As System.Windows.Forms.Panel
    Friend WithEvents Panel31 As System.Windows.Forms.Panel
    Friend WithEvents Panel26 As System.Windows.Forms.Panel
    Friend WithEvents Panel32 As System.Windows.Forms.Panel
    Friend WithEvents panelBTBack As System.Windows.Forms.Panel
    Friend WithEvents mnuResume As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBTWhite As System.Windows.Forms.MenuItem
    Friend WithEvents Panel33 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel24 As System.Windows.Forms.Panel
    Friend WithEvents Panel34 As System.Windows.Forms.Panel
    Friend WithEvents Panel35 As System.Windows.Forms.Panel
    Friend WithEvents Panel25 As System.Windows.Forms.Panel
    Friend WithEvents mnuBTBlack As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBTAccept As System.Windows.Forms.MenuItem

#End Region

    ''' <summary>
    ''' Client and listener come from the Bluetooth sockets library in use; both are reference
    ''' fields and start as Nothing.
    ''' </summary>
    Private btClient As InTheHand.Net.Sockets.BluetoothClient
    Private btListener As InTheHand.Net.Sockets.BluetoothListener
#Region "BT stuff"
    Private ob As Object

    ''' <summary>
    ''' Starts False, so the form does not count as listening until code sets this flag.
    ''' </summary>
    Private listening As Boolean
#End Region

    Private PostCount As Integer
    Private BTmsgstr As String
    ''' <summary>
    ''' The opponent's address and its display name are held in separate fields, so the name can be
    ''' shown without looking up the address again.
    ''' </summary>
    Private BTOpponent As InTheHand.Net.BluetoothAddress
    Private BTOpponentDisplayname As String
    ''' <summary>
    ''' This field is separate from BTOpponent, so an invitation address can be held without
    ''' replacing the current opponent's address.
    ''' </summary>
    Private BTOpponentInvite As InTheHand.Net.BluetoothAddress

    ''' <summary>
    ''' Toggled through mnuShowCursor; it starts False, so the cursor is off on a new form.
    ''' </summary>
    Private ShowCursor As Boolean
    Private CurRow, CurCol As Integer
    ''' <summary>
    ''' The current and previous cells are held as separate row and column pairs; all four values
    ''' start at 0, so both pairs point at the same cell until one is assigned.
    ''' </summary>
    Private prevRow, prevCol As Integer

End Class
