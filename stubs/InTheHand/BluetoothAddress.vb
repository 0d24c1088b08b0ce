' Stand-in for the Bluetooth radio and its library: there is no radio here. A radio's address is
' a 48-bit number, and its low 16 bits name the TCP port on 127.0.0.1 where that radio listens.
Namespace InTheHand.Net
    Public Class BluetoothAddress
        Friend ReadOnly Value As Long

        Public Sub New(ByVal address As Long)
            Value = address
        End Sub

        ''' <summary>
        ''' Reads up to 12 hex digits; anything else throws FormatException.
        ''' </summary>
        Public Shared Function Parse(ByVal s As String) As BluetoothAddress
            If s.Length > 12 Then Throw New FormatException("A Bluetooth address has at most 12 hex digits.")
            Return New BluetoothAddress(Long.Parse(s, Globalization.NumberStyles.AllowHexSpecifier))
        End Function

        Friend ReadOnly Property Port As Integer
            Get
                Return CInt(Value And &HFFFF)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Value.ToString("X12")
        End Function
    End Class

    Public Class BluetoothEndPoint
        Public ReadOnly Address As BluetoothAddress

        ''' <summary>
        ''' The service is not needed: each radio has one port, where the program listens.
        ''' </summary>
        Public Sub New(ByVal address As BluetoothAddress, ByVal service As Guid)
            Me.Address = address
        End Sub
    End Class
End Namespace
