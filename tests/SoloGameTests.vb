''' <summary>
''' One copy of the program without a radio: the splash, a solo game, its menus and keys.
''' </summary>
Public Class SoloGameTests
    Implements IDisposable

    Private ReadOnly f As KeyedForm

    Public Sub New()
        ' With no address set, the form opens without a radio, which the first test relies on.
        Environment.SetEnvironmentVariable("BLUETOOTH_ADDRESS", Nothing)
        ' gameExists is reset by hand because it outlives each form.
        gameExists = False 'as at each start of the program
        f = Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The quit test may already have disposed the form.
        If Not f.IsDisposed Then f.Dispose()
    End Sub

    <Fact>
    Public Sub StartsOnTheSplashWithBluetoothOffWithoutARadio()
        Assert.Equal("BT Chess", f.Text)
        Assert.True(f.panelSplash.Visible)
        Assert.False(f.PanelBoard.Visible)
        Assert.Equal("Quit", f.MainMenu1.MenuItems(0).Text)
        Assert.Equal("Menu", f.MainMenu1.MenuItems(1).Text)
        ' Without a radio every Bluetooth control stays disabled, and with no game there is
        ' nothing to resume or turn.
        Assert.False(f.checkboxOnBT.Enabled)
        Assert.False(f.menuBT.Enabled)
        Assert.False(f.mnuResume.Enabled)
        Assert.False(f.mnuSwitchBoard.Enabled)
    End Sub

    <Fact>
    Public Sub SoloGameSelectsMovesAndAsksBeforeANewGame()
        f.mnuSolo.PerformClick()
        Assert.False(f.panelSplash.Visible)
        Assert.Equal("White(You) to move.", f.TaskLabel.Text)
        ' White at the bottom puts Panel0, a1, below and left of Panel63, h8.
        Assert.True(f.Panel0.Top > f.Panel63.Top And f.Panel0.Left < f.Panel63.Left)

        ' Panel12 is row 1 × 8 + column 4, e2; its corner turns red while it is selected.
        f.handleClick(1, 4)
        Assert.Equal(Drawing.Color.Red.ToArgb(), Pixel(f.Panel12, 0, 0).ToArgb())
        ' e5 is no legal target, so the click drops the selection and the pawn stays.
        f.handleClick(4, 4)
        Assert.NotEqual(Drawing.Color.Red.ToArgb(), Pixel(f.Panel12, 0, 0).ToArgb())
        Assert.Equal("Pawn", BoardOf(f).getPieceType(1, 4))
        Play(f, "e2e4")
        Assert.Equal("Pawn", BoardOf(f).getPieceType(3, 4))
        Assert.Equal("Black(Local) to move.", f.TaskLabel.Text)
        ' It is black's turn, so white's d2 pawn can't move.
        Play(f, "d2d4")
        Assert.Equal("Pawn", BoardOf(f).getPieceType(1, 3))
        Assert.Equal("Black(Local) to move.", f.TaskLabel.Text)

        ' Starting a new game while one runs asks first: No keeps the pawn on e4, Yes sets up the
        ' start again.
        Answer("No")
        f.mnuSolo.PerformClick()
        Assert.Equal("Pawn", BoardOf(f).getPieceType(3, 4))
        Answer("Yes")
        f.mnuSolo.PerformClick()
        Assert.Equal("Pawn", BoardOf(f).getPieceType(1, 4))
    End Sub

    <Fact>
    Public Sub PromotionBecomesThePieceChosenAndUndoBringsThePawnBack()
        f.mnuSolo.PerformClick()
        ' These moves bring white's pawn to b7 by two captures, with a8's rook still in place.
        Play(f, "a2a4 b7b5 a4b5 a7a6 b5a6 c8b7 a6b7 h7h6")
        ' The promotion window is modal, so its answer is queued before the move that opens it;
        ' Queen is cleared before Knight is chosen.
        Answer(Sub(w)
                      Dim p As promotion = CType(w, promotion)
                      p.RadioQueen.Checked = False
                      p.RadioKnight.Checked = True
                      p.mnuOK.PerformClick()
                  End Sub)
        Play(f, "b7a8")
        Assert.Equal("Knight", BoardOf(f).getPieceType(7, 0))
        Assert.Equal("white", BoardOf(f).getPieceColor(7, 0))
        Assert.Equal("Black(Local) to move.", f.TaskLabel.Text)

        ' One undo takes back both the promotion and the capture and gives white the move again.
        f.mnuUndo.PerformClick()
        Assert.Equal("Pawn", BoardOf(f).getPieceType(6, 1))
        Assert.Equal("white", BoardOf(f).getPieceColor(6, 1))
        Assert.Equal("Rook", BoardOf(f).getPieceType(7, 0))
        Assert.Equal("black", BoardOf(f).getPieceColor(7, 0))
        Assert.Equal("White(You) to move.", f.TaskLabel.Text)
    End Sub

    <Fact>
    Public Sub CheckAndCheckmateShowInTheLabel()
        f.mnuSolo.PerformClick()
        ' The king on f2 is checked from h4 along g3.
        Play(f, "f2f3 e7e5 e1f2 d8h4")
        Assert.Equal("Checked! White(You) to move.", f.TaskLabel.Text)
        ' a2a3 doesn't answer the check, so it is refused.
        Play(f, "a2a3")
        Assert.Equal("Pawn", BoardOf(f).getPieceType(1, 0))

        Answer("Yes")
        f.mnuSolo.PerformClick()
        Play(f, "f2f3 e7e5 g2g4 d8h4")
        Assert.Equal("Checkmate! Black(Local) wins!", f.TaskLabel.Text)
        ' After checkmate no further move is taken.
        Play(f, "a2a3")
        Assert.Equal("Checkmate! Black(Local) wins!", f.TaskLabel.Text)
    End Sub

    <Fact>
    Public Sub UndoTakesBackCapturesAndCastlingUntilNothingIsLeft()
        f.mnuSolo.PerformClick()
        Assert.False(f.mnuUndo.Enabled)
        Play(f, "e2e4 d7d5 e4d5")
        ' Undoing the capture on d5 puts black's pawn back there and white's back on e4.
        f.mnuUndo.PerformClick()
        Assert.Equal("black", BoardOf(f).getPieceColor(4, 3))
        Assert.Equal("white", BoardOf(f).getPieceColor(3, 4))
        Assert.Equal("White(You) to move.", f.TaskLabel.Text)

        Play(f, "g1f3 b8c6 f1c4 g8f6 e1g1")
        Assert.Equal("Rook", BoardOf(f).getPieceType(0, 5))
        ' e1g1 castled and moved the rook to f1; a single undo returns both pieces and empties f1.
        f.mnuUndo.PerformClick()
        Assert.Equal("King", BoardOf(f).getPieceType(0, 4))
        Assert.Equal("Rook", BoardOf(f).getPieceType(0, 7))
        Assert.Null(BoardOf(f).getPieceType(0, 5))
        Assert.Equal("White(You) to move.", f.TaskLabel.Text)

        ' Six moves remain (e2e4, d7d5, g1f3, b8c6, f1c4, g8f6), so six undos reach the start and
        ' disable undo.
        For i As Integer = 1 To 6
            f.mnuUndo.PerformClick()
        Next
        Assert.False(f.mnuUndo.Enabled)
        Assert.Equal(New Board().getBoardData(), BoardOf(f).getBoardData())
    End Sub

    <Fact>
    Public Sub TurnBoardPutsTheOtherSideAtTheBottom()
        f.mnuSolo.PerformClick()
        f.mnuSwitchBoard.PerformClick()
        ' Turning the board puts a1 at the top right.
        Assert.True(f.Panel0.Top < f.Panel63.Top And f.Panel0.Left > f.Panel63.Left)
        f.mnuSwitchBoard.PerformClick()
        Assert.True(f.Panel0.Top > f.Panel63.Top And f.Panel0.Left < f.Panel63.Left)
    End Sub

    <Fact>
    Public Sub CursorKeysMoveAsSeenOnScreenAndEnterTaps()
        ' Keys pressed before any game are ignored.
        f.Press(Keys.Right, Keys.Enter) 'before any game they do nothing
        f.mnuSolo.PerformClick()
        ' The cursor starts on a1, drawn yellow.
        Assert.Equal(Drawing.Color.Yellow.ToArgb(), Pixel(f.Panel0, 0, 0).ToArgb())
        ' Four Rights and an Up reach e2, Enter picks the pawn, and two Ups with Enter put it on
        ' e4.
        f.Press(Keys.Right, Keys.Right, Keys.Right, Keys.Right, Keys.Up, Keys.Enter, Keys.Up, Keys.Up, Keys.Enter)
        Assert.Equal("Pawn", BoardOf(f).getPieceType(3, 4))

        f.mnuSwitchBoard.PerformClick()
        ' On the turned board the keys follow the screen, and this sequence ends with black's e7
        ' pawn on e5.
        f.Press(Keys.D8, Keys.D8, Keys.D8, Keys.D5, Keys.D2, Keys.D2, Keys.Enter)
        Assert.Equal("Pawn", BoardOf(f).getPieceType(4, 4))
        Assert.Equal("black", BoardOf(f).getPieceColor(4, 4))

        f.mnuShowCursor.PerformClick()
        ' Hiding the cursor clears the yellow from e5, Panel36 = 4 × 8 + 4, where the cursor
        ' stood.
        Assert.NotEqual(Drawing.Color.Yellow.ToArgb(), Pixel(f.Panel36, 0, 0).ToArgb())
        ' While hidden, these presses move nothing: d2 keeps its pawn and it stays white's turn.
        f.Press(Keys.Up, Keys.Up, Keys.Up, Keys.Enter, Keys.Down, Keys.Enter)
        Assert.Equal("white", BoardOf(f).getPieceColor(1, 3))
        Assert.Equal("White(You) to move.", f.TaskLabel.Text)
        f.mnuShowCursor.PerformClick()
        ' Shown again, the cursor is still on e5.
        Assert.Equal(Drawing.Color.Yellow.ToArgb(), Pixel(f.Panel36, 0, 0).ToArgb())
    End Sub

    <Fact>
    Public Sub BTSetupShowsTheSplashAndResumeReturnsToTheGame()
        f.mnuSolo.PerformClick()
        f.mnuAbout.PerformClick()
        ' During a game, mnuAbout brings back the splash and enables Resume; turning the board is
        ' off until the board shows again.
        Assert.True(f.panelSplash.Visible)
        Assert.True(f.mnuResume.Enabled)
        Assert.False(f.mnuSwitchBoard.Enabled)
        f.mnuResume.PerformClick()
        Assert.False(f.panelSplash.Visible)
        Assert.True(f.mnuSwitchBoard.Enabled)
        Assert.True(f.mnuShowCursor.Enabled)
    End Sub

    <Fact>
    Public Sub QuitAsksAndYesCloses()
        ' Quitting asks first: No keeps the form, Yes closes and disposes it.
        Answer("No")
        f.mnuQuit.PerformClick()
        Assert.True(f.Visible)
        Answer("Yes")
        f.mnuQuit.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub
End Class
