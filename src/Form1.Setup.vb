Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Panel0 to Panel63, in the order PanelBoard holds them
        GUISquares = New Collection
        For Each square As Panel In PanelBoard.Controls
            GUISquares.Add(square)
        Next
        ReDim HighlightedCell(7, 7)
        squaresize = 28
        asm = System.Reflection.Assembly.GetExecutingAssembly()
        If Not lightColorDefined Then
            lightColor = Color.FromArgb(240, 217, 181)
            lightColorDefined = True
        End If
        If Not darkColorDefined Then
            darkColor = Color.FromArgb(181, 136, 99)
            darkColorDefined = True
        End If
        ShowCursor = mnuShowCursor.Checked
        KeyPreview = True
        SplashScreen()

        If Not InTheHand.Net.Bluetooth.BluetoothRadio.PrimaryRadio Is Nothing Then
            ServiceName = New Guid("5a1c7e2b-3d4f-4b8a-9c61-0e2f7d8a4b35")
            listening = True
            Dim receiver As New System.Threading.Thread(AddressOf receiveLoop)
            receiver.IsBackground = True
            receiver.Start()
        End If
    End Sub

#End Region

    Private Sub NewGame(ByVal isBT As Boolean)
        board = New Board
        history = New Collection
        turn = "white"
        IsBluetoothGame = isBT
        GameInProgress = True
        gameExists = True
        IsEndOfGame = False
        highlightOn = False
        InCheckString = ""
        ToggleView = False
        ReDim HighlightedCell(7, 7)
        mnuUndo.Enabled = False
        mnuResume_Click(Nothing, Nothing)

        If IsPlayingWhite Then
            TaskLabel.Text = "White(You) to move."
            DrawBoardPlayingWhite()
        Else
            TaskLabel.Text = "White(" & BTOpponentDisplayname & ") to move."
            DrawBoardPlayingBlack()
        End If
        'In a BT game the board waits for the opponent's move while it is not this side's turn
        PanelBoard.Enabled = Not isBT Or IsPlayingWhite
    End Sub

    Private Sub DrawBoardPlayingWhite()
        DrawBoard(True)
    End Sub

    Private Sub DrawBoardPlayingBlack()
        DrawBoard(False)
    End Sub

    ''' <summary>
    ''' With white at the bottom, row 0 is the bottom line and column 0 the left; with black at the
    ''' bottom, row 0 is the top line and column 0 the right. Row 0 column 0 is dark.
    ''' </summary>
    Private Sub DrawBoard(ByVal whiteAtBottom As Boolean)
        PanelBoard.Bounds = New Rectangle((ClientSize.Width - 8 * squaresize) \ 2, 1, 8 * squaresize, 8 * squaresize)
        For row As Integer = 0 To 7
            For col As Integer = 0 To 7
                Dim square As Panel = CType(GUISquares.Item(row * 8 + col + 1), Panel)
                If whiteAtBottom Then
                    square.Location = New Point(col * squaresize, (7 - row) * squaresize)
                Else
                    square.Location = New Point((7 - col) * squaresize, row * squaresize)
                End If
                square.Size = New Size(squaresize, squaresize)
                If (row + col) Mod 2 = 0 Then
                    square.BackColor = darkColor
                Else
                    square.BackColor = lightColor
                End If
                square.Visible = True
            Next
        Next
        PanelTaskBar.Bounds = New Rectangle(PanelBoard.Left, PanelBoard.Bottom + 1, PanelBoard.Width, 18)
        TaskBarBody.Bounds = New Rectangle(1, 1, PanelTaskBar.Width - 2, PanelTaskBar.Height - 2)
        TaskLabel.Bounds = New Rectangle(0, 1, TaskBarBody.Width, TaskBarBody.Height - 1)
        PanelBoard.Visible = True
        PanelTaskBar.Visible = True
        PanelBoard.Refresh()
    End Sub

    ''' <summary>
    ''' The piece's image from the embedded resources, e.g. BTChess.whiteKing.png; Nothing on an
    ''' empty square.
    ''' </summary>
    Private Function GetImage(ByVal row As Integer, ByVal col As Integer) As Bitmap
        If Not board.piecePresent(row, col) Then Return Nothing
        Return New Bitmap(asm.GetManifestResourceStream("BTChess." & board.getPieceColor(row, col) & board.getPieceType(row, col) & ".png"))
    End Function

    Private Sub highlightClickedPiece(ByVal row As Integer, ByVal col As Integer)
        HighlightedCell(row, col) = True
        CType(GUISquares.Item((row * 8) + col + 1), Panel).Refresh()
    End Sub

    Private Sub unhighlightClickedPiece(ByVal row As Integer, ByVal col As Integer, ByVal type As String)
        clearImage(row, col)
    End Sub

    ''' <summary>
    ''' Shows the splash with the BT setup over the game; Resume Game returns to a game that exists.
    ''' </summary>
    Private Sub SplashScreen()
        Dim radio As InTheHand.Net.Bluetooth.BluetoothRadio = InTheHand.Net.Bluetooth.BluetoothRadio.PrimaryRadio
        If radio Is Nothing Then
            checkboxOnBT.Enabled = False
            checkboxDiscoverable.Enabled = False
            menuBT.Enabled = False
        Else
            checkboxOnBT.Checked = radio.Mode <> InTheHand.Net.Bluetooth.RadioMode.PowerOff
            checkboxDiscoverable.Enabled = checkboxOnBT.Checked
        End If
        panelSplash.Visible = True
        panelSplash.Enabled = True
        panelSplash.BringToFront()
        mnuResume.Enabled = gameExists
        mnuShowCursor.Enabled = False
        mnuSwitchBoard.Enabled = False
    End Sub

    ''' <summary>
    ''' The four characters that open an invitation: Chr(1) three times, then the inviter's colour
    ''' (1 white, 0 black).
    ''' </summary>
    Private Function BinaryStringColor(ByVal colour As Integer) As String
        Return Chr(1) & Chr(1) & Chr(1) & Chr(colour)
    End Function

End Class
