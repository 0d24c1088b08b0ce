Option Explicit On

Imports InTheHand.Net.Sockets
Imports InTheHand.Net
Imports InTheHand.Net.Bluetooth


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "  BT Menu Items  "
    ''' <summary>
    ''' Handles both "play Bluetooth" menu items, and the clicked item decides the colour:
    ''' invitationProc receives True only when sender is mnuBTWhite. If a game is already running,
    ''' the user must confirm before anything else happens.
    ''' </summary>
    Private Sub mnuBTGame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBTBlack.Click, mnuBTWhite.Click
        If GameInProgress = True Then
            If MsgBox("Abandon current game in progress?", vbYesNo Or vbQuestion, "Confirm") = vbNo Then Exit Sub
        End If

        'Try to start a game!
        Dim radio As Bluetooth.BluetoothRadio = BluetoothRadio.PrimaryRadio
        ' PrimaryRadio is Nothing when no supported radio is found. The form then switches off
        ' every Bluetooth control, so the user cannot reach the other radio handlers.
        If radio Is Nothing Then
            'There's no primary radio so
            'this computer doesn't
            'Bluetooth.
            MessageBox.Show("Your device uses an unsupported Bluetooth software stack.  BT game will be disabled.")
            menuBT.Enabled = False
            checkboxOnBT.Checked = False
            checkboxOnBT.Enabled = False
            ' Unchecking these boxes raises their CheckStateChanged handlers, which do nothing
            ' here because they find the same Nothing radio.
            checkboxDiscoverable.Checked = False
            checkboxDiscoverable.Enabled = False
        Else

            ' A powered-off radio gets no invitation. Answering Yes only shows the splash screen,
            ' and in either case no invitation is sent from this click.
            If radio.Mode = RadioMode.PowerOff Then
                If MsgBox("Your BT device is currently turned off. Do you want to turn it on?", vbYesNo Or vbQuestion, "Confirm") = vbYes Then
                    SplashScreen()
                Else
                    'do nothing
                End If

            Else
                ' The reference comparison yields True only for mnuBTWhite, so choosing mnuBTBlack
                ' makes the local player ask for black.
                invitationProc(sender Is mnuBTWhite)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Flips ToggleView and redraws the board. With ToggleView off, the board is drawn for the
    ''' local player's colour; with it on, it is drawn for the other colour. For example,
    ''' IsPlayingWhite True with ToggleView True calls DrawBoardPlayingBlack.
    ''' </summary>
    Private Sub MenuSwitchBoard(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSwitchBoard.Click
        If ToggleView = True Then
            ToggleView = False
        Else
            ToggleView = True
        End If

        If ToggleView Then
            If IsPlayingWhite = True Then
                DrawBoardPlayingBlack()
            Else
                DrawBoardPlayingWhite()
            End If
        Else
            If IsPlayingWhite = True Then
                DrawBoardPlayingWhite()
            Else
                DrawBoardPlayingBlack()
            End If
        End If
    End Sub
#End Region

#Region "  Cursor Functions  "
    ''' <summary>
    ''' ShowCursor gates keyboard navigation in Form1_KeyDown, and these two helpers are the only
    ''' places in this file that set it.
    ''' </summary>
    Private Sub EnableCursor()
        ShowCursor = True
    End Sub
    Private Sub DisableCursor()
        ShowCursor = False
    End Sub
    ''' <summary>
    ''' The menu check mark and ShowCursor always change together in this handler, so the menu shows
    ''' the true cursor state.
    ''' </summary>
    Private Sub mnuShowCursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowCursor.Click
        If mnuShowCursor.Checked = True Then
            'Disable it.
            DisableCursor()
            mnuShowCursor.Checked = False
        Else
            'Enable it.
            EnableCursor()
            mnuShowCursor.Checked = True
        End If
        ' GUISquares is addressed one-based as row*8+col+1; a cursor at row 2, column 4 refreshes
        ' item 21. Redrawing that square makes the cursor appear or vanish at once.
        DirectCast(GUISquares.Item(CurRow * 8 + CurCol + 1), System.Windows.Forms.Panel).Refresh()
    End Sub

    ''' <summary>
    ''' Arrow keys and the digits 1 to 9 move the cursor, and 5 or Enter selects. Every step is
    ''' clamped to 0..7 on each axis, so a move past an edge stops there and a diagonal at an edge
    ''' slides along it. The table for white with ToggleView off is the same as the one for black
    ''' with it on, and vice versa, because MenuSwitchBoard draws the board the same way up in those
    ''' pairs.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Handle keyboard input and move the cursor accordingly, once a game has started.
        If ShowCursor = True And gameExists Then
            ' The old position is kept so the old square can be redrawn afterwards, and so no
            ' redraw happens when clamping left the cursor in place.
            prevRow = CurRow
            prevCol = CurCol
            If IsPlayingWhite Then
                If ToggleView = False Then
                    Select Case e.KeyCode
                        Case Keys.Up, Keys.D2
                            CurRow += 1 'if increasing the "row", which goes DOWN the screen, you increase the ROW in the board, since row 0 is at the bottom.
                            If CurRow > 7 Then CurRow = 7
                        Case Keys.Down, Keys.D8
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                        Case Keys.Left, Keys.D4
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                        Case Keys.Right, Keys.D6
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                        Case Keys.D3
                            ' Worked example: at row 7, column 3, D3 raises the row to 8, which is
                            ' clamped to 7, and raises the column to 4, so the cursor ends at
                            ' (7,4).
                            CurRow += 1
                            CurCol += 1
                            If CurRow > 7 Then CurRow = 7
                            If CurCol > 7 Then CurCol = 7
                        Case Keys.D7
                            CurRow -= 1
                            CurCol -= 1
                            If CurRow < 0 Then CurRow = 0
                            If CurCol < 0 Then CurCol = 0
                        Case Keys.D1
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                        Case Keys.D9
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                        Case Else
                            'Don't handle the keys we don't care about.
                    End Select
                Else
                    ' With the view flipped for white, every direction is mirrored: Up lowers the
                    ' row and Left raises the column.
                    Select Case e.KeyCode
                        Case Keys.Up, Keys.D2
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                        Case Keys.Down, Keys.D8
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                        Case Keys.Left, Keys.D4
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                        Case Keys.Right, Keys.D6
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                        Case Keys.D3
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                        Case Keys.D1
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                        Case Keys.D7
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                        Case Keys.D9
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                        Case Else
                            'do nothing!
                    End Select
                End If

            Else
                ' Black's own view uses the same directions as the flipped white table: Up lowers
                ' the row and Left raises the column.
                If ToggleView = False Then
                    Select Case e.KeyCode
                        Case Keys.Up, Keys.D2
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                        Case Keys.Down, Keys.D8
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                        Case Keys.Left, Keys.D4
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                        Case Keys.Right, Keys.D6
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                        Case Keys.D3
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                        Case Keys.D1
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                        Case Keys.D7
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                        Case Keys.D9
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                        Case Else
                    End Select
                Else
                    ' Black with the view flipped uses the same directions as white's own view.
                    Select Case e.KeyCode
                        Case Keys.Up, Keys.D2
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                        Case Keys.Down, Keys.D8
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                        Case Keys.Left, Keys.D4
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                        Case Keys.Right, Keys.D6
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                        Case Keys.D3
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                        Case Keys.D1
                            CurRow += 1
                            If CurRow > 7 Then CurRow = 7
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                        Case Keys.D7
                            CurCol -= 1
                            If CurCol < 0 Then CurCol = 0
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                        Case Keys.D9
                            CurCol += 1
                            If CurCol > 7 Then CurCol = 7
                            CurRow -= 1
                            If CurRow < 0 Then CurRow = 0
                        Case Else
                            'Do nothing
                    End Select
                End If
            End If

            'Select and Cancel Handling
            Select Case e.KeyCode
                Case Keys.Enter, Keys.D5 'The first key in the switch statement MUST be Keys.Enter. If (let's say) Keys.Up comes first
                    'then the new cursor position will still be adjusted and captured for the above. Also, I assume that disabling of "Square Selection"
                    '(i.e. clicking out of turn, while i.e., it's Black's turn and a White piece is clicked to see its open moves)
                    'is taken care of in handleClick.
                    If Not IsBluetoothGame = True Or (IsPlayingWhite = True And turn = "white") Or (IsPlayingWhite = False And turn = "black") Then
                        handleClick(CurRow, CurCol)
                    End If
                Case Keys.Up, Keys.D2, Keys.D8, Keys.D4, Keys.D6, Keys.D3, Keys.D1, Keys.D7, Keys.D9, _
