Imports System.Threading

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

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
                                                                                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                                                                        f.Dispose()
                                                                                    Next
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
End Module
