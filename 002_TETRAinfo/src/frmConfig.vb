Public Class frmConfig

    '-- Im Formular für die Hintergrundfarbe der aktuellen Zeile
    Dim lcfgForeColor As System.Drawing.Color = Color.FromArgb(255, 255, 255)
    '-- Im Formular für die Font der aktuellen Zeile
    Dim lcfgForeFont As System.Drawing.Font
    '-- Funktions-Deklarationen -----


    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        '-- Hintergrundfarbe usw. setzen
        SetBackColor(True)

        '-- Timer pruefen und setzen
        If Val(txtTimerSek.Text) < 1 Or Val(txtTimerSek.Text) > 999 Then
            txtTimerSek.Text = 10
        End If
        ' Seconds are converted to milliseconds. Out-of-range input was reset to 10 above, so the
        ' interval is between 1000 and 999000.
        frmMiniT.cfgTimerInterval = Val(txtTimerSek.Text) * 1000
        frmMiniT.Timer1.Interval = frmMiniT.cfgTimerInterval

        '-- Vordergundfarbe usw. setzen
        frmMiniT.cfgForeColor = lblSchrift.ForeColor
        frmMiniT.cfgForeFont = lblSchrift.Font

        '-- UDP-Port setzen
        frmMiniT.UDPPort = Val(txtPort1.Text)
        ' Valid ports are 2 to 65534. Anything else, including a blank box (Val gives 0), is
        ' stored as 0 and no listener is started for it.
        If frmMiniT.UDPPort > 65534 Or frmMiniT.UDPPort < 2 Then
            frmMiniT.UDPPort = 0
        Else
            frmMiniT.UDPstart(frmMiniT.UDPPort)
        End If
        frmMiniT.UDPPort2 = Val(txtPort2.Text)
        If frmMiniT.UDPPort2 > 65534 Or frmMiniT.UDPPort2 < 2 Then
            frmMiniT.UDPPort2 = 0
        Else
            frmMiniT.UDPstart2(frmMiniT.UDPPort2)
        End If

        '-- TCP Server setzen
        frmMiniT.TCPort = Val(txtTCPort.Text)
        ' The relay port is only stored here. No connection is opened from this dialog.
        If frmMiniT.TCPort > 65534 Or frmMiniT.TCPort < 2 Then
            frmMiniT.TCPort = 0
        End If
        '-- Preuefe ob TCP-Server geaendert wurde, dann disconnect wenn vorher eine Verbindung bestand
        If (txtTCServer.Text.Trim <> frmMiniT.TCServer Or txtTCuserkey.Text.Trim <> frmMiniT.TCUserkey) AndAlso _
           Not IsNothing(frmMiniT.TCCl) AndAlso frmMiniT.TCCl.IsConnected Then
            frmMiniT.TCCl.Disconnect()
        End If
        frmMiniT.TCServer = txtTCServer.Text.Trim
        frmMiniT.TCUserkey = txtTCuserkey.Text.Trim

        '-- Marker setzten
        My.Settings.Key1Text = txtKey1.Text
        My.Settings.Key1Color = lblKey1.BackColor
        My.Settings.Key2Text = txtKey2.Text
        My.Settings.Key2Color = lblKey2.BackColor
        My.Settings.Key3Text = txtKey3.Text
        My.Settings.Key3Color = lblKey3.BackColor
        My.Settings.Key4Text = txtKey4.Text
        My.Settings.Key4Color = lblKey4.BackColor

        '-- Konfigurationsdatei ignorieren
        My.Settings.IgnoreConfigFile = chkIgnoreConfig.Checked

        '-- GSSI-Name anzeigen
        My.Settings.ShowGSSIname = chkGSSIname.Checked

        Me.Close()
    End Sub


    Private Sub trkRed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trkRed.ValueChanged
        lblRed.Text = trkRed.Value.ToString
        SetBackColor()
    End Sub
    Private Sub trkGreen_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trkGreen.ValueChanged
        lblGreen.Text = trkGreen.Value.ToString
        SetBackColor()
    End Sub
    Private Sub trkBlue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trkBlue.ValueChanged
        lblBlue.Text = trkBlue.Value.ToString
        SetBackColor()
    End Sub
    Private Sub trkTransp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trkTransp.ValueChanged
        ' The label shows the opacity percentage, not the slider value. A slider value of 30 shows
        ' 70.
        lblTransp.Text = (100 - trkTransp.Value).ToString
        SetBackColor()
    End Sub

    ''' <summary>
    ''' The colour and opacity are applied to frmBack at once as a preview. Only Save = True copies
    ''' them into the frmMiniT cfg values, which Load and Cancel read back.
    ''' </summary>
    Public Sub SetBackColor(Optional ByVal Save As Boolean = False)
        Dim lngRed As Integer = trkRed.Value
        Dim lngGreen As Integer = trkGreen.Value
        Dim lngBlue As Integer = trkBlue.Value
        frmBack.BackColor = Color.FromArgb(lngRed, lngGreen, lngBlue)
        ' trkTransp holds transparency in percent (0 to 100), so opacity is its complement. For
        ' example, a value of 30 gives an opacity of 0.7.
        Dim dblTransp As Double = (100 - trkTransp.Value) / 100.0
        frmBack.Opacity = dblTransp
        '-- Beispiel anzeigen
        lblSchrift.BackColor = Color.FromArgb(CInt(dblTransp * 255), lngRed, lngGreen, lngBlue)
        If Save = True Then
            frmMiniT.cfgBackColor = Color.FromArgb(lngRed, lngGreen, lngBlue)
            frmMiniT.cfgBackOpacity = dblTransp
        End If
    End Sub

    ''' <summary>
    ''' This runs on both Save and Cancel. It takes away the border that Load added to the main
    ''' window and restarts the timer.
    ''' </summary>
    Private Sub frmConfig_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '-- Rahmen wieder entfernen
        frmMiniT.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        frmMiniT.Timer1.Start()
    End Sub

    Private Sub frmConfig_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' This only reaches the form because KeyPreview is True.
        If e.KeyCode = Keys.S And e.Control = True Then
            frmMiniT.SaveConfig("TETRAinfo.cfg")
        End If
    End Sub

    Private Sub frmConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-- Rahmen anzeigen
        frmMiniT.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow

        trkBlue.Value = frmMiniT.cfgBackColor.B
        trkRed.Value = frmMiniT.cfgBackColor.R
        trkGreen.Value = frmMiniT.cfgBackColor.G
        ' This is the inverse of the SetBackColor mapping. An opacity of 0.7 gives a slider value
        ' of 30. Each slider assignment fires ValueChanged, which repaints frmBack.
        trkTransp.Value = 100 - CInt(frmMiniT.cfgBackOpacity * 100)
        ' This reverses the conversion in Save. 10000 ms shows as "10".
        txtTimerSek.Text = CInt(frmMiniT.cfgTimerInterval / 1000).ToString
        lblSchrift.BackColor = Color.FromArgb(CInt(frmMiniT.cfgBackOpacity * 255), _
                                              frmMiniT.cfgBackColor.R, frmMiniT.cfgBackColor.G, frmMiniT.cfgBackColor.B)
        lblSchrift.Font = frmMiniT.cfgForeFont
        lblSchrift.ForeColor = frmMiniT.cfgForeColor
        '-- UDP-Ports setzen
        If frmMiniT.UDPPort > 1 And frmMiniT.UDPPort < 65535 Then
            ' A port stored as 0 (not set) is shown as an empty box.
            txtPort1.Text = frmMiniT.UDPPort.ToString
        Else
            txtPort1.Text = ""
        End If
        If frmMiniT.UDPPort2 > 1 And frmMiniT.UDPPort2 < 65535 Then
            txtPort2.Text = frmMiniT.UDPPort2.ToString
        Else
            txtPort2.Text = ""
        End If

        '-- Marker
        txtKey1.Text = My.Settings.Key1Text
        lblKey1.BackColor = My.Settings.Key1Color
        txtKey2.Text = My.Settings.Key2Text
        lblKey2.BackColor = My.Settings.Key2Color
        txtKey3.Text = My.Settings.Key3Text
        lblKey3.BackColor = My.Settings.Key3Color
        txtKey4.Text = My.Settings.Key4Text
        lblKey4.BackColor = My.Settings.Key4Color

        '-- Konfigurationsdatei ignorieren
        chkIgnoreConfig.Checked = My.Settings.IgnoreConfigFile

        '-- TC-Server
        txtTCServer.Text = frmMiniT.TCServer
        If frmMiniT.TCPort > 1 And frmMiniT.TCPort < 65535 Then
            txtTCPort.Text = frmMiniT.TCPort.ToString
        Else
            txtTCPort.Text = ""
        End If
        txtTCuserkey.Text = frmMiniT.TCUserkey

        '-- GSSI-Name anzeigen
        chkGSSIname.Checked = My.Settings.ShowGSSIname

        '-- Letztes Empfangsdatum anzeigen
        lblTCReceive.Text = frmMiniT.TCClReceiveData.ToString("HH:mm")
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Putting the stored values back on the sliders undoes the live preview on frmBack, and
        ' the stored font and colour undo what the font dialog sent to frmMiniT.lbl1.
        trkBlue.Value = frmMiniT.cfgBackColor.B
        trkRed.Value = frmMiniT.cfgBackColor.R
        trkGreen.Value = frmMiniT.cfgBackColor.G
        trkTransp.Value = 100 - CInt(frmMiniT.cfgBackOpacity * 100)
        SetBackColor()
        frmMiniT.lbl1.Font = frmMiniT.cfgForeFont
        frmMiniT.lbl1.ForeColor = frmMiniT.cfgForeColor
        Me.Close()
    End Sub

    Private Sub txtTimerSek_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimerSek.Leave
        If Val(txtTimerSek.Text) < 1 Or Val(txtTimerSek.Text) > 999 Then
            txtTimerSek.Text = "10"
        End If
    End Sub

    Private Sub txtPort1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPort1.Leave
        ' An empty box gives Val = 0, so a blank entry stays blank.
        If CInt(Val(txtPort1.Text)) < 2 Or Val(txtPort1.Text) > 65534 Then
            txtPort1.Text = ""
        End If
    End Sub

    Private Sub txtPort2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPort2.Leave
        If CInt(Val(txtPort2.Text)) < 2 Or Val(txtPort2.Text) > 65534 Then
            txtPort2.Text = ""
        End If
    End Sub

    Private Sub txtTCPort_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTCPort.Leave
        If CInt(Val(txtTCPort.Text)) < 2 Or Val(txtTCPort.Text) > 65534 Then
            txtTCPort.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The chosen font and colour are pushed to the main label right away, before Save is pressed.
    ''' Save then copies them from lblSchrift into the cfg values, and Cancel puts the stored ones
    ''' back.
    ''' </summary>
    Private Sub btnFontType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontType.Click, lblSchrift.Click
        ' Create new FontDialog object named FontDialog1.
        Dim FontDialog1 As New FontDialog
        ' Set font to Font contained by TextBox ( TextBox.Font ).
        FontDialog1.Font = lblSchrift.Font
        ' Set the FontMustExist property to True so that an error dialog is
        ' displayed if the user attempts to select a font or style that does
        ' not exist.
        FontDialog1.FontMustExist = True
        ' Set the Color property to the Color contained by TextBox (TextBox.Color).
        FontDialog1.Color = lblSchrift.ForeColor
        ' Set the ShowColor property to True so that the Color button
        ' is enabled in the font dialog box.
        FontDialog1.ShowColor = True
        ' Display the dialog box.
        If FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Set TextBox.Font to the selected font and TextBox.Color to the
            ' selected color.
            lblSchrift.Font = FontDialog1.Font
            '-- In Hauptfenster uebertragen
            frmMiniT.lbl1.Font = FontDialog1.Font
            frmMiniT.lbl1.ForeColor = FontDialog1.Color
            lblSchrift.ForeColor = FontDialog1.Color
        End If
    End Sub

    Private Sub lblKey1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblKey1.Click
        Dim colorDialog1 As New ColorDialog
        colorDialog1.Color = lblKey1.BackColor
        colorDialog1.AnyColor = True
        colorDialog1.FullOpen = True
        If colorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblKey1.BackColor = colorDialog1.Color
        End If
    End Sub
    Private Sub lblKey2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblKey2.Click
        Dim colorDialog1 As New ColorDialog
        colorDialog1.Color = lblKey2.BackColor
        colorDialog1.AnyColor = True
        colorDialog1.FullOpen = True
        If colorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblKey2.BackColor = colorDialog1.Color
        End If
    End Sub
    Private Sub lblKey3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblKey3.Click
        Dim colorDialog1 As New ColorDialog
        colorDialog1.Color = lblKey3.BackColor
        colorDialog1.AnyColor = True
        colorDialog1.FullOpen = True
        If colorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblKey3.BackColor = colorDialog1.Color
        End If
    End Sub
    Private Sub lblKey4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblKey4.Click
        Dim colorDialog1 As New ColorDialog
        colorDialog1.Color = lblKey4.BackColor
        colorDialog1.AnyColor = True
        colorDialog1.FullOpen = True
        If colorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lblKey4.BackColor = colorDialog1.Color
        End If
    End Sub
End Class
