Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports TETRAinfo.My

Public Class WsTests
    ''' <summary>A banner pointed at the server, with a fast upstream timer so that a tick comes soon.</summary>
    Private Shared Function BannerOn(ByVal port As Integer) As frmMiniT
        ' As with the UDP ports, the server settings are used only for this start and cleared
        ' afterwards.
        Settings().TCServer = "127.0.0.1"
        Settings().TCPort = port
        Dim b As frmMiniT = StartBanner()
        Settings().TCServer = ""
        Settings().TCPort = 0
        ' A 200 ms tick brings the connection attempt soon.
        Ui.Run(Sub() b.TimerUpstreamConn.Interval = 200)
        ' The banner is returned only once the WebSocket handshake has finished.
        Assert.True(WaitFor(Function() b.TCCl.WebSocketStarted))
        Return b
    End Function

    Private Shared Function Bar(ByVal b As frmMiniT) As Integer
        Return Ui.Run(Function() b.pbColor.BackColor.ToArgb)
    End Function

    <Fact>
    Sub RecordsShowSdsCallAndStatusInTheirRadiosColourAndTheClientReconnects()
        ' "#00C000" is RGB(0, 192, 0).
        Dim green As Integer = Color.FromArgb(0, 192, 0).ToArgb
        Dim server As New TCServerProcess()
        Try
            Dim b As frmMiniT = BannerOn(server.Port)
            server.Send("{""type"":""radio"",""radioID"":1,""radioName"":""MTP 1"",""active"":1,""colBackground"":""#00C000""}")
            ' The radio record colours the indicator for radio 1.
            Assert.True(WaitFor(Function() b.TCgeraet(1).BackColor.ToArgb = green))
            server.Send("{""type"":""sds"",""srcName"":""Wagen 1"",""text"":""Hallo"",""radioID"":1}")
            ShowsText(b, "Wagen 1 * SDS: Hallo")
            ' Records from radio 1 colour the bar in that radio's colour.
            Assert.Equal(green, Bar(b))
            ' A call is shown as the caller's name followed by "SPRICHT".
            server.Send("{""type"":""call"",""ID"":""c1"",""srcName"":""Wagen 2"",""srcSSI"":""1002"",""destName"":""Gruppe A"",""radioID"":1}")
            ShowsText(b, "Wagen 2 * SPRICHT")
            Settings().ShowGSSIname = True
            ' A new call ID is used, so with the group-name switch on, the call is shown again
            ' with the destination name added.
            server.Send("{""type"":""call"",""ID"":""c2"",""srcName"":""Wagen 2"",""srcSSI"":""1002"",""destName"":""Gruppe A"",""radioID"":1}")
            ShowsText(b, "Wagen 2 * SPRICHT [Gruppe A]")
            Settings().ShowGSSIname = False
            server.Send("{""type"":""status"",""srcName"":""Wagen 3"",""statusText"":""Einsatzbereit"",""radioID"":1}")
            ShowsText(b, "Wagen 3 * Status: Einsatzbereit")

            ' The server goes away; once a reconnect is due (60 s after the last attempt), the
            ' client connects to the new one.
            server.Dispose()
            ' The client must notice the lost connection before the new server is started.
            Assert.True(WaitFor(Function() Not b.TCCl.IsConnected))
            server = New TCServerProcess()
            Ui.Run(Sub()
                       b.TCPort = server.Port
                       ' Setting the private connection start 61 s back makes a reconnect due at
                       ' once, past the 60 s wait.
                       GetType(frmMiniT).GetField("TCClConnectionStart", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(b, Now.AddSeconds(-61))
                       ' The flag is cleared, so the wait below sees the handshake with the new
                       ' server.
                       b.TCCl.WebSocketStarted = False
                   End Sub)
            Assert.True(WaitFor(Function() b.TCCl.WebSocketStarted))
            server.Send("{""type"":""sds"",""srcName"":""Wagen 4"",""text"":""Wieder da"",""radioID"":1}")
            ShowsText(b, "Wagen 4 * SDS: Wieder da")
            ' The old connection's radio colours were dropped when it ended.
            Assert.Equal(Color.Blue.ToArgb, Bar(b))
        Finally
            Settings().ShowGSSIname = False
            server.Dispose()
        End Try
    End Sub

    <Fact>
    Sub InactiveRadiosAndRadioIDsOutsideZeroToEightAndEndedCallRepeatsAreHandled()
        Using server As New TCServerProcess()
            Dim b As frmMiniT = BannerOn(server.Port)
            server.Send("{""type"":""radio"",""radioID"":2,""active"":1,""colBackground"":""#C00000"",""colForeground"":""#FFFFFF""}")
            Assert.True(WaitFor(Function() b.TCgeraet(2).BackColor.ToArgb = Color.FromArgb(192, 0, 0).ToArgb))
            server.Send("{""type"":""radio"",""radioID"":9,""active"":1,""colBackground"":""#00C000""}")
            server.Send("{""type"":""sds"",""srcName"":""Neun"",""text"":""x"",""radioID"":9}")
            ' Marking radio 2 inactive turns its indicator back to blue.
            server.Send("{""type"":""radio"",""radioID"":2,""active"":0,""colBackground"":""#C00000""}")
            Assert.True(WaitFor(Function() b.TCgeraet(2).BackColor = Color.Blue))
            Assert.NotEqual("Neun * SDS: x", Ui.Run(Function() b.lbl1.Text))

            ' The call record carries an end time.
            Dim ended As String = "{""type"":""call"",""ID"":""c8"",""srcName"":""Wagen 9"",""srcSSI"":""9"",""radioID"":2,""tsEnd"":""\/Date(1765800000000)\/""}"
            server.Send(ended)
            ' The ended call is shown the first time it arrives.
            ShowsText(b, "Wagen 9 * SPRICHT")
            server.Send("{""type"":""status"",""srcName"":""Wagen 8"",""statusText"":""Frei"",""radioID"":2}")
            ShowsText(b, "Wagen 8 * Status: Frei")
            ' The same ended call arriving again must not replace the status shown since.
            server.Send(ended)
            ' 700 ms at the fast tick rate gives the repeat time to arrive before the check.
            Threading.Thread.Sleep(700)
            Assert.Equal("Wagen 8 * Status: Frei", Ui.Run(Function() b.lbl1.Text))
            ' While the call goes on (no end time), each update of it is shown.
            server.Send(ended.Replace(",""tsEnd"":""\/Date(1765800000000)\/""", ""))
            ShowsText(b, "Wagen 9 * SPRICHT")
        End Using
    End Sub

    <Fact>
    Sub AFrameSplitAcrossTwoReadsIsJoined()
        ' A bare listener on a free loopback port plays the server by hand, so the frame can be
        ' split at a chosen byte.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim b As frmMiniT = Nothing
        ' BannerOn waits for the handshake, which needs this thread's reply, so it runs on its own
        ' thread.
        Dim connect As New Threading.Thread(Sub() b = BannerOn(CType(l.LocalEndpoint, IPEndPoint).Port))
        connect.Start()
        Using c As TcpClient = l.AcceptTcpClient(), s As NetworkStream = c.GetStream()
            Dim request(4095) As Byte
            ' The upgrade request is read, but its content is not checked.
            s.Read(request, 0, request.Length)
            Dim reply As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.1 101 Switching Protocols" & vbCrLf & "Sec-WebSocket-Accept: x" & vbCrLf & vbCrLf)
            s.Write(reply, 0, reply.Length)
            connect.Join()
            Dim json As Byte() = Text.Encoding.UTF8.GetBytes("{""type"":""sds"",""srcName"":""Geteilt"",""text"":""ok"",""radioID"":1}")
            ' The frame is a final, unmasked text frame with a 7-bit length, which fits because
            ' the JSON is under 126 bytes.
            Dim frame As Byte() = New Byte() {&H81, CByte(json.Length)}.Concat(json).ToArray
            ' 20 bytes go first, then the rest after 300 ms, so the client gets two reads and must
            ' join them into one frame.
            s.Write(frame, 0, 20)
            Threading.Thread.Sleep(300)
            s.Write(frame, 20, frame.Length - 20)
            ShowsText(b, "Geteilt * SDS: ok")
        End Using
        l.Stop()
    End Sub

    <Fact>
    Sub PingIsAFinalPingFrameWithTheTextCutTo100Bytes()
        Dim b As New frmMiniT
        ' 137 is 0x89, a final ping frame, and 9 is the length of "TETRAinfo".
        Assert.Equal(New Byte() {137, 9}.Concat(Text.Encoding.UTF8.GetBytes("TETRAinfo")), b.WSSencodePing("TETRAinfo"))
        Dim p As Byte() = b.WSSencodePing(New String("x"c, 150))
        ' A 150-character text is cut to 100 payload bytes, giving 2 header bytes + 100 = 102.
        Assert.Equal(100, CInt(p(1)))
        Assert.Equal(102, p.Length)
        b.Dispose()
    End Sub
End Class
