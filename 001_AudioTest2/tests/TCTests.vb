Imports System.IO
Imports Audio_Test2
Imports NAudio.Wave

Public Class TCTests
    ''' <summary>A stream of 8 kHz 8-bit mono samples that count up modulo the period.</summary>
    Private Shared Function Ramp(ByVal name As String, ByVal period As Integer) As String
        ' The GUID keeps the files apart, and the name suffix supplies the ".wav" ending.
        Dim file As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & name)
        Using w As New WaveFileWriter(file, New WaveFormat(8000, 8, 1))
            For s As Integer = 0 To period * 64 - 1
                w.WriteByte(CByte(s Mod period))
            Next
        End Using
        Return file
    End Function

    ''' <summary>Whether 1600 bytes in a row (one streamed block) count up modulo the period.</summary>
    Private Shared Function HoldsRamp(ByVal played As Byte(), ByVal period As Integer) As Boolean
        Dim run As Integer = 0
        For i As Integer = 1 To played.Length - 1
            ' played(i - 1) + 1 widens to Integer, so 255 + 1 does not overflow. Mod then wraps
            ' the ramp: with period 251, 250 is followed by 0. Any other step resets the run to 0.
            run = If(played(i) = (played(i - 1) + 1) Mod period, run + 1, 0)
            ' 1599 steps in a row cover 1600 bytes. A ramp of period 241 breaks at 240 → 0 where
            ' 241 was expected, so it cannot pass for period 251.
            If run >= 1599 Then Return True
        Next
        Return False
    End Function

    <Fact>
    Sub StreamsShowTheirRatioFeedBothPlayersResetRestartsAndServerLossIsShown()
        Using server As New TCServerProcess(Ramp("1.wav", 251), Ramp("2.wav", 241))
            Dim f As Form1 = Form1Tests.OpenWindow("Erstes")
            Ui.Run(Sub()
                       ' The players are started before the connections, so the streamed audio
                       ' goes into the WaveOut files.
                       f.Button3.PerformClick()
                       ' What "TC" does, with the stand-in's port on this machine.
                       f.TCAudioCl1.Connect("127.0.0.1", server.Port)
                       f.TCAudioCl2.Connect("127.0.0.1", server.Port)
                   End Sub)
            ' 8000 decompressed bytes is one second of 8 kHz 8-bit mono on each stream.
            Assert.True(WaitFor(Function() f.DecompressedBytes1 >= 8000 AndAlso f.DecompressedBytes2 >= 8000))
            Ui.Run(Sub()
                       ' The label shows compressed bytes as a percentage of decompressed bytes.
                       ' For example, 400 of 8000 gives 5, shown as "05.000".
                       Assert.Equal(Format(f.CompressedBytes1 / f.DecompressedBytes1 * 100, "00.000"), f.Label1.Text)
                       Assert.Equal(Format(f.CompressedBytes2 / f.DecompressedBytes2 * 100, "00.000"), f.Label2.Text)
                       ' A ratio between 1 % and 90 % shows that compression really shrank the
                       ' data.
                       Assert.InRange(f.CompressedBytes1 / f.DecompressedBytes1, 0.01, 0.9)
                       f.Button5.PerformClick()
                       Assert.Equal(0L, f.DecompressedBytes1)
                   End Sub)
            ' After the reset the count must grow again from zero; a ceiling of 8000 separates
            ' "cleared" from "kept counting".
            Assert.True(WaitFor(Function() f.DecompressedBytes1 > 0 AndAlso f.DecompressedBytes1 <= 8000))
            ' The second click stops the players and closes their files before they are read.
            Ui.Run(Sub() f.Button3.PerformClick())
            ' Sorting by length and then by text gives a fixed order, which the test takes as
            ' player 1 then player 2; the two periods show which stream fed which file.
            Dim played As String() = Directory.GetFiles(".", "WaveOut*.wav").OrderBy(Function(p) p.Length).ThenBy(Function(p) p).ToArray
            Assert.True(HoldsRamp(Form1Tests.ReadWav(played(0)), 251))
            Assert.True(HoldsRamp(Form1Tests.ReadWav(played(1)), 241))
            ' The server is disposed early to cut both connections; the Using disposes it again at
            ' the end.
            server.Dispose()
            Assert.True(WaitFor(Function() f.txtDev.Text.Contains("Getrennt!") AndAlso f.txtDev.Text.Contains("Getrennt2!")))
            Ui.Run(Sub() f.Dispose())
        End Using
    End Sub
End Class
