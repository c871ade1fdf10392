<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
    ''' <summary>
    ''' Makes a uniquely named temporary folder the process's current directory, so relative paths
    ''' resolve there; this is process-wide state, which is why the assembly turns off parallel test
    ''' runs.
    ''' </summary>
    Sub InFreshFolder()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Directory.SetCurrentDirectory(folder)
    End Sub

    ''' <summary>
    ''' Runs the forms on a thread of their own, so each test has its own default Form1.
    ''' </summary>
    Sub OnUiThread(ByVal work As Action)
        ' An exception on the worker thread would not reach the test thread, so it is stored here
        ' and rethrown after Join, with the original kept as the inner exception.
        Dim failure As Exception = Nothing
        Dim worker As New Threading.Thread(Sub()
                                               Try
                                                   work()
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                           End Sub)
        ' A background thread cannot keep the test process alive if a window never closes and the
        ' Join below times out.
        worker.IsBackground = True
        ' Windows Forms needs a single-threaded apartment.
        worker.SetApartmentState(Threading.ApartmentState.STA)
        worker.Start()
        ' Join returns False if the thread is still running after two minutes.
        Assert.True(worker.Join(TimeSpan.FromMinutes(2)), "the window did not close")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Function MainWindow() As Form1
        ' Must be called inside OnUiThread to get the same default Form1 the forms under test use
        ' on that thread.
        Return Global.CoreGUI_Unattended_Installer_v123230.My.MyProject.Forms.Form1
    End Function

    Function FreePort() As Integer
        ' Port 0 lets the operating system pick a free loopback port; the listener is stopped so
        ' the caller can bind that port.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
    End Function

    Function StubsFolder() As String
        ' Resolved four directory levels up from the test assembly's output folder.
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))
    End Function
End Module

''' <summary>
''' Serves stubs/ with Python's http.server on 127.0.0.1 and points CGUI_DLSERVER at it.
''' </summary>
Class StubServer
    Implements IDisposable
    Private ReadOnly server As Process

    Sub New()
        Dim port As Integer = FreePort()
        ' UseShellExecute False gives a Process object that Dispose can later Kill.
        server = Process.Start(New ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & StubsFolder() & """") With {.UseShellExecute = False})
        Environment.SetEnvironmentVariable("CGUI_DLSERVER", "http://127.0.0.1:" & port)
        ' Polls up to 100 times with 100 ms pauses, about ten seconds, and returns at the first
        ' successful TCP connect; if none succeeds, the constructor still returns normally.
        For attempt = 1 To 100
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        ' Cleared before the server stops so later tests do not inherit the address.
        Environment.SetEnvironmentVariable("CGUI_DLSERVER", Nothing)
        server.Kill()
        server.WaitForExit()
    End Sub
End Class
