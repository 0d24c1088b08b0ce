''' <summary>
''' Represents the knight piece and lists the squares it can jump to from a given position.
''' getValidMoves tries the eight L-shaped offsets and appends each surviving destination to a flat
''' Collection as a row followed by a column. Squares between the start and the target are never
''' examined, so other pieces cannot block a knight.
''' </summary>
Public Class Knight
    Inherits Piece

    ''' <summary>
    ''' Sets the inherited type, colour and move-count fields for a new knight.
    ''' </summary>
    Public Sub New(ByVal c As String)
        MyBase.New()
        pieceType = "Knight"
        color = c
        moves = 0
    End Sub

    ''' <summary>
    ''' Checks the eight L-shaped jumps, bounds first, and keeps squares that are empty or hold an
    ''' enemy. Pairs are appended as row, col. From the white start square (0,1) this yields (2,0)
    ''' and (2,2), because (1,3) holds a white pawn.
    ''' </summary>
    Public Overrides Function getValidMoves(ByVal row As Integer, ByVal col As Integer, ByRef b As Board, ByVal inCheck As Boolean, ByVal opMoves As Collection) As Collection
        Dim c As New Collection

        ' The bounds test sits in an outer If so that getPieceColor is called only for squares
        ' inside 0 to 7. VB's And evaluates both operands, so joining the two tests into one
        ' condition would still look up off-board squares.
        If ((row + 2 <= 7) And (col - 1 >= 0)) Then
            If (b.getPieceColor(row + 2, col - 1) <> color) Then
                c.Add(row + 2)
                c.Add(col - 1)
            End If
        End If

        If ((row + 2 <= 7) And (col + 1 <= 7)) Then
            If (b.getPieceColor(row + 2, col + 1) <> color) Then
                c.Add(row + 2)
                c.Add(col + 1)
            End If
        End If

        If ((row + 1 <= 7) And (col - 2 >= 0)) Then
            If (b.getPieceColor(row + 1, col - 2) <> color) Then
                c.Add(row + 1)
                c.Add(col - 2)
            End If
        End If

        If ((row - 1 >= 0) And (col - 2 >= 0)) Then
            If (b.getPieceColor(row - 1, col - 2) <> color) Then
                c.Add(row - 1)
                c.Add(col - 2)
            End If
        End If

        If ((row + 1 <= 7) And (col + 2 <= 7)) Then
            If (b.getPieceColor(row + 1, col + 2) <> color) Then
                c.Add(row + 1)
                c.Add(col + 2)
            End If
        End If

        If ((row - 1 >= 0) And (col + 2 <= 7)) Then
            If (b.getPieceColor(row - 1, col + 2) <> color) Then
                c.Add(row - 1)
                c.Add(col + 2)
            End If
        End If

        If ((row - 2 >= 0) And (col - 1 >= 0)) Then
            If (b.getPieceColor(row - 2, col - 1) <> color) Then
                c.Add(row - 2)
                c.Add(col - 1)
            End If
        End If

        If ((row - 2 >= 0) And (col + 1 <= 7)) Then
            If (b.getPieceColor(row - 2, col + 1) <> color) Then
                c.Add(row - 2)
                c.Add(col + 1)
            End If
        End If

        ' From a corner such as (0,0), only (2,1) and (1,2) pass the bounds tests, which gives at
        ' most four items.
        Return c
    End Function

End Class
