Imports System.IO
Imports Audio_Test2
Imports NAudio.Wave

Public Class Form1Tests
    ''' <summary>
    ''' A folder of device files for the stand-in and a working folder for the recordings; the
    ''' window is opened as the program opens it.
    ''' </summary>
    Friend Shared Function OpenWindow(ParamArray devices() As String) As Form1
        ' Each call gets its own folder under the temp path, named by a fresh GUID, so recordings
        ' and device files from one test never meet those of another.
        Dim dir As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString)
        Directory.CreateDirectory(Path.Combine(dir, "dev"))
        For i As Integer = 0 To devices.Length - 1
            ' Each device becomes a stereo 8 kHz 8-bit WAV named after the device, holding 4000
            ' frames (half a second). The left byte is (s + i) Mod 256 and the right byte is 255 -
            ' (s Mod 256). So device 1 starts with left 1 and right 255, which the recording test
            ' checks.
            Using w As New WaveFileWriter(Path.Combine(dir, "dev", devices(i) & ".wav"), New WaveFormat(8000, 8, 2))
                For s As Integer = 0 To 3999
                    w.Write({CByte((s + i) Mod 256), CByte(255 - (s Mod 256))}, 0, 2)
                Next
            End Using
        Next
        ' Both the variable and the working folder are set before Form1 is constructed, so they
        ' are already in place when the window is created and shown.
        Environment.SetEnvironmentVariable("AUDIOTEST_DEVICES", Path.Combine(dir, "dev"))
        ' The window writes its recordings under relative names, so they land in this folder,
        ' where ReadWav and Directory.GetFiles(".") look for them.
        Environment.CurrentDirectory = dir
        Return Ui.Run(Function()
                          Dim f As New Form1
                          f.Show()
                          Return f
                      End Function)
    End Function

    ''' <summary>
    ''' The combo box is looked up by name among the form's top-level controls. If no such control
    ''' exists, the lookup gives Nothing and the caller's next use fails.
    ''' </summary>
    Private Shared Function Combo(ByVal f As Form1) As ComboBox
        Return CType(f.Controls("comboWasapiDevices"), ComboBox)
    End Function

    <Fact>
    Sub StartListsDevicesWithChannelsAndTheCaptureEndpoints()
        Dim f As Form1 = OpenWindow("Mikrofon (USB Audio Device mit langem Namen)", "Zweites Geraet")
        Ui.Run(Sub()
                   ' The device text lists each index, then the name cut to its first 31
                   ' characters, then the channel count, each on a CRLF line. The 31st character
                   ' of the long name is a space, and " (2 Ch)" adds another, hence the double
                   ' space.
                   Assert.Equal("0=Mikrofon (USB Audio Device mit  (2 Ch)" & vbCrLf & "1=Zweites Geraet (2 Ch)" & vbCrLf, f.txtDev.Text)
                   ' Unlike the text box, the combo shows each device's full name, in device
                   ' order.
                   Assert.Equal({"Mikrofon (USB Audio Device mit langem Namen)", "Zweites Geraet"}, Combo(f).Items.Cast(Of Object).Select(Function(d) Combo(f).GetItemText(d)).ToArray)
                   f.Dispose()
               End Sub)
    End Sub

    <Fact>
    Sub RecordingTheChosenDeviceSplitsItsChannelsIntoTwoCompleteFiles()
        Dim f As Form1 = OpenWindow("Erstes", "Zweites")
        Ui.Run(Sub()
                   ' Stop before any recording has nothing to close.
                   f.Button2.PerformClick()
                   ' Button1 stays enabled after that first Stop.
                   Assert.True(f.Button1.Enabled)
                   ' Index 1 picks "Zweites", whose left samples were written with i = 1.
                   Combo(f).SelectedIndex = 1
                   f.Button1.PerformClick()
                   Assert.False(f.Button1.Enabled)
               End Sub)
        ' The test thread sleeps while the window keeps running, which gives the half second of
        ' device data time to be read and written.
        Threading.Thread.Sleep(1500)
        Ui.Run(Sub()
                   Assert.Equal("Dev 1", f.LblDev.Text)
                   Assert.NotNull(f.pb0.Image)
                   Assert.NotNull(f.pb1.Image)
                   ' Stop must close both files before ReadWav opens them below; it also enables
                   ' Button1 again.
                   f.Button2.PerformClick()
                   Assert.True(f.Button1.Enabled)
                   f.Dispose()
               End Sub)
        ' Each file name carries the side, the device index and the channel number.
        Dim left As Byte() = ReadWav("TestL_Dev1_Ch0.wav")
        Dim right As Byte() = ReadWav("TestR_Dev1_Ch1.wav")
        ' The left file must hold all 4000 samples in order, none lost or doubled, and wrapping at
        ' 256: s = 255 gives 0.
        Assert.Equal(Enumerable.Range(0, 4000).Select(Function(s) CByte((s + 1) Mod 256)), left)
        ' The right channel is the falling byte pattern, so the two channels were not swapped.
        Assert.Equal(Enumerable.Range(0, 4000).Select(Function(s) CByte(255 - (s Mod 256))), right)
    End Sub

    ''' <summary>
    ''' The helper takes only 8 kHz 8-bit mono files. It reads the whole data chunk in a single
    ''' Read, with r.Length as the byte count, so the file must already be closed and complete.
    ''' </summary>
    Friend Shared Function ReadWav(ByVal file As String) As Byte()
        Using r As New WaveFileReader(file)
            Assert.Equal(New WaveFormat(8000, 8, 1), r.WaveFormat)
            Dim b(CInt(r.Length) - 1) As Byte
            r.Read(b, 0, b.Length)
            Return b
        End Using
    End Function

    <Fact>
    Sub WaveOutStartsBothPlayersWithSilenceAndTopUpsAndASecondClickStopsThem()
        Dim f As Form1 = OpenWindow("Erstes")
        Ui.Run(Sub() f.Button3.PerformClick())
        Threading.Thread.Sleep(1000)
        Ui.Run(Sub()
                   Assert.True(f.Timer1.Enabled)
                   f.Button3.PerformClick()
                   Assert.False(f.Timer1.Enabled)
                   f.Dispose()
               End Sub)
        ' Only one file per player may appear, and the count must be exactly two.
        Dim played As String() = Directory.GetFiles(".", "WaveOut*.wav")
        Assert.Equal(2, played.Length)
        For Each p As String In played
            Dim b As Byte() = ReadWav(p)
            ' The 600 ms prefill and Timer1's top-ups keep the players fed with silence.
            Assert.InRange(b.Length, 6400, 12000)
            ' 6400 bytes is 0.8 s at 8000 bytes per second and 12000 is 1.5 s. Every byte must be
            ' 128, the midpoint of unsigned 8-bit PCM.
            Assert.All(b, Sub(x) Assert.Equal(128, CInt(x)))
        Next
    End Sub

    <Fact>
    Sub ResetClearsTheFourCounters()
        Dim f As Form1 = OpenWindow("Erstes")
        Ui.Run(Sub()
                   ' All four counters get different non-zero values, so Button5 failing to clear
                   ' any one of them shows up.
                   f.DecompressedBytes1 = 10 : f.CompressedBytes1 = 5 : f.DecompressedBytes2 = 20 : f.CompressedBytes2 = 7
                   f.Button5.PerformClick()
                   Assert.Equal({0L, 0L, 0L, 0L}, {f.DecompressedBytes1, f.CompressedBytes1, f.DecompressedBytes2, f.CompressedBytes2})
                   f.Dispose()
               End Sub)
    End Sub
End Class
