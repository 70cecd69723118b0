Imports System.Text.RegularExpressions
Imports TETRAinfo.My

Public Class UdpTests
    Private Shared Function Datagram(ByVal group As String, ByVal source As String, ByVal text As String) As String
        ' Each datagram is "1" followed by the serialized record, which always names the device
        ' "MTP".
        Return "1" & New TETRAnetlite With {.GSSIname = group, .Geraet = "MTP", .SrcISSIname = source, .Text = text}.Serialize
    End Function

    Private Shared Function BannerOn(ByVal port1 As Integer, Optional ByVal port2 As Integer = 0) As frmMiniT
        ' The ports are set only for this start and restored to 12121 and 0 afterwards. The test
        ' relies on the banner keeping the ports it read at start.
        Settings().UDPPort1 = port1
        Settings().UDPPort2 = port2
        Dim b As frmMiniT = StartBanner()
        Settings().UDPPort1 = 12121
        Settings().UDPPort2 = 0
        Return b
    End Function

    <Fact>
    Sub DatagramsOnEitherPortRaiseTheBannerWithTrayText()
        Dim p1 As Integer = FreeUdpPort(), p2 As Integer = FreeUdpPort()
        Dim b As frmMiniT = BannerOn(p1, p2)
        ' Fading the banner out first means the datagram must bring it back.
        Ui.Run(Sub() b.FadeOut(1000))
        SendUdp(p1, Datagram("Gruppe A", "Wagen 1", "Hallo"))
        ShowsText(b, "Wagen 1 * Hallo")
        Ui.Run(Sub()
                   Assert.True(b.Visible)
                   Assert.True(b.Timer1.Enabled)
                   ' The tray text is the time as hh:mm:ss followed by the banner text.
                   Assert.Matches("^\d\d:\d\d:\d\d Wagen 1 \* Hallo$", b.notifyIcon1.Text)
               End Sub)
        SendUdp(p2, Datagram("Gruppe A", "Wagen 2", "Zwei"))
        ShowsText(b, "Wagen 2 * Zwei")
        SendUdp(p1, Datagram("Gruppe A", "Wagen 3", New String("x"c, 80)))
        Assert.True(WaitFor(Function() b.lbl1.Text.StartsWith("Wagen 3 * ")))
        ' An 80-character text leaves the tray text cut to 63 characters.
        Assert.Equal(63, Ui.Run(Function() b.notifyIcon1.Text.Length))
    End Sub

    <Fact>
    Sub OtherDatagramsAndGpsTextsShowNothingAndTheListenerGoesOn()
        Dim p1 As Integer = FreeUdpPort()
        Dim b As frmMiniT = BannerOn(p1)
        Dim before As String = Ui.Run(Function() b.lbl1.Text)
        ' Replacing "1X" with "2X" gives a datagram that must leave the banner text unchanged.
        SendUdp(p1, Datagram("Gruppe A", "Wagen 1", "Hallo").Replace("1X", "2X"))
        ' A text starting "SDS: GPS:" is not shown either.
        SendUdp(p1, Datagram("Gruppe A", "Wagen 1", "SDS: GPS: 52.1,13.4"))
        Threading.Thread.Sleep(500)
        Assert.Equal(before, Ui.Run(Function() b.lbl1.Text))
        ' A valid datagram after the ignored ones is still shown, so the listener kept running.
        SendUdp(p1, Datagram("Gruppe A", "Wagen 4", "Danach"))
        ShowsText(b, "Wagen 4 * Danach")
    End Sub

    <Fact>
    Sub LowestMatchingKeyColoursTheBarAndTheGroupNameIsAddedWhenSet()
        Dim s As MySettings = Settings()
        s.Key1Text = "Gruppe A" : s.Key1Color = Color.Red
        s.Key2Text = "Gruppe" : s.Key2Color = Color.Green
        s.Key3Text = "B" : s.Key3Color = Color.Blue
        ' Key 4 is empty and must match nothing; if it did, "Andere" would turn the bar yellow.
        s.Key4Text = "" : s.Key4Color = Color.Yellow
        Dim p1 As Integer = FreeUdpPort()
        Dim b As frmMiniT = BannerOn(p1)
        Try
            SendUdp(p1, Datagram("Gruppe A", "Wagen 1", "Eins"))
            ShowsText(b, "Wagen 1 * Eins")
            Assert.Equal(Color.Red.ToArgb, Ui.Run(Function() b.pbColor.BackColor.ToArgb))
            ' "Gruppe B" contains both Key2 "Gruppe" and Key3 "B"; the lower-numbered Key2 wins,
            ' so the bar is green.
            SendUdp(p1, Datagram("Gruppe B", "Wagen 1", "Zwei"))
            ShowsText(b, "Wagen 1 * Zwei")
            Assert.Equal(Color.Green.ToArgb, Ui.Run(Function() b.pbColor.BackColor.ToArgb))
            ' No key matches "Andere", so the bar gets the banner's transparent colour.
            SendUdp(p1, Datagram("Andere", "Wagen 1", "Drei"))
            ShowsText(b, "Wagen 1 * Drei")
            Assert.Equal(b.TranspColor.ToArgb, Ui.Run(Function() b.pbColor.BackColor.ToArgb))
            s.ShowGSSIname = True
            SendUdp(p1, Datagram("Gruppe A", "Wagen 1", "Vier"))
            ShowsText(b, "Wagen 1 * Vier [Gruppe A]")
        Finally
            ' The keys and the group-name switch are cleared even on failure, since the settings
            ' are shared by the tests.
            s.Key1Text = "" : s.Key2Text = "" : s.Key3Text = ""
            s.ShowGSSIname = False
        End Try
    End Sub

    <Fact>
    Sub TETRAnetliteRoundTripsAndShortInputKeepsTheOtherFields()
        Dim t As New TETRAnetlite With {.ID = "7", .GSSIname = "G", .Geraet = "MTP", .SrcISSIname = "S", .Text = "T"}
        Dim r As New TETRAnetlite
        r.Deserialize = t.Serialize
        Assert.Equal(t.Serialize, r.Serialize)
        ' ChrW(30) separates the fields. Input with two fields sets only ID and GSSIname, and the
        ' other three keep their values.
        r.Deserialize = "8" & ChrW(30) & "G2"
        Assert.Equal({"8", "G2", "MTP", "S", "T"}, {r.ID, r.GSSIname, r.Geraet, r.SrcISSIname, r.Text})
        ' Input without a separator leaves ID as it was.
        r.Deserialize = "no separator"
        Assert.Equal("8", r.ID)
    End Sub
End Class
