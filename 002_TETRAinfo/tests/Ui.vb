Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' All forms of a test run live on one thread with a message loop, as in the program, so that
''' timers tick and Invoke from socket threads is served.
''' </summary>
Module Ui
    Private Owner As Control

    Sub Run(ByVal a As Action)
        If Owner Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    Owner = New Control
                                    Dim h As IntPtr = Owner.Handle
                                    ready.Set()
                                    Application.Run()
                                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            ready.WaitOne()
            ' Forms left open when the runner unloads the tests would be closed by a thread abort
            ' inside the message loop; they are dropped first and the loop ends.
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() Owner.Invoke(Sub()
                                                                                    DropForms()
                                                                                    Application.ExitThread()
                                                                                End Sub)
        End If
        Owner.Invoke(a)
    End Sub

    Function Run(Of T)(ByVal f As Func(Of T)) As T
        Dim r As T
        Run(Sub() r = f())
        Return r
    End Function

    ''' <summary>Polls the condition on the UI thread until it holds or the time is up.</summary>
    Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 10000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do
            If Run(cond) Then Return True
            Thread.Sleep(20)
        Loop While sw.ElapsedMilliseconds < ms
        Return False
    End Function

    Private Sub DropForms()
        TETRAinfo.My.MyProject.Forms.frmConfig = Nothing
        TETRAinfo.My.MyProject.Forms.frmMiniT = Nothing
        TETRAinfo.My.MyProject.Forms.frmBack = Nothing
    End Sub

    ''' <summary>A key press as the form's KeyDown handlers see it.</summary>
    Sub Key(ByVal f As Form, ByVal k As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(k)})
    End Sub

    ''' <summary>
    ''' Drops the program's default forms and shows a new banner, which runs its Load as at start.
    ''' </summary>
    Function StartBanner(Optional ByVal TimerInterval As Integer = 600000) As frmMiniT
        TETRAinfo.My.MySettings.Default.TimerInterval = TimerInterval
        Return Run(Function()
                       DropForms()
                       TETRAinfo.My.MyProject.Forms.frmMiniT.Show()
                       Return TETRAinfo.My.MyProject.Forms.frmMiniT
                   End Function)
    End Function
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
