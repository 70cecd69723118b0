' Stand-in for the TC server, which is not to be had here; written from the two clients' code
' (001_AudioTest2's Form1 and 002_TETRAinfo's frmMiniT). It listens on 127.0.0.1 at the port given
' first on its command line and answers each client's WebSocket upgrade (RFC 6455). Then:
'   /stream.low.<n>  streams the n-th WAV file named on the command line (8 kHz, 8-bit, mono,
'                    looped): every 200 ms one 1600-byte block, raw-deflate-compressed, in one
'                    binary frame.
'   /live.json       gets each line read from standard input as one text frame.
' Frames that clients send (pings) are read and not answered.
'   usage: mono TCServer.exe <port> [stream1.wav stream2.wav ...]
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading

Module TCServer
    Private Streams As String()
    Private ReadOnly Live As New List(Of NetworkStream)

    Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: TCServer <port> [stream1.wav stream2.wav ...]")
            Environment.Exit(2)
        End If
        Streams = args.Skip(1).ToArray
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.Error.WriteLine("TC server stand-in on 127.0.0.1:" & args(0))
        Dim input As New Thread(AddressOf ReadInput) With {.IsBackground = True}
        input.Start()
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ''' <summary>Each line of standard input goes to every /live.json client as one text frame.</summary>
    Private Sub ReadInput()
        Do
            Dim line As String = Console.In.ReadLine()
            If line Is Nothing Then Return
            If line.Trim = "" Then Continue Do
            Dim f As Byte() = Frame(1, Encoding.UTF8.GetBytes(line))
            SyncLock Live
                For Each s As NetworkStream In Live.ToArray
                    Try
                        s.Write(f, 0, f.Length)
                    Catch ex As Exception
                        Live.Remove(s)
                    End Try
                Next
            End SyncLock
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Try
            Using client
                Dim s As NetworkStream = client.GetStream()
                Dim request As String() = ReadRequest(s).Split({vbCrLf}, StringSplitOptions.None)
                Dim path As String = request(0).Split(" "c)(1)
                Dim key As String = request.First(Function(l) l.StartsWith("Sec-WebSocket-Key:", StringComparison.OrdinalIgnoreCase)).Substring(18).Trim
                Dim accept As String = Convert.ToBase64String(SHA1.Create().ComputeHash(Encoding.ASCII.GetBytes(key & "258EAFA5-E914-47DA-95CA-C5AB0DC85B11")))
                Dim reply As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 101 Switching Protocols" & vbCrLf & "Upgrade: websocket" & vbCrLf & "Connection: Upgrade" & vbCrLf & "Sec-WebSocket-Accept: " & accept & vbCrLf & vbCrLf)
                s.Write(reply, 0, reply.Length)
                Console.Error.WriteLine("client " & client.Client.RemoteEndPoint.ToString & " " & path)
                If path.StartsWith("/live.json") Then
                    SyncLock Live
                        Live.Add(s)
                    End SyncLock
                    ReadFrames(s)
                    SyncLock Live
                        Live.Remove(s)
                    End SyncLock
                ElseIf path.StartsWith("/stream.low.") Then
                    SendStream(s, Streams(CInt(Val(path.Substring(12))) - 1))
                End If
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("client gone: " & ex.Message)
        End Try
    End Sub

    ''' <summary>The request up to its empty line.</summary>
    Private Function ReadRequest(ByVal s As Stream) As String
        Dim text As New StringBuilder
        Do Until text.ToString.EndsWith(vbCrLf & vbCrLf)
            Dim b As Integer = s.ReadByte()
            If b < 0 Then Throw New IOException("closed before the request ended")
            text.Append(ChrW(b))
        Loop
        Return text.ToString
    End Function

    ''' <summary>Reads the client's frames until it closes; none is answered.</summary>
    Private Sub ReadFrames(ByVal s As Stream)
        Do
            Dim head As Byte() = ReadExactly(s, 2)
            If head Is Nothing Then Return
            Dim length As Long = head(1) And 127
            If length >= 126 Then
                Dim ext As Byte() = ReadExactly(s, If(length = 126, 2, 8))
                If ext Is Nothing Then Return
                length = ext.Aggregate(0L, Function(n, b) n * 256 + b)
            End If
            If (head(1) And 128) <> 0 AndAlso ReadExactly(s, 4) Is Nothing Then Return
            If ReadExactly(s, CInt(length)) Is Nothing OrElse (head(0) And 15) = 8 Then Return
        Loop
    End Sub

    Private Function ReadExactly(ByVal s As Stream, ByVal count As Integer) As Byte()
        Dim b(count - 1) As Byte
        Dim got As Integer = 0
        Do While got < count
            Dim n As Integer = s.Read(b, got, count - got)
            If n = 0 Then Return Nothing
            got += n
        Loop
        Return b
    End Function

    ''' <summary>One deflated 1600-byte block (200 ms) in one binary frame every 200 ms, looping.</summary>
    Private Sub SendStream(ByVal s As Stream, ByVal file As String)
        Using r As New NAudio.Wave.WaveFileReader(file)
            Dim clock As Stopwatch = Stopwatch.StartNew
            Dim sent As Long = 0
            Do
                Dim block(1599) As Byte
                Dim got As Integer = 0
                Do While got < block.Length
                    Dim n As Integer = r.Read(block, got, block.Length - got)
                    If n = 0 Then r.Position = 0 Else got += n
                Loop
                Dim packed As New MemoryStream
                Using d As New DeflateStream(packed, CompressionMode.Compress, True)
                    d.Write(block, 0, block.Length)
                End Using
                Dim f As Byte() = Frame(2, packed.ToArray)
                s.Write(f, 0, f.Length)
                sent += 1
                Thread.Sleep(CInt(Math.Max(0, sent * 200 - clock.ElapsedMilliseconds)))
            Loop
        End Using
    End Sub

    ''' <summary>An unmasked final frame, with the 7-bit, 16-bit or 64-bit length form.</summary>
    Function Frame(ByVal opcode As Byte, ByVal payload As Byte()) As Byte()
        Dim head As New List(Of Byte) From {CByte(&H80 Or opcode)}
        If payload.Length < 126 Then
            head.Add(CByte(payload.Length))
        ElseIf payload.Length < 65536 Then
            head.AddRange({126, CByte(payload.Length >> 8), CByte(payload.Length And 255)})
        Else
            head.Add(127)
            For i As Integer = 7 To 0 Step -1
                head.Add(CByte((CLng(payload.Length) >> (8 * i)) And 255))
            Next
        End If
        Return head.Concat(payload).ToArray
    End Function
End Module
