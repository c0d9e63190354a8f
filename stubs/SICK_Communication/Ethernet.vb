' Working replacement for the SICK_Communication library, which no registry serves: only the
' members that Form1 calls, written from those calls, over System.Net.Sockets.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace Ethernet

    Public Class TCP_client

        Private Client As TcpClient 'the open connection, Nothing while not connected
        Private ReadOnly Received As New List(Of Byte) 'bytes received and not read yet

        'raised on the receive thread each time data has arrived
        Public Event NewDataAvailable()

        Public ReadOnly Property ConnectionActive As Boolean
            Get
                Return Client IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Available As Integer
            Get
                SyncLock Received
                    Return Received.Count
                End SyncLock
            End Get
        End Property

        Public Sub Client_Connect(ip As String, port As Integer)
            Dim tcp As New TcpClient
            Try
                tcp.Connect(ip, port)
            Catch ex As SocketException 'no server listening: stay not connected
                tcp.Close()
                Return
            End Try
            Client = tcp
            Dim receiver As New Thread(Sub() Receive(tcp)) With {.IsBackground = True}
            receiver.Start()
        End Sub

        'closes without waiting for the receive thread, which may be waiting for the window's thread
        Public Function Client_Disconnect() As Boolean
            Dim tcp = Interlocked.Exchange(Client, Nothing)
            If tcp IsNot Nothing Then tcp.Close()
            Return True
        End Function

        Public Sub SendString(text As String)
            Dim tcp = Client
            If tcp Is Nothing Then Return
            Dim data = Encoding.ASCII.GetBytes(text)
            Try
                tcp.GetStream().Write(data, 0, data.Length)
            Catch ex As Exception When IsConnectionError(ex)
                Interlocked.CompareExchange(Client, Nothing, tcp)
                tcp.Close()
            End Try
        End Sub

        Public Function Readavailable_string() As String
            SyncLock Received
                Dim text = Encoding.ASCII.GetString(Received.ToArray())
                Received.Clear()
                Return text
            End SyncLock
        End Function

        Private Sub Receive(tcp As TcpClient)
            ReadUntilClosed(tcp, Sub(data)
                                     SyncLock Received
                                         Received.AddRange(data)
                                     End SyncLock
                                     RaiseEvent NewDataAvailable()
                                 End Sub)
            Interlocked.CompareExchange(Client, Nothing, tcp)
        End Sub
    End Class

    Public Class TCP_server

        Public Class ClientMessage
            Public ip As IPAddress
            Public port As Integer
            Public Message As Byte()
        End Class

        Public Class ConnectedClient
            Friend ReadOnly Tcp As TcpClient

            Friend Sub New(tcp As TcpClient)
                Me.Tcp = tcp
            End Sub
        End Class

        Private Listener As TcpListener 'Nothing while stopped
        Private ReadOnly Clients As New List(Of ConnectedClient)
        Private ReadOnly Messages As New Queue(Of ClientMessage)

        'raised on a client's receive thread each time one of its messages has been queued
        Public Event NewDataAvailable()

        Public ReadOnly Property ConnectionActive As Boolean
            Get
                Return Listener IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property available As Integer
            Get
                SyncLock Messages
                    Return Messages.Count
                End SyncLock
            End Get
        End Property

        Public Function Server_start(port As Integer, multipleClients As Boolean) As Boolean
            Dim tcpListener As New TcpListener(IPAddress.Any, port)
            Try
                tcpListener.Start()
            Catch ex As SocketException 'port already in use
                Return False
            End Try
            Listener = tcpListener
            Dim acceptor As New Thread(Sub() Accept(tcpListener, multipleClients)) With {.IsBackground = True}
            acceptor.Start()
            Return True
        End Function

        Public Function Server_stop() As Boolean
            Dim tcpListener = Listener
            Listener = Nothing
            If tcpListener IsNot Nothing Then tcpListener.Stop()
            SyncLock Clients
                For Each client In Clients
                    client.Tcp.Close()
                Next
                Clients.Clear()
            End SyncLock
            Return True
        End Function

        'sends to the given client, or to every connected client when it is Nothing
        Public Sub Server_Send(text As String, client As ConnectedClient)
            Dim data = Encoding.ASCII.GetBytes(text)
            Dim targets As ConnectedClient()
            SyncLock Clients
                targets = If(client Is Nothing, Clients.ToArray(), {client})
            End SyncLock
            For Each target In targets
                Try
                    target.Tcp.GetStream().Write(data, 0, data.Length)
                Catch ex As Exception When IsConnectionError(ex)
                    target.Tcp.Close() 'its receive thread removes it
                End Try
            Next
        End Sub

        Public Function Readavailable() As ClientMessage
            SyncLock Messages
                Return Messages.Dequeue()
            End SyncLock
        End Function

        Private Sub Accept(tcpListener As TcpListener, multipleClients As Boolean)
            Try
                Do
                    Dim client As New ConnectedClient(tcpListener.AcceptTcpClient())
                    Dim sender = DirectCast(client.Tcp.Client.RemoteEndPoint, IPEndPoint)
                    SyncLock Clients
                        If Not multipleClients AndAlso Clients.Count > 0 Then
                            client.Tcp.Close() 'one client only
                            Continue Do
                        End If
                        Clients.Add(client)
                    End SyncLock
                    Dim receiver As New Thread(Sub() Receive(client, sender)) With {.IsBackground = True}
                    receiver.Start()
                Loop
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
                'the listener was stopped
            End Try
        End Sub

        Private Sub Receive(client As ConnectedClient, sender As IPEndPoint)
            ReadUntilClosed(client.Tcp, Sub(data)
                                            SyncLock Messages
                                                Messages.Enqueue(New ClientMessage With {.ip = sender.Address, .port = sender.Port, .Message = data})
                                            End SyncLock
                                            RaiseEvent NewDataAvailable()
                                        End Sub)
            SyncLock Clients
                Clients.Remove(client)
            End SyncLock
        End Sub
    End Class

    Friend Module Receiving
        'reads until either side closes the connection, handing on each block received, then closes it
        Friend Sub ReadUntilClosed(tcp As TcpClient, handle As Action(Of Byte()))
            Dim buffer(4095) As Byte
            Try
                Dim stream = tcp.GetStream()
                Do
                    Dim count = stream.Read(buffer, 0, buffer.Length)
                    If count = 0 Then Exit Do
                    handle(buffer.Take(count).ToArray())
                Loop
            Catch ex As Exception When IsConnectionError(ex)
            End Try
            tcp.Close()
        End Sub

        'what reading or writing a connection throws once either side has closed it
        Friend Function IsConnectionError(ex As Exception) As Boolean
            Return TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
        End Function
    End Module
End Namespace
