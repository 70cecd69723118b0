' Wraps a TcpClient as an event-driven client. Connect starts an asynchronous connect and returns
' at once; ConnectCallback then opens the stream, starts reading and raises Connected or
' Disconnected. ReadClientStream and the two receive callbacks keep a read pending by starting the
' next one after each chunk. They deliver data as a string through ReceivedData or as bytes
' through ReceivedDataByte, while SendData and SendDataByte write asynchronously on the same
' stream. All of them share ClientStream, Client and IsConnected, and setting ClientStream to
' Nothing is what tells a later callback that the connection is already closed.
Imports System.Net.Sockets
Imports System.Net

Public Class TCPClientVELROTEC
    Private Client As TcpClient
    Private ClientStream As NetworkStream
    ''' <summary>
    ''' Holds 1501 bytes (indices 0 to 1500) and is reused by every read, so each callback must
    ''' decode or copy its bytes before ReadClientStream starts the next read into it.
    ''' </summary>
    Private byteResponse(1500) As Byte
    Public IsConnected As Boolean = False
    Public WebSocketStarted As Boolean = False

    ''' <summary>
    ''' Events raised from the callbacks come on the thread that completes the asynchronous
    ''' operation, not on the thread that called Connect.
    ''' </summary>
    Public Event Connected(ByVal IP As String, ByVal Port As Integer)
    Public Event Disconnected(ByVal Why As String)

    'Data Received Events
    Public Event ReceivedData(ByVal Data As String)
    Public Event ReceivedDataByte(ByVal bData As Byte())

    ''' <summary>
    ''' Returns True as soon as the connect has been started, and the outcome arrives later as
    ''' Connected or Disconnected. False and an immediate Disconnected come only when starting the
    ''' connect throws, for example on an out-of-range port.
    ''' </summary>
    Public Function Connect(ByVal IP As String, ByVal Port As Integer) As Boolean
        Try
            Client = New TcpClient
            Client.ReceiveTimeout = 3550
            Client.SendTimeout = 4000
            Client.NoDelay = True
            Client.BeginConnect(IP, Port, AddressOf ConnectCallback, Client)
            Return True
        Catch ex As Exception
            IsConnected = False
            Try : RaiseEvent Disconnected(ex.Message) : Catch : End Try
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The TcpClient comes from AsyncState rather than the Client field, so the client this connect
    ''' started is the one ended and, on failure, closed.
    ''' </summary>
    Private Sub ConnectCallback(ByVal ar As IAsyncResult)
        Dim localClient As TcpClient = CType(ar.AsyncState, TcpClient)
        Try
            localClient.EndConnect(ar)
            ClientStream = localClient.GetStream
            ReadClientStream()
            IsConnected = True
            RaiseEvent Connected(CType(localClient.Client.RemoteEndPoint, IPEndPoint).Address.ToString, CType(localClient.Client.RemoteEndPoint, IPEndPoint).Port)
        Catch ex As Exception
            IsConnected = False
            Try : RaiseEvent Disconnected(ex.Message) : Catch : End Try
            localClient.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Works before or after connecting and always raises Disconnected with "forced to". A read
    ''' still pending then finds ClientStream gone and returns without raising a second event.
    ''' </summary>
    Public Sub Disconnect()
        If ClientStream IsNot Nothing Then
            ClientStream.Close()
            ClientStream = Nothing
        End If
        If Not IsNothing(Client) Then Client.Close()
        IsConnected = False
        Try : RaiseEvent Disconnected("forced to") : Catch : End Try
    End Sub

    ''' <summary>
    ''' The callback is chosen afresh for each read, so adding or removing a ReceivedDataByte
    ''' handler takes effect from the next chunk.
    ''' </summary>
    Private Sub ReadClientStream()
        If ClientStream.CanRead Then
            Try
                ' With a handler on ReceivedDataByte the reads go to the byte callback.
                If ReceivedDataByteEvent IsNot Nothing Then
                    ClientStream.BeginRead(byteResponse, 0, byteResponse.Length, AddressOf DataReceivedByte, ClientStream)
                Else
                    ClientStream.BeginRead(byteResponse, 0, byteResponse.Length, AddressOf DataReceived, ClientStream)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Ends the pending read, decodes the chunk with the system default encoding, raises
    ''' ReceivedData and starts the next read. Chunks follow TCP delivery, not message boundaries,
    ''' so one event may hold part of a message or several messages.
    ''' </summary>
    Private Sub DataReceived(ByVal ar As IAsyncResult)
        Try
            Dim enc As System.Text.Encoding = System.Text.Encoding.Default
            Dim _numBytesRead As Integer
            Dim sResponse As String

            If ClientStream IsNot Nothing AndAlso ClientStream.CanRead Then
                _numBytesRead = ClientStream.EndRead(ar)
            Else
                ' Disconnect has closed the stream and raised Disconnected already.
                Exit Sub
            End If
            sResponse = enc.GetString(byteResponse, 0, _numBytesRead)
            ' Zero bytes means the peer closed the connection.
            If _numBytesRead = 0 Then
                If ClientStream IsNot Nothing Then ClientStream.Close()
                ClientStream = Nothing
                If Not IsNothing(Client) Then Client.Close()
                IsConnected = False
                Try : RaiseEvent Disconnected("0 bytes received") : Catch : End Try
            Else
                ' The handler runs in its own Try, so an exception thrown by it still lets
                ' ReadClientStream start the next read.
                Try
                    IsConnected = True
                    RaiseEvent ReceivedData(sResponse)
                Catch : End Try
                ReadClientStream()
            End If
        Catch ex As Exception
            ' A read error, such as a reset by the peer, closes the connection and raises
            ' Disconnected, unless Disconnect has closed the stream and raised it already.
            Dim WasOpen As Boolean = ClientStream IsNot Nothing AndAlso ClientStream.CanRead
            IsConnected = False
            If ClientStream IsNot Nothing Then ClientStream.Close()
            ClientStream = Nothing
            If Not IsNothing(Client) Then Client.Close()
            If WasOpen Then
                Try : RaiseEvent Disconnected(ex.Message) : Catch : End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as DataReceived but without decoding. The bytes read are copied into
    ''' an array of exactly that length, so handlers may keep it after byteResponse is reused; for
    ''' example, 12 bytes read give ReceivedBytes(11), a 12-element array.
    ''' </summary>
    Private Sub DataReceivedByte(ByVal ar As IAsyncResult)
        Try
            Dim _numBytesRead As Integer
            If ClientStream IsNot Nothing AndAlso ClientStream.CanRead Then
                _numBytesRead = ClientStream.EndRead(ar)
            Else
                Exit Sub
            End If
            If _numBytesRead = 0 Then
                If ClientStream IsNot Nothing Then ClientStream.Close()
                ClientStream = Nothing
                If Not IsNothing(Client) Then Client.Close()
                IsConnected = False
                Try : RaiseEvent Disconnected("0 bytes received") : Catch : End Try
            Else
                Try
                    IsConnected = True
                    Dim ReceivedBytes(_numBytesRead - 1) As Byte
                    Array.Copy(byteResponse, ReceivedBytes, _numBytesRead)
                    RaiseEvent ReceivedDataByte(ReceivedBytes)
                Catch : End Try
                ReadClientStream()
            End If
        Catch ex As Exception
            ' A read error, such as a reset by the peer, closes the connection and raises
            ' Disconnected, unless Disconnect has closed the stream and raised it already.
            Dim WasOpen As Boolean = ClientStream IsNot Nothing AndAlso ClientStream.CanRead
            IsConnected = False
            If ClientStream IsNot Nothing Then ClientStream.Close()
            ClientStream = Nothing
            If Not IsNothing(Client) Then Client.Close()
            If WasOpen Then
                Try : RaiseEvent Disconnected(ex.Message) : Catch : End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' An empty array sends nothing and raises no event. With Nothing, the Length check throws and
    ''' the outer Catch ignores it.
    ''' </summary>
    Public Sub SendDataByte(ByVal bData() As Byte)
        Try
            If ClientStream IsNot Nothing And bData.Length <> 0 Then
                Try
                    ClientStream.BeginWrite(bData, 0, bData.Length, AddressOf SendData_WriteCallBack, ClientStream)
                Catch ex As System.IO.IOException
                    If ex.InnerException.Message.Contains("closed") Then
                        Disconnect()
                    Else
                        Disconnect()
                    End If
                Catch ex As Exception
                    Disconnect()
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Encodes with the same default encoding DataReceived decodes with, then writes as
    ''' SendDataByte does; an empty string sends nothing.
    ''' </summary>
    Public Sub SendData(ByVal sData As String)
        Try
            Dim databuff() As Byte = System.Text.Encoding.Default.GetBytes(sData.ToCharArray)
            If ClientStream IsNot Nothing And databuff.Length <> 0 Then
                Try
                    ClientStream.BeginWrite(databuff, 0, databuff.Length, AddressOf SendData_WriteCallBack, ClientStream)
                Catch ex As System.IO.IOException
                    If ex.InnerException.Message.Contains("closed") Then
                        Disconnect()
                    Else
                        Disconnect()
                    End If
                Catch ex As Exception
                    Disconnect()
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Completes the write. A missing result, an already cleared stream, or a failure in EndWrite
    ''' or Flush closes the connection and raises Disconnected with "Closed"; if closing itself
    ''' throws, that exception's message is sent instead.
    ''' </summary>
    Private Sub SendData_WriteCallBack(ByVal ar As IAsyncResult)
        'This will not normaly be seen
        Try
            If Not IsNothing(ar) AndAlso Not IsNothing(ClientStream) Then
                ClientStream.EndWrite(ar)
                ClientStream.Flush()
            Else
                If Not IsNothing(ClientStream) Then ClientStream.Close()
                ClientStream = Nothing
                Client.Close()
                RaiseEvent Disconnected("Closed")
            End If
        Catch ex As Exception
            Try
                If Not IsNothing(ClientStream) Then ClientStream.Close()
                ClientStream = Nothing
                Client.Close()
                RaiseEvent Disconnected("Closed")
            Catch ex2 As Exception
                RaiseEvent Disconnected(ex2.Message)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Closes the stream and socket when the object is collected without Disconnect having run.
    ''' Errors are swallowed because an exception escaping a finalizer ends the process, and no
    ''' Disconnected event is raised here.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If ClientStream IsNot Nothing Then ClientStream.Close()
            ClientStream = Nothing
            If Client IsNot Nothing Then Client.Close()
            Client = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Class
