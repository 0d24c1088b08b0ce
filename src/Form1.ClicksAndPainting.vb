' Handles clicks on the 64 square panels, switches turns, takes back moves, applies moves for the
' side in turn and paints each square. A square click goes through handleClick. The first click
' selects a piece of the side to move and fetches its valid moves. The second click either plays
' the move, recording it in history before the board changes, or cancels the selection. undoMove
' walks that history backwards, and toggleTurn keeps turn and TaskLabel in step. Shared form state
' (turn, history, beforeRow/beforeCol, highlightOn, CurRow/CurCol) ties these together, so each
' history entry must be added in the order its move is applied.
Imports InTheHand.Net
Imports InTheHand.Net.Sockets
Imports InTheHand.Net.Bluetooth

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Takes back the newest history entry. It moves the piece back, corrects its move count, turns
    ''' a promoted piece back into a pawn and re-creates any captured piece. It then redraws both
    ''' squares and returns the turn to the side that moved. A castling entry also takes back the
    ''' entry beneath it through a recursive call.
    ''' </summary>
    Private Sub undoMove()
        ' IsEndOfGame is cleared first because toggleTurn does nothing while it is True, and the
        ' turn handling below relies on toggleTurn actually flipping.
        IsEndOfGame = False
        PanelBoard.Enabled = True
        Dim lastMove As BTChess.Move
        ' history is a 1-based VB Collection, so Item(Count) is the newest entry. It must not be
        ' empty here; mnuUndo is disabled once the last entry is gone.
        lastMove = history.Item(history.Count)
        InCheckString = ""
        movePiece(lastMove.afterRow, _
                    lastMove.afterCol, _
                    lastMove.beforeRow, _
                    lastMove.beforeCol)
        ' The count drops by two: one for the move being undone and one for the backward movePiece
        ' call above, when that call counts as a move. For example, a knight at 1 that moved (2)
        ' and was moved back (3) ends at 1 again.
        board.pieces(lastMove.beforeRow, _
                   lastMove.beforeCol).decMoveCount()
        board.pieces(lastMove.beforeRow, _
                   lastMove.beforeCol).decMoveCount()
        ' handleClick stores "Pawn" as beforeType for a promotion while the square now holds the
        ' promoted piece, so a type mismatch here marks a promotion.
        If lastMove.beforeType <> board.pieces(lastMove.beforeRow, _
                   lastMove.beforeCol).getPieceType() Then
            'The move being undone was a pawn promotion, so undo it.
            Dim THEMOVECOUNT As Integer
            ' The count is saved first because replacing the piece with a new Pawn would not carry
            ' it over.
            THEMOVECOUNT = board.pieces(lastMove.beforeRow, _
                   lastMove.beforeCol).getPieceMoveCount()
            ' Here turn still belongs to the side that did not make the undone move. It is flipped
            ' to the mover's color only so the new Pawn gets the right color, then flipped back.
            ' Assigning turn directly instead of calling toggleTurn leaves TaskLabel untouched.
            If turn = "white" Then
                turn = "black"

            Else
                turn = "white"
            End If
            board.pieces(lastMove.beforeRow, lastMove.beforeCol) = New Pawn(turn)
            If turn = "white" Then
                turn = "black"

            Else
                turn = "white"
            End If

            board.pieces(lastMove.beforeRow, lastMove.beforeCol).moves = THEMOVECOUNT

        End If
        ' A VB String compares equal to Nothing when it is Nothing or empty, so both mean "no
        ' capture". In every case the rebuilt piece takes the color opposite lastMove.color and is
        ' placed on the destination square.
        If lastMove.capturedType <> Nothing Then
            Select Case lastMove.capturedType
                Case "Queen"
                    If lastMove.color = "white" Then
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Queen("black")
                    Else
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Queen("white")
                    End If
                Case "Bishop"
                    If lastMove.color = "white" Then
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Bishop("black")
                    Else
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Bishop("white")
                    End If
                Case "Knight"
                    If lastMove.color = "white" Then
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Knight("black")
                    Else
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Knight("white")
                    End If
                Case "Rook"
                    If lastMove.color = "white" Then
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Rook("black")
                    Else
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Rook("white")
                    End If
                Case "Pawn"
                    If lastMove.color = "white" Then
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Pawn("black")
                    Else
                        board.pieces(lastMove.afterRow, lastMove.afterCol) = New Pawn("white")
                    End If
            End Select
            ' Gives the rebuilt piece the move count that handleClick read from the destination
            ' square when it built the entry.
            board.pieces(lastMove.afterRow, lastMove.afterCol).setMoveCount(lastMove.capturedPieceMoves)
        End If
        ' The destination image is cleared first. If there was a capture, it is redrawn below with
        ' the captured piece.
        clearImage(lastMove.afterRow, _
                    lastMove.afterCol)

        ' This returns turn to the mover's color and updates TaskLabel. setImage is always called
        ' while turn equals the color of the piece being drawn. That is why turn is toggled to the
        ' opponent's color around the captured piece's image and then back.
        toggleTurn()
        setImage(lastMove.beforeRow, lastMove.beforeCol, lastMove.beforeType)
        If lastMove.capturedType <> Nothing Then
            toggleTurn()
            setImage(lastMove.afterRow, lastMove.afterCol, lastMove.capturedType)
            toggleTurn()
        End If

        ' A castling entry is the rook's half of the move, so after removing it the entry beneath
        ' is undone as well. The extra toggleTurn cancels the flip made above. Example: white
        ' castled, so turn is "black"; the first toggle gives "white", this one gives "black", and
        ' the recursive call's toggle ends at "white". The pair of entries thus costs a single
        ' turn.
        If lastMove.castling = True Then
            history.Remove(history.Count)
            toggleTurn()
            undoMove()

        Else
            history.Remove(history.Count)
        End If
        ' Item(Count) at the top of undoMove throws on an empty Collection, so undo is switched
        ' off once history runs out.
        If history.Count = 0 Then
            mnuUndo.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Flips turn between "white" and "black" and writes whose move it is to TaskLabel. The local
    ''' side is shown as "You" and the other side by BTOpponentDisplayname, chosen by
    ''' IsPlayingWhite. InCheckString is placed in front, so callers must set it before toggling.
    ''' While IsEndOfGame is True, neither turn nor the label changes.
    ''' </summary>
    Public Sub toggleTurn()
        If IsEndOfGame = True Then

        ElseIf turn = "white" Then
            turn = "black"
            If IsPlayingWhite = True Then
                TaskLabel.Text = InCheckString & "Black(" & BTOpponentDisplayname & ")" & " to move."
            Else
                TaskLabel.Text = InCheckString & "Black(You)" & " to move."
            End If
        Else
            turn = "white"
            If IsPlayingWhite = True Then
                TaskLabel.Text = InCheckString & "White(You)" & " to move."
            Else
                TaskLabel.Text = InCheckString & "White(" & BTOpponentDisplayname & ")" & " to move."
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies a move for the side whose turn it is, without validating it and without changing
    ''' turn. Castling is recognised when that side's king leaves column 4 of its back rank (row 0
    ''' for white, row 7 for black) for column 2 or 6. The matching rook is then moved first by a
    ''' recursive call, after a castling-flagged history entry for it is added. Example: white king
    ''' (0,4) to (0,6) first moves the rook from (0,7) to (0,5).
    ''' </summary>
    Public Sub moveOpponentPiece(ByVal beforeRow As Integer, ByVal beforeCol As Integer, ByVal afterRow As Integer, ByVal afterCol As Integer)
        If turn = "white" And beforeRow = 0 And beforeCol = 4 And board.getPieceType(beforeRow, beforeCol) = "King" And afterRow = 0 And (afterCol = 2 Or afterCol = 6) Then
            Select Case afterCol
                Case 2
                    history.Add(New BTChess.Move(0, 0, _
                    0, 3, "Rook", "Rook", Nothing, _
                    turn, 0, True))
                    ' The recursive call cannot re-enter this branch, because the piece at its
                    ' start square is a rook, not a king.
                    moveOpponentPiece(0, 0, 0, 3)
                Case 6
                    history.Add(New BTChess.Move(0, 7, _
                    0, 5, "Rook", "Rook", Nothing, _
                    turn, 0, True))
                    moveOpponentPiece(0, 7, 0, 5)
            End Select
        End If
        ' Same as the white case on row 7. The two blocks are exclusive because turn holds only
        ' one color.
        If turn = "black" And beforeRow = 7 And beforeCol = 4 And board.getPieceType(beforeRow, beforeCol) = "King" And afterRow = 7 And (afterCol = 2 Or afterCol = 6) Then
            Select Case afterCol
                Case 2
                    history.Add(New BTChess.Move(7, 0, _
                    7, 3, "Rook", "Rook", Nothing, _
                    turn, 0, True))
                    moveOpponentPiece(7, 0, 7, 3)
                Case 6
                    history.Add(New BTChess.Move(7, 7, _
                    7, 5, "Rook", "Rook", Nothing, _
                    turn, 0, True))
                    moveOpponentPiece(7, 7, 7, 5)
            End Select
        End If

        ' The king, or the piece in a plain move, is moved on the board model. Its type is read
        ' before the move, while it still sits on the start square.
        board.movePiece(beforeRow, beforeCol, _
                             afterRow, _
                             afterCol, _
                             board.getPieceType(beforeRow, beforeCol), _
                             turn)
        clearImage(beforeRow, beforeCol)
        ' The image is taken from the board after the move, so it shows whatever type now stands
        ' on the destination square.
        setImage(afterRow, afterCol, board.getPieceType(afterRow, afterCol))


    End Sub

    ''' <summary>
    ''' Runs the two-click selection. With nothing highlighted, a click on a piece of the side to
    ''' move selects it and stores its valid moves. With a selection active, the next click either
    ''' plays a valid move (with promotion, history and undo handling) or drops the selection. The
    ''' white and black branches differ only in the color checked and the promotion row.
    ''' </summary>
    Public Sub handleClick(ByVal row As Integer, ByVal col As Integer)


        ' Clears check text left from an earlier move so that the label written by toggleTurn
        ' starts without it.
        InCheckString = ""

        ' Moves the yellow cursor frame to the clicked square by repainting the old and new
        ' panels. GUISquares is 1-based with index row*8+col+1, so square (2,3) is item 20, the
        ' panel painted as Panel19.
        If ShowCursor Then
            prevRow = CurRow
            prevCol = CurCol
            CurRow = row
            CurCol = col
            DirectCast(GUISquares.Item((prevRow * 8) + prevCol + 1), Panel).Refresh()
            DirectCast(GUISquares.Item((CurRow * 8) + CurCol + 1), Panel).Refresh()
        End If


        ' Second click: whatever happens next, the selection ends, so the flag is cleared first.
        If highlightOn Then

            highlightOn = False

            If turn = "white" Then
                If clickedOnValidMove(row, col) Then
                    wasPromoted = False
                    ' White promotes on row 7. The dialog is modal, so the choice is known before
                    ' the history entry is built.
                    If board.getPieceType(beforeRow, beforeCol) = "Pawn" And row = 7 Then
                        Dim frm As promotion = New promotion()
                        wasPromoted = True
                        frm.ShowDialog()

                        ' Repaints the form after the modal dialog closes, before the board is
                        ' changed.
                        refresh()
                        If frm.RadioQueen.Checked = True Then
                            board.promotePawn(beforeRow, beforeCol, "Queen", turn)
                        ElseIf frm.RadioBishop.Checked = True Then
                            board.promotePawn(beforeRow, beforeCol, "Bishop", turn)
                        ElseIf frm.RadioKnight.Checked = True Then
                            board.promotePawn(beforeRow, beforeCol, "Knight", turn)
                        ElseIf frm.RadioRook.Checked = True Then
                            board.promotePawn(beforeRow, beforeCol, "Rook", turn)
                        End If
                        ' A form shown with ShowDialog is not disposed when it closes, so it is
                        ' disposed here after its radio buttons have been read.
                        frm.Dispose()
                    End If

                    ' The entry is built before movePiece, so the destination's piece type and
                    ' move count still describe the piece being captured. For a promotion, "Pawn"
                    ' is stored as beforeType next to the new type, which undoMove uses to spot
                    ' and reverse it.
                    If wasPromoted = True Then
                        history.Add(New BTChess.Move(beforeRow, beforeCol, row, col, "Pawn", board.getPieceType(beforeRow, beforeCol), board.getPieceType(row, col), turn, board.getPieceMoveCount(row, col), False))
                    Else
                        history.Add(New BTChess.Move(beforeRow, beforeCol, row, col, board.getPieceType(beforeRow, beforeCol), board.getPieceType(beforeRow, beforeCol), board.getPieceType(row, col), turn, board.getPieceMoveCount(row, col), False))
                    End If
                    ' Undo is offered only in local games with undoAllowed. In a Bluetooth game
                    ' the menu item stays as it was.
                    If undoAllowed = True And IsBluetoothGame = False Then
                        mnuUndo.Enabled = True
                    End If
                    ' When movePiece returns False the move did not happen, and turn stays with
                    ' the same side. After a BT move the board waits disabled for the reply.
                    If (movePiece(beforeRow, beforeCol, row, col) = True) Then
                        toggleTurn()
                        If Not IsBluetoothGame Then enableBoard()
                    Else
                        ' A refused promotion turns the piece back into a pawn, and the entry just
                        ' added is dropped.
                        If wasPromoted = True Then
                            board.promotePawn(beforeRow, beforeCol, "Pawn", turn)
                        End If
                        history.Remove(history.Count)
                        ' Puts the cursor frame back on the selected piece by making the source
                        ' square current and the clicked square the previous one, then repainting
                        ' both.
                        If ShowCursor Then
                            CurRow = beforeRow
                            CurCol = beforeCol
                            prevRow = row
                            prevCol = col
                            DirectCast(GUISquares.Item((prevRow * 8) + prevCol + 1), Panel).Refresh()
                            DirectCast(GUISquares.Item((CurRow * 8) + CurCol + 1), Panel).Refresh()
                        End If
                        unhighlightClickedPiece(beforeRow,
                                                beforeCol,
                                                board.getPieceType(beforeRow, beforeCol))
                        enableBoard()
                    End If
                    ' Called whether or not movePiece accepted the move.
                    AnalyzePreviousMove()
                Else
                    ' Any square not in validMoves, including another piece of the same color,
                    ' only cancels the selection, so selecting a different piece takes one more
                    ' click.
                    If ShowCursor Then
                        CurRow = beforeRow
                        CurCol = beforeCol
                        prevRow = row
                        prevCol = col
                        DirectCast(GUISquares.Item((prevRow * 8) + prevCol + 1), Panel).Refresh()
                        DirectCast(GUISquares.Item((CurRow * 8) + CurCol + 1), Panel).Refresh()
                    End If
                    unhighlightClickedPiece(beforeRow,
                                            beforeCol,
                                            board.getPieceType(beforeRow, beforeCol))
                End If
            Else
                ' Mirror of the white branch for black, which promotes on row 0.
                If clickedOnValidMove(row, col) Then
                    wasPromoted = False
                    If board.getPieceType(beforeRow, beforeCol) = "Pawn" And row = 0 Then
                        Dim frm As promotion = New promotion()
                        wasPromoted = True
                        frm.ShowDialog()

                        refresh()
                        If frm.RadioQueen.Checked = True Then
                            board.promotePawn(beforeRow, beforeCol, "Queen", turn)
                        ElseIf frm.RadioBishop.Checked = True Then
                            board.promotePawn(beforeRow, beforeCol, "Bishop", turn)
                        ElseIf frm.RadioKnight.Checked = True Then
                            board.promotePawn(beforeRow, beforeCol, "Knight", turn)
                        ElseIf frm.RadioRook.Checked = True Then
                            board.promotePawn(beforeRow, beforeCol, "Rook", turn)
                        End If
                        frm.Dispose()
                    End If
                    If wasPromoted = True Then
                        history.Add(New BTChess.Move(beforeRow, beforeCol, row, col, "Pawn", board.getPieceType(beforeRow, beforeCol), board.getPieceType(row, col), turn, board.getPieceMoveCount(row, col), False))
                    Else
                        history.Add(New BTChess.Move(beforeRow, beforeCol, row, col, board.getPieceType(beforeRow, beforeCol), board.getPieceType(beforeRow, beforeCol), board.getPieceType(row, col), turn, board.getPieceMoveCount(row, col), False))
                    End If
                    If undoAllowed = True And IsBluetoothGame = False Then
                        mnuUndo.Enabled = True
                    End If
                    If (movePiece(beforeRow, beforeCol, row, col) = True) Then
                        toggleTurn()
                        If Not IsBluetoothGame Then enableBoard()
                    Else
                        If wasPromoted = True Then
                            board.promotePawn(beforeRow, beforeCol, "Pawn", turn)
                        End If
                        history.Remove(history.Count)
                        If ShowCursor Then
                            CurRow = beforeRow
                            CurCol = beforeCol
                            prevRow = row
                            prevCol = col
                            DirectCast(GUISquares.Item((prevRow * 8) + prevCol + 1), Panel).Refresh()
                            DirectCast(GUISquares.Item((CurRow * 8) + CurCol + 1), Panel).Refresh()
                        End If

                        unhighlightClickedPiece(beforeRow,
                                                beforeCol,
                                                board.getPieceType(beforeRow, beforeCol))
                        enableBoard()
                    End If
                    ' Called whether or not movePiece accepted the move.
                    AnalyzePreviousMove()
                Else
                    ' An invalid target cancels the selection and moves the cursor frame back to
                    ' the selected piece.
                    If ShowCursor Then
                        CurRow = beforeRow
                        CurCol = beforeCol
                        prevRow = row
                        prevCol = col
                        DirectCast(GUISquares.Item((prevRow * 8) + prevCol + 1), Panel).Refresh()
                        DirectCast(GUISquares.Item((CurRow * 8) + CurCol + 1), Panel).Refresh()
                    End If
                    unhighlightClickedPiece(beforeRow,
                                            beforeCol,
                                            board.getPieceType(beforeRow, beforeCol))
                End If
            End If
        Else
            ' First click: only a piece of the side to move can be selected; empty squares and the
            ' other side's pieces are ignored. validMoves is saved for clickedOnValidMove on the
            ' next click, and beforeRow/beforeCol mark the piece to move.
            If turn = "white" Then
                If board.getPieceColor(row, col) = "white" Then
                    highlightOn = True
                    highlightClickedPiece(row, col)
                    beforeRow = row
                    beforeCol = col
                    validMoves = board.getValidMoves(row, col, turn)
                End If
            Else
                ' Same selection for black. The assignment order differs from the white branch,
                ' but all of it is done before the next click is handled.
                If board.getPieceColor(row, col) = "black" Then
                    highlightClickedPiece(row, col)
                    beforeRow = row
                    beforeCol = col
                    validMoves = board.getValidMoves(row, col, turn)
                    highlightOn = True
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Paints one square in three layers: background, cursor and highlight frames, then the piece
    ''' image with magenta made transparent. All of it is composed in an off-screen bitmap, and the
    ''' panel receives the finished square in a single DrawImage.
    ''' </summary>
    Private Sub PaintPanel(ByVal tr As Integer, ByVal tc As Integer, ByVal pnl As Panel, ByVal gr As Graphics)
        ' The bitmap is disposed at the end of this method, so GetImage must return one that this
        ' method may dispose. Nothing means an empty square.
        Dim bm As Bitmap = GetImage(tr, tc)

        Dim B As Bitmap
        Dim G As Graphics
        ' The buffer is squaresize by squaresize while the fills use the panel's size. Drawing
        ' past the buffer is clipped, and a panel larger than squaresize shows only the buffer's
        ' area.
        B = New Bitmap(squaresize, squaresize)
        G = Graphics.FromImage(B)
        Using br As New SolidBrush(pnl.BackColor)
            G.FillRectangle(br, 0, 0, pnl.Width, pnl.Height)
        End Using

        'DRAW YELLOW RECTANGLE AROUND CURSORED CELL 
        If CurRow = tr And CurCol = tc And ShowCursor Then
            ' DrawRectangle's outline covers width+1 pixels, hence Width-1. Each further rectangle
            ' is inset by one pixel and two pixels smaller, which gives a 3-pixel frame.
            G.DrawRectangle(Pens.Yellow, 0, 0, pnl.Width - 1, pnl.Height - 1)
            G.DrawRectangle(Pens.Yellow, 1, 1, pnl.Width - 3, pnl.Height - 3)
            G.DrawRectangle(Pens.Yellow, 2, 2, pnl.Width - 5, pnl.Height - 5)
        End If
        If Not bm Is Nothing Then
            Dim imgAttr As New Imaging.ImageAttributes()
            ' Magenta pixels in the piece image become transparent, so the square's color shows
            ' around the piece.
            imgAttr.SetColorKey(Color.Magenta, Color.Magenta)

            ' The red frame is drawn only on squares that hold a piece. On a square that also has
            ' the cursor, it covers the outer two rings of the yellow frame and leaves the
            ' innermost one.
            If HighlightedCell(tr, tc) = True Then
                G.DrawRectangle(Pens.Red, 0, 0, pnl.Width - 1, pnl.Height - 1)
                G.DrawRectangle(Pens.Red, 1, 1, pnl.Width - 3, pnl.Height - 3)
            End If

            ' The image is drawn as a bm.Height-sided square centred in the panel; its width is
            ' ignored. Example: panel 60, image 48 gives an offset of (60-48)/2 = 6. With a panel
            ' of 61 the offset is 6.5, which the implicit conversion to Integer rounds half to
            ' even, giving 6.
            G.DrawImage(bm, New Rectangle((pnl.Width - bm.Height) / 2, (pnl.Height - bm.Height) / 2, bm.Height, bm.Height), 0, 0, bm.Height, bm.Height, GraphicsUnit.Pixel, imgAttr)
            imgAttr.Dispose()
            bm.Dispose()

        End If
        ' Copies the finished square to the panel in one call. The buffer and its Graphics are
        ' disposed only after that copy.
        gr.DrawImage(B, 0, 0)
        G.Dispose()
        B.Dispose()

    End Sub


    ''' <summary>
    ''' Each PanelN handler paints square (N \ 8, N Mod 8), matching GUISquares item N+1. Here
    ''' Panel0 is (0,0).
    ''' </summary>
    Private Sub Panel0_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel0.Paint
        PaintPanel(0, 0, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
        PaintPanel(0, 1, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        PaintPanel(0, 2, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint
        PaintPanel(0, 3, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel4.Paint
        PaintPanel(0, 4, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel5.Paint
        PaintPanel(0, 5, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel6_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel6.Paint
        PaintPanel(0, 6, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel7_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel7.Paint
        PaintPanel(0, 7, CType(sender, Panel), e.Graphics)
    End Sub

    ''' <summary>
    ''' Panel8 starts row 1: 8 \ 8 = 1 and 8 Mod 8 = 0.
    ''' </summary>
    Private Sub Panel8_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel8.Paint
        PaintPanel(1, 0, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel9_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel9.Paint
        PaintPanel(1, 1, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel10_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel10.Paint
        PaintPanel(1, 2, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel11_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel11.Paint
        PaintPanel(1, 3, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel12_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel12.Paint
        PaintPanel(1, 4, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel13_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel13.Paint
        PaintPanel(1, 5, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel14_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel14.Paint
        PaintPanel(1, 6, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel15_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel15.Paint
        PaintPanel(1, 7, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel16_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel16.Paint
        PaintPanel(2, 0, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel17_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel17.Paint
        PaintPanel(2, 1, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel18_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel18.Paint
        PaintPanel(2, 2, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel19_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel19.Paint
        PaintPanel(2, 3, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel20_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel20.Paint
        PaintPanel(2, 4, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel21_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel21.Paint
        PaintPanel(2, 5, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel22_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel22.Paint
        PaintPanel(2, 6, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel23_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel23.Paint
        PaintPanel(2, 7, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel24_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel24.Paint
        PaintPanel(3, 0, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel25_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel25.Paint
        PaintPanel(3, 1, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel26_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel26.Paint
        PaintPanel(3, 2, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel27_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel27.Paint
        PaintPanel(3, 3, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel28_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel28.Paint
        PaintPanel(3, 4, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel29_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel29.Paint
        PaintPanel(3, 5, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel30_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel30.Paint
        PaintPanel(3, 6, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel31_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel31.Paint
        PaintPanel(3, 7, CType(sender, Panel), e.Graphics)
    End Sub

    ''' <summary>
    ''' Panel32 starts row 4: 32 \ 8 = 4 and 32 Mod 8 = 0.
    ''' </summary>
    Private Sub Panel32_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel32.Paint
        PaintPanel(4, 0, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel33_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel33.Paint
        PaintPanel(4, 1, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel34_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel34.Paint
        PaintPanel(4, 2, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel35_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel35.Paint
        PaintPanel(4, 3, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel36_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel36.Paint
        PaintPanel(4, 4, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel37_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel37.Paint
        PaintPanel(4, 5, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel38_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel38.Paint
        PaintPanel(4, 6, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel39_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel39.Paint
        PaintPanel(4, 7, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel40_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel40.Paint
        PaintPanel(5, 0, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel41_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel41.Paint
        PaintPanel(5, 1, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel42_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel42.Paint
        PaintPanel(5, 2, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel43_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel43.Paint
        PaintPanel(5, 3, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel44_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel44.Paint
        PaintPanel(5, 4, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel45_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel45.Paint
        PaintPanel(5, 5, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel46_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel46.Paint
        PaintPanel(5, 6, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel47_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel47.Paint
        PaintPanel(5, 7, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel48_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel48.Paint
        PaintPanel(6, 0, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel49_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel49.Paint
        PaintPanel(6, 1, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel50_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel50.Paint
        PaintPanel(6, 2, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel51_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel51.Paint
        PaintPanel(6, 3, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel52_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel52.Paint
        PaintPanel(6, 4, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel53_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel53.Paint
        PaintPanel(6, 5, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel54_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel54.Paint
        PaintPanel(6, 6, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel55_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel55.Paint
        PaintPanel(6, 7, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel56_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel56.Paint
        PaintPanel(7, 0, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel57_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel57.Paint
        PaintPanel(7, 1, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel58_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel58.Paint
        PaintPanel(7, 2, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel59_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel59.Paint
        PaintPanel(7, 3, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel60_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel60.Paint
        PaintPanel(7, 4, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel61_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel61.Paint
        PaintPanel(7, 5, CType(sender, Panel), e.Graphics)
    End Sub

    Private Sub Panel62_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel62.Paint
        PaintPanel(7, 6, CType(sender, Panel), e.Graphics)
    End Sub

    ''' <summary>
    ''' Panel63 is the last square, (7,7): 7*8+7 = 63.
    ''' </summary>
    Private Sub Panel63_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel63.Paint
        PaintPanel(7, 7, CType(sender, Panel), e.Graphics)
    End Sub

    ''' <summary>
    ''' Stores bmp in SetBitmap and then repaints the panel at 0-based square index, which maps to
    ''' GUISquares item index+1. Refresh repaints straight away, so SetBitmap is already set when
    ''' the paint handler runs.
    ''' </summary>
    Private Sub DrawImage(ByVal index As Integer, ByVal bmp As Bitmap)
        SetBitmap = bmp
        CType(GUISquares.Item(index + 1), Panel).Refresh()
    End Sub
End Class
