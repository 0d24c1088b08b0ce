' Generates pawn destinations for one color. getValidMoves returns a Collection of alternating row
' and column values, one pair per square. It can add a single step onto an empty square, a double
' step from the starting row when both squares ahead are empty, and a diagonal step onto a square
' holding an opposing piece.
Option Explicit On 
Public Class Pawn
    Inherits Piece

    Private movedOnce As Boolean
    Public Sub New(ByVal c As String)
        pieceType = "Pawn"
        color = c
        moves = 0
    End Sub

    ''' <summary>
    ''' White advances toward higher rows and starts on row 1. Black advances toward lower rows and
    ''' starts on row 6. Example: a white pawn at row 1, col 4 with both squares ahead empty yields
    ''' 2, 4, 3, 4.
    ''' </summary>
    Public Overrides Function getValidMoves(ByVal row As Integer, ByVal col As Integer, ByRef b As Board, ByVal inCheck As Boolean, ByVal opMoves As Collection) As Collection

        Dim c As New Collection

        If color = "white" Then

            'The white Pawn move downward

            If row < 7 And b.getPieceColor(row + 1, col) = Nothing Then
                c.Add(row + 1)
                c.Add(col)
            End If
            'PAWN at row 1 right after the beginning of the game may move 2 spaces
            If row = 1 And b.getPieceColor(row + 1, col) = Nothing And b.getPieceColor(row + 2, col) = Nothing Then
                c.Add(row + 2)
                c.Add(col)
            End If
            'Capturing only:
            If b.getPieceColor(row + 1, col + 1) = "black" Then
                c.Add(row + 1)
                c.Add(col + 1)
            End If
            If b.getPieceColor(row + 1, col - 1) = "black" Then
                c.Add(row + 1)
                c.Add(col - 1)
            End If
        Else
            'The black Pawn moves upward

            If row < 7 And b.getPieceColor(row - 1, col) = Nothing Then
                c.Add(row - 1)
                c.Add(col)
            End If

            If row = 6 And b.getPieceColor(row - 1, col) = Nothing And b.getPieceColor(row - 2, col) = Nothing Then
                c.Add(row - 2)
                c.Add(col)
            End If
            'Capturing only:
            If b.getPieceColor(row - 1, col + 1) = "white" Then
                c.Add(row - 1)
                c.Add(col + 1)
            End If
            If b.getPieceColor(row - 1, col - 1) = "white" Then
                c.Add(row - 1)
                c.Add(col - 1)
            End If
        End If
        Return c
    End Function

End Class
