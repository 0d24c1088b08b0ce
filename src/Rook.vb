Public Class Rook : Inherits Piece
    Public Sub New(ByVal c As String)
        pieceType = "Rook"
        color = c
        moves = 0
    End Sub
    ''' <summary>
    ''' Returns the destinations as a flat 1-based Collection of row, column pairs, so callers read
    ''' the items two at a time.
    ''' </summary>
    Public Overrides Function getValidMoves(ByVal row As Integer, ByVal col As Integer, ByRef b As Board, ByVal inCheck As Boolean, ByVal opMoves As Collection) As Collection
        Dim r As Integer
        Dim c As Integer

        ' Example: a white rook at row 0, col 0 with row 1 empty and a white piece on row 2
        ' contributes 1, 0 and stops going up.
        Dim m As New Collection

        ' Any colour other than exactly "white" takes the black branch.
        If (Me.color = "white") Then
            ' Add all valid white moves
            ' UP
            r = row + 1
            ' Or evaluates both operands, so at the edge getPieceColor is also called with row 8
            ' before the bounds test ends the loop.
            Do Until b.getPieceColor(r, col) = "white" Or r > 7
                ' The square is added before the capture test, so an enemy square is included and
                ' ends the ray, while an own piece stops it without being added.
                m.Add(r)
                m.Add(col)
                ' If there is a black piece that can be taken, add it to the list and break the loop
                If b.getPieceColor(r, col) = "black" Then
                    Exit Do
                End If
                r = r + 1
            Loop

            ' DOWN
            r = row - 1
            Do Until b.getPieceColor(r, col) = "white" Or r < 0
                m.Add(r)
                m.Add(col)
                ' If there is a black piece that can be taken, add it to the list and break the loop
                If b.getPieceColor(r, col) = "black" Then
                    Exit Do
                End If
                r = r - 1
            Loop

            ' RIGHT
            c = col + 1
            Do Until b.getPieceColor(row, c) = "white" Or c > 7
                m.Add(row)
                m.Add(c)
                ' If there is a black piece that can be taken, add it to the list and break the loop
                If b.getPieceColor(row, c) = "black" Then
                    Exit Do
                End If
                c = c + 1
            Loop

            ' LEFT
            c = col - 1
            Do Until b.getPieceColor(row, c) = "white" Or c < 0
                m.Add(row)
                m.Add(c)
                ' If there is a black piece that can be taken, add it to the list and break the loop
                If b.getPieceColor(row, c) = "black" Then
                    Exit Do
                End If
                c = c - 1
            Loop
        Else
            ' Add all valid black moves

            ' UP
            r = row + 1
            ' Same four rays as the white branch with the colours swapped.
            Do Until (b.getPieceColor(r, col) = "black" Or r > 7)
                m.Add(r)
                m.Add(col)
                ' If there is a white piece that can be taken, add it to the list and break the loop
                If b.getPieceColor(r, col) = "white" Then
                    Exit Do
                End If
                r = r + 1
            Loop

            ' DOWN
            r = row - 1
            Do Until (b.getPieceColor(r, col) = "black" Or r < 0)
                m.Add(r)
                m.Add(col)
                ' If there is a white piece that can be taken, add it to the list and break the loop
                If b.getPieceColor(r, col) = "white" Then
                    Exit Do
                End If
                r = r - 1
            Loop

            ' RIGHT
            c = col + 1
            Do Until b.getPieceColor(row, c) = "black" Or c > 7
                m.Add(row)
                m.Add(c)
                ' If there is a white piece that can be taken, add it to the list and break the loop
                If b.getPieceColor(row, c) = "white" Then
                    Exit Do
                End If
                c = c + 1
            Loop

            ' LEFT
            c = col - 1
            Do Until (b.getPieceColor(row, c) = "black" Or c < 0)
                m.Add(row)
                m.Add(c)
                ' If there is a white piece that can be taken, add it to the list and break the loop
                If b.getPieceColor(row, c) = "white" Then
                    Exit Do
                End If
                c = c - 1
            Loop
        End If

        Return m
    End Function
End Class
