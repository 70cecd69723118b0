Imports TETRAinfo.My

Public Class ConfigDialogTests
    <Fact>
    Sub CtrlKOpensWithCurrentValuesPreviewsOnBackingAndCancelPutsItBack()
        ' The default 600000 ms timer keeps the banner from fading during the test.
        Dim b As frmMiniT = StartBanner()
        Ui.Run(Sub()
                   Dim back As frmBack = MyProject.Forms.frmBack
                   ' Ctrl+K opens frmConfig.
                   Key(b, Keys.Control Or Keys.K)
                   Dim c As frmConfig = MyProject.Forms.frmConfig
                   Assert.True(c.Visible)
                   Assert.Equal(CInt(b.cfgBackColor.B), c.trkBlue.Value)
                   ' The transparency slider is 100 minus opacity in percent, so opacity 0.8 shows
                   ' as 20.
                   Assert.Equal(100 - CInt(b.cfgBackOpacity * 100), c.trkTransp.Value)
                   ' The timer interval is shown in whole seconds by integer division: 600000 ms
                   ' becomes "600".
                   Assert.Equal((b.cfgTimerInterval \ 1000).ToString, c.txtTimerSek.Text)
                   Assert.Equal(b.UDPPort.ToString, c.txtPort1.Text)
                   c.trkRed.Value = 200
                   c.trkTransp.Value = 30
                   ' Moving a slider previews on the backing window at once, with only red
                   ' replaced.
                   Assert.Equal(Color.FromArgb(200, b.cfgBackColor.G, b.cfgBackColor.B).ToArgb, back.BackColor.ToArgb)
                   ' A transparency of 30 previews as opacity 1 - 0.30 = 0.7.
                   Assert.Equal(0.7, back.Opacity, 2)
                   c.btnCancel.PerformClick()
                   Assert.False(c.Visible)
                   ' Cancel puts the backing window back to the banner's stored colour and
                   ' opacity.
                   Assert.Equal(b.cfgBackColor.ToArgb, back.BackColor.ToArgb)
                   Assert.Equal(b.cfgBackOpacity, back.Opacity, 2)
               End Sub)
    End Sub

    <Fact>
    Sub TrayMenuOpensItAndSaveAppliesValuesWithinLimitsAndStartsTheNewListener()
        ' The free port is for the second listener, so the new listener can be reached after Save.
        Dim port As Integer = FreeUdpPort()
        Dim b As frmMiniT = StartBanner()
        Ui.Run(Sub()
                   b.mniEinstellungen.PerformClick()
                   Dim c As frmConfig = MyProject.Forms.frmConfig
                   Assert.True(c.Visible)
                   c.trkRed.Value = 200
                   c.trkTransp.Value = 30
                   ' A timer of 0 seconds is raised to the 10 s lower limit, giving 10000 ms
                   ' below.
                   c.txtTimerSek.Text = "0"
                   ' 70000 is above the highest UDP port, 65535, so port 1 ends up as 0.
                   c.txtPort1.Text = "70000"
                   c.txtPort2.Text = port.ToString
                   c.btnSave.PerformClick()
                   Assert.False(c.Visible)
                   Assert.Equal(200, CInt(b.cfgBackColor.R))
                   Assert.Equal(0.7, b.cfgBackOpacity, 2)
                   Assert.Equal(10000, b.cfgTimerInterval)
                   Assert.Equal(0, b.UDPPort)
                   Assert.Equal(port, b.UDPPort2)
               End Sub)
        ' A datagram on the new second port can only be shown if Save started a listener there.
        SendUdp(port, "1" & New TETRAnetlite With {.SrcISSIname = "Wagen 2", .Text = "Neu"}.Serialize)
        ShowsText(b, "Wagen 2 * Neu")
    End Sub

    <Fact>
    Sub BorderTogglesOfDialogAndDoubleClickKeepTheBannerSize()
        Dim b As frmMiniT = StartBanner()
        Ui.Run(Sub()
                   Dim size As Size = b.Size, label As Size = b.lbl1.Size, bar As Size = b.pbColor.Size
                   ' Each close path runs twice, alternating, so any size drift from repeated
                   ' border toggles would add up.
                   For Each close As String In {"Cancel", "Save", "Cancel", "Save"}
                       Key(b, Keys.Control Or Keys.K)
                       Dim c As frmConfig = MyProject.Forms.frmConfig
                       ' The banner gets a sizable border only while the dialog is open, and loses
                       ' it again on either close.
                       Assert.Equal(FormBorderStyle.SizableToolWindow, b.FormBorderStyle)
                       If close = "Save" Then c.btnSave.PerformClick() Else c.btnCancel.PerformClick()
                       Assert.Equal(FormBorderStyle.None, b.FormBorderStyle)
                       Assert.Equal(size, b.Size)
                       Assert.Equal(label, b.lbl1.Size)
                       Assert.Equal(bar, b.pbColor.Size)
                   Next
                   For i As Integer = 1 To 2
                       ' Two double-clicks are sent, and after each one the banner size must be
                       ' unchanged.
                       GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(b, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
                       Assert.Equal(size, b.Size)
                   Next
                   Assert.Equal(label, b.lbl1.Size)
                   Assert.Equal(bar, b.pbColor.Size)
                   b.SettingsSave()
                   ' The saved height is the banner's height, not a height that includes a border.
                   Assert.Equal(size.Height, Settings().FormHeight)
               End Sub)
    End Sub
End Class
