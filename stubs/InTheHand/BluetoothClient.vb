' Stand-in for the Bluetooth radio and its library: there is no radio here. A connection is TCP on
' 127.0.0.1 to the port of the remote radio's address; the connecting side first sends its own
' radio's address (8 bytes), so that the accepting side knows which device connected.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports InTheHand.Net.Bluetooth

Namespace InTheHand.Net.Sockets
    Public Class BluetoothClient
        Private ReadOnly tcp As TcpClient
        Public ReadOnly Client As BluetoothSocket

        Public Sub New()
            tcp = New TcpClient()
        End Sub

        Friend Sub New(ByVal accepted As TcpClient)
            tcp = accepted
            Dim remote As Long = New BinaryReader(tcp.GetStream()).ReadInt64()
            Client = New BluetoothSocket(New BluetoothEndPoint(New BluetoothAddress(remote), Guid.Empty))
        End Sub

        ''' <summary>
        ''' Throws SocketException where nobody listens, as for a device out of range.
        ''' </summary>
        Public Sub Connect(ByVal remoteEP As BluetoothEndPoint)
            tcp.Connect(IPAddress.Loopback, remoteEP.Address.Port)
            tcp.GetStream().Write(BitConverter.GetBytes(BluetoothRadio.PrimaryRadio.LocalAddress.Value), 0, 8)
        End Sub

        Public Function GetStream() As Stream
            Return tcp.GetStream()
        End Function

        Public Sub Close()
            tcp.Close()
        End Sub
    End Class

    Public Class BluetoothSocket
        Public ReadOnly RemoteEndPoint As BluetoothEndPoint

        Friend Sub New(ByVal remote As BluetoothEndPoint)
            RemoteEndPoint = remote
        End Sub
    End Class

    Public Class BluetoothListener
        Private ReadOnly tcp As TcpListener

        Public Sub New(ByVal service As Guid)
            tcp = New TcpListener(IPAddress.Loopback, BluetoothRadio.PrimaryRadio.LocalAddress.Port)
        End Sub

        Public Sub Start()
            tcp.Start()
        End Sub

        ''' <summary>
        ''' Waits for one connection; fails once Stop has been called.
        ''' </summary>
        Public Function AcceptBluetoothClient() As BluetoothClient
            Return New BluetoothClient(tcp.AcceptTcpClient())
        End Function

        Public Sub [Stop]()
            tcp.Stop()
        End Sub
    End Class
End Namespace
