''' <summary>
''' Holds the 8×8 grid of pieces and answers questions about it: what is on a square, which moves
''' are legal, whether a side is in check or has no legal move, and how to save the position as XML.
''' Legal moves are found by asking a piece for its moves, then simulating each one with
''' simMovePiece, gathering opposing moves through getAllMoves, testing whether the own king's
''' square is among them, and undoing with simUnMovePiece. Every move list is a flat Collection of
''' alternating row and column values. The simulation pair shares tempPiece and must not be nested.
''' </summary>
Public Class Board
    ''' <summary>
    ''' Indexed (row, col); rows 0 and 1 start white and rows 6 and 7 start black, and an empty
    ''' square is Nothing.
    ''' </summary>
    Public pieces(0 To 7, 0 To 7) As Piece
    ''' <summary>
    ''' Piece displaced by the last simMovePiece and put back by simUnMovePiece; it holds only one,
    ''' so each sim must be undone before the next.
    ''' </summary>
    Private tempPiece As Piece

#Region "Constructors"
    Public Sub New()
        pieces(0, 0) = New Rook("white")
        pieces(0, 1) = New Knight("white")
        pieces(0, 2) = New Bishop("white")
        pieces(0, 3) = New Queen("white")
        pieces(0, 4) = New King("white")
        pieces(0, 5) = New Bishop("white")
        pieces(0, 6) = New Knight("white")
        pieces(0, 7) = New Rook("white")

        pieces(1, 0) = New Pawn("white")
        pieces(1, 1) = New Pawn("white")
        pieces(1, 2) = New Pawn("white")
        pieces(1, 3) = New Pawn("white")
        pieces(1, 4) = New Pawn("white")
        pieces(1, 5) = New Pawn("white")
        pieces(1, 6) = New Pawn("white")
        pieces(1, 7) = New Pawn("white")

        pieces(7, 0) = New Rook("black")
        pieces(7, 1) = New Knight("black")
        pieces(7, 2) = New Bishop("black")
        pieces(7, 3) = New Queen("black")
        pieces(7, 4) = New King("black")
        pieces(7, 5) = New Bishop("black")
        pieces(7, 6) = New Knight("black")
        pieces(7, 7) = New Rook("black")

        pieces(6, 0) = New Pawn("black")
        pieces(6, 1) = New Pawn("black")
        pieces(6, 2) = New Pawn("black")
        pieces(6, 3) = New Pawn("black")
        pieces(6, 4) = New Pawn("black")
        pieces(6, 5) = New Pawn("black")
        pieces(6, 6) = New Pawn("black")
        pieces(6, 7) = New Pawn("black")

        'Set null pieces
        For i As Integer = 2 To 5
            For j As Integer = 0 To 7
                pieces(i, j) = Nothing
            Next
        Next

    End Sub

    ''' <summary>
    ''' Reads a file as getBoardData writes it; squares with no piece line stay empty.
    ''' </summary>
    Public Sub New(ByVal file As String)
        ' Only type, colour, row and col are read, so move counts are not restored and each piece
        ' starts from its constructor's count.
        For Each p As System.Xml.Linq.XElement In System.Xml.Linq.XElement.Load(file).Elements("piece")
            setPiece(CInt(p.@row), CInt(p.@col), p.@color, p.@type)
        Next
    End Sub

#End Region

#Region "Setter and Getters"
    Public Function setPiece(ByVal row As Integer, ByVal col As Integer, ByVal color As String, ByVal type As String)
        ' Any type outside these six does nothing, and the square keeps its previous occupant.
        Select Case type
            Case "King" : pieces(row, col) = New King(color)
            Case "Queen" : pieces(row, col) = New Queen(color)
            Case "Bishop" : pieces(row, col) = New Bishop(color)
            Case "Knight" : pieces(row, col) = New Knight(color)
            Case "Rook" : pieces(row, col) = New Rook(color)
            Case "Pawn" : pieces(row, col) = New Pawn(color)
        End Select
    End Function

    Public Function getPieceType(ByVal row As Integer, ByVal col As Integer) As String
        ' Unlike getPieceColor there is no range check here, so row and col must be 0..7.
        If piecePresent(row, col) Then
            Return pieces(row, col).getPieceType()
        End If
        Return Nothing
    End Function

    Public Function getPieceColor(ByVal row As Integer, ByVal col As Integer) As String
        ' Off-board coordinates give Nothing rather than an exception, which lets the piece move
        ' walks probe one step past the edge.
        If (row < 0) Or (col < 0) Or (row > 7) Or (col > 7) Then Return Nothing
        If piecePresent(row, col) Then
            Return pieces(row, col).getPieceColor()
        End If
        Return Nothing
    End Function

    'Returns the valid moves of a piece
    Public Function getValidMoves(ByVal row As Integer, ByVal col As Integer, ByVal turn As String) As Collection
        ' turn picks which side's moves count as opposing, while the king-safety filter uses the
        ' piece's own colour; the square must hold a piece.
        If turn = "white" Then
            Return (removeCheckMoves(pieces(row, col).getValidMoves(row, col, _
            Me, isCheck(turn), getAllMoves("black")), _
            pieces(row, col).getPieceColor(), row, col))
        End If

        Return (removeCheckMoves(pieces(row, col).getValidMoves(row, col, _
            Me, isCheck(turn), getAllMoves("white")), _
            pieces(row, col).getPieceColor(), row, col))
    End Function

    'Eliminates check moves for a unvalidated moveset
    Public Function removeCheckMoves(ByRef c As Collection, ByVal turn As String, ByVal row As Integer, ByVal col As Integer) As Collection
        Dim i As Integer
        Dim validMoves As New Collection
        Dim kingPos As New Collection

        ' Step 2 walks the flat pair list: c(i) is the target row and c(i + 1) its column.
        For i = 1 To c.Count Step 2
            ' Read before the simulated move, so it is the king's current square unless the moving
            ' piece is the king itself.
            kingPos = getKingPosition(turn)

            'Sim the move
            simMovePiece(row, col, c(i), c(i + 1), getPieceType(row, col), turn)

            'If the piece moved is a king, it's position needs to be changed
            If (getPieceType(c(i), c(i + 1)) = "King") Then
                kingPos = getKingPosition(turn)
            End If

            'Check if the king is in check
            If turn = "white" Then
                ' getAllMoves sees the board with the move applied, including any capture, so a
                ' captured attacker no longer counts. Example: a white rook capturing the only
                ' black piece giving check leaves no black move onto the king, so that move is
                ' kept.
                If Not kingInOpMoves(kingPos, getAllMoves("black")) Then
                    validMoves.Add(c(i))
                    validMoves.Add(c(i + 1))
                End If
            Else
                If Not kingInOpMoves(kingPos, getAllMoves("white")) Then
                    validMoves.Add(c(i))
                    validMoves.Add(c(i + 1))
                End If
            End If
            'Undo sim move
            simUnMovePiece(c(i), c(i + 1), row, col, getPieceType(c(i), c(i + 1)), turn)
        Next

        Return validMoves
    End Function

    'Actual move
    Public Sub movePiece(ByVal beforeRow As Integer, ByVal beforeCol As Integer, ByVal afterRow As Integer, ByVal afterCol As Integer, _
    ByVal type As String, ByVal turn As String)
        ' The count is raised on the piece object before it moves; any piece on the target square
        ' is overwritten and so captured.
        pieces(beforeRow, beforeCol).incMoveCount()
        pieces(afterRow, afterCol) = pieces(beforeRow, beforeCol)
        pieces(beforeRow, beforeCol) = Nothing
    End Sub

    'Pseudo move used to check whether or not a move will result in the king being in check
    Public Sub simMovePiece(ByVal beforeRow As Integer, ByVal beforeCol As Integer, ByVal afterRow As Integer, ByVal afterCol As Integer, _
    ByVal type As String, ByVal turn As String)
        ' The displaced piece, possibly Nothing, is saved so simUnMovePiece can restore it; move
        ' counts are left unchanged.
        tempPiece = pieces(afterRow, afterCol)
        pieces(afterRow, afterCol) = pieces(beforeRow, beforeCol)
        pieces(beforeRow, beforeCol) = Nothing
    End Sub

    'Reverses a simMovePiece()
    Public Sub simUnMovePiece(ByVal beforeRow As Integer, ByVal beforeCol As Integer, ByVal afterRow As Integer, ByVal afterCol As Integer, _
    ByVal type As String, ByVal turn As String)
        ' Called with the sim's target as before and its source as after, so the piece goes back
        ' and the displaced piece returns to the target.
        pieces(afterRow, afterCol) = pieces(beforeRow, beforeCol)
        pieces(beforeRow, beforeCol) = tempPiece
    End Sub

    ''' <summary>
    ''' Empty squares report 0.
    ''' </summary>
    Public Function getPieceMoveCount(ByVal row As Integer, ByVal col As Integer) As Integer
        If piecePresent(row, col) Then
            Return pieces(row, col).getPieceMoveCount()
        End If
        Return 0
    End Function

    Public Function getKingPosition(ByVal team As String) As Collection
        Dim i, j As Integer
        Dim kingPos As New Collection

        ' Scans from row 0 upward and returns at the first match; with no king of that colour the
        ' collection is empty, so callers passing it to kingInOpMoves need that king on the board.
        For i = 0 To 7
            For j = 0 To 7
                If (getPieceColor(i, j) = team) And (getPieceType(i, j) = "King") Then
                    kingPos.Add(i)
                    kingPos.Add(j)

                    Return kingPos
                End If
            Next
        Next

        Return kingPos
    End Function