Keys.Down, Keys.Right, Keys.Left
                    ' When clamping left the cursor where it was, nothing needs redrawing.
                    If prevRow = CurRow And prevCol = CurCol Then
                        Exit Select
                    Else
                        ' mouseover sub in Form1.vb will erase the prior square but will also destroy the cursor.
                        ' To prevent this from happening we need to check the mouseover sub in Form1.VB and block
                        ' subsequent mouseover events while the cursor is shown.

                        DirectCast(GUISquares.Item(prevRow * 8 + prevCol + 1), System.Windows.Forms.Panel).Refresh()
                        ' The old square is refreshed first to erase the cursor, then the new one
                        ' to draw it, using the same one-based row*8+col+1 index.
                        DirectCast(GUISquares.Item(CurRow * 8 + CurCol + 1), System.Windows.Forms.Panel).Refresh()
                    End If
            End Select
        Else
            'Do nothing!
            Me.Text = "BT Chess"
        End If
    End Sub


#End Region

#Region "About Menu Item"
    ''' <summary>
    ''' The About item reuses SplashScreen; panelSplash is hidden again by mnuResume_Click.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        SplashScreen()
    End Sub
#End Region

#Region "Solo (local) Game menu item"
    ''' <summary>
    ''' Starts a game on this device only. The opponent label becomes "Local", the local side is
    ''' white, and NewGame gets False where the Bluetooth paths pass True.
    ''' </summary>
    Private Sub mnuSolo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSolo.Click
        If GameInProgress = True Then
            If MsgBox("Abandon current game in progress?", vbYesNo Or vbQuestion, "Confirm") = vbNo Then Exit Sub
        End If

        BTOpponentDisplayname = "Local"
        IsPlayingWhite = True
        NewGame(False)
    End Sub
