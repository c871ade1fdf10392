''' <summary>
''' Shows a fixed-size progress window that stays on top and installs extra dependency files into a
''' folder on drive C. A short start-up timer, stpause, calls iAD once. iAD creates the folder if it
''' is missing, downloads each file that is not already present, and logs and advances progress as
''' it goes. Every progress step and log line is mirrored to Form1 as well as to this form's own bar
''' and text box. Finishing or failing starts finishout, which fades the window, resets Form1's
''' progress and closes the form.
''' </summary>
Public Class vInstAdDep_S1
    Private Sub vInstAdDep_S1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ControlBox = False
        TopMost = True
        BringToFront()
        ' Setting both size limits to the load-time size stops the user resizing the window.
        MaximumSize = Size
        MinimumSize = Size
        MaximizeBox = False
    End Sub

    ''' <summary>
    ''' Returns True when both Form1 and the local bar took the increment, or False as soon as
    ''' either call throws; inc does exactly the same work.
    ''' </summary>
    Function IncreaseProgress(ByVal prog As Integer)
        Try
            Form1.IncreaseProgress(prog)
            ProgressBar1.Increment(prog)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Function inc(ByVal prog As Integer)
        Try
            Form1.IncreaseProgress(prog)
            ProgressBar1.Increment(prog)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends the message on a new line in curstat, then forwards it to Form1 prefixed with this
    ''' form's name; returns False if either step throws.
    ''' </summary>
    Function log(ByVal rep As String)
        Try
            curstat.AppendText(Environment.NewLine & rep)
            Form1.reportback("[vInstAdDep_S1] " & rep)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''''''''''''''''''''
    ''''''''' Form Functions Start Here
    ''''''''''''''''''''
    ''''''''''''''''''''
    ''''''''' CurrentStatus Report
    ''''''''''''''''''''
    Function curinstprogress(ByVal rep As String)
        ' Unlike log, this only reports to Form1 and leaves curstat untouched.
        Try
            Form1.reportback("[vInstAdDep_S1] " & rep)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Tag counts the appended dots: starting from 0, five ticks add one dot each, and the
        ' sixth restores the plain text and resets the count.
        If Timer1.Tag > 4 Then
            Label1.Text = "Installing Additional Dependancies"
            Timer1.Tag = 0
        Else
            Label1.Text = Label1.Text & "."
            Timer1.Tag = Timer1.Tag + 1
        End If
    End Sub

    Private Sub stpause_Tick(sender As Object, e As EventArgs) Handles stpause.Tick
        ' Counts ten ticks from 0, and on the next tick stops itself and resets Tag before calling
        ' iAD, so the install runs once per start.
        If stpause.Tag = 10 Then
            stpause.Stop()
            stpause.Tag = 0
            iAD()
        Else
            stpause.Tag = stpause.Tag + 1
        End If
    End Sub

    Sub iAD()
        log("Welcome to iAD...")
        log("Defining...")
        Dim DEPDIR As String = "c:\cgui\autostart"
        ' An unset CGUI_DLSERVER variable yields Nothing, so the If operator falls back to the
        ' built-in host.
        Dim DLSERVER As String = If(Environment.GetEnvironmentVariable("CGUI_DLSERVER"), "https://downloads.example")
        log("Checking for existing files..")
        Try
            log("Catcher enabled.")
            log("Verifying folder directories...")
            inc(10)
            ' When the folder is missing, the Else branch creates it and calls iAD again, which
            ' then takes this branch; if creation throws, the fade-out starts without any
            ' download.
            If My.Computer.FileSystem.DirectoryExists(DEPDIR) Then
                'Folder found executing actions...
                Try
                    log("Downloading files...0 of 3")
                    inc(10)
                    ' Each file is fetched only when it is absent, so a rerun skips whatever an
                    ' earlier run already saved.
                    If My.Computer.FileSystem.FileExists("c:\cgui\autostart\cguiwp32.exe") Then
                        log("Downloading files...0 of 3...File already exists!")
                        inc(10)
                    Else
                        My.Computer.Network.DownloadFile(DLSERVER & "/instadl/ai/cgui/cguiwp32/v1.0.5%20dev/cguiwp32.exe", "c:\cgui\autostart\cguiwp32.exe")
                    End If
                    log("Downloading files...1 of 3")
                    inc(10)
                    If My.Computer.FileSystem.FileExists("c:\cgui\wp32.png") Then
                        log("Downloading files...1 of 3...File already exists!")
                        inc(10)
                    Else
                        My.Computer.Network.DownloadFile(DLSERVER & "/instadl/ai/cgui/cguiwp32/def/wp32.png", "c:\cgui\wp32.png")
                        inc(10)
                    End If
                    log("Downloading files...2 of 3")
                    inc(10)
                    If My.Computer.FileSystem.FileExists("c:\cgui\CGUIUPD.exe") Then
                        log("Downloading files...2 of 3...File already exists!")
                        inc(10)
                    Else
                        My.Computer.Network.DownloadFile(DLSERVER & "/instadl/ai/cgui/cguiupd/infdev/v1.0.3/1620/CGUIUPD.exe", "c:\cgui\CGUIUPD.exe")
                        inc(10)
                    End If
                    log("Downloading files...3 of 3")
                    inc(10)
                    log("Downloading CGUIMD v0.0.1 b1844")
                    If My.Computer.FileSystem.FileExists("c:\cgui\CGUIMD.exe") Then
                        log("Downloading files...3 of 3...File already exists!")
                        inc(10)
                    Else
                        My.Computer.Network.DownloadFile(DLSERVER & "/instadl/ai/cgui/cguimd/v0.0.1/1844/CGUIMD.exe", "c:\cgui\CGUIMD.exe")
                        inc(10)
                    End If
                    ' The fade-out is started here only when wp32.png is on disk; any download
                    ' error instead reaches the Catch below, which logs the message and starts it.
                    If My.Computer.FileSystem.FileExists("c:\cgui\wp32.png") Then
                        log("Downloading files...complete!")
                        inc(40)
                        finishout.Start()
                    Else
                    End If
                Catch ex As Exception
                    log("Downloading files...failed! " & ex.Message)
                    finishout.Start()
                End Try
            Else
                'Folder Not Found: creating directories...
                Try
                    My.Computer.FileSystem.CreateDirectory(DEPDIR)
                    iAD()
                Catch ex As Exception
                    finishout.Start()
                End Try
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub finishout_Tick(sender As Object, e As EventArgs) Handles finishout.Tick
        ' Each tick lowers Opacity by 0.08 and adds 10 progress; once Opacity reads 0, a final 100
        ' is added, Form1's progress is reset and the form closes.
        If Opacity = 0 Then
            inc(100)
            finishout.Stop()
            Form1.ResetProgress()
            Close()
        Else
            Opacity = Opacity - 0.08
            inc(10)
        End If
    End Sub
End Class
