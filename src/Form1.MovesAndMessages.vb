Option Explicit On 

Imports System.IO
Imports System.Net.Sockets
Imports InTheHand.Net
Imports InTheHand.Net.Sockets
Imports InTheHand.Net.Bluetooth

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a new connection to BTOpponent on ServiceName, writes the first BufferLen bytes of
    ''' Buffer, then closes it. Each message therefore travels on its own connection, matching
    ''' receiveMessage, which takes one message per accepted client. Returns False after showing a
    ''' message box when connecting or writing fails.
    ''' </summary>
    Private Function sendMessage(ByVal NumRetries As Integer, ByVal Buffer() As Byte, ByVal BufferLen As Integer) As Boolean
        Dim btClient As BluetoothClient = Nothing

        Dim RetryCnt As Integer = 0
        ' Each failed Connect increments RetryCnt. With NumRetries 3, attempts run at RetryCnt 0,
        ' 1 and 2, the loop stops at 3, and the method reports failure. Because the test is at the
        ' bottom, NumRetries 0 still makes one attempt, and its failure is rethrown since 0 >= 0.
        ' Only SocketException is caught; other exceptions from Connect leave the method.
        Do
            Try
                btClient = New BluetoothClient
                btClient.Connect(New BluetoothEndPoint(BTOpponent, ServiceName))
            Catch SockEx As System.Net.Sockets.SocketException
                ' A client that failed to connect is dropped, so the loop tries again with a new one.
                If Not btClient Is Nothing Then btClient.Close()
                btClient = Nothing
                If RetryCnt >= NumRetries Then
                    Throw SockEx
                End If
            End Try
            RetryCnt += 1
        Loop While btClient Is Nothing And RetryCnt < NumRetries

        If btClient Is Nothing Then
            MsgBox("Error establishing contact", MsgBoxStyle.OkOnly, Nothing)
            Return False
        End If

        ' The stream and the client are closed in Finally after both success and a failed write,
        ' so no connection outlives the call.
        Dim btStream As Stream = Nothing
        Try
            btStream = btClient.GetStream
            btStream.Write(Buffer, 0, BufferLen)

            Return True
        Catch ex As Exception
            MsgBox("Unable to communicate with BT device. Please retry...", MsgBoxStyle.Critical, "BT Chess")
            Return False
        Finally
            If Not btStream Is Nothing Then btStream.Close()
            If Not btClient Is Nothing Then btClient.Close()
        End Try
    End Function

    ''' <summary>
    ''' Blocks in AcceptBluetoothClient until a peer connects, reads one chunk of up to BufferLen
    ''' bytes and decodes it as UTF-16, the encoding every sender here uses. The text goes into the
    ''' shared field BTmsgstr, which ProcessBTMessageReceived reads, and is also returned.
    ''' </summary>
    Private Function receiveMessage(ByVal BufferLen As Integer) As String
        Dim n As Integer = 0
        Dim btClient As BluetoothClient = Nothing
        Dim btStream As Stream = Nothing
        ' A VB array declared with upper bound MAX_MESSAGE_SIZE holds MAX_MESSAGE_SIZE+1 bytes, so
        ' a read of MAX_MESSAGE_SIZE bytes fits.
        Dim Buffer(MAX_MESSAGE_SIZE) As Byte

        Try
            btClient = btListener.AcceptBluetoothClient()
            btStream = btClient.GetStream
            n = btStream.Read(Buffer, 0, BufferLen)

            BTmsgstr = System.Text.Encoding.Unicode.GetString( _
                            Buffer, 0, n)

            ' The sender's address is kept in BTOpponentInvite so replies go to whoever sent this
            ' message, which need not be the current opponent.
            Dim BTOppEndPt As BluetoothEndPoint = CType(btClient.Client.RemoteEndPoint, BluetoothEndPoint)
            BTOpponentInvite = BTOppEndPt.Address

        Catch ex As Exception
            ' Nothing was received, so the receive loop must not process the previous message again.
            BTmsgstr = ""
            ' Form1_Closing clears listening before stopping the listener, so failures after
            ' closing has begun are not reported to the user.
            If listening Then
                MsgBox("Unable to receive message...", MsgBoxStyle.OkOnly, Nothing)
            End If
        Finally
            If Not btStream Is Nothing Then btStream.Close()
            If Not btClient Is Nothing Then btClient.Close()
        End Try

        Return BTmsgstr
    End Function


    ''' <summary>
    ''' Runs on the form's thread through Invoke from receiveLoop and dispatches on an ID built from
    ''' the first four characters of BTmsgstr. The rest of the string is the sender's name or, for
    ''' moves, the move digits. Replies point BTOpponent at the sender for a moment, because
    ''' sendMessage always connects to BTOpponent, and then restore it so the current opponent is
    ''' kept.
    ''' </summary>
    Private Sub ProcessBTMessageReceived(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim msgIDcharLen As Integer = 4
        Dim msgIDstr As String = ""

        Dim i As Integer = 0
        ' Each ID character's decimal code is appended as text. For example,
        ' Chr(1)+Chr(2)+Chr(1)+Chr(0) gives "1210", and four Chr(3) characters give "3333".
        While (i <= msgIDcharLen - 1)
            msgIDstr = msgIDstr + Asc(BTmsgstr.Substring(i)).ToString
            i = i + 1
        End While

        Select Case msgIDstr
            ' An invitation ID ends in the inviter's colour digit: with 1 the inviter takes white
            ' and the invited player is offered black.
            Case "1111", "1110"

                'Invitation received - ask current user if he wants to accept
                If mnuBTAccept.Checked = False Then
                    ' When invitations are switched off, the sender gets the "3333" refusal
                    ' without the user being asked.
                    Dim CurOpp As BluetoothAddress = BTOpponent
                    BTOpponent = BTOpponentInvite
                    Dim strMsg As String
                    strMsg = Chr(3) + Chr(3) + Chr(3) + Chr(3) + BluetoothRadio.PrimaryRadio.Name
                    DenyInvitation(strMsg)
                    BTOpponent = CurOpp

                    Exit Sub
                End If

                Dim msgInviterColour As Integer
                ' "1111" and "1110" differ only in the last digit, so that digit alone gives the
                ' colour.
                If msgIDstr.Substring(3, 1) = "1" Then msgInviterColour = 1 Else msgInviterColour = 0

                Dim msgColourstr As String
                If msgInviterColour = 1 Then msgColourstr = "black" Else msgColourstr = "white"
                Dim response As MsgBoxResult

                ' Substring(4) is the inviter's radio name, which follows the four ID characters.
                response = MsgBox(BTmsgstr.Substring(4) + " is inviting you to play " + _
                            msgColourstr.ToUpper + " in a game of chess." + vbCrLf + vbCrLf + _
                            "Accept the invitation?" _
                            , MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Invitation")

                If response = MsgBoxResult.Yes Then
                    ' Accept invite
                    Dim InvitedOpponent As BluetoothAddress = BTOpponent
                    BTOpponent = BTOpponentInvite

                    Dim CurRadio As BluetoothRadio
                    CurRadio = BluetoothRadio.PrimaryRadio

                    Dim strMsg As String
                    ' The acceptance echoes the inviter's colour digit, so the inviter receives
                    ' "1211" or "1210" and can tell which side it took.
                    strMsg = Chr(1) + Chr(2) + Chr(1) + Chr(msgInviterColour) + CurRadio.Name

                    ' Game state changes only after the acceptance has been sent. If sending
                    ' fails, the earlier opponent address is put back and no game starts.
                    If AcceptInvitation(strMsg) Then
                        BTOpponentDisplayname = BTmsgstr.Substring(4)
                        ' Inviter colour 1 means the inviter is white, so the local player takes
                        ' black.
                        If msgInviterColour = 1 Then IsPlayingWhite = False Else IsPlayingWhite = True
                        Me.mnuBTAccept.Checked = False  'blocks more invites from coming in
                        NewGame(True)
                    Else
                        BTOpponent = InvitedOpponent
                    End If
                Else
                    ' Reject invite
                    Dim CurOpp As BluetoothAddress = BTOpponent
                    Dim CurRadio As BluetoothRadio
                    CurRadio = BluetoothRadio.PrimaryRadio

                    BTOpponent = BTOpponentInvite
                    Dim strMsg As String
                    ' The refusal carries ID "3333" plus this radio's name, which the inviter
                    ' shows as "not accepting any game invitations".
                    strMsg = Chr(3) + Chr(3) + Chr(3) + Chr(3) + CurRadio.Name

                    DenyInvitation(strMsg)
                    BTOpponent = CurOpp
                End If

                Exit Sub
            ' This is the reply to an invitation this device sent. The last digit echoes the
            ' invitation's colour, and 1 means this device asked for white.
            Case "1210", "1211"

                'Invitation accepted - message sent by someone you invited
                'accepting your invitation
                Dim msgInvitedColour As Integer
                If msgIDstr.Substring(3, 1) = "1" Then msgInvitedColour = 1 Else msgInvitedColour = 0

                'Update Bluetooth address of last opponent (may have changed); save last successful address
                BTOpponent = BTOpponentInvite
                BTOpponentDisplayname = BTmsgstr.Substring(4)

                MsgBox(BTOpponentDisplayname + " has accepted your invitation", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, _
                            "Invitation Accepted")

                If msgInvitedColour = 1 Then IsPlayingWhite = True Else IsPlayingWhite = False
                Me.mnuBTAccept.Checked = False  'blocks more invites from coming in

                NewGame(True)

                Exit Sub
            ' A move is applied only while a game runs and the sender's address equals BTOpponent.
            ' The addresses are compared as lower-case strings, so letter case in their text form
            ' cannot cause a mismatch.
            Case "2222"

                'MOVE SEQUENCE (through BT)
                If GameInProgress And BTOpponentInvite.ToString.ToLower = BTOpponent.ToString.ToLower Then
                    receiveMove(BTmsgstr.Substring(4))
                Else
                    ' Moves from anyone else are answered with "4444", which the sender shows as
                    ' this player being engaged in another game.
                    Dim CurOpp As BluetoothAddress = BTOpponent
                    Dim CurRadio As BluetoothRadio
                    CurRadio = BluetoothRadio.PrimaryRadio

                    BTOpponent = BTOpponentInvite
                    Dim strMsg As String
                    strMsg = Chr(4) + Chr(4) + Chr(4) + Chr(4) + CurRadio.Name

                    DenyInvitation(strMsg)
                    BTOpponent = CurOpp
                End If

                Exit Sub
            Case "3333"
                'Sorry, Player X does not receive game invitations
                '   OR player X is not playing BT Chess at the moment (if present)
                MsgBox("Sorry, but " + BTmsgstr.Substring(4) + " is not accepting any game invitations at this time.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, _
                            "Invitation Denied")

                Exit Sub
            Case "4444" 
                'Sorry, Player X is currently engaged in another game
                MsgBox("Sorry, but " + BTmsgstr.Substring(4) + " is engaged in another game at the moment.  ", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, _
                            "Com Rejected")
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Creates and starts the listener, then receives until listening is cleared. Me.Invoke runs
    ''' ProcessBTMessageReceived on the form's thread and waits for it, so the next receive cannot
    ''' overwrite BTmsgstr while the handler still reads it. Empty results, which receiveMessage
    ''' returns on failure, are skipped.
    ''' </summary>
    Public Sub receiveLoop()
        btListener = New BluetoothListener(ServiceName)
        btListener.Start()

        Dim BTmsg As String = receiveMessage(MAX_MESSAGE_SIZE)

        While listening
            If BTmsg <> "" Then
                Me.Invoke(New EventHandler(AddressOf ProcessBTMessageReceived))
            End If
            BTmsg = receiveMessage(MAX_MESSAGE_SIZE)

        End While
    End Sub

    ''' <summary>
    ''' listening is cleared first because both the receive loop and receiveMessage's error report
    ''' test it; stopping the listener afterwards then ends the loop quietly.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        listening = False
        If Not btListener Is Nothing Then btListener.Stop()
    End Sub


    ''' <summary>
    ''' The byte count is msg.Length*2 because UTF-16 encoding gives exactly two bytes per
    ''' character, matching the Unicode decoding in receiveMessage. DenyInvitation, AcceptInvitation
    ''' and InviteToPlay differ only in name; each sends msg with up to MAX_TRIES connection
    ''' attempts.
    ''' </summary>
    Private Function DenyInvitation(ByVal msg As String) As Boolean

        If sendMessage(MAX_TRIES, System.Text.Encoding.Unicode.GetBytes(msg), msg.Length * 2) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function AcceptInvitation(ByVal msg As String) As Boolean

        If sendMessage(MAX_TRIES, System.Text.Encoding.Unicode.GetBytes(msg), msg.Length * 2) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function InviteToPlay(ByVal msg As String) As Boolean

        If sendMessage(MAX_TRIES, System.Text.Encoding.Unicode.GetBytes(msg), msg.Length * 2) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Wraps sendMessage for moves and shows progress in TaskLabel. The text saved for restoring
    ''' has any "Checked! " prefix from AnalyzePreviousMove removed.
    ''' </summary>
    Private Function BTSendMsg(ByVal msg As String) As Boolean

        Dim TaskLabelText As String = Me.TaskLabel.Text.Replace("Checked! ", "")
        Me.TaskLabel.Text = "Sending move..."
        ' Refresh paints the label at once, because sendMessage runs synchronously and the label
        ' would otherwise not update until it returns.
        Me.TaskLabel.Refresh()

        If sendMessage(MAX_TRIES, System.Text.Encoding.Unicode.GetBytes(msg), msg.Length * 2) Then
            Me.TaskLabel.Text = "Sending move... DONE."
            Me.TaskLabel.Refresh()
            Return True
        Else
            Me.TaskLabel.Text = "Sending move... ERROR! Please retry."
            Me.TaskLabel.Refresh()
            ' The error text was painted by the Refresh above; the saved text assigned here shows
            ' on the next repaint.
            Me.TaskLabel.Text = TaskLabelText
            Return False
        End If
    End Function

    ''' <summary>
    ''' The confirmation text depends on whether a game is running. Closing the form then runs
    ''' Form1_Closing, which stops Bluetooth listening.
    ''' </summary>
    Private Sub mnuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuit.Click
        If GameInProgress Then
            Dim response As MsgBoxResult = MsgBox("Abandon current game in progress and Quit BT CHess?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm")
            If response = MsgBoxResult.No Then
                Exit Sub
            End If
        Else
            Dim response As MsgBoxResult = MsgBox("Quit BT Chess?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm")
            If response = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub


    ''' <summary>
    ''' Panel n stands for row n \ 8 and column n Mod 8: Panel0 is (0,0), Panel20 is (2,4) and
    ''' Panel63 is (7,7). All 64 handlers pass the coordinates straight to handleClick.
    ''' </summary>
    Private Sub Panel0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel0.Click
        handleClick(0, 0)
    End Sub

    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click
        handleClick(0, 1)
    End Sub

    Private Sub Panel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel2.Click
        handleClick(0, 2)
    End Sub

    Private Sub Panel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel3.Click
        handleClick(0, 3)
    End Sub

    Private Sub Panel4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel4.Click
        handleClick(0, 4)
    End Sub

    Private Sub Panel5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel5.Click
        handleClick(0, 5)
    End Sub

    Private Sub Panel6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel6.Click
        handleClick(0, 6)
    End Sub

    Private Sub Panel7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel7.Click
        handleClick(0, 7)
    End Sub

    Private Sub Panel8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel8.Click
        handleClick(1, 0)
    End Sub

    Private Sub Panel9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel9.Click
        handleClick(1, 1)
    End Sub

    Private Sub Panel10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel10.Click
        handleClick(1, 2)
    End Sub

    Private Sub Panel11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel11.Click
        handleClick(1, 3)
    End Sub

    Private Sub Panel12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel12.Click
        handleClick(1, 4)
    End Sub

    Private Sub Panel13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel13.Click
        handleClick(1, 5)
    End Sub

    Private Sub Panel14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel14.Click
        handleClick(1, 6)
    End Sub

    Private Sub Panel15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel15.Click
        handleClick(1, 7)

    End Sub

    Private Sub Panel16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel16.Click
        handleClick(2, 0)

    End Sub
    Private Sub Panel17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel17.Click
        handleClick(2, 1)

    End Sub

    Private Sub Panel18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel18.Click
        handleClick(2, 2)

    End Sub

    Private Sub Panel19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel19.Click
        handleClick(2, 3)

    End Sub

    Private Sub Panel20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel20.Click
        handleClick(2, 4)

    End Sub

    Private Sub Panel21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel21.Click
        handleClick(2, 5)

    End Sub

    Private Sub Panel22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel22.Click
        handleClick(2, 6)

    End Sub

    Private Sub Panel23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel23.Click
        handleClick(2, 7)

    End Sub

    Private Sub Panel24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel24.Click
        handleClick(3, 0)

    End Sub

    Private Sub Panel25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel25.Click
        handleClick(3, 1)

    End Sub

    Private Sub Panel26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel26.Click
        handleClick(3, 2)

    End Sub

    Private Sub Panel27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel27.Click
        handleClick(3, 3)

    End Sub

    Private Sub Panel28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel28.Click
        handleClick(3, 4)

    End Sub

    Private Sub Panel29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel29.Click
        handleClick(3, 5)

    End Sub

    Private Sub Panel30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel30.Click
        handleClick(3, 6)

    End Sub

    Private Sub Panel31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel31.Click
        handleClick(3, 7)

    End Sub

    Private Sub Panel32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel32.Click
        handleClick(4, 0)

    End Sub

    Private Sub Panel33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel33.Click
        handleClick(4, 1)

    End Sub

    Private Sub Panel34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel34.Click
        handleClick(4, 2)

    End Sub

    Private Sub Panel35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel35.Click
        handleClick(4, 3)

    End Sub

    Private Sub Panel36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel36.Click
        handleClick(4, 4)

    End Sub

    Private Sub Panel37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel37.Click
        handleClick(4, 5)

    End Sub

    Private Sub Panel38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel38.Click
        handleClick(4, 6)

    End Sub

    Private Sub Panel39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel39.Click
        handleClick(4, 7)

    End Sub

    Private Sub Panel40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel40.Click
        handleClick(5, 0)

    End Sub

    Private Sub Panel41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel41.Click
        handleClick(5, 1)

    End Sub

    Private Sub Panel42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel42.Click
        handleClick(5, 2)

    End Sub

    Private Sub Panel43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel43.Click
        handleClick(5, 3)

    End Sub

    Private Sub Panel44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel44.Click
        handleClick(5, 4)

    End Sub

    Private Sub Panel45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel45.Click
        handleClick(5, 5)

    End Sub

    Private Sub Panel46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel46.Click
        handleClick(5, 6)

    End Sub

    Private Sub Panel47_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel47.Click
        handleClick(5, 7)

    End Sub

    ''' <summary>
    ''' Panel48 starts row 6, since 48 \ 8 = 6 and 48 Mod 8 = 0.
    ''' </summary>
    Private Sub Panel48_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel48.Click
        handleClick(6, 0)
    End Sub

    Private Sub Panel49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel49.Click
        handleClick(6, 1)
    End Sub

    Private Sub Panel50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel50.Click
        handleClick(6, 2)

    End Sub

    Private Sub Panel51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel51.Click
        handleClick(6, 3)

    End Sub

    Private Sub Panel52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel52.Click
        handleClick(6, 4)

    End Sub

    Private Sub Panel53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel53.Click
        handleClick(6, 5)

    End Sub

    Private Sub Panel54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel54.Click
        handleClick(6, 6)

    End Sub

    Private Sub Panel55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel55.Click
        handleClick(6, 7)

    End Sub

    Private Sub Panel56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel56.Click
        handleClick(7, 0)
    End Sub

    Private Sub Panel57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel57.Click
        handleClick(7, 1)
    End Sub

    Private Sub Panel58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel58.Click
        handleClick(7, 2)

    End Sub

    Private Sub Panel59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel59.Click
        handleClick(7, 3)

    End Sub

    Private Sub Panel60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel60.Click
        handleClick(7, 4)

    End Sub

    Private Sub Panel61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel61.Click
        handleClick(7, 5)

    End Sub

    Private Sub Panel62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel62.Click
        handleClick(7, 6)

    End Sub

    Private Sub Panel63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel63.Click
        handleClick(7, 7)

    End Sub

    ''' <summary>
    ''' validMoves holds flattened row, column pairs starting at index 1, so [2,3,4,5] means squares
    ''' (2,3) and (4,5). The first matching pair returns True, and an empty list returns False.
    ''' </summary>
    Public Function clickedOnValidMove(ByVal row As Integer, ByVal col As Integer) As Boolean
        For i As Integer = 1 To validMoves.Count Step 2
            If validMoves.Item(i) = row And validMoves.Item(i + 1) = col Then
                Return True
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Builds the move message: four Chr(2) characters, which the receiver reads as ID "2222", then
    ''' the source row and column, the target row and column, each as one digit, and a promotion
    ''' digit. A move from (1,4) to (3,4) without promotion gives "14340" after the ID.
    ''' </summary>
    Private Function sendMove(ByVal beforeRow As Integer, ByVal beforeCol As Integer, ByVal afterRow As Integer, _
                             ByVal afterCol As Integer) As Boolean

        Dim pawnType As String
        ' The type is read at the source square before the move. The digits run 1 King, 2 Queen, 3
        ' Bishop, 4 Knight, 5 Rook and 6 Pawn, with 0 for no promotion; receiveMove reads them
        ' back with the same table.
        If wasPromoted Then
            Dim type As String = board.getPieceType(beforeRow, beforeCol)
            If type = "King" Then
                pawnType = "1"
            ElseIf type = "Queen" Then
                pawnType = "2"
            ElseIf type = "Bishop" Then
                pawnType = "3"
            ElseIf type = "Knight" Then
                pawnType = "4"
            ElseIf type = "Rook" Then
                pawnType = "5"
            ElseIf type = "Pawn" Then
                pawnType = "6"
            End If
        Else
            pawnType = "0"
        End If

        Dim msg As String = Chr(2) + Chr(2) + Chr(2) + Chr(2) + _
                                    CStr(beforeRow) + _
                                    CStr(beforeCol) + _
                                    CStr(afterRow) + _
                                    CStr(afterCol) + pawnType

        ' The board is disabled before sending and stays disabled; receiveMove enables it again
        ' once the opponent's move arrives.
        disableBoard()

        If BTSendMsg(msg) Then
            Return True
        Else
            Return False
        End If

     End Function

    ''' <summary>
    ''' Given the side to move, returns the label for the other side. AnalyzePreviousMove passes the
    ''' mated side, so the result names the winner. For turn "white" while playing white, it returns
    ''' "Black(" plus the opponent's name plus ")".
    ''' </summary>
    Private Function Opponent(ByVal turn As String) As String
        If turn = "white" Then
            If IsPlayingWhite Then
                Return "Black(" + BTOpponentDisplayname + ")"
            Else
                Return "Black(You)"
            End If
        Else
            If IsPlayingWhite Then
                Return "White(You)"
            Else
                Return "White(" + BTOpponentDisplayname + ")"
            End If

        End If
    End Function

    ''' <summary>
    ''' Accepts only strings whose first four characters are digits 0 to 7 and whose fifth is 0 to
    ''' 6. "14340" passes, while "18340" and "1434" fail, and characters after the fifth are
    ''' ignored.
    ''' </summary>
    Private Function IsWellFormedMove(ByVal movestr As String) As Boolean
        If movestr Is Nothing OrElse movestr.Length < 5 Then Return False
        For i As Integer = 0 To 3
            If movestr.Chars(i) < "0"c OrElse movestr.Chars(i) > "7"c Then Return False
        Next
        If movestr.Chars(4) < "0"c OrElse movestr.Chars(4) > "6"c Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Applies a move received from the opponent, in sendMove's format with the ID already removed.
    ''' </summary>
    Private Sub receiveMove(ByVal movestr As String)

        If Not IsWellFormedMove(movestr) Then
            MsgBox("Error. Please restart game.", MsgBoxStyle.Critical, "BT Chess")
            Exit Sub
        End If

        ' Promotion is applied at the source square before the piece moves, using turn, which
        ' still names the opponent's colour because toggleTurn runs later. Digits 1 and 6, King
        ' and Pawn, only show the error box.
        If movestr.Substring(4, 1) <> "0" Then
            Select Case (movestr.Substring(4, 1))
                Case "1"
                    MsgBox("Error. Please restart game.", MsgBoxStyle.Critical, "BT Chess")

                Case "2"
                    board.promotePawn(CInt(movestr.Substring(0, 1)), CInt(movestr.Substring(1, 1)), "Queen", turn)

                Case "3"
                    board.promotePawn(CInt(movestr.Substring(0, 1)), CInt(movestr.Substring(1, 1)), "Bishop", turn)

                Case "4"
                    board.promotePawn(CInt(movestr.Substring(0, 1)), CInt(movestr.Substring(1, 1)), "Knight", turn)

                Case "5"
                    board.promotePawn(CInt(movestr.Substring(0, 1)), CInt(movestr.Substring(1, 1)), "Rook", turn)

                Case "6"
                    MsgBox("Error. Please restart game.", MsgBoxStyle.Critical, "BT Chess")
            End Select
        End If

        ' After the opponent's piece moves, the turn passes to the local player: the check notice
        ' is cleared, turn toggles, the board is enabled, and the position is analysed for the
        ' side now to move.
        moveOpponentPiece(CInt(movestr.Substring(0, 1)), CInt(movestr.Substring(1, 1)), CInt(movestr.Substring(2, 1)), _
                            CInt(movestr.Substring(3, 1)))
        InCheckString = ""
        toggleTurn()
        enableBoard()
        AnalyzePreviousMove()
    End Sub

    ''' <summary>
    ''' Examines the position for the side in turn. isMate together with isCheck is checkmate,
    ''' isMate alone is stalemate, and isCheck alone puts "Checked! " before the label. Both endings
    ''' mark the game over and check mnuBTAccept so invitations are offered again; in Bluetooth
    ''' games they also disable the board.
    ''' </summary>
    Private Sub AnalyzePreviousMove()
        Cursor.Current = Cursors.WaitCursor
        Dim TaskLabelText As String

        ' The label text is saved before "Analyzing move..." replaces it, so a plain move restores
        ' it and a check extends it.
        TaskLabelText = Me.TaskLabel.Text
        Me.TaskLabel.Text = "Analyzing move..."
        Me.TaskLabel.Refresh()

        If board.isMate(turn) And board.isCheck(turn) Then
            Me.TaskLabel.Text = "Checkmate! " + Opponent(turn) + " wins!"
            If IsBluetoothGame Then
                Me.PanelBoard.Enabled = False
            End If
            IsEndOfGame = True
            GameInProgress = False
            Me.mnuBTAccept.Checked = True   'unblock processing of new invite
        ElseIf board.isCheck(turn) Then
            InCheckString = "Checked! "
            Me.TaskLabel.Text = InCheckString + TaskLabelText
        ElseIf board.isMate(turn) Then
            Me.TaskLabel.Text = "Stalemate! "
            If IsBluetoothGame Then
                Me.PanelBoard.Enabled = False
            End If
            IsEndOfGame = True
            GameInProgress = False
            Me.mnuBTAccept.Checked = True   'unblock processing of new invite
        Else
            Me.TaskLabel.Text = TaskLabelText
        End If
        Me.TaskLabel.Refresh()


        Cursor.Current = Cursors.Default
    End Sub
    Private Sub disableBoard()
        Me.PanelBoard.Enabled = False
    End Sub

    Private Sub enableBoard()
        Me.PanelBoard.Enabled = True
    End Sub

    ''' <summary>
    ''' In a Bluetooth game the move is sent first. A failed send returns False before the local
    ''' board changes, so both devices keep the same position.
    ''' </summary>
    Public Function movePiece(ByVal beforeRow As Integer, ByVal beforeCol As Integer, ByVal afterRow As Integer, _
                             ByVal afterCol As Integer) As Boolean


        If IsBluetoothGame Then
            If Not sendMove(beforeRow, beforeCol, afterRow, afterCol) Then
                Return False
            End If
        End If

        'handle castle
        If turn = "white" And beforeRow = 0 And beforeCol = 4 And board.getPieceType(beforeRow, beforeCol) = "King" _
                    And afterRow = 0 And (afterCol = 2 Or afterCol = 6) Then
            ' A king moving from column 4 to column 2 or 6 on white's home row castles. The
            ' matching rook (column 0 to 3, or 7 to 5) is recorded in history and moved before the
            ' king: the white king going from (0,4) to (0,6) moves the rook from (0,7) to (0,5).
            Select Case afterCol
                Case 2
                    history.Add(New Move(0, 0, 0, 3, "Rook", "Rook", Nothing, turn, 0, True))

                    moveOpponentPiece(0, 0, 0, 3)

                Case 6
                    history.Add(New Move(0, 7, 0, 5, "Rook", "Rook", Nothing, turn, 0, True))

                    moveOpponentPiece(0, 7, 0, 5)
            End Select
        End If

        ' The same castling rule for black, whose home row is 7.
        If turn = "black" And beforeRow = 7 And beforeCol = 4 And board.getPieceType(beforeRow, beforeCol) = "King" _
                    And afterRow = 7 And (afterCol = 2 Or afterCol = 6) Then
            Select Case afterCol
                Case 2
                    history.Add(New Move(7, 0, 7, 3, "Rook", "Rook", Nothing, turn, 0, True))

                    moveOpponentPiece(7, 0, 7, 3)

                Case 6
                    history.Add(New Move(7, 7, 7, 5, "Rook", "Rook", Nothing, turn, 0, True))

                    moveOpponentPiece(7, 7, 7, 5)
            End Select
        End If

        ' The piece type is read before board.movePiece runs, and the target square's type is read
        ' afterwards for the redraw.
        board.movePiece(beforeRow, beforeCol, afterRow, afterCol, board.getPieceType(beforeRow, beforeCol), turn)
        clearImage(beforeRow, beforeCol)
        setImage(afterRow, afterCol, board.getPieceType(afterRow, afterCol))
        Return True

    End Function

    ''' <summary>
    ''' type is not used; only the square's panel, at one-based index row*8+col+1, is refreshed.
    ''' </summary>
    Public Sub setImage(ByVal row As Integer, ByVal col As Integer, ByVal type As String)
        CType(GUISquares.Item((row * 8) + col + 1), Panel).Refresh()
    End Sub

    ''' <summary>
    ''' The highlight flag is cleared before the refresh, so the vacated square repaints without it.
    ''' </summary>
    Public Sub clearImage(ByVal row As Integer, ByVal col As Integer)
        HighlightedCell(row, col) = False
        CType(GUISquares.Item((row * 8) + col + 1), Panel).Refresh()
    End Sub


    ''' <summary>
    ''' A highlighted selection at the fields beforeRow and beforeCol is removed before undoMove, so
    ''' no stale highlight stays on the board.
    ''' </summary>
    Private Sub mnuUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUndo.Click
        If highlightOn = True Then
            unhighlightClickedPiece(beforeRow, beforeCol, board.getPieceType(beforeRow, beforeCol))
            highlightOn = False
        End If
        undoMove()

    End Sub

End Class
