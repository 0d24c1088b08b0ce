''' <summary>
''' Represents the king piece and works out where it can go from a given square on a Board.
''' getValidMoves returns a flat Collection of integers that must be read in pairs, row then column,
''' so callers step through it two items at a time. A neighbour square is kept unless it holds a
''' piece of the king's own colour. Castling targets are added only when castlingAllowed is set, the
''' king is not in check, and neither the king nor the chosen rook has moved. The opponent's move
''' list in opMoves is read only to test the squares the king crosses while castling.
''' </summary>
Public Class King
    Inherits Piece

    ''' <summary>
    ''' Sets the inherited fields. The colour string must match the literals "white" and "black"
    ''' that the castling tests compare against, and moves starting at 0 is what lets a fresh king
    ''' castle.
    ''' </summary>
    Public Sub New(ByVal c As String)
        MyBase.New()
        pieceType = "King"
        color = c
        moves = 0
    End Sub

    ''' <summary>
    ''' Lists the eight neighbour squares that are empty or hold an enemy, plus castling targets.
    ''' Attacked squares are not removed here; Board.removeCheckMoves does that.
    ''' </summary>
    Public Overrides Function getValidMoves(ByVal row As Integer, ByVal col As Integer, ByRef b As Board, ByVal inCheck As Boolean, ByVal opMoves As Collection) As Collection
        ' Holds flat row,col pairs; a king alone on (3,3) passes all eight tests and ends with 16
        ' items.
        Dim c As New Collection()

        'Normal Moves
        'Southern Move
        If (row < 7) And (b.getPieceColor(row + 1, col) <> color) Then
            c.Add(row + 1)
            c.Add(col)
        End If

        'Northern Move
        If (row > 0) And (b.getPieceColor(row - 1, col) <> color) Then
            c.Add(row - 1)
            c.Add(col)
        End If

        'Western Move
        If (col < 7) And (b.getPieceColor(row, col + 1) <> color) Then
            c.Add(row)
            c.Add(col + 1)
        End If

        'Eastern Move
        If (col > 0) And (b.getPieceColor(row, col - 1) <> color) Then
            c.Add(row)
            c.Add(col - 1)
        End If

        'South West
        If (row < 7) And (col < 7) And (b.getPieceColor(row + 1, col + 1) <> color) Then
            c.Add(row + 1)
            c.Add(col + 1)
        End If

        'South East
        If (row < 7) And (col > 0) And (b.getPieceColor(row + 1, col - 1) <> color) Then
            c.Add(row + 1)
            c.Add(col - 1)
        End If

        'North West
        If (row > 0) And (col < 7) And (b.getPieceColor(row - 1, col + 1) <> color) Then
            c.Add(row - 1)
            c.Add(col + 1)
        End If

        'North East
        If (row > 0) And (col > 0) And (b.getPieceColor(row - 1, col - 1) <> color) Then
            c.Add(row - 1)
            c.Add(col - 1)
        End If

        'Castling
        If castlingAllowed Then
            ' Castling is refused while in check, and moves = 0 confirms the king never left its
            ' start square, which the row and column tests below also require.
            If Not inCheck Then
                If moves = 0 Then
                    If ((color = "white") And (row = 0) And (col = 4)) Then
                        'Check right castle
                        If (Not b.isMovePresent(0, 5, opMoves)) And (Not b.isMovePresent(0, 6, opMoves)) Then
                            If (b.getPieceColor(0, 7) = "white") And (b.getPieceType(0, 7) = "Rook") And (b.getPieceColor(0, 6) = Nothing) _
                            And (b.getPieceColor(0, 5) = Nothing) Then
                                ' A move count of 0 shows that the rook standing on (0,7) has
                                ' never moved.
                                If (b.getPieceMoveCount(0, 7) = 0) Then
                                    ' Only the king's target square is returned. Moving the rook
                                    ' is left to the caller.
                                    c.Add(0)
                                    c.Add(6)
                                End If
                            End If
                        End If

                        'Check left castle
                        If (Not b.isMovePresent(0, 3, opMoves)) And (Not b.isMovePresent(0, 2, opMoves)) Then
                            If (b.getPieceColor(0, 0) = "white") And (b.getPieceType(0, 0) = "Rook") And (b.getPieceColor(0, 1) = Nothing) _
                            And (b.getPieceColor(0, 2) = Nothing) And (b.getPieceColor(0, 3) = Nothing) Then
                                If (b.getPieceMoveCount(0, 0) = 0) Then
                                    c.Add(0)
                                    c.Add(2)
                                End If
                            End If
                        End If
                    End If

                    ' Same rules on row 7 for black.
                    If ((color = "black") And (row = 7) And (col = 4)) Then
                        'Check right castle
                        If (Not b.isMovePresent(7, 5, opMoves)) And (Not b.isMovePresent(7, 6, opMoves)) Then
                            If (b.getPieceColor(7, 7) = "black") And (b.getPieceType(7, 7) = "Rook") And (b.getPieceColor(7, 6) = Nothing) _
                            And (b.getPieceColor(7, 5) = Nothing) Then
                                If (b.getPieceMoveCount(7, 7) = 0) Then
                                    c.Add(7)
                                    c.Add(6)
                                End If
                            End If
                        End If

                        'Check left castle
                        If (Not b.isMovePresent(7, 3, opMoves)) And (Not b.isMovePresent(7, 2, opMoves)) Then
                            If (b.getPieceColor(7, 0) = "black") And (b.getPieceType(7, 0) = "Rook") And (b.getPieceColor(7, 1) = Nothing) _
                            And (b.getPieceColor(7, 2) = Nothing) And (b.getPieceColor(7, 3) = Nothing) Then
                                If (b.getPieceMoveCount(7, 0) = 0) Then
                                    c.Add(7)
                                    c.Add(2)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The collection is empty when every neighbour holds a friendly piece and no castling
        ' applies.
        Return c
    End Function

End Class
