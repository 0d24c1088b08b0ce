''' <summary>
''' The rules the games rest on, through Board and the pieces; positions are set on an emptied board.
''' </summary>
Public Class BoardRulesTests

    Private Shared Function Position(ByVal ParamArray placed() As String) As Board
        ' Each entry is colour, type and square, e.g. "white King e1".
        Dim b As New Board()
        ' All 64 squares of the 8 by 8 array are emptied first, so only the listed pieces stand on
        ' the board.
        Array.Clear(b.pieces, 0, 64)
        For Each p As String In placed
            Dim parts() As String = p.Split(" "c)
            ' A square is read from its letter and digit, e.g. "e1" gives row Asc("1") - Asc("1")
            ' = 0 and column Asc("e") - Asc("a") = 4, passed to setPiece as row then column.
            b.setPiece(Asc(parts(2)(1)) - Asc("1"), Asc(parts(2)(0)) - Asc("a"), parts(0), parts(1))
        Next
        Return b
    End Function

    ''' <summary>
    ''' getValidMoves gives flat pairs, row then column, from index 1; the pair (2, 4) becomes "e3".
    ''' Sorting makes the result independent of the order moves are found in.
    ''' </summary>
    Private Shared Function Targets(ByVal moves As Collection) As String
        Dim squares As New List(Of String)
        For i As Integer = 1 To moves.Count Step 2
            squares.Add(Chr(Asc("a") + moves(i + 1)) & (moves(i) + 1))
        Next
        squares.Sort()
        Return String.Join(" ", squares)
    End Function

    <Fact>
    Public Sub PiecesMoveByTheirRulesAndAreBlocked()
        Dim b As New Board()
        ' From the start, e2's pawn may step one or two, b1's knight jumps, and c1's bishop is
        ' shut in by its own pawns.
        Assert.Equal("e3 e4", Targets(b.getValidMoves(1, 4, "white")))
        Assert.Equal("a3 c3", Targets(b.getValidMoves(0, 1, "white")))
        Assert.Equal("", Targets(b.getValidMoves(0, 2, "white")))
        b = Position("white King a1", "black King h8", "white Pawn e2", "black Knight e3", "black Pawn d3")
        ' The knight on e3 blocks both forward steps, while d3 is taken diagonally.
        Assert.Equal("d3", Targets(b.getValidMoves(1, 4, "white")))
        b = Position("white King a1", "black King h8", "white Rook d4", "white Pawn d6", "black Bishop g4")
        ' The rook stops before its own pawn on d6 and takes the bishop on g4 without going on to
        ' h4.
        Assert.Equal("a4 b4 c4 d1 d2 d3 d5 e4 f4 g4", Targets(b.getValidMoves(3, 3, "white")))
    End Sub

    <Fact>
    Public Sub MovesThatLeaveTheOwnKingAttackedAreRefused()
        Dim b As Board = Position("white King e1", "white Bishop e2", "black Rook e8", "black King a8")
        ' The bishop is pinned by the rook on e8, so it has no moves, and e2 is missing from the
        ' king's list because the bishop stands there.
        Assert.Equal("", Targets(b.getValidMoves(1, 4, "white")))
        Assert.Equal("d1 d2 f1 f2", Targets(b.getValidMoves(0, 4, "white")))
    End Sub

    <Fact>
    Public Sub CheckMateAndStalemateAreTold()
        Dim b As Board = Position("black King h8", "white Queen g7", "white King f6")
        Assert.True(b.isCheck("black"))
        Assert.True(b.isMate("black"))
        b = Position("black King h8", "white Queen g6", "white King f7")
        Assert.False(b.isCheck("black"))
        ' With no check but no legal move, isMate is still true, so it reports stalemate too.
        Assert.True(b.isMate("black"))
        b = Position("black King h8", "white Queen e6", "white King a1")
        Assert.False(b.isMate("black"))
    End Sub

    <Fact>
    Public Sub CastlingNeedsUnmovedPiecesAFreePathAndNoCheck()
        Dim b As Board = Position("white King e1", "white Rook a1", "white Rook h1", "black King e8")
        ' Both castling squares, c1 and g1, come beside the five plain king steps.
        Assert.Equal("c1 d1 d2 e2 f1 f2 g1", Targets(b.getValidMoves(0, 4, "white")))
        ' A piece on b1 stops queenside castling, though the king itself never crosses b1.
        b.setPiece(0, 1, "white", "Knight")
        Assert.DoesNotContain("c1", Targets(b.getValidMoves(0, 4, "white")))
        ' A single move of the h1 rook is enough to rule out kingside castling.
        b.pieces(0, 7).incMoveCount()
        Assert.DoesNotContain("g1", Targets(b.getValidMoves(0, 4, "white")))
        b = Position("white King e1", "white Rook h1", "black King a8", "black Rook f8")
        ' The rook on f8 attacks f1, a square the king passes; in the next position the king
        ' itself is in check.
        Assert.DoesNotContain("g1", Targets(b.getValidMoves(0, 4, "white")))
        b = Position("white King e1", "white Rook h1", "black King a8", "black Rook e8")
        Assert.DoesNotContain("g1", Targets(b.getValidMoves(0, 4, "white")))
        b = Position("black King e8", "black Rook a8", "white King e1")
        b.pieces(7, 4).incMoveCount()
        Assert.DoesNotContain("c8", Targets(b.getValidMoves(7, 4, "black")))
    End Sub

    <Fact>
    Public Sub PromotionKeepsTheMoveCount()
        Dim b As Board = Position("white Pawn b7", "white King e1", "black King e8")
        ' The count is carried over to the new piece, and the knight then moves from b7 like any
        ' knight.
        b.pieces(6, 1).setMoveCount(5)
        b.promotePawn(6, 1, "Knight", "white")
        Assert.Equal("Knight", b.getPieceType(6, 1))
        Assert.Equal(5, b.getPieceMoveCount(6, 1))
        Assert.Equal("a5 c5 d6 d8", Targets(b.getValidMoves(6, 1, "white")))
    End Sub

    <Fact>
    Public Sub BoardDataIsReadBackFromItsFile()
        Dim b As New Board()
        b.movePiece(1, 4, 3, 4, "Pawn", "white")
        b.movePiece(6, 3, 4, 3, "Pawn", "black")
        ' White takes on d5, so the saved data has a capture behind it, and d1's queen gets the
        ' free diagonal that is compared on the reloaded board.
        b.movePiece(3, 4, 4, 3, "Pawn", "white")
        Dim file As String = IO.Path.GetTempFileName()
        Try
            IO.File.WriteAllText(file, b.getBoardData())
            Dim read As New Board(file)
            Assert.Equal(b.getBoardData(), read.getBoardData())
            Assert.Equal(Targets(b.getValidMoves(0, 3, "white")), Targets(read.getValidMoves(0, 3, "white")))
            Assert.Contains("<piece type=""Pawn"" color=""white"" row=""4"" col=""3""/>", read.getBoardData())

            ' A file with no pieces reads back as an empty board, not the starting one.
            IO.File.WriteAllText(file, "<board>" & vbCrLf & "</board>" & vbCrLf)
            Assert.Equal("<board>" & vbCrLf & "</board>" & vbCrLf, New Board(file).getBoardData())
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub MoveDataStringRecordsTheMove()
        ' The record holds the mover's start square, what stands on the target afterwards (here
        ' the promoted Queen), and the captured piece in the other colour with its own move count.
        Dim record As String = New Move(6, 4, 7, 3, "Pawn", "Queen", "Rook", "white", 2, False).getDataString()
        Assert.Equal(vbTab & vbTab & "<piece type=""Pawn"" color=""white"" row=""6"" col=""4""/>" & vbCrLf &
                     vbTab & vbTab & "<piece type=""Queen"" color=""white"" row=""7"" col=""3""/>" & vbCrLf &
                     vbTab & vbTab & "<piece type=""Rook"" color=""black"" row=""7"" col=""3"" capturedPieceMoves=""2""/>" & vbCrLf &
                     vbTab & vbTab & "castling=""False""" & vbCrLf, record)
    End Sub

End Class
