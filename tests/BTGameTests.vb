Imports System.Net
Imports System.Net.Sockets
Imports InTheHand.Net.Bluetooth

''' <summary>
''' One copy of the program with the stand-in radio "alpha"; the test plays the other devices over
''' the stand-in's loopback transport: each message opens with the sender's radio address.
''' </summary>
Public Class BTGameTests
    Implements IDisposable

    ''' <summary>
    ''' The listeners below use these addresses as loopback port numbers, e.g. CInt(&amp;HC3A2)
    ''' gives port 50082; the test connects to Alpha's port to reach the program and listens on
    ''' Beta's and Gamma's ports as those devices.
    ''' </summary>
    Private Const Alpha As Long = &HC3A1, Beta As Long = &HC3A2, Gamma As Long = &HC3A3
    Private ReadOnly f As KeyedForm
    ''' <summary>
    ''' Beta listens on its own address as port, so whatever the program sends to beta is read here
    ''' by Receive.
    ''' </summary>
    Private ReadOnly betaRadio As New TcpListener(IPAddress.Loopback, CInt(Beta))

    Public Sub New()
        ' Both variables are set before Open builds the form; "X12" pads the address to twelve hex
        ' digits, "00000000C3A1".
        Environment.SetEnvironmentVariable("BLUETOOTH_ADDRESS", Alpha.ToString("X12"))
        Environment.SetEnvironmentVariable("BLUETOOTH_NAME", "alpha")
        BluetoothRadio.PrimaryRadio.Mode = RadioMode.PowerOff 'as at each start of the program
        f = Open()
        betaRadio.Start()
        f.checkboxOnBT.CheckState = CheckState.Checked
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not f.IsDisposed Then f.Close()
        betaRadio.Stop()
        ' Only the address is cleared here; SoloGameTests clears it again itself before opening
        ' its form.
        Environment.SetEnvironmentVariable("BLUETOOTH_ADDRESS", Nothing)
    End Sub

    ''' <summary>
    ''' Builds a string from character codes, e.g. Id(1, 2, 1, 1) is four characters with codes 1,
    ''' 2, 1 and 1; the tests open every message with such a code.
    ''' </summary>
    Private Shared Function Id(ByVal ParamArray codes() As Integer) As String
        Return String.Join("", codes.Select(Function(c) Chr(c)))
    End Function

    Private Sub Send(ByVal from As Long, ByVal message As String)
        ' The sender's address comes first as the eight bytes of a Long, then the text as UTF-16,
        ' two bytes a character.
        Dim data() As Byte = BitConverter.GetBytes(from).Concat(Text.Encoding.Unicode.GetBytes(message)).ToArray()
        ' Connecting is retried until the program's listener takes it; a SocketException means
        ' "not yet", and the test fails only if no try succeeds within WaitFor's ten seconds.
        Assert.True(WaitFor(Function()
                                Try
                                    Using c As New TcpClient()
                                        c.Connect(IPAddress.Loopback, CInt(Alpha))
                                        c.GetStream().Write(data, 0, data.Length)
                                    End Using
                                    Return True
                                Catch ex As SocketException
                                    Return False
                                End Try
                            End Function))
    End Sub

    ''' <summary>
    ''' Waits for the program to connect to the given listener, checks that alpha is the sender, and
    ''' returns the text.
    ''' </summary>
    Private Function Receive(ByVal radio As TcpListener) As String
        Assert.True(WaitFor(Function() radio.Pending()))
        Using c As TcpClient = radio.AcceptTcpClient(), r As New IO.BinaryReader(c.GetStream())
            Assert.Equal(Alpha, r.ReadInt64())
            ' ReadBytes stops at the end of the stream, so a message of up to 128 characters comes
            ' back whole.
            Return Text.Encoding.Unicode.GetString(r.ReadBytes(256))
        End Using
    End Function

    <Fact>
    Public Sub TurnOnAndDiscoverableSetTheRadio()
        f.mnuAbout.PerformClick()
        ' The splash that mnuAbout shows holds the Bluetooth controls; with the radio on, all of
        ' them are enabled and accepting invitations starts checked.
        Assert.True(f.menuBT.Enabled And f.mnuBTAccept.Enabled And f.mnuBTAccept.Checked And f.checkboxDiscoverable.Enabled)
        f.checkboxDiscoverable.CheckState = CheckState.Checked
        Assert.Equal(RadioMode.Discoverable, BluetoothRadio.PrimaryRadio.Mode)
        f.checkboxDiscoverable.CheckState = CheckState.Unchecked
        Assert.Equal(RadioMode.Connectable, BluetoothRadio.PrimaryRadio.Mode)
        ' Discoverable is checked again before switching off, so the PowerOff below is shown to
        ' win over it.
        f.checkboxDiscoverable.CheckState = CheckState.Checked
        f.checkboxOnBT.CheckState = CheckState.Unchecked
        Assert.Equal(RadioMode.PowerOff, BluetoothRadio.PrimaryRadio.Mode)
        Assert.False(f.menuBT.Enabled Or f.mnuBTAccept.Enabled Or f.checkboxDiscoverable.Enabled)
    End Sub

    <Fact>
    Public Sub AcceptedInvitationStartsTheGameAndMovesCrossBothWays()
        ' The answer is queued before the invitation arrives, so the timer clicks Yes on the
        ' question the invitation raises.
        Answer("Yes")
        ' This is the same code mnuBTWhite sends below, so beta invites as white; the accepting
        ' reply changes the second code to 2.
        Send(Beta, Id(1, 1, 1, 1) & "beta")
        Assert.Equal(Id(1, 2, 1, 1) & "alpha", Receive(betaRadio))
        Assert.True(WaitFor(Function() f.TaskLabel.Text = "White(beta) to move."))
        ' Panel0, a1, lying above Panel63, h8, means the board is turned so alpha's black side is
        ' at the bottom.
        Assert.True(f.Panel0.Top < f.Panel63.Top)
        Assert.False(f.mnuBTAccept.Checked)

        ' The assertion below bears out that the first four digits are from row, from column, to
        ' row and to column: "14340" moves the pawn at (1,4), e2, to (3,4), e4.
        Send(Beta, Id(2, 2, 2, 2) & "14340")
        Assert.True(WaitFor(Function() f.TaskLabel.Text = "Black(You) to move."))
        Assert.Equal("Pawn", BoardOf(f).getPieceType(3, 4))
        Play(f, "e7e5")
        Assert.Equal(Id(2, 2, 2, 2) & "64440", Receive(betaRadio))
        Assert.Equal("White(beta) to move.", f.TaskLabel.Text)
        Assert.False(f.PanelBoard.Enabled)

        ' Beta plays g1f3 ("06250") and f1c4 ("05230"); waiting for PanelBoard.Enabled holds each
        ' of alpha's replies until the board takes clicks again.
        For Each moves() As String In {({"06250", "b8c6"}), ({"05230", "g8f6"})}
            Send(Beta, Id(2, 2, 2, 2) & moves(0))
            Assert.True(WaitFor(Function() f.PanelBoard.Enabled))
            Play(f, moves(1))
            Receive(betaRadio)
        Next
        ' "04060" moves only the king from e1 to g1; the rook found on f1, (0,5), shows the
        ' program completes the castling itself.
        Send(Beta, Id(2, 2, 2, 2) & "04060")
        Assert.True(WaitFor(Function() f.TaskLabel.Text = "Black(You) to move."))
        Assert.Equal("King", BoardOf(f).getPieceType(0, 6))
        Assert.Equal("Rook", BoardOf(f).getPieceType(0, 5))

        Dim gammaRadio As New TcpListener(IPAddress.Loopback, CInt(Gamma))
        gammaRadio.Start()
        ' A third device sends a move during beta's game; it gets the reply with codes 4, and d7's
        ' pawn stays, so the move is not played.
        Send(Gamma, Id(2, 2, 2, 2) & "63530")
        Assert.Equal(Id(4, 4, 4, 4) & "alpha", Receive(gammaRadio))
        gammaRadio.Stop()
        Assert.Equal("Pawn", BoardOf(f).getPieceType(6, 3))

        'A move that can't be sent is taken back, and leaves no history entry for undo.
        Dim history As Collection = CType(Field(f, "history"), Collection), entries As Integer = history.Count
        ' With beta's listener stopped, sending alpha's move fails, and "OK" answers the window
        ' that follows.
        betaRadio.Stop()
        Answer("OK")
        Play(f, "d7d6")
        Assert.Equal(entries, history.Count)
        Assert.Equal("Black(You) to move.", f.TaskLabel.Text)

        ' Answered No, clicking the accept item during the game leaves invitations off.
        Answer("No")
        f.mnuBTAccept.PerformClick()
        Assert.False(f.mnuBTAccept.Checked)
    End Sub

    <Fact>
    Public Sub DeclinedOrSwitchedOffInvitationsAreAnswered()
        Answer("No")
        ' A last code of 0, as mnuBTBlack sends below, makes the inviter black; declining is
        ' answered with codes 3 and alpha's name.
        Send(Beta, Id(1, 1, 1, 0) & "beta")
        Assert.Equal(Id(3, 3, 3, 3) & "alpha", Receive(betaRadio))

        ' Once accepting is off, an invitation gets the same refusal with no question asked, and
        ' no board appears.
        f.mnuBTAccept.PerformClick()
        Assert.False(f.mnuBTAccept.Checked)
        Send(Beta, Id(1, 1, 1, 1) & "beta")
        Assert.Equal(Id(3, 3, 3, 3) & "alpha", Receive(betaRadio))
        Assert.False(f.PanelBoard.Visible)
    End Sub

    <Fact>
    Public Sub AConnectionDroppedBeforeItsMessageIsNotTakenForTheLastMessage()
        ' The answers go to windows in the order they open: No to the first invitation, OK to the
        ' next window, Yes to the second invitation.
        Answer("No", "OK", "Yes")
        Send(Beta, Id(1, 1, 1, 0) & "beta")
        Assert.Equal(Id(3, 3, 3, 3) & "alpha", Receive(betaRadio))
        ' This connection closes without sending anything; the next invitation must still be read
        ' as new and accepted.
        Using c As New TcpClient()
            c.Connect(IPAddress.Loopback, CInt(Alpha))
        End Using
        Send(Beta, Id(1, 1, 1, 1) & "beta")
        Assert.Equal(Id(1, 2, 1, 1) & "alpha", Receive(betaRadio))
    End Sub

    <Fact>
    Public Sub InviterPicksTheDeviceAndIsToldTheAnswer()
        Dim told As New List(Of String)
        ' pick types the address into the window's only TextBox and confirms; ok records the
        ' window's title before clicking OK.
        Dim pick As Func(Of String, Action(Of Form)) = Function(address) Sub(w)
                                                                             w.Controls.OfType(Of TextBox)().Single().Text = address
                                                                             ClickButton(w, "OK")
                                                                         End Sub
        Dim ok As Action(Of Form) = Sub(w)
                                        told.Add(w.Text)
                                        ClickButton(w, "OK")
                                    End Sub
        ' Nothing listens on port C3A9, so every connection try fails.
        Answer(pick("00000000C3A9"), ok)
        f.mnuBTWhite.PerformClick()
        Assert.Equal({"BTChess"}, told) 'the program's name titles "Error establishing contact", shown once every try failed

        ' Beta.ToString("X") gives "C3A2", without padding, and the program still reaches beta.
        Answer(pick(Beta.ToString("X")), ok)
        f.mnuBTWhite.PerformClick()
        Assert.Equal(Id(1, 1, 1, 1) & "alpha", Receive(betaRadio))
        Send(Beta, Id(3, 3, 3, 3) & "beta")
        Assert.True(WaitFor(Function() told.Count = 2))
        Assert.Equal("Invitation Denied", told(1))

        Answer(pick(Beta.ToString("X")), ok)
        f.mnuBTBlack.PerformClick()
        Assert.Equal(Id(1, 1, 1, 0) & "alpha", Receive(betaRadio))
        ' The acceptance repeats the invitation's last code 0; alpha, having invited as black,
        ' sees the board turned with white to move.
        Send(Beta, Id(1, 2, 1, 0) & "beta")
        Assert.True(WaitFor(Function() f.TaskLabel.Text = "White(beta) to move."))
        Assert.Equal("Invitation Accepted", told(2))
        Assert.True(f.Panel0.Top < f.Panel63.Top)
    End Sub
End Class
