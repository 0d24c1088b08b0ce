' Stand-in for the Bluetooth radio and its library: there is no radio to search for devices, so
' the dialog asks for the other device's address (hex, as BLUETOOTH_ADDRESS of the other copy).
Namespace InTheHand.Net.Sockets
    Public Class BluetoothDeviceInfo
        Public ReadOnly DeviceAddress As BluetoothAddress

        Friend Sub New(ByVal address As BluetoothAddress)
            DeviceAddress = address
        End Sub
    End Class
End Namespace

Namespace InTheHand.Net.Forms
    Public Class SelectBluetoothDeviceDialog
        Public ShowAuthenticated As Boolean
        Public ShowRemembered As Boolean
        Public SelectedDevice As Sockets.BluetoothDeviceInfo

        ''' <summary>
        ''' OK with SelectedDevice set to the address typed; Cancel when cancelled or the address
        ''' does not parse.
        ''' </summary>
        Public Function ShowDialog() As DialogResult
            Using frm As New Form(), label As New Label(), box As New TextBox(), ok As New Button(), cancel As New Button()
                frm.Text = "Select Bluetooth Device"
                frm.ClientSize = New Drawing.Size(220, 80)
                label.Text = "Device address:"
                label.SetBounds(8, 8, 204, 16)
                box.SetBounds(8, 26, 204, 20)
                ok.Text = "OK"
                ok.DialogResult = DialogResult.OK
                ok.SetBounds(56, 52, 75, 23)
                cancel.Text = "Cancel"
                cancel.DialogResult = DialogResult.Cancel
                cancel.SetBounds(137, 52, 75, 23)
                frm.Controls.AddRange(New Control() {label, box, ok, cancel})
                frm.AcceptButton = ok
                frm.CancelButton = cancel
                If frm.ShowDialog() <> DialogResult.OK Then Return DialogResult.Cancel
                Try
                    SelectedDevice = New Sockets.BluetoothDeviceInfo(BluetoothAddress.Parse(box.Text.Trim()))
                Catch ex As FormatException
                    Return DialogResult.Cancel
                End Try
                Return DialogResult.OK
            End Using
        End Function
    End Class
End Namespace
