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
        End If
        Owner.Invoke(a)
    End Sub

    Function Run(Of T)(ByVal f As Func(Of T)) As T
        Dim r As T
        Run(Sub() r = f())
        Return r
    End Function

    ''' <summary>Polls the condition on the UI thread until it holds or the time is up.</summary>
    Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew
        Do
            If Run(cond) Then Return True
            Thread.Sleep(20)
        Loop While sw.ElapsedMilliseconds < ms
        Return False
    End Function

    ''' <summary>
    ''' Drops the program's default forms and shows a new banner, which runs its Load as at start.
    ''' </summary>
    Function StartBanner(Optional ByVal TimerInterval As Integer = 600000) As frmMiniT
        TETRAinfo.My.MySettings.Default.TimerInterval = TimerInterval
        Return Run(Function()
                       TETRAinfo.My.MyProject.Forms.frmConfig = Nothing
                       TETRAinfo.My.MyProject.Forms.frmMiniT = Nothing
                       TETRAinfo.My.MyProject.Forms.frmBack = Nothing
                       TETRAinfo.My.MyProject.Forms.frmMiniT.Show()
                       Return TETRAinfo.My.MyProject.Forms.frmMiniT
                   End Function)
    End Function
End Module