#End Region

#Region "Collection of All Moves"
    'Returns a collection of all possible moves for a team
    Public Function getAllMoves(ByVal team As String) As Collection
        Dim i, j As Integer
        Dim c As New Collection

        For i = 0 To 7
            For j = 0 To 7
                If piecePresent(i, j) Then
                    If pieces(i, j).getPieceColor() = team Then
                        Dim newMoves As New Collection
                        Dim piece As Piece = pieces(i, j)
                        ' Passes False and an empty collection instead of the opponent's moves, so
                        ' building this list never computes the other side's moves. The result is
                        ' not filtered for check and may repeat a square that several pieces
                        ' reach.
                        newMoves = piece.getValidMoves(i, j, Me, False, newMoves)

                        Dim k As Integer
                        For k = 1 To newMoves.Count
                            c.Add(newMoves.Item(k))
                        Next
                    End If
                End If
            Next
        Next
        Return c
    End Function
#End Region

#Region "Src Maniuplation and Change Check"
    'Seraches a collection for a specified move
    Public Function kingInOpMoves(ByRef kingPos As Collection, ByRef opMoves As Collection) As Boolean
        Dim i As Integer

        ' Example: kingPos {4,4} against opMoves {3,5,4,4} matches on the second pair, at i = 3.
        For i = 1 To opMoves.Count Step 2
            If (kingPos(1) = opMoves(i)) And (kingPos(2) = opMoves(i + 1)) Then
                Return True
            End If
        Next

        Return False

    End Function

    'Determines if a certain move is present in a Collection()
    Public Function isMovePresent(ByVal row As Integer, ByVal col As Integer, ByRef movesGroup As Collection) As Boolean
        Dim i As Integer

        ' Same pair scan as kingInOpMoves, but against one given row and column.
        For i = 1 To movesGroup.Count Step 2
            If (row = movesGroup(i)) And (col = movesGroup(i + 1)) Then
                Return True
            End If
        Next

        Return False
    End Function