#End Region

#Region "Bluetooth Menu Items"
    Private Sub invitationProc(ByVal toPlayWhite As Boolean)
        'This sub is called from all the "Play a game..." items so that they only need to deal with WHICH menu item
        'was selected, not go through this mess.
        'If DeviceAddress = 000000000000. Game is invalid
        'If DeviceAddress = FFFFFFFFFFFF, computer is server.
        'If DeviceAddress = 000000000001, computer is client - other computer is "server."

        Dim selectDeviceDiag As New InTheHand.Net.Forms.SelectBluetoothDeviceDialog
        Dim selectResult As DialogResult

        ' Authenticated and remembered devices are listed too. Any result other than OK leaves
        ' BTOpponent unchanged and sends nothing.
        selectDeviceDiag.ShowAuthenticated = True
        selectDeviceDiag.ShowRemembered = True

        selectResult = selectDeviceDiag.ShowDialog()

        If selectResult = DialogResult.OK Then
            ' BTOpponent must be set before InviteToPlay, because sendMessage always connects to
            ' BTOpponent.
            BTOpponent = selectDeviceDiag.SelectedDevice.DeviceAddress
            ' The receiver reads the first four characters as the message ID and everything after
            ' them as the sender's name, so the colour prefix must be exactly four characters. A
            ' fourth digit of 1 is taken as the inviter playing white. A failed send is already
            ' reported by sendMessage, so the result is not checked here.
            InviteToPlay(BinaryStringColor(If(toPlayWhite, 1, 0)) & _
                        BluetoothRadio.PrimaryRadio.Name)
        End If
    End Sub

    ''' <summary>
    ''' The radio mode follows this checkbox, and the discoverable box, the accept item and the
    ''' Bluetooth menu follow the radio.
    ''' </summary>
    Private Sub checkboxOnBT_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkboxOnBT.CheckStateChanged
        'Turn the BT radio on or off.
        Dim radio As BluetoothRadio = BluetoothRadio.PrimaryRadio
        If radio Is Nothing Then
            'There's no primary radio so
            'this computer doesn't
            'Bluetooth.
        Else
            If checkboxOnBT.Checked = False Then
                'He's unchecking it so turn BT off
                Try
                    Cursor.Current = Cursors.WaitCursor
                    ' Power-off is set before the discoverable box is unchecked, so its handler
                    ' sees a radio that is no longer Discoverable and leaves it off. In the
                    ' reverse order, that handler would switch the radio back to Connectable.
                    radio.Mode = RadioMode.PowerOff
                    checkboxDiscoverable.Checked = False
                    checkboxDiscoverable.Enabled = False
                    mnuBTAccept.Enabled = False
                    mnuBTAccept.Checked = False
                    menuBT.Enabled = False
                    Cursor.Current = Cursors.Default
                Catch ex As Exception
                    MsgBox(ex.Message, vbOKOnly Or MsgBoxStyle.Critical, "Error")
                    ' In this branch the box is already unchecked, so this assignment raises no
                    ' further event.
                    checkboxOnBT.Checked = False
                    checkboxDiscoverable.Checked = False
                    checkboxDiscoverable.Enabled = False
                    mnuBTAccept.Enabled = False
                    mnuBTAccept.Checked = False
                    menuBT.Enabled = False
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            Else
                'Turning it on
                Try
                    Cursor.Current = Cursors.WaitCursor
                    ' Connectable is also the mode the discoverable handler returns to. Checking
                    ' mnuBTAccept here lets incoming invitations be offered to the user again.
                    radio.Mode = RadioMode.Connectable
                    checkboxDiscoverable.Enabled = True
                    mnuBTAccept.Enabled = True
                    mnuBTAccept.Checked = True
                    menuBT.Enabled = True
                    Cursor.Current = Cursors.Default
                Catch ex As Exception
                    MsgBox(ex.Message, vbOKOnly Or MsgBoxStyle.Critical, "Error")
                    ' This changes the box from checked to unchecked, so CheckStateChanged runs
                    ' again, takes the power-off branch and puts every control back in its off
                    ' state.
                    checkboxOnBT.Checked = False
                    checkboxDiscoverable.Checked = False
                    checkboxDiscoverable.Enabled = False
                    mnuBTAccept.Enabled = False
                    menuBT.Enabled = False
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Discoverable is set only when the box is checked. Unchecking returns the radio to
    ''' Connectable only while it is still Discoverable, so a powered-off radio stays off.
    ''' </summary>
    Private Sub checkboxDiscoverable_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkboxDiscoverable.CheckStateChanged
        'Set the BT radio "discoverable" or "undiscoverable"
        Dim radio As BluetoothRadio = BluetoothRadio.PrimaryRadio
        If radio Is Nothing Then
            'There's no primary radio so
            'this computer doesn't
            'Bluetooth.
        Else
            If checkboxDiscoverable.Checked = True Then
                'Mode should be "discoverable"
                Try
                    Cursor.Current = Cursors.WaitCursor
                    radio.Mode = RadioMode.Discoverable
                Catch ex As Exception
                    MsgBox(ex.Message, vbOKOnly Or MsgBoxStyle.Critical, "Error")
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            ElseIf radio.Mode = RadioMode.Discoverable Then
                'Mode should be "connectable" again; turning the radio off unchecks the box too
                Try
                    radio.Mode = RadioMode.Connectable
                Catch ex As Exception
                    MsgBox(ex.Message, vbOKOnly Or MsgBoxStyle.Critical, "Error")
                End Try
            End If
        End If
    End Sub
