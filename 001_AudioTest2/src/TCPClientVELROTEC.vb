' Wraps a TcpClient that connects asynchronously and then keeps one BeginRead pending on its
' stream, reporting everything through events. Connect starts the attempt, and ConnectCallback
' completes it, opens the stream, starts the read loop and raises Connected. Each finished read
' either passes the data on (as decoded text to ReceivedData, or as copied bytes to
' ReceivedDataByte) and queues the next read, or, on zero bytes or an error, closes stream and
' client and raises Disconnected. Every read reuses the byteResponse buffer, so only one read may
' be pending at a time. SendData and SendDataByte write synchronously and call Disconnect when a
' write fails.
Imports System
Imports System.Text
Imports System.Net.Sockets
Imports Microsoft.VisualBasic.ControlChars

Public Class TCPClientVELROTEC
    Private Client As TcpClient
    Private ClientStream As NetworkStream
    ''' <summary>
    ''' Upper bound 1500 gives 1501 bytes. A single read returns at most this many, so a larger
    ''' message reaches the handlers split over several events.
    ''' </summary>
    Private byteResponse(1500) As Byte
    Public IsConnected As Boolean = False
    Public WebSocketStarted As Boolean = False

    Public Delegate Sub ConnectedEventHandler(ByVal IP As String, ByVal Port As Integer)
    Public Delegate Sub DisconnectedEventHandler(ByVal Why As String)
    Public Delegate Sub ReceivedDataEventHandler(ByVal Data As String)
    Public Delegate Sub ReceivedDataByteEventHandler(ByVal bData As Byte())

    Public Event Connected As ConnectedEventHandler
    Public Event Disconnected As DisconnectedEventHandler
    Public Event ReceivedData As ReceivedDataEventHandler
    Public Event ReceivedDataByte As ReceivedDataByteEventHandler

    ''' <summary>
    ''' Returns True as soon as the attempt has started, not when it succeeds. Success comes later
    ''' as Connected and failure as Disconnected, both from ConnectCallback. False only results when
    ''' something here throws synchronously.
    ''' </summary>
    Public Function Connect(ByVal IP As String, ByVal Port As Integer) As Boolean
        Try
            Client = New TcpClient()
            Client.ReceiveTimeout = 3550
            Client.SendTimeout = 4000
            ' False leaves Nagle's algorithm on, so several small writes may be sent together in
            ' one segment.
            Client.NoDelay = False
            ' The client is passed as state, so the callback completes the attempt that started it
            ' even if Connect runs again and replaces Client.
            Client.BeginConnect(IP, Port, New AsyncCallback(AddressOf ConnectCallback), Client)
            Return True
        Catch Ex As Exception
            IsConnected = False
            Try
                ' The inner Try keeps an exception thrown by an event handler from escaping.
                RaiseEvent Disconnected(Ex.Message)
            Catch
            End Try
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread, so Connected and every later event are raised off the caller's
    ''' thread.
    ''' </summary>
    Private Sub ConnectCallback(ByVal ar As IAsyncResult)
        Dim localClient As TcpClient = ar.AsyncState
        Try
            localClient.EndConnect(ar)
            ClientStream = localClient.GetStream
            ' The read loop starts before Connected is raised. A ReceivedDataByte handler attached
            ' inside the Connected handler therefore only takes effect from the following read.
            Call ReadClientStream()
            IsConnected = True
            RaiseEvent Connected(DirectCast(localClient.Client.RemoteEndPoint, System.Net.IPEndPoint).Address.ToString, DirectCast(localClient.Client.RemoteEndPoint, System.Net.IPEndPoint).Port)
        Catch Ex As Exception
            IsConnected = False
            Try
                RaiseEvent Disconnected(Ex.Message)
            Catch
            End Try
            ' The Client field still refers to this closed client.
            localClient.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Raises Disconnected every time it is called, even when already disconnected or never
    ''' connected.
    ''' </summary>
    Public Sub Disconnect()
        If ClientStream IsNot Nothing Then
            ClientStream.Close()
            ClientStream = Nothing

        End If
        If Not IsNothing(Client) Then
            Client.Close()
        End If
        IsConnected = False
        Try
            RaiseEvent Disconnected("forced to")
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The callback is chosen afresh for each read, so attaching or removing a ReceivedDataByte
    ''' handler switches the mode at the next read. If CanRead is false, or BeginRead throws, no
    ''' read is queued and the loop ends without raising Disconnected.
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
            Catch Ex As Exception
            End Try
        End If
    End Sub

    Private Sub DataReceived(ByVal ar As IAsyncResult)
        Try
            Dim b As Integer
            ' Encoding.Default decodes each read on its own, so a multi-byte character split
            ' across two reads is decoded as two broken pieces.
            Dim Encoding As Encoding = System.Text.Encoding.Default
            If ClientStream IsNot Nothing AndAlso ClientStream.CanRead Then
                b = ClientStream.EndRead(ar)
            Else
                ' Disconnect has closed the stream and raised Disconnected already.
                Exit Sub
            End If
            Dim str As String = Encoding.GetString(byteResponse, 0, b)
            ' EndRead returns 0 when the peer has closed the connection.
            If b = 0 Then
                If ClientStream IsNot Nothing Then
                    ClientStream.Close()
                End If
                ClientStream = Nothing
                If Not IsNothing(Client) Then
                    Client.Close()
                End If
                IsConnected = False
                Try
                    RaiseEvent Disconnected("0 bytes received")
                Catch
                End Try
            Else
                Try
                    IsConnected = True
                    RaiseEvent ReceivedData(str)
                Catch
                End Try
                ' The next read is queued only after the handler returns. Handlers therefore run
                ' one at a time, and the buffer is not overwritten while one runs.
                Call ReadClientStream()
            End If
        Catch Ex As Exception
            ' A read error, such as a reset by the peer, closes the connection and raises
            ' Disconnected, unless Disconnect has closed the stream and raised it already.
            Dim WasOpen As Boolean = ClientStream IsNot Nothing AndAlso ClientStream.CanRead
            IsConnected = False
            If ClientStream IsNot Nothing Then
                ClientStream.Close()
            End If
            ClientStream = Nothing
            If Not IsNothing(Client) Then
                Client.Close()
            End If
            If WasOpen Then
                Try
                    RaiseEvent Disconnected(Ex.Message)
                Catch
                End Try
            End If
        End Try
    End Sub

    Private Sub DataReceivedByte(ByVal ar As IAsyncResult)
        Try
            Dim b As Integer
            If ClientStream IsNot Nothing AndAlso ClientStream.CanRead Then
                b = ClientStream.EndRead(ar)
            Else
                Exit Sub
            End If
            If b = 0 Then
                If ClientStream IsNot Nothing Then
                    ClientStream.Close()
                End If
                ClientStream = Nothing
                If Not IsNothing(Client) Then
                    Client.Close()
                End If
                IsConnected = False
                Try
                    RaiseEvent Disconnected("0 bytes received")
                Catch
                End Try
            Else
                Try
                    IsConnected = True
                    ' Copies exactly the b bytes read into a new array (for b = 5, indices 0 to
                    ' 4). The handler keeps its own data while the shared buffer is refilled.
                    Dim b_Data(b - 1) As Byte

                    System.Array.Copy(byteResponse, b_Data, b)

                    RaiseEvent ReceivedDataByte(b_Data)
                Catch
                End Try
                Call ReadClientStream()
            End If
        Catch Ex As Exception
            ' Checked before closing, so that Disconnected is raised only when this callback is
            ' the one that ends an open connection.
            Dim WasOpen As Boolean = ClientStream IsNot Nothing AndAlso ClientStream.CanRead
            IsConnected = False
            If ClientStream IsNot Nothing Then
                ClientStream.Close()
            End If
            ClientStream = Nothing
            If Not IsNothing(Client) Then
                Client.Close()
            End If
            If WasOpen Then
                Try
                    RaiseEvent Disconnected(Ex.Message)
                Catch
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is sent when there is no stream or the array is empty. Every write failure ends in
    ''' Disconnect, which raises Disconnected, and the outer Try keeps any other exception from
    ''' reaching the caller.
    ''' </summary>
    Public Sub SendDataByte(ByVal bData() As Byte)
        Try
            If (ClientStream IsNot Nothing) And (bData.Length <> 0) Then
                Try
                    ClientStream.Write(bData, 0, bData.Length)
                Catch ioExp As IO.IOException
                    If ioExp.InnerException.Message.Contains("closed") Then
                        Disconnect()
                    Else
                        Disconnect()
                    End If
                Catch Ex As Exception
                    Disconnect()
                End Try
            End If
        Catch Ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Encodes with the same Encoding.Default that DataReceived uses to decode, and an empty string
    ''' sends nothing.
    ''' </summary>
    Public Sub SendData(ByVal sData As String)
        Try
            Dim bData() As Byte
            Dim Encoding As Encoding = System.Text.Encoding.Default
            bData = Encoding.GetBytes(sData.ToCharArray())
            If (ClientStream IsNot Nothing) And (bData.Length <> 0) Then
                Try
                    ClientStream.Write(bData, 0, bData.Length)
                Catch ioExp As IO.IOException
                    If ioExp.InnerException.Message.Contains("closed") Then
                        Disconnect()
                    Else
                        Disconnect()
                    End If
                Catch Ex As Exception
                    Disconnect()
                End Try
            End If
        Catch Ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the stream and the client without raising Disconnected.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If ClientStream IsNot Nothing Then
                ClientStream.Close()
                ClientStream = Nothing
            End If
            If Client IsNot Nothing Then
                Client.Close()
                Client = Nothing
            End If
        Catch Ex As Exception
        End Try
    End Sub

End Class
