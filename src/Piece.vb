' Base for all pieces. It holds the color, the type name, and a move counter that callers can
' raise, lower or set directly. Each subclass overrides getValidMoves to produce its row and
' column pairs.
Option Explicit On 
Public Class Piece

    Public color As String
    Public pieceType As String
    Public moves As Integer

    Public Function getPieceType() As String
        Return pieceType
    End Function

    Public Function getPieceColor() As String
        Return color
    End Function

    Public Overridable Function getValidMoves(ByVal row As Integer, ByVal col As Integer, ByRef b As Board, ByVal inCheck As Boolean, ByVal opMoves As Collection) As Collection

    End Function

    Public Function getPieceMoveCount() As Integer
        Return moves
    End Function
    Public Sub incMoveCount()
        moves = moves + 1

    End Sub

    Public Sub decMoveCount()
        moves = moves - 1
    End Sub

    Public Sub setMoveCount(ByVal moveCount As Integer)
        moves = moveCount
    End Sub

End Class
