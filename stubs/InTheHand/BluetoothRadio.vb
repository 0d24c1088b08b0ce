' Stand-in for the Bluetooth radio and its library: there is no radio here. The radio exists when
' the environment variable BLUETOOTH_ADDRESS holds its address (hex); BLUETOOTH_NAME names it.
Namespace InTheHand.Net.Bluetooth
    Public Enum RadioMode
        PowerOff
        Connectable
        Discoverable
    End Enum

    Public Class BluetoothRadio
        Private Shared primary As BluetoothRadio

        Public ReadOnly LocalAddress As BluetoothAddress
        Public ReadOnly Name As String
        Public Mode As RadioMode = RadioMode.PowerOff

        Private Sub New(ByVal address As BluetoothAddress, ByVal name As String)
            LocalAddress = address
            Me.Name = name
        End Sub

        ''' <summary>
        ''' Nothing when BLUETOOTH_ADDRESS is unset, as on a device without a supported stack.
        ''' </summary>
        Public Shared ReadOnly Property PrimaryRadio As BluetoothRadio
            Get
                Dim address As String = Environment.GetEnvironmentVariable("BLUETOOTH_ADDRESS")
                If String.IsNullOrEmpty(address) Then Return Nothing
                If primary Is Nothing Then
                    primary = New BluetoothRadio(BluetoothAddress.Parse(address), _
                        If(Environment.GetEnvironmentVariable("BLUETOOTH_NAME"), Environment.MachineName))
                End If
                Return primary
            End Get
        End Property
    End Class
End Namespace