#End Region

#Region "Resume Playing menu item"
    ''' <summary>
    ''' Hides the splash panel and turns the in-game menu items back on; focusing the form lets key
    ''' presses reach Form1_KeyDown.
    ''' </summary>
    Private Sub mnuResume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResume.Click
        panelSplash.Visible = False
        panelSplash.Enabled = False
        mnuResume.Enabled = False
        mnuShowCursor.Enabled = True
        mnuSwitchBoard.Enabled = True
        Me.Focus()
    End Sub
#End Region

#Region "Bluetooth Accept Menu Item"
    ''' <summary>
    ''' ProcessBTMessageReceived reads mnuBTAccept.Checked to decide whether an invitation is shown
    ''' to the user or refused automatically. Only a running Bluetooth game asks for confirmation
    ''' before the flag flips.
    ''' </summary>
    Private Sub mnuBTAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBTAccept.Click
        If (GameInProgress = True) And (IsBluetoothGame = True) Then
            If MsgBox("You have a current game in progress with " & BTOpponentDisplayname _
                        & ". Do you really wish to accept game invitations at this time?", _
                        vbExclamation Or vbYesNo, "Game in Progress.") = vbNo _
                        Then Exit Sub
        End If
        If mnuBTAccept.Checked = True Then
            mnuBTAccept.Checked = False
        Else
            mnuBTAccept.Checked = True
        End If
    End Sub
#End Region
End Class
