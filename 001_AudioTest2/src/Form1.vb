' Records a two-channel 8 kHz, 8-bit capture device, splits its interleaved samples into a left
' and a right mono WAV file, and draws each channel as a waveform in its own picture box.
' Separately, two TCP clients each send a WebSocket upgrade request when they connect, then parse
' incoming frames. Binary frames are deflate-decompressed, counted for a compression-ratio label
' and, while playback is on, queued into one of two buffered mono outputs. A timer tops up both
' output buffers with silence so playback keeps running through gaps. Per-client tail strings
' carry partial frames from one receive event to the next, and PlayStarted decides whether
' received audio is queued at all.
Imports NAudio
Imports NAudio.Wave

Public Class Form1

    Public DecompressedBytes1 As Long
    Public CompressedBytes1 As Long
    Public DecompressedBytes2 As Long
    Public CompressedBytes2 As Long
    ''' <summary>
    ''' 1600 bytes of silence, set to 128 on load. At 8000 one-byte samples per second, that is 0.2
    ''' s of mono audio.
    ''' </summary>
    Public Silence(1599) As Byte
    '****** TC Audio *******************
    Public WithEvents TCAudioCl1 As New TCPClientVELROTEC
    ''' <summary>
    ''' Unparsed tail of client 1's received data. It is put in front of the next chunk so a frame
    ''' split across receive events is parsed whole.
    ''' </summary>
    Dim RecDataOffenTCAudioCl1 As String = ""
    Public WithEvents TCAudioCl2 As New TCPClientVELROTEC
    Dim RecDataOffenTCAudioCl2 As String = ""
    ''' <summary>
    ''' Mono writers for each half of the capture, created in Button1 and closed in Button2.
    ''' </summary>
    Dim waveFileL As WaveFileWriter
    Dim waveFileR As WaveFileWriter
    Dim newWave As New WaveIn
    Dim waveOut As IWavePlayer
    Dim waveProvider As BufferedWaveProvider
    Dim waveOut2 As IWavePlayer
    Dim waveProvider2 As BufferedWaveProvider
    ''' <summary>
    ''' Toggled by Button3. The receive handlers queue audio into the providers only while it is
    ''' True.
    ''' </summary>
    Public PlayStarted As Boolean = False
    Dim writer As WaveFileWriter


    ''' <summary>
    ''' Starts a recording. The button stays disabled until Button2 re-enables it, so only one
    ''' capture writes to the files at a time.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Button1.Enabled = False
        newWave = New WaveIn
        newWave.DeviceNumber = 0
        ' Stereo 8-bit capture gives 2 bytes per frame, left then right, which DataAvailable
        ' splits apart.
        newWave.WaveFormat = New WaveFormat(8000, 8, 2)
        AddHandler newWave.DataAvailable, AddressOf waveIn_DataAvailable
        Dim i As Int32
        Dim j As WaveInCapabilities = WaveIn.GetCapabilities(0)
        j.ToString()
        Dim indexD As Int32 = 0
        ' Picks the WaveIn device whose product name is a prefix of the selected entry's text. If
        ' several match, the last one wins; if none matches, device 0 is used.
        For i = 0 To WaveIn.DeviceCount - 1
            If comboWasapiDevices.SelectedItem.ToString.StartsWith(WaveIn.GetCapabilities(i).ProductName) = True Then
                indexD = i
            End If
        Next i

        LblDev.Text = "Dev " & indexD.ToString
        LblDev1.Text = "Dev " & indexD.ToString
        txtDev.Text = "Aufnahme Gerät: " & indexD.ToString & vbCrLf & txtDev.Text

        newWave.DeviceNumber = indexD

        ' Each file keeps the capture's rate and depth with one channel, so each half of the
        ' stereo data is a complete stream. The file names carry the device index and channel.
        waveFileL = New WaveFileWriter("TestL_Dev" & indexD.ToString & "_Ch0" & ".wav", New WaveFormat(8000, 8, 1))
        waveFileR = New WaveFileWriter("TestR_Dev" & indexD.ToString & "_Ch1" & ".wav", New WaveFormat(8000, 8, 1))
        ' Recording starts only after both writers exist, because DataAvailable writes to them.
        newWave.StartRecording()

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Recording is stopped before the writers are closed. Closing a WaveFileWriter completes
        ' the WAV header lengths. Before the first recording there are no writers to close.
        newWave.StopRecording()
        If waveFileL IsNot Nothing Then waveFileL.Close()
        If waveFileR IsNot Nothing Then waveFileR.Close()
        newWave.Dispose()
        Button1.Enabled = True
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Dim DevCount As Int32
        ' Everything below runs only on OS major version 6 or higher. Otherwise the device list
        ' and combo box stay empty and Silence is not filled.
        If Environment.OSVersion.Version.Major >= 6 Then ' Vista and higher
            '*** for WaveIn/Out
            For DevCount = 0 To WaveIn.DeviceCount - 1
                ' Lists each WaveIn index with its name and channel count. These are the same
                ' indices Button1 chooses from.
                txtDev.Text &= DevCount.ToString & "=" & WaveIn.GetCapabilities(DevCount).ProductName & " (" & WaveIn.GetCapabilities(DevCount).Channels & " Ch)" & vbCrLf
            Next DevCount
            '*** for WasapiOut/In
            Dim enumerator As New CoreAudioApi.MMDeviceEnumerator()
            ' Only active capture endpoints are offered. Button1 matches the selected item against
            ' the WaveIn names.
            Dim cDevs As List(Of CoreAudioApi.MMDevice) = enumerator.EnumerateAudioEndPoints(CoreAudioApi.DataFlow.Capture, CoreAudioApi.DeviceState.Active).ToList()
            comboWasapiDevices.DataSource = cDevs
            comboWasapiDevices.DisplayMember = "FriendlyName"
            '****************************************************
            DecompressedBytes1 = 0
            CompressedBytes1 = 0
            DecompressedBytes2 = 0
            CompressedBytes2 = 0

            ' 128 is the zero level of unsigned 8-bit PCM, so these bytes play as silence.
            For DevCount = 0 To Silence.Length - 1
                Silence(DevCount) = 128
            Next DevCount
        End If

    End Sub


    ''' <summary>
    ''' The capture buffer is interleaved L,R. With 1600 bytes recorded, ChanL gets bytes 0, 2, 4 …
    ''' and ChanR gets bytes 1, 3, 5 …, giving 800 bytes each.
    ''' </summary>
    Private Sub waveIn_DataAvailable(sender As Object, e As WaveInEventArgs)
        '************* Stereo ******************
        If (e.BytesRecorded < 2) Then Exit Sub
        Dim ChanL(e.BytesRecorded / 2 - 1) As Byte
        Dim ChanR(e.BytesRecorded / 2 - 1) As Byte
        Dim wCount As Int32
        For wCount = 0 To e.BytesRecorded / 2 - 1
            ChanL(wCount) = e.Buffer(wCount * 2)
            ChanR(wCount) = e.Buffer(wCount * 2 + 1)
        Next wCount
        waveFileL.Write(ChanL, 0, ChanL.Length)
        waveFileR.Write(ChanR, 0, ChanR.Length)

        ' Each drawing plots every second byte of its channel, so 800 bytes give 400 columns.
        ArrayToPb0(ChanL)
        ArrayToPb1(ChanR)
    End Sub

    Delegate Sub delWriteWav(b() As Byte)
    ''' <summary>
    ''' When called from another thread, the call is repeated on the UI thread through Invoke, which
    ''' waits for it to finish.
    ''' </summary>
    Sub WriteWav(b() As Byte)
        If Me.InvokeRequired Then
            Dim d As New delWriteWav(AddressOf WriteWav)
            Me.Invoke(d, New Object() {b})
        End If
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' The button toggles playback. Each start builds new outputs and providers. Each stop
        ' halts the timer and both outputs and releases them.
        PlayStarted = Not PlayStarted
        If PlayStarted = True Then
            waveOut = New WaveOut
            waveProvider = New BufferedWaveProvider(New WaveFormat(8000, 8, 1))
            ' 160000 bytes is 20 s at 8000 bytes per second.
            waveProvider.BufferLength = 8000 * 20
            waveOut.Init(waveProvider)

            ' Three blocks of silence queue 4800 bytes (0.6 s) before any received audio, so
            ' playback starts with that much lead.
            waveProvider.AddSamples(Silence, 0, Silence.Length)
            waveProvider.AddSamples(Silence, 0, Silence.Length)
            waveProvider.AddSamples(Silence, 0, Silence.Length)
            ' Once set, samples beyond the buffer length are dropped instead of raising an error.
            waveProvider.DiscardOnBufferOverflow = True

            waveOut.Play()

            waveOut2 = New WaveOut
            waveProvider2 = New BufferedWaveProvider(New WaveFormat(8000, 8, 1))
            waveOut2.Init(waveProvider2)
            waveProvider2.AddSamples(Silence, 0, Silence.Length)
            waveProvider2.AddSamples(Silence, 0, Silence.Length)
            waveProvider2.AddSamples(Silence, 0, Silence.Length)
            waveOut2.Play()
            ' The timer starts only after both providers exist, because each tick reads both.
            Timer1.Start()
        Else
            ' The timer is stopped first, so no more silence top-ups happen while the outputs are
            ' torn down.
            Timer1.Stop()

            waveOut.Stop()
            waveOut2.Stop()
            waveOut.Dispose()
            waveOut2.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' Produces raw deflate data. Closing the DeflateStream flushes the final block; leaveOpen=True
    ''' keeps memoryStream open, so ToArray returns the complete output.
    ''' </summary>
    Public Shared Function Compress(ByVal bytes() As Byte) As Byte()
        Dim memoryStream As New System.IO.MemoryStream
        Dim deflateStream As New IO.Compression.DeflateStream(memoryStream, IO.Compression.CompressionMode.Compress, True)
        deflateStream.Write(bytes, 0, bytes.Length)
        deflateStream.Close()
        Return memoryStream.ToArray()
    End Function
    ' this will DeCompress a Byte array using the DeflateStream class
    Public Shared Function Decompress(ByVal bytes() As Byte) As Byte()
        Dim memoryStream As New IO.MemoryStream
        Dim deflateStream As New IO.Compression.DeflateStream(New IO.MemoryStream(bytes), IO.Compression.CompressionMode.Decompress, True)
        Dim buffer(2047) As Byte
        While True
            Dim size As Integer = deflateStream.Read(buffer, 0, buffer.Length)
            If size > 0 Then
                memoryStream.Write(buffer, 0, size)
            Else
                Exit While
            End If
        End While
        deflateStream.Close()
        Return memoryStream.ToArray()
    End Function
    ' this will Compress a Byte array using the GZipStream class
    Public Function CompressGZ(ByVal bytes() As Byte) As Byte()
        Dim memoryStream As New IO.MemoryStream
        Dim gzipStream As New IO.Compression.GZipStream(memoryStream, IO.Compression.CompressionMode.Compress, True)
        gzipStream.Write(bytes, 0, bytes.Length)
        gzipStream.Close()
        Return memoryStream.ToArray()
    End Function
    ' this will DeCompress a Byte array using the GZipStream class
    Public Function DecompressGZ(ByVal bytes() As Byte) As Byte()
        Dim memoryStream As New IO.MemoryStream
        Dim gzipStream As New IO.Compression.GZipStream(New IO.MemoryStream(bytes), IO.Compression.CompressionMode.Decompress, True)
        Dim buffer(2047) As Byte
        While True
            Dim size As Integer = gzipStream.Read(buffer, 0, buffer.Length)
            If size > 0 Then
                memoryStream.Write(buffer, 0, size)
            Else
                Exit While
            End If
        End While
        gzipStream.Close()
        Return memoryStream.ToArray()
    End Function
    ''' <summary>
    ''' Each x column is one plotted sample, shown as a bar symmetric around rows 42/43 with
    ''' half-height (s-128)\3. For s=200 that is 24, drawing rows 18 to 67. For s=56, the value -24
    ''' draws the same bar. For s=128 the bar covers rows 42 to 43 only. Columns past by.Length\2
    ''' stay gray.
    ''' </summary>
    Public Sub ArrayToPb0(ByRef by() As Byte)
        Dim bmp As New Bitmap(pb0.Width, pb0.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            Dim pen As New Pen(Color.Blue, 1)
            Dim CCCount As Int32
            g.Clear(Color.LightGray)
            For CCCount = 0 To by.Length \ 2 - 1
                g.DrawLine(pen, CCCount, 42 - ((by(CCCount * 2) - 128) \ 3), CCCount, 43 + ((by(CCCount * 2) - 128) \ 3))
            Next
            pen.Dispose()
        End Using
        ' The bitmap shown before is released once the new one is in place.
        Dim oldImage As Image = pb0.Image
        pb0.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub
    ''' <summary>
    ''' Same drawing as ArrayToPb0, in green, into pb1 for the right channel.
    ''' </summary>
    Public Sub ArrayToPb1(ByRef by() As Byte)
        Dim bmp As New Bitmap(pb1.Width, pb1.Height)
        Using g As Graphics = Graphics.FromImage(bmp)
            Dim pen As New Pen(Color.Green, 1)
            Dim CCCount As Int32
            g.Clear(Color.LightGray)
            For CCCount = 0 To by.Length \ 2 - 1
                g.DrawLine(pen, CCCount, 42 - ((by(CCCount * 2) - 128) \ 3), CCCount, 43 + ((by(CCCount * 2) - 128) \ 3))
            Next
            pen.Dispose()
        End Using
        ' The bitmap shown before is released once the new one is in place.
        Dim oldImage As Image = pb1.Image
        pb1.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

#Region "Nachricht TC - Client1"
    Delegate Sub delRecDataTC1(Data As String)
    ''' <summary>
    ''' Runs on the UI thread: a call from another thread is re-invoked there, because the handler
    ''' updates labels and the shared tail string.
    ''' </summary>
    Private Sub RecDataTC1(Data As String) Handles TCAudioCl1.ReceivedData
        If Me.InvokeRequired Then
            Dim d As New delRecDataTC1(AddressOf RecDataTC1)
            Me.Invoke(d, New Object() {Data})
        Else
            Data = RecDataOffenTCAudioCl1 & Data
            RecDataOffenTCAudioCl1 = ""
            ' A chunk with the handshake reply only marks the socket started. The rest of that
            ' chunk is not parsed as frames, and no tail is kept.
            If Data.Contains("Sec-WebSocket-Accept:") Then
                TCAudioCl1.WebSocketStarted = True
            ElseIf TCAudioCl1.WebSocketStarted Then
                Dim WSSMSg As WSSMsgClass
                Dim Length1 As Int32
                Length1 = Data.Length
                ' Parses one frame per pass and removes PacketLen characters for each type handled
                ' below. Example: with 300 characters and a 120-character frame, 180 remain. If
                ' the next frame is 180 long, PacketLen >= Length1 ends the loop and the tail is
                ' empty.
                Do
                    WSSMSg = New WSSMsgClass(Data)
                    Length1 = Data.Length
                    If WSSMSg.Type <> -1 Then
                        If WSSMSg.Type = 2 Then     ' Binary Data TC Audio Data
                            Data = Data.Substring(WSSMSg.PacketLen)
                            'TC Audio Data
                            Dim decompressed() As Byte = Decompress(WSSMSg.Data)
                            DecompressedBytes1 += decompressed.Length
                            CompressedBytes1 += WSSMSg.Data.Length
                            ' Shows compressed size as a percentage of decompressed size, so 400
                            ' of 1600 displays 25.000.
                            Label1.Text = Format(CompressedBytes1 / DecompressedBytes1 * 100, "00.000")
                            If PlayStarted = True Then
                                ' An empty buffer gets 0.2 s of silence first, so playback resumes
                                ' with some lead.
                                If waveProvider.BufferedBytes = 0 Then waveProvider.AddSamples(Silence, 0, Silence.Length)
                                ' A frame is queued only while less than 4100 bytes (about 0.5 s)
                                ' are buffered. Frames that arrive above that are dropped, which
                                ' limits how far playback lags.
                                If waveProvider.BufferedBytes < 4100 Then
                                    waveProvider.AddSamples(decompressed, 0, decompressed.Length)
                                End If
                                If waveProvider.BufferedBytes < 250 * 8 Then
                                End If
                            End If
                        End If
                        If WSSMSg.Type = 1 Then
                            Data = Data.Substring(WSSMSg.PacketLen)
                        End If
                        ' Frames of type 0 or above 2 are removed from the data without further
                        ' handling.
                        If WSSMSg.Type = 0 Or WSSMSg.Type > 2 Then
                            Data = Data.Substring(WSSMSg.PacketLen)
                            If WSSMSg.Type = 9 Then
                            End If
                        End If

                    End If
                    ' Lets the UI process pending messages between frames. Other handlers can run
                    ' during this call.
                    My.Application.DoEvents()
                Loop Until WSSMSg.PacketLen >= Length1
                RecDataOffenTCAudioCl1 = Data
                ' A tail longer than 3200 characters is thrown away instead of being carried to
                ' the next event.
                If RecDataOffenTCAudioCl1.Length > 4 * 800 Then RecDataOffenTCAudioCl1 = ""
            End If
        End If

    End Sub

    Delegate Sub delClientDisConnectedTC1(Why As String)
    ''' <summary>
    ''' Shows the disconnect in the device text box on the UI thread. Errors while updating it are
    ''' ignored.
    ''' </summary>
    Private Sub ClientDisConnectedTC1(Why As String) Handles TCAudioCl1.Disconnected
        If Me.InvokeRequired Then
            Dim d As New delClientDisConnectedTC1(AddressOf ClientDisConnectedTC1)
            Me.Invoke(d, New Object() {Why})
        Else
            Try
                txtDev.Text = "Getrennt!" & vbCrLf & txtDev.Text
            Catch ex As Exception
            End Try
        End If

    End Sub
    Delegate Sub delClientConnectedTC1(IP As String, Port As Integer)
    ''' <summary>
    ''' On connect, sends an HTTP GET upgrade request with WebSocket headers for client 1's stream.
    ''' RecDataTC1 marks the socket started once the reply contains Sec-WebSocket-Accept.
    ''' </summary>
    Private Sub ClientConnectedTC1(IP As String, Port As Integer) Handles TCAudioCl1.Connected
        If Me.InvokeRequired Then
            Dim d As New delClientConnectedTC1(AddressOf ClientConnectedTC1)
            Me.Invoke(d, New Object() {IP, Port})
        Else
            Try

                Dim LocalURL As String = "/stream.low.1?dev=1"
                ' The User-Agent carries the assembly version as major.minor.build.
                Dim HttpSTR As String = "GET " & LocalURL & " HTTP/1.1" & vbCrLf & "User-Agent: TETRAcontrol Test v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & vbCrLf
                HttpSTR &= "Cookie: UserKey=YOUR_USER_KEY" & vbCrLf
                HttpSTR &= "Sec-WebSocket-Version: 13" & vbCrLf & "Sec-WebSocket-Key: 9NjxsMu8zUgv+vz8QjJXaQ==" & vbCrLf & "Connection: keep-alive, Upgrade" & vbCrLf & "Upgrade: websocket" & vbCrLf & vbCrLf
                If TCAudioCl1.IsConnected = True Then TCAudioCl1.SendData(HttpSTR)
                My.Application.DoEvents()
            Catch ex As Exception
            End Try
        End If

    End Sub


#End Region


#Region "Nachricht TC - Client2"
    Delegate Sub delRecDataTC2(Data As String)
    ''' <summary>
    ''' Mirrors RecDataTC1 for client 2, using its own tail string, counters, Label2 and
    ''' waveProvider2.
    ''' </summary>
    Private Sub RecDataTC2(Data As String) Handles TCAudioCl2.ReceivedData
        If Me.InvokeRequired Then
            Dim d As New delRecDataTC2(AddressOf RecDataTC2)
            Me.Invoke(d, New Object() {Data})
        Else
            Data = RecDataOffenTCAudioCl2 & Data
            RecDataOffenTCAudioCl2 = ""
            If Data.Contains("Sec-WebSocket-Accept:") Then
                TCAudioCl2.WebSocketStarted = True
            ElseIf TCAudioCl2.WebSocketStarted Then
                Dim WSSMSg As WSSMsgClass
                Dim Length1 As Int32
                Length1 = Data.Length
                Do
                    WSSMSg = New WSSMsgClass(Data)
                    Length1 = Data.Length
                    If WSSMSg.Type <> -1 Then
                        If WSSMSg.Type = 2 Then     ' Binary Data TC Audio Data
                            Data = Data.Substring(WSSMSg.PacketLen)
                            'TC Audio Data
                            Dim decompressed() As Byte = Decompress(WSSMSg.Data)
                            DecompressedBytes2 += decompressed.Length
                            CompressedBytes2 += WSSMSg.Data.Length
                            Label2.Text = Format(CompressedBytes2 / DecompressedBytes2 * 100, "00.000")
                            If PlayStarted = True Then
                                If waveProvider2.BufferedBytes = 0 Then waveProvider2.AddSamples(Silence, 0, Silence.Length)
                                If waveProvider2.BufferedBytes < 4100 Then
                                    waveProvider2.AddSamples(decompressed, 0, decompressed.Length)
                                End If
                                If waveProvider2.BufferedBytes < 250 * 8 Then
                                End If
                            End If
                        End If
                        If WSSMSg.Type = 1 Then
                            Data = Data.Substring(WSSMSg.PacketLen)
                        End If
                        If WSSMSg.Type = 0 Or WSSMSg.Type > 2 Then
                            Data = Data.Substring(WSSMSg.PacketLen)
                            If WSSMSg.Type = 9 Then
                            End If
                        End If

                    End If
                    My.Application.DoEvents()
                Loop Until WSSMSg.PacketLen >= Length1
                RecDataOffenTCAudioCl2 = Data
                If RecDataOffenTCAudioCl2.Length > 4 * 800 Then RecDataOffenTCAudioCl2 = ""
            End If
        End If

    End Sub

    Delegate Sub delClientDisConnectedTC2(Why As String)
    Private Sub ClientDisConnectedTC2(Why As String) Handles TCAudioCl2.Disconnected
        If Me.InvokeRequired Then
            Dim d As New delClientDisConnectedTC2(AddressOf ClientDisConnectedTC2)
            Me.Invoke(d, New Object() {Why})
        Else
            Try
                txtDev.Text = "Getrennt2!" & vbCrLf & txtDev.Text
            Catch ex As Exception
            End Try
        End If

    End Sub
    Delegate Sub delClientConnectedTC2(IP As String, Port As Integer)
    ''' <summary>
    ''' Mirrors ClientConnectedTC1, but requests the second stream path.
    ''' </summary>
    Private Sub ClientConnectedTC2(IP As String, Port As Integer) Handles TCAudioCl2.Connected
        If Me.InvokeRequired Then
            Dim d As New delClientConnectedTC2(AddressOf ClientConnectedTC2)
            Me.Invoke(d, New Object() {IP, Port})
        Else
            Try

                Dim LocalURL As String = "/stream.low.2?dev=2"
                Dim HttpSTR As String = "GET " & LocalURL & " HTTP/1.1" & vbCrLf & "User-Agent: TETRAcontrol Test v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & vbCrLf
                HttpSTR &= "Cookie: UserKey=YOUR_USER_KEY" & vbCrLf
                HttpSTR &= "Sec-WebSocket-Version: 13" & vbCrLf & "Sec-WebSocket-Key: 9NjxsMu8zUgv+vz8QjJXaQ==" & vbCrLf & "Connection: keep-alive, Upgrade" & vbCrLf & "Upgrade: websocket" & vbCrLf & vbCrLf
                If TCAudioCl2.IsConnected = True Then TCAudioCl2.SendData(HttpSTR)
                My.Application.DoEvents()
            Catch ex As Exception
            End Try
        End If

    End Sub


#End Region
    ''' <summary>
    ''' Both clients connect to the same host and port. Each Connected handler then requests its own
    ''' stream.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        TCAudioCl1.Connect("tc-server.example", 3030)
        TCAudioCl2.Connect("tc-server.example", 3030)
    End Sub

    ''' <summary>
    ''' Restarts both ratio calculations from the next received frame.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        DecompressedBytes1 = 0
        CompressedBytes1 = 0
        DecompressedBytes2 = 0
        CompressedBytes2 = 0
    End Sub

    ''' <summary>
    ''' When less than 1000 bytes (0.125 s) are queued, adds 1200 bytes (0.15 s) of silence, so both
    ''' outputs keep playing while no frames arrive.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If waveProvider.BufferedBytes < 1000 Then waveProvider.AddSamples(Silence, 0, 1200)
        If waveProvider2.BufferedBytes < 1000 Then waveProvider2.AddSamples(Silence, 0, 1200)
    End Sub
End Class
