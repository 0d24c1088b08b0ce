' Records one move as plain fields and turns it into text for saving. The constructor fills every
' field at once. getDataString then writes several lines, each indented by two tabs: the moving
' piece before the move, the same piece after it, the captured piece if there is one, and the
' castling flag.
Option Explicit On 
Option Strict On
Public Class Move
    Public beforeRow As Integer
    Public beforeCol As Integer
    Public afterRow As Integer
    Public afterCol As Integer
    ''' <summary>
    ''' Move count of the captured piece. It is written only on the captured-piece line.
    ''' </summary>
    Public capturedPieceMoves As Integer
    Public color, beforeType, afterType, capturedType As String
    Public castling As Boolean

    ''' <summary>
    ''' The arguments come in a different order from the fields: the four squares first, then the
    ''' three types, then color, the captured piece's move count, and castling.
    ''' </summary>
    Public Sub New(ByVal bRow As Integer, ByVal bCol As Integer, ByVal aRow As Integer, ByVal aCol As Integer, ByVal bType As String, ByVal aType As String, ByVal capType As String, ByVal c As String, ByVal capMoves As Integer, ByVal cstling As Boolean)
        beforeRow = bRow
        beforeCol = bCol
        afterRow = aRow
        afterCol = aCol
        capturedPieceMoves = capMoves
        beforeType = bType
        afterType = aType
        capturedType = capType
        color = c
        castling = cstling
    End Sub

    Public Function getDataString() As String
        Dim s As String


        s = vbTab & vbTab & "<piece type=" & Chr(34) & beforeType & Chr(34) & " color=" & Chr(34) & color & Chr(34) & " row=" & Chr(34) & CStr(beforeRow) & Chr(34) & " col=" & Chr(34) & CStr(beforeCol) & Chr(34) & "/>" & vbCrLf
        ' beforeType and afterType are written separately, so the piece's type may change across
        ' the move. Both lines carry the mover's color.
        s &= vbTab & vbTab & "<piece type=" & Chr(34) & afterType & Chr(34) & " color=" & Chr(34) & color & Chr(34) & " row=" & Chr(34) & CStr(afterRow) & Chr(34) & " col=" & Chr(34) & CStr(afterCol) & Chr(34) & "/>" & vbCrLf

        If capturedType <> Nothing Then
            ' The captured piece gets the opposite color and the destination square, because that
            ' is where it stood. Any color other than "white" produces "white" here.
            If color = "white" Then
                s &= vbTab & vbTab & "<piece type=" & Chr(34) & capturedType & Chr(34) & " color=" & Chr(34) & "black" & Chr(34) & " row=" & Chr(34) & CStr(afterRow) & Chr(34) & " col=" & Chr(34) & CStr(afterCol) & Chr(34) & " capturedPieceMoves=" & Chr(34) & CStr(capturedPieceMoves) & Chr(34) & "/>" & vbCrLf
            Else
                s &= vbTab & vbTab & "<piece type=" & Chr(34) & capturedType & Chr(34) & " color=" & Chr(34) & "white" & Chr(34) & " row=" & Chr(34) & CStr(afterRow) & Chr(34) & " col=" & Chr(34) & CStr(afterCol) & Chr(34) & " capturedPieceMoves=" & Chr(34) & CStr(capturedPieceMoves) & Chr(34) & "/>" & vbCrLf
            End If

        End If
        If castling Then
            s &= vbTab & vbTab & "castling=" & Chr(34) & "True" & Chr(34) & vbCrLf
        Else
            s &= vbTab & vbTab & "castling=" & Chr(34) & "False" & Chr(34) & vbCrLf
        End If

        Return s

    End Function


End Class
