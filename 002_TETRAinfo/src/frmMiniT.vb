' Shows incoming radio messages as a short-lived, frameless banner over a translucent coloured
' backdrop form (frmBack) that always follows the banner's bounds. Messages arrive two ways: as
' UDP datagrams on up to two ports, read in a receive loop that re-arms itself, and as a WebSocket
' stream over TCCl, whose frames are split out, buffered across reads and sent by JSON type to the
' call, SDS and status handlers. All paths build a TextPlus and pass it to ShowText, which moves
' to the UI thread, shows the banner and restarts Timer1; each tick of Timer1 fades both forms
' out. Settings come from My.Settings through SettingsLoad, may be overridden by a .cfg file named
' on the command line, and are written back by SettingsSave. TimerUpstreamConn keeps the TCP link
' alive: it connects, sends pings and drops a connection that has gone silent.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class frmMiniT

    Friend WithEvents notifyIcon1 As NotifyIcon
    ''' <summary>
    ''' Raises ReceivedData, Connected and Disconnected, which the TCP region handles;
    ''' TimerUpstreamConn_Tick may set it to Nothing and replace it, and WithEvents rewires the
    ''' handlers to each new instance.
    ''' </summary>
    Public WithEvents TCCl As New TCPClientVELROTEC
    ''' <summary>
    ''' Time of the last connect attempt; it starts far in the past so the first upstream tick
    ''' connects at once, and later attempts are spaced at least 60 seconds apart.
    ''' </summary>
    Dim TCClConnectionStart As DateTime = "01.01.2000 00:00:00"
    ''' <summary>
    ''' Updated on every TCP read and send; the upstream timer compares them with Now to decide when
    ''' to ping and when to drop the link.
    ''' </summary>
    Public TCClReceiveData As DateTime = Now
    Public TCClSendData As DateTime = Now
    ''' <summary>
    ''' Unparsed tail of the WebSocket stream, carried over into the next read.
    ''' </summary>
    Private RecDataOffenTCCl As String = ""

    ''' <summary>
    ''' Indexed by radioID; each slot holds a TETRAgeraetClass whose BackColor tints the colour bar
    ''' for messages from that radio. Load fills all nine slots and a disconnect replaces them, so
    ''' after Load no slot is Nothing.
    ''' </summary>
    Public TCgeraet(8) As TETRAgeraetClass 'max 9 Geraete (0 bis 8)
    ''' <summary>
    ''' ID of the last call shown, used by WSReceiveCall to skip repeats.
    ''' </summary>
    Dim CurCallID As String = ""

    ''' <summary>
    ''' Banner display time in milliseconds before the fade starts.
    ''' </summary>
    Public cfgTimerInterval As Integer = 5000
    ''' <summary>
    ''' Backdrop opacity from 0 to 1; the .cfg file stores it as a percentage.
    ''' </summary>
    Public cfgBackOpacity As Double = 0.4
    Public cfgBackColor As Color = Color.FromArgb(0, 0, 224) '0000e0 = blue
    Public cfgForeColor As Color = Color.FromArgb(0, 0, 0) '000000 = black
    Public cfgForeFont As Font 'nur im Code
    ''' <summary>
    ''' Used as TransparencyKey, so pixels of exactly this colour in the banner and in its label and
    ''' colour bar backgrounds become see-through, and only the text and the colour bar show over
    ''' frmBack.
    ''' </summary>
    Public TranspColor As Color = Color.FromArgb(1, 2, 3)

    ''' <summary>
    ''' A port of 0 or 1 leaves that UDP listener off, because Load only starts ports above 1.
    ''' </summary>
    Public UDPPort As Integer = 12121
    Public UDPPort2 As Integer = 0
    Public UDPPort3 As Integer = 0
    Public UDPPort4 As Integer = 0

    Public TCServer As String = ""
    Public TCPort As Integer = 0
    Public TCUserkey As String = ""


    ''' <summary>
    ''' Passed as the async state to BeginReceive; the receive callbacks read e as the sender
    ''' endpoint for EndReceive.
    ''' </summary>
    Public Class UdpState
        Public e As IPEndPoint
        Public u As UdpClient
    End Class

    ''' <summary>
    ''' Opens the first UDP listener on Port (only 2 to 65534 pass the check). Any earlier listener
    ''' is closed first, so the port can be changed at run time. Any socket error, such as a port
    ''' already in use, is swallowed and leaves the listener off.
    ''' </summary>
    Public Sub UDPstart(ByVal Port As Integer)
        If Port > 1 And Port < 65535 Then
            Try
                If UCl IsNot Nothing Then UCl.Close()
                UCl = New UdpClient(Port)
                UCl.EnableBroadcast = True
                Dim s As New UdpState
                UCl.BeginReceive(AddressOf UDPReceive, s)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as UDPstart for the second listener, with its own client and callback.
    ''' </summary>
    Public Sub UDPstart2(ByVal Port As Integer)
        If Port > 1 And Port < 65535 Then
            Try
                If UCl2 IsNot Nothing Then UCl2.Close()
                UCl2 = New UdpClient(Port)
                UCl2.EnableBroadcast = True
                Dim s As New UdpState
                UCl2.BeginReceive(AddressOf UDPReceive2, s)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private UCl As UdpClient
    Private UCl2 As UdpClient
    Private UCl3 As UdpClient
    Private UCl4 As UdpClient

    ''' <summary>
    ''' Cuts tray tooltip text to 63 characters, the most the NotifyIcon Text setter accepts; a
    ''' 70-character line keeps its first 63.
    ''' </summary>
    Private Function TrayText(ByVal s As String) As String
        If s.Length > 63 Then Return s.Substring(0, 63)
        Return s
    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread when a datagram arrives. A payload starting with "1" is read as
    ''' a TETRAnetlite record, and its text is shown unless it is a GPS SDS. If EndReceive throws,
    ''' as it does after UDPstart closes the client, the outer catch ends this loop without
    ''' re-arming it.
    ''' </summary>
    Private Sub UDPReceive(ByVal ar As IAsyncResult)
        Try
            Dim sender As IPEndPoint = DirectCast(ar.AsyncState, UdpState).e
            Dim bytes As Byte() = UCl.EndReceive(ar, sender)
            Dim message As String = Encoding.UTF8.GetString(bytes)

            ' A datagram that cannot be decoded or shown is dropped, and the socket is still
            ' re-armed below.
            Try
                If message.StartsWith("1") Then
                    Dim T As New TETRAnetlite
                    ' The leading "1" is stripped before the record is deserialized.
                    T.Deserialize = message.Substring(1)
                    If Not T.Text.StartsWith("SDS: GPS:") Then
                        Dim TP As New TextPlus
                        Me.notifyIcon1.Text = TrayText(Now.ToString("HH:mm:ss") & " " & T.SrcISSIname & " * " & T.Text)
                        TP.Text = T.SrcISSIname & " * " & T.Text
                        If My.Settings.ShowGSSIname Then TP.Text = T.SrcISSIname & " * " & T.Text & " [" & T.GSSIname & "]"

                        ' The keys are checked from 4 down to 1 and each match overwrites the
                        ' colour, so Key1 wins: with Key1Text "A" and Key3Text "B", a GSSI name
                        ' "AB" gets Key1Color. An empty key text never matches.
                        If My.Settings.Key4Text <> "" AndAlso T.GSSIname.Contains(My.Settings.Key4Text) Then TP.pbColor = My.Settings.Key4Color
                        If My.Settings.Key3Text <> "" AndAlso T.GSSIname.Contains(My.Settings.Key3Text) Then TP.pbColor = My.Settings.Key3Color
                        If My.Settings.Key2Text <> "" AndAlso T.GSSIname.Contains(My.Settings.Key2Text) Then TP.pbColor = My.Settings.Key2Color
                        If My.Settings.Key1Text <> "" AndAlso T.GSSIname.Contains(My.Settings.Key1Text) Then TP.pbColor = My.Settings.Key1Color

                        ' The foreground window is saved before ShowText and restored after it, so
                        ' the banner popping up does not take focus from the window the user is
                        ' working in.
                        Dim oldhandle As Long
                        oldhandle = GetForegroundWindow()
                        ShowText(TP)
                        SetForegroundWindow(oldhandle)

                    End If
                End If
            Catch ex As Exception
            End Try
            ' Re-arms the listener for the next datagram; without this call the listener would
            ' stop after one message.
            Dim s As UdpState = New UdpState
            UCl.BeginReceive(AddressOf UDPReceive, s)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copy of UDPReceive for the second listener; it reads UCl2 and re-arms itself.
    ''' </summary>
    Private Sub UDPReceive2(ByVal ar As IAsyncResult)
        Try
            Dim sender As IPEndPoint = DirectCast(ar.AsyncState, UdpState).e
            Dim bytes As Byte() = UCl2.EndReceive(ar, sender)
            Dim message As String = Encoding.UTF8.GetString(bytes)

            Try
                If message.StartsWith("1") Then
                    Dim T As New TETRAnetlite
                    T.Deserialize = message.Substring(1)
                    If Not T.Text.StartsWith("SDS: GPS:") Then
                        Me.notifyIcon1.Text = TrayText(Now.ToString("HH:mm:ss") & " " & T.SrcISSIname & " * " & T.Text)
                        Dim TP As New TextPlus
                        TP.Text = T.SrcISSIname & " * " & T.Text
                        If My.Settings.ShowGSSIname Then TP.Text = T.SrcISSIname & " * " & T.Text & " [" & T.GSSIname & "]"

                        If My.Settings.Key4Text <> "" AndAlso T.GSSIname.Contains(My.Settings.Key4Text) Then TP.pbColor = My.Settings.Key4Color
                        If My.Settings.Key3Text <> "" AndAlso T.GSSIname.Contains(My.Settings.Key3Text) Then TP.pbColor = My.Settings.Key3Color
                        If My.Settings.Key2Text <> "" AndAlso T.GSSIname.Contains(My.Settings.Key2Text) Then TP.pbColor = My.Settings.Key2Color
                        If My.Settings.Key1Text <> "" AndAlso T.GSSIname.Contains(My.Settings.Key1Text) Then TP.pbColor = My.Settings.Key1Color

                        Dim oldhandle As Long
                        oldhandle = GetForegroundWindow()
                        ShowText(TP)
                        SetForegroundWindow(oldhandle)
                    End If
                End If
            Catch ex As Exception
            End Try
            Dim s As UdpState = New UdpState
            UCl2.BeginReceive(AddressOf UDPReceive2, s)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Win32 calls used around ShowText to hand focus back to the user's window.
    ''' </summary>
    Public Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As Long
    Public Declare Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hWnd As Long) As Long

    ''' <summary>
    ''' Displays T in the banner. It is called from socket threads, so it first re-invokes itself on
    ''' the UI thread; Invoke waits until the banner is shown.
    ''' </summary>
    Public Sub ShowText(ByVal T As TextPlus)

        If Me.InvokeRequired Then
            ' I'm not in the correct thread


            Dim Params(0) As Object
            Params(0) = T

            Dim d As New ShowTextDelegate(AddressOf ShowText)

            ' The valid method I'm going to run
            Me.Invoke(d, Params)
        Else

            ' Font and colour are applied again on every show, so changes made in the
            ' configuration take effect with the next message.
            Me.lbl1.ForeColor = cfgForeColor
            Me.lbl1.Font = cfgForeFont
            Me.pbColor.BackColor = T.pbColor
            lbl1.Text = T.Text

            ' The backdrop is enabled only while it is raised and made topmost, then disabled
            ' again so it cannot take clicks or focus. The banner is brought forward after it each
            ' time so it stays above its backdrop.
            frmBack.Enabled = True
            frmBack.Opacity = cfgBackOpacity

            Me.Opacity = 1
            Me.Visible = True
            frmBack.Visible = True
            frmBack.BringToFront()
            ' DoEvents lets the backdrop paint before the banner is raised over it.
            My.Application.DoEvents()
            frmBack.TopMost = True
            frmBack.Refresh()

            Me.BringToFront()
            Me.TopMost = True
            Me.BringToFront()
            Me.Refresh()

            frmBack.Enabled = False
            My.Application.DoEvents()

            Me.BringToFront()

            ' Disabling and re-enabling the timer restarts its countdown, so each new message gets
            ' the full cfgTimerInterval before fading; a message that arrives 4 s into a 5 s
            ' display stays 5 s more.
            Timer1.Enabled = False
            Me.Timer1.Interval = Me.cfgTimerInterval
            Timer1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the same display steps as ShowText without changing text or colour; used from the tray
    ''' to show the banner again. It does not switch threads, so it must run on the UI thread.
    ''' </summary>
    Public Sub ShowForm()


        frmBack.Enabled = True
        frmBack.Opacity = cfgBackOpacity

        Me.Opacity = 1
        Me.Visible = True
        frmBack.Visible = True
        frmBack.BringToFront()
        My.Application.DoEvents()
        frmBack.TopMost = True
        frmBack.Refresh()

        Me.BringToFront()
        Me.TopMost = True
        Me.BringToFront()
        Me.Refresh()

        frmBack.Enabled = False
        My.Application.DoEvents()
        Me.BringToFront()

        Timer1.Enabled = False
        Me.Timer1.Interval = Me.cfgTimerInterval
        Timer1.Enabled = True
    End Sub
    Public Delegate Sub ShowTextDelegate(ByVal T As TextPlus)

    Public Delegate Sub FadeOutDelegate(ByVal i As Integer)
    ''' <summary>
    ''' Fades banner and backdrop together over 101 steps of 10 ms, about one second, on the UI
    ''' thread, which is blocked meanwhile. At cnt=50 the banner is at 0.5 opacity and the backdrop
    ''' at half of cfgBackOpacity, 0.2 with the default 0.4. Both end hidden and no longer topmost.
    ''' </summary>
    Public Sub FadeOut(ByVal i As Integer)
        If Me.InvokeRequired Then
            ' I'm not in the correct thread


            Dim Params(0) As Object
            Params(0) = i

            Dim d As New FadeOutDelegate(AddressOf FadeOut)

            ' The valid method I'm going to run
            Me.Invoke(d, Params)
        Else


            Dim cnt As Integer = 100
            Do
                System.Threading.Thread.Sleep(10)
                frmBack.Opacity = cfgBackOpacity * cnt / 100
                Me.Opacity = cnt / 100
                cnt += -1
            Loop Until cnt < 0
            frmBack.TopMost = False
            Me.TopMost = False
            frmBack.Visible = False
            Me.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Drag state: a left press sets drag, and mousex/mousey hold the cursor offset from the form's
    ''' top-left corner.
    ''' </summary>
    Public drag As Boolean = False
    Public mousex As Integer = 0
    Public mousey As Integer = 0

    ''' <summary>
    ''' True while the cursor is over the banner; it holds off the fade and the restacking on focus.
    ''' </summary>
    Public MouseInside As Boolean = False

    Private Const HWND_TOPMOST As Integer = -1
    Private Const HWND_NOTOPMOST As Integer = -2
    Private Const SWP_NOSIZE As Integer = 1
    Private Const SWP_NOMOVE As Integer = 2

    ''' <summary>
    ''' When focus arrives while the cursor is outside the banner, the backdrop is put back behind
    ''' it, using the same enable, raise, disable order as ShowText.
    ''' </summary>
    Private Sub frmMiniT_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        If MouseInside = False Then
            frmBack.Enabled = True
            frmBack.BringToFront()
            Me.BringToFront()
            frmBack.Enabled = False
            Me.BringToFront()
        End If
    End Sub


    ''' <summary>
    ''' Startup order matters: settings are loaded first, a .cfg file may override them, and only
    ''' then are the UDP ports opened and the backdrop sized to the banner, so both use the final
    ''' values.
    ''' </summary>
    Private Sub frmMiniT_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        'Array füllen
        TCgeraet(0) = New TETRAgeraetClass
        TCgeraet(1) = New TETRAgeraetClass
        TCgeraet(2) = New TETRAgeraetClass
        TCgeraet(3) = New TETRAgeraetClass
        TCgeraet(4) = New TETRAgeraetClass
        TCgeraet(5) = New TETRAgeraetClass
        TCgeraet(6) = New TETRAgeraetClass
        TCgeraet(7) = New TETRAgeraetClass
        TCgeraet(8) = New TETRAgeraetClass

        ' The form, label and colour bar all take TranspColor, so only the text and the colour set
        ' for each message are visible.
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)

        Me.BackColor = TranspColor
        Me.TransparencyKey = TranspColor

        Me.lbl1.BackColor = TranspColor
        Me.pbColor.BackColor = TranspColor

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

        ' Upgrade brings over settings saved by an earlier build of the application; the flag is
        ' cleared and saved so this happens only once.
        If My.Settings.CallSettingsUpgrade Then
            My.Settings.Upgrade()
            My.Settings.CallSettingsUpgrade = False
            My.Settings.Save()
        End If

        notifyIcon1 = New NotifyIcon(Me.components)
        notifyIcon1.Icon = My.Resources.MTP850


        notifyIcon1.Text = "miniTETRAinfo"
        notifyIcon1.Visible = True
        notifyIcon1.ContextMenuStrip = mnuTray

        SettingsLoad()
        ' A command line is treated as a config file path only when it contains ".cfg", in upper
        ' or lower case.
        If My.Settings.IgnoreConfigFile = False Then

            If Command().Trim <> "" Then 'eine Kommandozeilen-Option wurde angegeben - CFG-Datei? 
                If Command().ToLower.Contains(".cfg") Then
                    LoadConfig(Command().Trim)
                End If
            End If

        End If
        My.Application.DoEvents()
        If UDPPort > 1 Then UDPstart(UDPPort)
        If UDPPort2 > 1 Then UDPstart2(UDPPort2)


        ' The backdrop takes its colour and opacity from the settings, is shown without a border
        ' and placed exactly over the banner; Move, Resize and SizeChanged keep it there.
        frmBack.BackColor = cfgBackColor
        frmBack.FormBorderStyle = Me.FormBorderStyle
        frmBack.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        frmBack.Show()
        frmBack.Opacity = cfgBackOpacity
        frmBack.Bounds = Me.Bounds
        frmBack.BringToFront()
        Me.BringToFront()
        frmBack.Enabled = False
        My.Application.DoEvents()
        Me.BringToFront()

        ' A start-up notice in blue goes through the normal display path, so the banner appears
        ' once and then fades.
        Dim TP As New TextPlus
        TP.Text = "TETRAcontrol® - (c) " & Now.ToString("yyyy") & " Example Corp"
        TP.pbColor = Color.Blue

        ShowText(TP)

    End Sub

    ''' <summary>
    ''' Settings are saved on every close; a failure while saving does not stop the close.
    ''' </summary>
    Private Sub frmMiniT_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            SettingsSave()
            My.Application.DoEvents()
        Catch ex As Exception
        End Try
        ' The tray icon is removed here, before the End of Ctrl+Q and "Beenden". This meets a Mono
        ' fault: an icon left to the finalizer at exit can hang the program in its X11 removal.
        notifyIcon1.Dispose()
    End Sub

    ''' <summary>
    ''' Copies My.Settings into the form and its cfg fields. A stored location with X = -1 is
    ''' treated as never saved, so the current location is stored instead.
    ''' </summary>
    Sub SettingsLoad()

        Me.Height = My.Settings.FormHeight
        Me.Width = My.Settings.FormWidth
        If My.Settings.FormLocation.X = -1 Then
            My.Settings.FormLocation = Me.Location
        Else
            Me.Location = My.Settings.FormLocation
        End If
        cfgBackColor = My.Settings.BackColor
        cfgBackOpacity = My.Settings.BackOpacity
        cfgTimerInterval = My.Settings.TimerInterval
        cfgForeColor = My.Settings.ForeColor
        cfgForeFont = My.Settings.ForeFont

        Me.lbl1.ForeColor = cfgForeColor
        Me.lbl1.Font = cfgForeFont

        UDPPort = My.Settings.UDPPort1
        UDPPort2 = My.Settings.UDPPort2
        UDPPort3 = My.Settings.UDPPort3
        UDPPort4 = My.Settings.UDPPort4
        TCServer = My.Settings.TCServer
        TCPort = My.Settings.TCPort
        TCUserkey = My.Settings.TCUserKey
    End Sub

    ''' <summary>
    ''' Reverse of SettingsLoad: saves size, position, appearance, ports and upstream server.
    ''' </summary>
    Public Sub SettingsSave()
        My.Settings.FormHeight = Me.Height
        My.Settings.FormWidth = Me.Width
        My.Settings.FormLocation = Me.Location
        My.Settings.BackColor = cfgBackColor
        My.Settings.BackOpacity = cfgBackOpacity
        My.Settings.TimerInterval = cfgTimerInterval
        My.Settings.ForeFont = cfgForeFont
        My.Settings.ForeColor = cfgForeColor
        My.Settings.UDPPort1 = UDPPort
        My.Settings.UDPPort2 = UDPPort2
        My.Settings.UDPPort3 = UDPPort3
        My.Settings.UDPPort4 = UDPPort4
        My.Settings.TCServer = TCServer
        My.Settings.TCPort = TCPort
        My.Settings.TCUserKey = TCUserkey
        My.Settings.Save()
    End Sub


    ''' <summary>
    ''' Writes the current settings as key=value lines, to TETRAinfo.cfg when no name is given.
    ''' Opacity is saved as a whole percentage (0.4 becomes 40), colours as signed ARGB integers
    ''' (opaque black is -16777216), and font size with a period as decimal sign, such as 12.5. Any
    ''' write error is swallowed, which can leave a partial file.
    ''' </summary>
    Public Sub SaveConfig(ByVal Filename As String)
        If Filename = "" Then Filename = "TETRAinfo.cfg"
        Try
            Dim f As New System.IO.StreamWriter(Filename, False, System.Text.Encoding.Default)
            f.WriteLine("TETRAinfo Konfigurationsdatei - gespeichert am " & Now.ToString("dd.MM.yyyy HH:mm:ss"))
            f.WriteLine("---------------")

            f.WriteLine("TimerInterval=" & cfgTimerInterval.ToString.Trim)
            f.WriteLine("BackOpacity=" & CInt(cfgBackOpacity * 100).ToString.Trim)
            f.WriteLine("BackColor=" & cfgBackColor.ToArgb.ToString.Trim)
            f.WriteLine("ForeFontName=" & cfgForeFont.Name)
            f.WriteLine("ForeFontSize=" & cfgForeFont.Size.ToString(System.Globalization.CultureInfo.InvariantCulture))
            f.WriteLine("ForeFontStyle=" & CInt(cfgForeFont.Style).ToString)
            f.WriteLine("ForeColor=" & cfgForeColor.ToArgb.ToString.Trim)
            f.WriteLine("FormLocationX=" & Me.Location.X.ToString)
            f.WriteLine("FormLocationY=" & Me.Location.Y.ToString)
            f.WriteLine("FormWidth=" & Me.Width.ToString)
            f.WriteLine("FormHeight=" & Me.Height.ToString)

            f.WriteLine("UDPPort1=" & UDPPort.ToString)
            f.WriteLine("UDPPort2=" & UDPPort2.ToString)

            f.WriteLine("TCServer=" & TCServer.Trim)
            f.WriteLine("TCPort=" & TCPort.ToString)
            f.WriteLine("TCUserKey=" & TCUserkey.Trim)

            f.WriteLine("Key1Text=" & My.Settings.Key1Text)
            f.WriteLine("Key1Color=" & My.Settings.Key1Color.ToArgb.ToString)
            f.WriteLine("Key2Text=" & My.Settings.Key2Text)
            f.WriteLine("Key2Color=" & My.Settings.Key2Color.ToArgb.ToString)
            f.WriteLine("Key3Text=" & My.Settings.Key3Text)
            f.WriteLine("Key3Color=" & My.Settings.Key3Color.ToArgb.ToString)
            f.WriteLine("Key4Text=" & My.Settings.Key4Text)
            f.WriteLine("Key4Color=" & My.Settings.Key4Color.ToArgb.ToString)

            If My.Settings.ShowGSSIname Then f.WriteLine("ShowGSSIName=1") Else f.WriteLine("ShowGSSIName=0")
            ' Always written as 0, so a file saved here never turns config loading off.
            f.WriteLine("IgnoreConfigFile=0")

            f.Close()
            f.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the key=value lines written by SaveConfig, matching keys in any case. Lines of 6
    ''' characters or fewer, lines without "=" and unknown keys are skipped. Each line has its own
    ''' catch, so a bad value loses only that line; a missing file changes nothing.
    ''' </summary>
    Public Sub LoadConfig(ByVal Filename As String)
        If Filename = "" Then Filename = "TETRAinfo.cfg"
        Dim s As System.IO.StreamReader
        Dim line As String

        ' Font parts are gathered across lines and combined once after the loop, since the font
        ' needs name, size and style together.
        Dim cfgForeFontName As String = ""
        Dim cfgForeFontSize As Single = 0
        Dim cfgForeFontStyle As Integer = 0

        Try
            s = New System.IO.StreamReader(Filename, System.Text.Encoding.Default)

            While s.EndOfStream = False
                line = s.ReadLine
                If line.Length > 6 And line.Contains("=") Then
                    Dim parts() As String
                    parts = Split(line, "=")
                    If UBound(parts) >= 1 Then
                        Try
                            If parts(0).ToLower = "timerinterval" Then cfgTimerInterval = CInt(Val(parts(1)))
                            ' Val reads a leading number with a period as decimal sign whatever
                            ' the culture; BackOpacity=40 gives 0.4.
                            If parts(0).ToLower = "backopacity" Then cfgBackOpacity = Val(parts(1)) / 100
                            If parts(0).ToLower = "backcolor" Then cfgBackColor = Color.FromArgb(CInt(Val(parts(1))))
                            If parts(0).ToLower = "forefontname" Then cfgForeFontName = parts(1).Trim
                            If parts(0).ToLower = "forefontsize" Then cfgForeFontSize = Val(parts(1))
                            If parts(0).ToLower = "forefontstyle" Then cfgForeFontStyle = CInt(Val(parts(1)))
                            If parts(0).ToLower = "forecolor" Then cfgForeColor = Color.FromArgb(CInt(Val(parts(1))))
                            If parts(0).ToLower = "formlocationx" Then Me.Left = CInt(Val(parts(1)))
                            If parts(0).ToLower = "formlocationy" Then Me.Top = CInt(Val(parts(1)))
                            If parts(0).ToLower = "formwidth" Then Me.Width = CInt(Val(parts(1)))
                            If parts(0).ToLower = "formheight" Then Me.Height = CInt(Val(parts(1)))

                            If parts(0).ToLower = "udpport1" Then UDPPort = CInt(Val(parts(1)))
                            If parts(0).ToLower = "udpport2" Then UDPPort2 = CInt(Val(parts(1)))

                            If parts(0).ToLower = "tcport" Then TCPort = CInt(Val(parts(1)))
                            If parts(0).ToLower = "tcserver" Then TCServer = parts(1)
                            If parts(0).ToLower = "tcuserkey" Then TCUserkey = parts(1)

                            If parts(0).ToLower = "key1text" Then My.Settings.Key1Text = parts(1)
                            If parts(0).ToLower = "key1color" Then My.Settings.Key1Color = Color.FromArgb(CInt(Val(parts(1))))
                            If parts(0).ToLower = "key2text" Then My.Settings.Key2Text = parts(1)
                            If parts(0).ToLower = "key2color" Then My.Settings.Key2Color = Color.FromArgb(CInt(Val(parts(1))))
                            If parts(0).ToLower = "key3text" Then My.Settings.Key3Text = parts(1)
                            If parts(0).ToLower = "key3color" Then My.Settings.Key3Color = Color.FromArgb(CInt(Val(parts(1))))
                            If parts(0).ToLower = "key4text" Then My.Settings.Key4Text = parts(1)
                            If parts(0).ToLower = "key4color" Then My.Settings.Key4Color = Color.FromArgb(CInt(Val(parts(1))))

                            ' Only a value of 1 sets this; once true, Load ignores command-line
                            ' config files on later starts.
                            If parts(0).ToLower = "ignoreconfigfile" AndAlso Val(parts(1)) = 1 Then My.Settings.IgnoreConfigFile = True

                            If parts(0).ToLower = "showgssiname" Then
                                If Val(parts(1)) = 1 Then My.Settings.ShowGSSIname = True Else My.Settings.ShowGSSIname = False
                            End If

                        Catch ex As Exception
                        End Try
                    End If
                End If
            End While
            s.Close()
            ' The font is rebuilt only when a name and a size above 1 were read; otherwise the
            ' current font stays.
            If cfgForeFontName <> "" AndAlso cfgForeFontSize > 1 Then
                cfgForeFont = New System.Drawing.Font(cfgForeFontName, cfgForeFontSize, CType(cfgForeFontStyle, FontStyle))
                lbl1.ForeColor = cfgForeColor
                lbl1.Font = cfgForeFont
            End If
        Catch ex1 As System.IO.FileNotFoundException
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The backdrop follows every move and size change so it stays exactly behind the banner.
    ''' </summary>
    Private Sub frmMiniT_Move(sender As Object, e As EventArgs) Handles Me.Move
        frmBack.Bounds = Me.Bounds
    End Sub

    Private Sub frmMiniT_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        frmBack.Bounds = Me.Bounds
    End Sub

    ''' <summary>
    ''' A left press starts a drag by storing the cursor offset; cursor X 500 with Left 400 gives
    ''' mousex 100. Any press also puts the backdrop back behind the banner.
    ''' </summary>
    Private Sub frmMiniT_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown, lbl1.MouseDown, pbColor.MouseDown
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            drag = True  ' set drag to true
            mousex = System.Windows.Forms.Cursor.Position.X - Me.Left
            mousey = System.Windows.Forms.Cursor.Position.Y - Me.Top
        End If

        frmBack.Enabled = True
        frmBack.BringToFront()
        My.Application.DoEvents()
        Me.BringToFront()
        frmBack.Enabled = False
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Keeps the stored offset: with mousex 100, cursor X 650 puts Left at 550.
    ''' </summary>
    Private Sub frmMiniT_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove, lbl1.MouseMove, pbColor.MouseMove
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left And drag = True Then
            Me.Top = System.Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = System.Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub frmMiniT_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp, lbl1.MouseUp, pbColor.MouseUp
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            drag = False
        End If
    End Sub
    ''' <summary>
    ''' Switches between a sizable frame, so the banner can be resized, and no border.
    ''' </summary>
    Private Sub frmMiniT_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Me.MouseDoubleClick, lbl1.DoubleClick
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Else
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        End If
    End Sub

    ''' <summary>
    ''' Every border change of the banner (frmConfig's Load and FormClosing, the double click) keeps
    ''' its size, and lays out its label and colour bar again, as Windows does. This meets a Mono
    ''' fault: there a form with ControlBox = False loses height each time its border style changes,
    ''' and setting the size back alone leaves its contents at the framed size.
    ''' </summary>
    Public Shadows Property FormBorderStyle As FormBorderStyle
        Get
            Return MyBase.FormBorderStyle
        End Get
        Set(ByVal value As FormBorderStyle)
            Dim s As Size = Me.Size
            MyBase.FormBorderStyle = value
            Me.Size = s
            Me.PerformLayout()
        End Set
    End Property

    Private Sub frmMiniT_Shown(sender As Object, e As EventArgs) Handles Me.Shown 'ganz beginn ses Programms
        frmBack.Enabled = True
        frmBack.BringToFront()
        Me.BringToFront()
        frmBack.Enabled = False
    End Sub

    Private Sub frmMiniT_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        frmBack.Bounds = Me.Bounds
    End Sub

    ''' <summary>
    ''' While the cursor is over the banner the fade timer is stopped; leaving re-enables it, which
    ''' starts a full interval again.
    ''' </summary>
    Private Sub frmMiniT_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, pbColor.MouseEnter, lbl1.MouseEnter

        MouseInside = True
        Me.Timer1.Enabled = False
    End Sub

    Private Sub frmMiniT_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, pbColor.MouseLeave, lbl1.MouseLeave

        MouseInside = False
        Me.Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' While the configuration form is visible, the banner is not faded.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If frmConfig.Visible = False Then
            FadeOut(1000)
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+K opens the configuration with the fade stopped; Ctrl+Q saves settings, closes the form
    ''' and ends the process.
    ''' </summary>
    Private Sub frmMiniT_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.K And e.Control = True Then 'Ctrl+K
            Timer1.Stop()
            frmConfig.Show()
        End If

        If e.KeyCode = Keys.Q And e.Control = True Then 'Ctrl+Q
            SettingsSave()
            Me.Close()
            End
        End If
    End Sub


    Private Sub notifyIcon1_DoubleClick(ByVal Sender As Object, _
        ByVal e As EventArgs) Handles notifyIcon1.DoubleClick, mniShow.Click
        ShowForm()
    End Sub


    Private Sub mniBeenden_Click(sender As Object, e As EventArgs) Handles mniBeenden.Click
        SettingsSave()
        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' Shows the banner and the configuration form, restoring the configuration form from minimized
    ''' and raising it.
    ''' </summary>
    Private Sub mniEinstellungen_Click(sender As Object, e As EventArgs) Handles mniEinstellungen.Click
        Timer1.Stop()
        ShowForm()
        frmConfig.Show()
        If frmConfig.WindowState = FormWindowState.Minimized Then frmConfig.WindowState = FormWindowState.Normal
        frmConfig.BringToFront()
    End Sub

#Region "TCP"

    Public Delegate Sub delRecDataTC(ByVal Data As String)
    ''' <summary>
    ''' Arrives on the client's thread and is re-invoked on the UI thread. The first read that holds
    ''' the handshake reply marks the WebSocket as started. Later reads are appended to the buffered
    ''' tail and split into frames, and each frame's text goes to ProcDataTETRAcontrol.
    ''' </summary>
    Private Sub RecDataTC(ByVal Data As String) Handles TCCl.ReceivedData

        If Me.InvokeRequired Then
            Dim d As New delRecDataTC(AddressOf RecDataTC)
            Me.Invoke(d, New Object() {Data})
        Else

            Data = RecDataOffenTCCl & Data
            RecDataOffenTCCl = ""
            TCClReceiveData = Now

            If Data.Contains("Sec-WebSocket-Accept:") Then
                TCCl.WebSocketStarted = True
            ElseIf TCCl.WebSocketStarted Then

                Dim Msg As WSSMsgClass
                Dim len1 As Integer = Data.Length
                ' A frame with Type -1 consumes nothing. The loop stops once a frame's length
                ' reaches the data left, so the remainder, which may be a partial frame, is kept
                ' for the next read.
                Do
                    Msg = New WSSMsgClass(Data)
                    len1 = Data.Length
                    If Msg.Type <> -1 Then
                        Data = Data.Substring(Msg.PacketLen)
                        ProcDataTETRAcontrol(Msg.Text)
                    End If

                Loop Until Msg.PacketLen >= len1

                RecDataOffenTCCl = Data


                ' A tail longer than 3200 characters is dropped so the buffer cannot grow without
                ' limit.
                If RecDataOffenTCCl.Length > 3200 Then RecDataOffenTCCl = ""
            End If

        End If
    End Sub

    Public Delegate Sub delClientDisConnectedTC(ByVal Why As String)
    ''' <summary>
    ''' On disconnect all nine radio slots are replaced, so banners no longer use colours from the
    ''' old link.
    ''' </summary>
    Private Sub ClientDisConnectedTC(ByVal Why As String) Handles TCCl.Disconnected
        If Me.InvokeRequired Then
            Dim d As New delClientDisConnectedTC(AddressOf ClientDisConnectedTC)
            Me.Invoke(d, New Object() {Why})
        Else
            TCgeraet(0) = New TETRAgeraetClass
            TCgeraet(1) = New TETRAgeraetClass
            TCgeraet(2) = New TETRAgeraetClass
            TCgeraet(3) = New TETRAgeraetClass
            TCgeraet(4) = New TETRAgeraetClass
            TCgeraet(5) = New TETRAgeraetClass
            TCgeraet(6) = New TETRAgeraetClass
            TCgeraet(7) = New TETRAgeraetClass
            TCgeraet(8) = New TETRAgeraetClass
        End If
    End Sub

    Public Delegate Sub delClientConnectedTC(ByVal IP As String, ByVal Port As Integer)
    ''' <summary>
    ''' Once connected, sends the WebSocket upgrade request for the live feed. RecDataTC waits for
    ''' the Sec-WebSocket-Accept line in the reply before it parses frames.
    ''' </summary>
    Private Sub ClientConnectedTC(ByVal IP As String, ByVal Port As Integer) Handles TCCl.Connected
        If Me.InvokeRequired Then
            Dim d As New delClientConnectedTC(AddressOf ClientConnectedTC)
            Me.Invoke(d, New Object() {IP, Port})
        Else

            Try
                Dim RequestUri As String = "/live.json?MaxAnz=1&MaxAlter=60"

                ' The User-Agent carries the application's major, minor and build numbers.
                Dim Anfrage As String = "GET " & RequestUri & " HTTP/1.1" & vbCrLf & _
                                        "User-Agent: TETRAinfo v" & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & "." & My.Application.Info.Version.Build.ToString & vbCrLf

                ' The user key is sent as a cookie only when one is set.
                If TCUserkey <> "" Then
                    Anfrage &= "Cookie: UserKey=" & TCUserkey & vbCrLf
                End If

                ' The empty line after the headers ends the HTTP request.
                Anfrage &= "Sec-WebSocket-Version: 13" & vbCrLf & _
                                        "Sec-WebSocket-Key: 9NjxsMu8zUgv+vz8QjJXaQ==" & vbCrLf & _
                                        "Connection: keep-alive, Upgrade" & vbCrLf & _
                                        "Upgrade: websocket" & vbCrLf & vbCrLf

                If TCCl.IsConnected Then
                    TCCl.SendData(Anfrage)
                    TCClSendData = Now
                End If


            Catch ex As Exception

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Parses the JSON text of one frame. A single object is wrapped in brackets so every payload
    ''' deserializes as an array. Each type marker is tested separately, so one text can feed
    ''' several handlers. Any parse error drops the whole frame.
    ''' </summary>
    Private Sub ProcDataTETRAcontrol(ByVal T As String)

        Try
            T = T.Trim
            If Not T.StartsWith("[") Then T = "[" & T & "]"

            ' Radio entries update the slot at their radioID; IDs outside 0 to 8 are ignored.
            If T.Contains("""type"":""radio"",") Then
                Dim jss As New System.Web.Script.Serialization.JavaScriptSerializer
                Dim WsData() As WSdev = jss.Deserialize(Of WSdev())(T)
                For i = LBound(WsData) To UBound(WsData)
                    Dim ii As Integer = WsData(i).radioID
                    If ii >= 0 And ii <= UBound(TCgeraet) Then
                        TCgeraet(ii).Idx = WsData(i).radioID
                        TCgeraet(ii).GSSI = WsData(i).GSSI
                        TCgeraet(ii).GSSIname = WsData(i).GSSIname
                        If WsData(i).enaHMD Then TCgeraet(ii).HomeDisplay = 1 Else TCgeraet(ii).HomeDisplay = 0
                        If WsData(i).enaLIP Then TCgeraet(ii).LIP = 1 Else TCgeraet(ii).LIP = 0
                        If WsData(i).enaSDSRC Then TCgeraet(ii).RC = 1 Else TCgeraet(ii).RC = 0
                        TCgeraet(ii).Mode = WsData(i).mode
                        TCgeraet(ii).Name = WsData(i).radioName
                        ' A "#RRGGBB" colour is parsed as hex and reduced by &H1000000, which sets
                        ' the alpha byte to FF: "#FF0000" gives 16711680, minus 16777216 is
                        ' -65536, which is opaque red.
                        If WsData(i).colForeground.Length = 7 Then
                            TCgeraet(ii).ForeColor = Color.FromArgb(Integer.Parse(WsData(i).colForeground.Replace("#", ""), System.Globalization.NumberStyles.HexNumber) - &H1000000)
                        End If
                        If WsData(i).colBackground.Length = 7 Then
                            TCgeraet(ii).BackColor = Color.FromArgb(Integer.Parse(WsData(i).colBackground.Replace("#", ""), System.Globalization.NumberStyles.HexNumber) - &H1000000)
                        End If
                        ' A radio reported as inactive gets a fresh slot, which drops its name and
                        ' colours.
                        If WsData(i).active < 1 Then
                            TCgeraet(ii) = New TETRAgeraetClass
                        End If
                    End If
                Next
            End If

            If T.Contains("""type"":""sds"",") Then
                Dim jss As New System.Web.Script.Serialization.JavaScriptSerializer
                Dim WsData() As WSsds = jss.Deserialize(Of WSsds())(T)
                ' When the first element is null, the list is skipped.
                If Not IsNothing(WsData(0)) Then
                    For i = LBound(WsData) To UBound(WsData)
                        WSReceiveSDS(WsData(i))
                    Next

                End If
            End If

            If T.Contains("""type"":""call"",") Then
                Dim jss As New System.Web.Script.Serialization.JavaScriptSerializer
                Dim WsData() As WScall = jss.Deserialize(Of WScall())(T)
                If Not IsNothing(WsData(0)) Then
                    For i = LBound(WsData) To UBound(WsData)
                        WSReceiveCall(WsData(i))
                    Next

                End If
            End If

            If T.Contains("""type"":""status"",") Then
                Dim jss As New System.Web.Script.Serialization.JavaScriptSerializer
                Dim WsData() As WSstatus = jss.Deserialize(Of WSstatus())(T)
                If Not IsNothing(WsData(0)) Then
                    For i = LBound(WsData) To UBound(WsData)
                        WSReceiveStatus(WsData(i))
                    Next

                End If
            End If


            If T.Contains("""type"":""pos"",") Then
                Dim jss As New System.Web.Script.Serialization.JavaScriptSerializer
                Dim WsData() As WSpos = jss.Deserialize(Of WSpos())(T)
                If Not IsNothing(WsData(0)) Then
                    For i = LBound(WsData) To UBound(WsData)
                    Next

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows who is speaking. When a call has an end time (a year after 2014) and its ID equals the
    ''' last one shown, it is skipped, so the end update of a call already shown does not pop up
    ''' again. Any other call update is shown and becomes the current ID.
    ''' </summary>
    Private Sub WSReceiveCall(ByVal CC As WScall)
        Try
            If CC.tsEnd.Year > 2014 Then
                If CC.ID = CurCallID Then Exit Sub
            End If
            CurCallID = CC.ID

            Dim Quelle As String = CC.srcName
            ' When no name was resolved (the name equals the SSI), an OPTA longer than 10
            ' characters is shown instead.
            If CC.srcName = CC.srcSSI AndAlso CC.srcOPTA.Length > 10 Then Quelle = CC.srcOPTA

            Dim TP As New TextPlus
            Me.notifyIcon1.Text = TrayText(CC.tsStart.ToLocalTime.ToString("HH:mm:ss") & " " & Quelle & " * SPRICHT")
            TP.Text = Quelle & " * SPRICHT"
            If My.Settings.ShowGSSIname Then TP.Text = Quelle & " * SPRICHT [" & CC.destName & "]"
            ' The colour bar takes the radio's backdrop colour; a radioID outside the array
            ' throws, and the catch then shows nothing.
            TP.pbColor = Me.TCgeraet(CC.radioID).BackColor

            Dim oldhandle As Long
            oldhandle = GetForegroundWindow()
            ShowText(TP)
            SetForegroundWindow(oldhandle)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows an SDS text with the sending radio's colour; any error drops the message.
    ''' </summary>
    Private Sub WSReceiveSDS(ByVal CC As WSsds)
        Try
            Dim TP As New TextPlus
            Me.notifyIcon1.Text = TrayText(CC.ts.ToLocalTime.ToString("HH:mm:ss") & " " & CC.srcName & " * " & CC.text)
            TP.Text = CC.srcName & " * SDS: " & CC.text

            TP.pbColor = Me.TCgeraet(CC.radioID).BackColor

            Dim oldhandle As Long
            oldhandle = GetForegroundWindow()
            ShowText(TP)
            SetForegroundWindow(oldhandle)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows a status message with its text, the same way as WSReceiveSDS.
    ''' </summary>
    Private Sub WSReceiveStatus(ByVal CC As WSstatus)
        Try
            Dim TP As New TextPlus
            Me.notifyIcon1.Text = TrayText(CC.ts.ToLocalTime.ToString("HH:mm:ss") & " " & CC.srcName & " * Status: " & CC.statusText)
            TP.Text = CC.srcName & " * Status: " & CC.statusText

            TP.pbColor = Me.TCgeraet(CC.radioID).BackColor

            Dim oldhandle As Long
            oldhandle = GetForegroundWindow()
            ShowText(TP)
            SetForegroundWindow(oldhandle)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Erzeugt ein WebSocket-Ping-Paket mit dem angegebenen Text.
    ''' </summary>
    ''' <param name="message">Der Text, der im Ping mitgeschickt werden soll (max. 100 Zeichen)</param>
    Public Function WSSencodePing(ByVal message As String) As Byte()

        ' At 100 characters or fewer, ASCII text stays under 126 bytes, the largest length that
        ' fits in the single length byte of a frame.
        If message.Length > 100 Then message = message.Substring(0, 100)

        Dim ByteMessage As Byte() = Encoding.UTF8.GetBytes(message)

        ' erstes Byte = FIN-Flag + Opcode 9 (Ping), zweites Byte = Laenge ohne Maske

        Dim response As Byte() = New Byte(ByteMessage.Length + 1) {}
        ' 137 is &H89: the FIN bit &H80 plus opcode 9. For "TETRAinfo" the frame is 11 bytes,
        ' unmasked: 137, 9 and the nine text bytes.
        response(0) = 137

        response(1) = CByte(ByteMessage.Length)


        For i As Integer = 0 To ByteMessage.Length - 1
            response(i + 2) = ByteMessage(i)
        Next

        Return response
    End Function

    ''' <summary>
    ''' Keeps the upstream link alive when a server and port are set. If there is no client object,
    ''' one is created, and a later tick may connect it. A closed link is reconnected at most once
    ''' every 60 seconds. An open link gets a ping after 115 s without data, at most once per 55 s
    ''' without sending. After 600 s without data the link is dropped and the client set to Nothing,
    ''' so a fresh one is created.
    ''' </summary>
    Private Sub TimerUpstreamConn_Tick(sender As System.Object, e As System.EventArgs) Handles TimerUpstreamConn.Tick
        Try

            If TCServer <> "" And TCPort > 0 Then
                If TCCl Is Nothing Then 'ErneuerungsConnection
                    TCCl = New TCPClientVELROTEC
                Else
                    If TCCl.IsConnected = False Then
                        If Now.Subtract(TCClConnectionStart).TotalSeconds > 60 Then
                            TCClConnectionStart = Now
                            TCCl.Connect(TCServer, TCPort)
                        End If
                    Else
                        If Now.Subtract(TCClReceiveData).TotalSeconds > 115 And Now.Subtract(TCClSendData).TotalSeconds > 55 Then
                            TCCl.SendDataByte(WSSencodePing("TETRAinfo"))
                            TCClSendData = Now
                        End If

                        If Now.Subtract(TCClReceiveData).TotalSeconds > 600 Then
                            TCCl.Disconnect() 'manuell Disconnect
                            My.Application.DoEvents()
                            TCCl = Nothing
                        End If
                    End If


                End If
            End If

        Catch ex As Exception
        End Try

    End Sub
#End Region
End Class
