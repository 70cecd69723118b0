' Stand-in for the sound devices, which are not to be had here (NAudio.WinMM calls winmm.dll,
' NAudio.Wasapi calls COM). It holds only the members that Form1 calls, on top of NAudio.Core.
' Capture devices are the .wav files in the folder named by the environment variable
' AUDIOTEST_DEVICES, one device per file in name order. Players write what they play to
' WaveOut1.wav, WaveOut2.wav, ... in the working folder, in the order the players are made.
Imports System.IO

Namespace NAudio.Wave

    Public Structure WaveInCapabilities
        ''' <summary>Cut to 31 characters, as Windows gives it.</summary>
        Public ProductName As String
        Public Channels As Integer
    End Structure

    ''' <summary>Records from a device file: every 100 ms the next 100 ms of it, on the UI thread.</summary>
    Public Class WaveIn
        Implements IDisposable

        Public Property DeviceNumber As Integer
        Public Property WaveFormat As WaveFormat = New WaveFormat(8000, 16, 1)
        Public Event DataAvailable As EventHandler(Of WaveInEventArgs)
        Private WithEvents Clock As System.Windows.Forms.Timer
        Private Reader As WaveFileReader

        Friend Shared Function DeviceFiles() As String()
            Dim folder As String = Environment.GetEnvironmentVariable("AUDIOTEST_DEVICES")
            If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Return New String() {}
            Return Directory.GetFiles(folder, "*.wav").OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
        End Function

        Public Shared ReadOnly Property DeviceCount As Integer
            Get
                Return DeviceFiles().Length
            End Get
        End Property

        Public Shared Function GetCapabilities(ByVal devNumber As Integer) As WaveInCapabilities
            Dim file As String = DeviceFiles()(devNumber)
            Dim name As String = Path.GetFileNameWithoutExtension(file)
            Using r As New WaveFileReader(file)
                Return New WaveInCapabilities With {.ProductName = If(name.Length > 31, name.Substring(0, 31), name), .Channels = r.WaveFormat.Channels}
            End Using
        End Function

        Public Sub StartRecording()
            Reader = New WaveFileReader(DeviceFiles()(DeviceNumber))
            Clock = New System.Windows.Forms.Timer With {.Interval = 100}
            Clock.Start()
        End Sub

        Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
            Dim buffer(WaveFormat.AverageBytesPerSecond \ 10 - 1) As Byte
            Dim n As Integer = Reader.Read(buffer, 0, buffer.Length)
            If n > 0 Then RaiseEvent DataAvailable(Me, New WaveInEventArgs(buffer, n))
        End Sub

        Public Sub StopRecording()
            If Clock IsNot Nothing Then Clock.Stop()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            StopRecording()
            If Reader IsNot Nothing Then Reader.Dispose()
        End Sub
    End Class

    ''' <summary>Plays into a WAV file: every 100 ms it pulls 100 ms from the provider, on the UI thread.</summary>
    Public Class WaveOut
        Implements IWavePlayer

        Private Shared Made As Integer
        Private ReadOnly FileName As String
        Private Provider As IWaveProvider
        Private Writer As WaveFileWriter
        Private WithEvents Clock As New System.Windows.Forms.Timer With {.Interval = 100}

        Public Sub New()
            Made += 1
            FileName = "WaveOut" & Made & ".wav"
        End Sub

        Public Sub Init(ByVal waveProvider As IWaveProvider) Implements IWavePlayer.Init
            Provider = waveProvider
        End Sub

        Public Sub Play() Implements IWavePlayer.Play
            If Writer Is Nothing Then Writer = New WaveFileWriter(FileName, Provider.WaveFormat)
            Clock.Start()
        End Sub

        Private Sub Clock_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Clock.Tick
            Dim buffer(Provider.WaveFormat.AverageBytesPerSecond \ 10 - 1) As Byte
            Writer.Write(buffer, 0, Provider.Read(buffer, 0, buffer.Length))
        End Sub

        Public Sub [Stop]() Implements IWavePlayer.Stop
            Clock.Stop()
            If Writer IsNot Nothing Then Writer.Dispose()
            Writer = Nothing
        End Sub

        Public Sub Pause() Implements IWavePlayer.Pause
            Clock.Stop()
        End Sub

        Public ReadOnly Property PlaybackState As PlaybackState Implements IWavePlayer.PlaybackState
            Get
                Return If(Clock.Enabled, PlaybackState.Playing, PlaybackState.Stopped)
            End Get
        End Property

        Public ReadOnly Property OutputWaveFormat As WaveFormat Implements IWavePlayer.OutputWaveFormat
            Get
                Return Provider.WaveFormat
            End Get
        End Property

        Public Property Volume As Single = 1 Implements IWavePlayer.Volume
        Public Event PlaybackStopped As EventHandler(Of StoppedEventArgs) Implements IWavePlayer.PlaybackStopped

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
            Clock.Dispose()
        End Sub
    End Class
End Namespace

Namespace NAudio.CoreAudioApi

    Public Enum DataFlow
        Render
        Capture
        All
    End Enum

    <Flags>
    Public Enum DeviceState
        Active = 1
        Disabled = 2
        NotPresent = 4
        Unplugged = 8
        All = 15
    End Enum

    ''' <summary>A capture endpoint: one device file, named by the file's whole name.</summary>
    Public Class MMDevice
        Public ReadOnly Property FriendlyName As String

        Friend Sub New(ByVal name As String)
            FriendlyName = name
        End Sub

        Public Overrides Function ToString() As String
            Return FriendlyName
        End Function
    End Class

    Public Class MMDeviceEnumerator
        ''' <summary>The device files are active capture endpoints; there are no render endpoints.</summary>
        Public Function EnumerateAudioEndPoints(ByVal dataFlow As DataFlow, ByVal dwStateMask As DeviceState) As IEnumerable(Of MMDevice)
            If dataFlow = DataFlow.Render OrElse (dwStateMask And DeviceState.Active) = 0 Then Return New MMDevice() {}
            Return NAudio.Wave.WaveIn.DeviceFiles().Select(Function(f) New MMDevice(Path.GetFileNameWithoutExtension(f)))
        End Function
    End Class
End Namespace
