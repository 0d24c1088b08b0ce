' Produces the queen's reachable squares by walking eight rays from its square: down and up the
' column, right and left along the row, and the four diagonals. Each ray ends at the board edge, 0
' or 7. It stops just before a piece of the queen's own color, or it adds a square holding an
' opposing piece and then stops. The two color branches are the same code with "white" and "black"
' swapped.
Option Explicit On 
Public Class Queen
    Inherits Piece

    Public Sub New(ByVal c As String)
        pieceType = "Queen"
        color = c
        moves = 0
    End Sub

    ''' <summary>
    ''' Returns a Collection of alternating row and column values, so a caller reads it two items at
    ''' a time. The squares are listed ray by ray: column down, column up, row right, row left, then
    ''' the four diagonals.
    ''' </summary>
    Public Overrides Function getValidMoves(ByVal row As Integer, ByVal col As Integer, ByRef b As Board, ByVal inCheck As Boolean, ByVal opMoves As Collection) As Collection
        Dim i, j As Integer
        Dim c As New Collection

        If color = "white" Then

            ' Walks toward row 7. Example: a white queen at (0,3) with (1,3) empty and a black
            ' piece at (2,3). (1,3) is added, then (2,3) is added, and the second test ends the
            ' ray, giving 1, 3, 2, 3.
            For i = row + 1 To 7 Step 1
                ' The own-color test comes first, so a friendly piece ends the ray without being
                ' added. An empty square or an opposing piece passes the test.
                If b.getPieceColor(i, col) <> "white" Then
                    c.Add(i)
                    c.Add(col)
                Else : Exit For
                End If

                ' This check runs after the square is added, so an opposing piece is included as a
                ' capture but nothing beyond it is.
                If b.getPieceColor(i, col) = "black" Then
                    Exit For
                End If
            Next i

            For i = row - 1 To 0 Step -1
                If b.getPieceColor(i, col) <> "white" Then
                    c.Add(i)
                    c.Add(col)
                Else : Exit For
                End If

                If b.getPieceColor(i, col) = "black" Then
                    Exit For
                End If
            Next i

            For j = col + 1 To 7 Step 1
                If b.getPieceColor(row, j) <> "white" Then
                    c.Add(row)
                    c.Add(j)
                Else : Exit For
                End If

                If b.getPieceColor(row, j) = "black" Then
                    Exit For
                End If
            Next j

            For j = col - 1 To 0 Step -1
                If b.getPieceColor(row, j) <> "white" Then
                    c.Add(row)
                    c.Add(j)
                Else : Exit For
                End If

                If b.getPieceColor(row, j) = "black" Then
                    Exit For
                End If
            Next j


            ' Diagonals need two counters, so they use Do loops: both indices are set before the
            ' loop and stepped at its end.
            i = row + 1 : j = col + 1
            ' Stops as soon as either index leaves the range 0 to 7. From (5,6), this ray visits
            ' only (6,7).
            Do Until i > 7 Or j > 7
                If b.getPieceColor(i, j) <> "white" Then
                    c.Add(i)
                    c.Add(j)
                Else : Exit Do
                End If

                If b.getPieceColor(i, j) = "black" Then
                    Exit Do
                End If
                i = i + 1
                j = j + 1
            Loop


            ' Runs toward lower rows and higher columns. From (2,5), it visits (1,6) and then
            ' (0,7).
            i = row - 1 : j = col + 1
            Do Until i < 0 Or j > 7
                If b.getPieceColor(i, j) <> "white" Then
                    c.Add(i)
                    c.Add(j)
                Else : Exit Do
                End If

                If b.getPieceColor(i, j) = "black" Then
                    Exit Do
                End If
                i = i - 1
                j = j + 1
            Loop

            i = row + 1 : j = col - 1
            Do Until i > 7 Or j < 0
                If b.getPieceColor(i, j) <> "white" Then
                    c.Add(i)
                    c.Add(j)
                Else : Exit Do
                End If

                If b.getPieceColor(i, j) = "black" Then
                    Exit Do
                End If
                i = i + 1
                j = j - 1
            Loop

            i = row - 1 : j = col - 1
            Do Until i < 0 Or j < 0
                If b.getPieceColor(i, j) <> "white" Then
                    c.Add(i)
                    c.Add(j)
                Else : Exit Do
                End If

                If b.getPieceColor(i, j) = "black" Then
                    Exit Do
                End If
                i = i - 1
                j = j - 1
            Loop

        Else    ' color = "black"
            ' In the black branch, the own color is "black" and the capturing color is "white".
            ' The ray order matches the white branch.
            For i = row + 1 To 7 Step 1
                If b.getPieceColor(i, col) <> "black" Then
                    c.Add(i)
                    c.Add(col)
                Else : Exit For
                End If

                If b.getPieceColor(i, col) = "white" Then
                    Exit For
                End If
            Next i

            For i = row - 1 To 0 Step -1
                If b.getPieceColor(i, col) <> "black" Then
                    c.Add(i)
                    c.Add(col)
                Else : Exit For
                End If

                If b.getPieceColor(i, col) = "white" Then
                    Exit For
                End If
            Next i

            For j = col + 1 To 7 Step 1
                If b.getPieceColor(row, j) <> "black" Then
                    c.Add(row)
                    c.Add(j)
                Else : Exit For
                End If

                If b.getPieceColor(row, j) = "white" Then
                    Exit For
                End If
            Next j

            For j = col - 1 To 0 Step -1
                If b.getPieceColor(row, j) <> "black" Then
                    c.Add(row)
                    c.Add(j)
                Else : Exit For
                End If

                If b.getPieceColor(row, j) = "white" Then
                    Exit For
                End If
            Next j

            i = row + 1 : j = col + 1
            Do Until i > 7 Or j > 7
                If b.getPieceColor(i, j) <> "black" Then
                    c.Add(i)
                    c.Add(j)
                Else : Exit Do
                End If

                If b.getPieceColor(i, j) = "white" Then
                    Exit Do
                End If
                i = i + 1
                j = j + 1
            Loop

            i = row - 1 : j = col + 1
            Do Until i < 0 Or j > 7
                If b.getPieceColor(i, j) <> "black" Then
                    c.Add(i)
                    c.Add(j)
                Else : Exit Do
                End If

                If b.getPieceColor(i, j) = "white" Then
                    Exit Do
                End If
                i = i - 1
                j = j + 1
            Loop

            i = row + 1 : j = col - 1
            Do Until i > 7 Or j < 0
                If b.getPieceColor(i, j) <> "black" Then
                    c.Add(i)
                    c.Add(j)
                Else : Exit Do
                End If

                If b.getPieceColor(i, j) = "white" Then
                    Exit Do
                End If
                i = i + 1
                j = j - 1
            Loop

            i = row - 1 : j = col - 1
            Do Until i < 0 Or j < 0
                If b.getPieceColor(i, j) <> "black" Then
                    c.Add(i)
                    c.Add(j)
                Else : Exit Do
                End If

                If b.getPieceColor(i, j) = "white" Then
                    Exit Do
                End If
                i = i - 1
                j = j - 1
            Loop

        End If

        Return c
    End Function

End Class
