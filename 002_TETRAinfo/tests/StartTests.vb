Imports System.IO
Imports TETRAinfo.My

Public Class StartTests
    <Fact>
    Sub BannerOpensOverDimmedBackingAndFades()
        ' A 300 ms timer lets the fade start soon after the banner opens.
        Dim b As frmMiniT = StartBanner(300)
        Ui.Run(Sub()
                   Dim back As frmBack = MyProject.Forms.frmBack
                   ' The start text carries the current year, formatted "yyyy".
                   Assert.Equal("TETRAcontrol® - (c) " & Now.ToString("yyyy") & " Example Corp", b.lbl1.Text)
                   Assert.Equal(FormBorderStyle.None, b.FormBorderStyle)
                   Assert.True(back.Visible)
                   ' The backing window covers exactly the banner, at the opacity stored in the
                   ' settings.
                   Assert.Equal(b.Bounds, back.Bounds)
                   Assert.Equal(Settings().BackOpacity, back.Opacity, 2)
                   Assert.NotNull(b.notifyIcon1.Icon)
               End Sub)
        ' The banner must hide by itself within 20 s, once the fade has run.
        Assert.True(WaitFor(Function() Not b.Visible, 20000))
    End Sub

    <Fact>
    Sub CfgFileOnCommandLineWinsOverSettingsAtStart()
        Dim port As Integer = FreeUdpPort()
        Dim cfg As String = Path.Combine(Path.GetTempPath, "start" & port & ".cfg")
        ' The file is a header line followed by "UDPPort1=" and the free port.
        File.WriteAllText(cfg, "TETRAinfo Konfigurationsdatei" & vbCrLf & "UDPPort1=" & port & vbCrLf)
        Dim exe As String = GetType(frmMiniT).Assembly.Location
        ' The program runs as a separate process under mono, with the config path as its argument;
        ' the exe path is quoted in case it holds spaces.
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & cfg) With {.UseShellExecute = False})
        Try
            ' The program listens on the file's port, not on the settings' 12121.
            Dim sw As Stopwatch = Stopwatch.StartNew
            Dim bound As Boolean = False
            ' The loop polls every 200 ms for up to 30 s.
            Do Until bound OrElse sw.ElapsedMilliseconds > 30000
                Threading.Thread.Sleep(200)
                ' /proc/net/udp lists each local address as hex IP:PORT. A port is matched as four
                ' upper-case hex digits followed by a space: 12121 would be ":2F59 ".
                bound = File.ReadAllText("/proc/net/udp").Contains(":" & port.ToString("X4") & " ")
            Loop
            Assert.True(bound)
        Finally
            ' The process is killed in Finally, so it does not outlive a failed assertion.
            p.Kill()
        End Try
    End Sub

    <Fact>
    Sub CtrlSWritesConfigThatReadsBackTheSame()
        Dim dir As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)
        Directory.CreateDirectory(dir)
        ' TETRAinfo.cfg is written into the current directory, which is why it is looked for in
        ' this folder.
        Environment.CurrentDirectory = dir
        Dim b As frmMiniT = StartBanner()
        Ui.Run(Sub()
                   b.cfgTimerInterval = 7000
                   b.cfgBackOpacity = 0.55
                   b.cfgBackColor = Color.FromArgb(10, 20, 30)
                   b.cfgForeColor = Color.FromArgb(200, 100, 0)
                   ' A second port of 0 is written out and read back along with the other values.
                   b.UDPPort2 = 0
                   b.TCServer = "127.0.0.1"
                   b.TCPort = 3030
                   b.TCUserkey = "KEY"
                   b.Bounds = New Rectangle(30, 40, 500, 60)
                   Settings().Key2Text = "Gruppe"
                   Settings().Key2Color = Color.FromArgb(255, 0, 128, 0)
                   Settings().ShowGSSIname = True
                   Key(b, Keys.Control Or Keys.K)
                   ' Ctrl+S sent to the dialog writes the config file.
                   Key(MyProject.Forms.frmConfig, Keys.Control Or Keys.S)
                   MyProject.Forms.frmConfig.Close()
                   ' The settings values are cleared before reading, so only LoadConfig can bring
                   ' back the values asserted below.
                   Settings().Key2Text = ""
                   Settings().ShowGSSIname = False
               End Sub)
        Dim f As String = Path.Combine(dir, "TETRAinfo.cfg")
        Assert.True(File.Exists(f))

        Dim b2 As frmMiniT = StartBanner()
        Ui.Run(Sub()
                   b2.LoadConfig(f)
                   Assert.Equal(7000, b2.cfgTimerInterval)
                   Assert.Equal(0.55, b2.cfgBackOpacity, 3)
                   Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb, b2.cfgBackColor.ToArgb)
                   Assert.Equal(Color.FromArgb(200, 100, 0).ToArgb, b2.cfgForeColor.ToArgb)
                   ' The font is not changed here, so its size and name must survive the
                   ' write-and-read as they were.
                   Assert.Equal(b.cfgForeFont.Size, b2.cfgForeFont.Size)
                   Assert.Equal(b.cfgForeFont.Name, b2.cfgForeFont.Name)
                   ' Only the location is checked here, not the width and height.
                   Assert.Equal(New Point(30, 40), b2.Location)
                   Assert.Equal("127.0.0.1", b2.TCServer)
                   Assert.Equal(3030, b2.TCPort)
                   Assert.Equal("KEY", b2.TCUserkey)
                   Assert.Equal("Gruppe", Settings().Key2Text)
                   Assert.Equal(Color.FromArgb(255, 0, 128, 0).ToArgb, Settings().Key2Color.ToArgb)
                   Assert.True(Settings().ShowGSSIname)
                   ' The shared settings are cleared again, so later tests start without these
                   ' values.
                   Settings().Key2Text = ""
                   Settings().ShowGSSIname = False
               End Sub)
    End Sub

    <Fact>
    Sub ChangedSettingsAreThereAtNextStart()
        Dim b As frmMiniT = StartBanner()
        Ui.Run(Sub()
                   b.cfgBackOpacity = 0.65
                   b.cfgForeColor = Color.FromArgb(0, 0, 255)
                   b.cfgBackColor = Color.FromArgb(0, 100, 0)
                   ' A fractional size such as 18.75 exercises the culture-independent font saving
                   ' in MySettings.Save.
                   b.cfgForeFont = New Font(b.cfgForeFont.FontFamily, 18.75!, FontStyle.Bold)
                   b.TCServer = "127.0.0.1"
                   b.Location = New Point(70, 80)
                   ' What Ctrl+Q and the tray's "Beenden" do before the program ends.
                   b.SettingsSave()
                   ' Reload rereads the stored settings, so the next banner starts from what was
                   ' saved rather than from memory.
                   Settings().Reload()
               End Sub)
        Dim b2 As frmMiniT = StartBanner()
        Ui.Run(Sub()
                   Assert.Equal(0.65, b2.cfgBackOpacity, 3)
                   Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb, b2.cfgForeColor.ToArgb)
                   Assert.Equal(Color.FromArgb(0, 100, 0).ToArgb, b2.cfgBackColor.ToArgb)
                   Assert.Equal(18.75!, b2.cfgForeFont.Size)
                   Assert.Equal(FontStyle.Bold, b2.cfgForeFont.Style)
                   Assert.Equal("127.0.0.1", b2.TCServer)
                   Assert.Equal(New Point(70, 80), b2.Location)
                   ' The server is cleared and saved, so later starts do not try to connect to it.
                   b2.TCServer = ""
                   b2.SettingsSave()
               End Sub)
    End Sub

    <Fact>
    Sub ClosingAsCtrlQAndBeendenDoRemovesTheTrayIconBeforeTheEnd()
        Dim b As frmMiniT = StartBanner()
        Ui.Run(Sub()
                   Dim removed As Boolean = False
                   AddHandler b.notifyIcon1.Disposed, Sub() removed = True
                   ' Ctrl+Q and "Beenden" without the End that follows.
                   b.SettingsSave()
                   ' Closing must dispose the tray icon, which raises Disposed before Close
                   ' returns.
                   b.Close()
                   Assert.True(removed)
               End Sub)
    End Sub
End Class
