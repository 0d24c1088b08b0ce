''' <summary>
''' Computes a bishop's moves by walking each of the four diagonals outward from its square, one
''' step at a time, and asking the board's getPieceColor what occupies each square. The result is a
''' flat Collection of alternating row and column values, so each target square takes two entries. A
''' walk ends before a square of the bishop's own colour, after adding a square of the other colour
''' as a capture, or when a coordinate leaves 0..7. Board.removeCheckMoves later filters these moves
''' for king safety.
''' </summary>
Public Class Bishop
    Inherits Piece

    Public Sub New(ByVal c As String)
        MyBase.New()
        pieceType = "Bishop"
        color = c
        moves = 0
    End Sub

    Public Overrides Function getValidMoves(ByVal row As Integer, ByVal col As Integer, ByRef b As Board, ByVal inCheck As Boolean, ByVal opMoves As Collection) As Collection
        Dim i, j As Integer
        Dim c As New Collection

        ' The two branches mirror each other: white treats "white" as blocking and "black" as
        ' capturable, and any colour other than "white" takes the Else branch.
        If color = "white" Then
            i = row + 1
            j = col + 1
            ' getPieceColor returns Nothing for off-board squares, and VB's And evaluates every
            ' operand, so testing the colour first never indexes out of range; Nothing compares
            ' unequal to "white", which leaves the bounds tests to end the walk.
            While (b.getPieceColor(i, j) <> "white") And (i <= 7) And (j <= 7)
                c.Add(i)
                c.Add(j)
                ' Example: a white bishop at (2,2) with a black piece at (4,4) adds (3,3) and then
                ' (4,4) and stops there; a white piece at (4,4) would stop it after (3,3).
                If (b.getPieceColor(i, j) = "black") Then Exit While
                i = i + 1
                j = j + 1
            End While

            i = row - 1
            j = col + 1
            While (b.getPieceColor(i, j) <> "white") And (i >= 0) And (j <= 7)
                c.Add(i)
                c.Add(j)
                If (b.getPieceColor(i, j) = "black") Then Exit While
                i = i - 1
                j = j + 1
            End While

            i = row + 1
            j = col - 1
            While (b.getPieceColor(i, j) <> "white") And (i <= 7) And (j >= 0)
                c.Add(i)
                c.Add(j)
                If (b.getPieceColor(i, j) = "black") Then Exit While
                i = i + 1
                j = j - 1
            End While

            i = row - 1
            j = col - 1
            While (b.getPieceColor(i, j) <> "white") And (i >= 0) And (j >= 0)
                c.Add(i)
                c.Add(j)
                If (b.getPieceColor(i, j) = "black") Then Exit While
                i = i - 1
                j = j - 1
            End While

        Else
            i = row + 1
            j = col + 1
            While (b.getPieceColor(i, j) <> "black") And (i <= 7) And (j <= 7)
                c.Add(i)
                c.Add(j)
                If (b.getPieceColor(i, j) = "white") Then Exit While
                i = i + 1
                j = j + 1
            End While

            i = row - 1
            j = col + 1
            While (b.getPieceColor(i, j) <> "black") And (i >= 0) And (j <= 7)
                c.Add(i)
                c.Add(j)
                If (b.getPieceColor(i, j) = "white") Then Exit While
                i = i - 1
                j = j + 1
            End While

            i = row + 1
            j = col - 1
            While (b.getPieceColor(i, j) <> "black") And (i <= 7) And (j >= 0)
                c.Add(i)
                c.Add(j)
                If (b.getPieceColor(i, j) = "white") Then Exit While
                i = i + 1
                j = j - 1
            End While

            i = row - 1
            j = col - 1
            While (b.getPieceColor(i, j) <> "black") And (i >= 0) And (j >= 0)
                c.Add(i)
                c.Add(j)
                If (b.getPieceColor(i, j) = "white") Then Exit While
                i = i - 1
                j = j - 1
            End While

        End If

        Return c
    End Function

End Class