#End Region

#Region "Win and Check Detection"
    Public Function isCheck(ByVal team As String) As Boolean
        'Get opposing team's valid moves
        If team = "white" Then
            ' Opposing moves come unfiltered from getAllMoves, so a pinned attacker still counts
            ' as giving check.
            Return kingInOpMoves(getKingPosition(team), getAllMoves("black"))
        End If
        Return kingInOpMoves(getKingPosition(team), getAllMoves("white"))

    End Function

    Public Function isMate(ByVal team As String) As Boolean
        ' Returns True whenever none of the team's pieces has a legal move, without consulting
        ' isCheck, so it is also True when that side is not in check.
        For i As Integer = 0 To 7
            For j As Integer = 0 To 7
                If (getPieceColor(i, j) = team) Then
                    If (getValidMoves(i, j, team).Count > 0) Then Return False
                End If
            Next
        Next

        Return True
    End Function

#End Region

#Region "Pawn Funcitonality"
    Public Sub promotePawn(ByVal row As Integer, ByVal col As Integer, ByVal newType As String, ByVal team As String)
        ' Read before the square is replaced, so the new piece keeps the pawn's move count; an
        ' unrecognised newType leaves the square untouched.
        Dim curMoveCount As Integer = getPieceMoveCount(row, col)

        Select Case newType
            Case "Queen"
                pieces(row, col) = New Queen(team)
                pieces(row, col).moves = curMoveCount
            Case "Bishop"
                pieces(row, col) = New Bishop(team)
                pieces(row, col).moves = curMoveCount
            Case "Knight"
                pieces(row, col) = New Knight(team)
                pieces(row, col).moves = curMoveCount
            Case "Rook"
                pieces(row, col) = New Rook(team)
                pieces(row, col).moves = curMoveCount
            Case "Pawn"
                pieces(row, col) = New Pawn(team)
                pieces(row, col).moves = curMoveCount
        End Select

    End Sub

#End Region

#Region "Support"
    'Checks if a given position has a piece present
    Public Function piecePresent(ByVal row As Integer, ByVal col As Integer) As Boolean
        If pieces(row, col) Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Writes one piece element per occupied square in row-major order, quoting each attribute with
    ''' Chr(34), in the form New(file) reads back.
    ''' </summary>
    Public Function getBoardData() As String
        Dim str As String

        str = "<board>" & vbCrLf
        For i As Integer = 0 To 7
            For k As Integer = 0 To 7
                If (piecePresent(i, k)) Then
                    str = str & vbTab & "<piece type=" & Chr(34) & getPieceType(i, k) & Chr(34) & _
                    " color=" & Chr(34) & getPieceColor(i, k) & Chr(34) & _
                    " row=" & Chr(34) & i & Chr(34) & _
                    " col=" & Chr(34) & k & Chr(34) & "/>" & vbCrLf
                End If
            Next
        Next
        str = str & "</board>" & vbCrLf

        Return str
    End Function

#End Region

End Class
