Imports System.Reflection

Module Banner
    ''' <summary>A key press as the form's KeyDown handlers see it.</summary>
    Sub Key(ByVal f As Form, ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(k)})
    End Sub

    ''' <summary>
    ''' Drops the program's default forms and shows a new banner, which runs its Load as at start.
    ''' </summary>
    Function StartBanner(Optional ByVal TimerInterval As Integer = 600000) As frmMiniT
        Settings().TimerInterval = TimerInterval
        Return Run(Function()
                       TETRAinfo.My.MyProject.Forms.frmConfig = Nothing
                       TETRAinfo.My.MyProject.Forms.frmMiniT = Nothing
                       TETRAinfo.My.MyProject.Forms.frmBack = Nothing
                       TETRAinfo.My.MyProject.Forms.frmMiniT.Show()
                       Return TETRAinfo.My.MyProject.Forms.frmMiniT
                   End Function)
    End Function

    ''' <summary>
    ''' The program's settings. Its first start runs Settings.Upgrade, which reloads them, so that
    ''' start is made before a test changes any.
    ''' </summary>
    Function Settings() As TETRAinfo.My.MySettings
        If TETRAinfo.My.MySettings.Default.CallSettingsUpgrade Then Run(Sub() TETRAinfo.My.MyProject.Forms.frmMiniT.Show())
        Return TETRAinfo.My.MySettings.Default
    End Function

    ''' <summary>Waits until the banner shows the text; on time-out the assertion names both texts.</summary>
    Sub ShowsText(ByVal b As frmMiniT, ByVal expected As String)
        WaitFor(Function() b.lbl1.Text = expected)
        Assert.Equal(expected, Ui.Run(Function() b.lbl1.Text))
    End Sub
End Module

Module Udp
    Function FreeUdpPort() As Integer
        Dim u As New System.Net.Sockets.UdpClient(0)
        FreeUdpPort = CType(u.Client.LocalEndPoint, System.Net.IPEndPoint).Port
        u.Close()
    End Function

    Sub SendUdp(ByVal port As Integer, ByVal message As String)
        Using u As New System.Net.Sockets.UdpClient
            Dim b() As Byte = System.Text.Encoding.UTF8.GetBytes(message)
            u.Send(b, b.Length, "127.0.0.1", port)
        End Using
    End Sub
End Module
