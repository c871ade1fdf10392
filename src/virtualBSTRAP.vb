''' <summary>
''' A splash form that fades in, runs a fixed series of network checks and folder and file setup
''' under c:\cgui, then fades out and closes itself. Load starts initopat, whose ticks raise Opacity
''' until it equals 1 and then call BeginVirtualBSTRAPinitialisation, which runs vbstrap and, inside
''' it, initFS. vbstrap ends by starting finishout, whose ticks lower Opacity to 0 and close the
''' form. Progress and status go both to this form's controls and to Form1, and any exception from
''' Form1 is swallowed so the sequence carries on.
''' </summary>
Public Class virtualBSTRAP
    Private Sub virtualBSTRAP_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        IncreaseProgress(10)
        log("Virtual BSTRAP is loading, please wait....")
        ' Setting the maximum and minimum size to the current size stops the user from resizing
        ' the form.
        MaximumSize = Size
        MinimumSize = Size
        TopMost = True
        Me.BringToFront()
        MaximizeBox = False
        log("Virtual BSTRAP has loaded. Beginning CoreGUI Pre-Installation Setup...")
        initopat.Start()
        IncreaseProgress(10)
    End Sub
    ''' <summary>
    ''' Advances this form's ProgressBar1 and Form1's bar by the same amount, and always returns
    ''' True.
    ''' </summary>
    Function inc(prog As Int32)
        ProgressBar1.Increment(prog)
        IncreaseProgress(prog)
        Return True
    End Function
    ''' <summary>
    ''' Any exception thrown by Form1 is turned into a False result, so reporting progress never
    ''' interrupts the bootstrap steps.
    ''' </summary>
    Function IncreaseProgress(prog As Int32)
        Try
            Form1.IncreaseProgress(prog)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Function cs(op As String)
        curstat.Text = op
        log("[cs] " + op)
        Return True
    End Function
    Function pc(op As String)
        POSTCODE.Text = op
        log("[pc] " + op)
        Return True
    End Function
    ''' <summary>
    ''' Adds the form prefix and forwards the text to Form1.reportback. cs and pc both log through
    ''' here, tagged [cs] or [pc], and a failure returns False instead of throwing.
    ''' </summary>
    Function log(rep As String)
        Try
            Form1.reportback("[virtualBSTRAP] " + rep)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub initopat_tick(sender As System.Object, e As System.EventArgs) Handles initopat.Tick
        ' The Opacity setter clamps values above 1, so once the 0.08 steps overshoot, the value
        ' reads exactly 1 and this branch runs.
        If Me.Opacity = 1 Then
            initopat.Stop()
            Me.Opacity = 0.96
            ' The timer is stopped first, so the whole bootstrap runs once on the UI thread inside
            ' this tick.
            BeginVirtualBSTRAPinitialisation()
        Else
            Me.Opacity = Me.Opacity + 0.08
            IncreaseProgress(1)
        End If
    End Sub
    Public Sub BeginVirtualBSTRAPinitialisation()
        IncreaseProgress(2)
        cs("Preparing installation statistics...")
        vbstrap()
    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Each tick stops the timer, so the label moves on one step for each Timer1.Start(). Tag
        ' counts 1, 2, 3, 4, and after 4 it is reset to 0, so the next tick shows 1 again.
        Timer1.Stop()
        log("[BSTRAP] [T1] Method removed to reduce RAM usage and not needed.")
        Timer1.Tag = Timer1.Tag + 1
        If Timer1.Tag = 1 Then
            Label1.Text = "Starting CoreGUI."
        ElseIf Timer1.Tag = 2 Then
            Label1.Text = "Starting CoreGUI.."
        ElseIf Timer1.Tag = 3 Then
            Label1.Text = "Starting CoreGUI..."
        ElseIf Timer1.Tag = 4 Then
            Label1.Text = "Starting CoreGUI.."
            Timer1.Tag = 0
        End If
    End Sub

    Sub vbstrap()
        Form1.ResetProgress()
        log("This version of BSTRAP has been optimised for CoreGUI Preinstallation Environment. Some tasks will be skipped as a result of this. This is NOT an error.")
        cs("[bstrap] bstrap start time: " & Date.Now)
        cs("Applying policies now...")
        cs("[bstrap] Checking if LUI version...")
        cs("LUI version check skipped, this is not LUI.")
        Timer1.Start()


        pc("BI") 'bootstrap init
        inc(5)
        pc("NI") 'netinit
        inc(5)
        cs("Network Init")
        Try
            cs("Checking network connectivity...")
            ' When no adapter is available, the ping is skipped entirely.
            If My.Computer.Network.IsAvailable = True Then
                cs("Checking internet connectivity...")
                ' The CGUI_PINGHOST environment variable overrides the ping host when it is set.
                ' An exception here, such as an unresolvable host, goes to the catch and posts NF
                ' instead of ND.
                If My.Computer.Network.Ping(If(Environment.GetEnvironmentVariable("CGUI_PINGHOST"), "www.google.com")) Then
                    cs("Connected to the internet...")
                Else
                    cs("Connected, No internet.")
                End If
            Else
                cs("No available network adapter detected.")
            End If
            pc("ND") 'net done
        Catch ex As Exception
            pc("NF")
        End Try
        Debug.WriteLine("[bstrap] Network init complete.")
        inc(5)
        pc("FI") 'fs init
        cs("Initialising file system...")
        inc(5)
        ' The result of initFS is only logged, and the sequence continues either way.
        If initFS() = True Then
        Else
            log("[BSTRAP] Failed to properly initFS. Please check the log to see where the error occurred.")
        End If
        inc(5)
        pc("FD") 'fsdone
        cs("Initialising file system...done!")


        pc("CC") 'comptcheck
        inc(5)
        cs("Checking applications for compatibility problems...")
        Dim ieroot As String = "C:\Program Files\Internet Explorer"
        ' Both branches show the same status text; only the post code differs, CP or CF.
        If My.Computer.FileSystem.FileExists(ieroot & "\iexplore.exe") Then
            cs("Compatibility Check Skipped...")
            pc("CP") 'comptcheck passed
        Else
            cs("Compatibility Check Skipped...")
            pc("CF") 'comptcheck failed
        End If
        inc(15)
        pc("SU") 'startup init
        inc(15)
        cs("Skipping startup applications...")
        pc("SC") 'startup complete
        inc(15)
        Debug.WriteLine("[bstrap] bstrap end time: " & Date.Now)
        pc("IC")
        Form1.ResetProgress()
        ' This only starts the fade-out, so vbstrap returns at once and finishout's ticks do the
        ' closing.
        finishout.Start()
    End Sub
    ''' <summary>
    ''' Returns False only when writing policy.cgui or cat.inf throws. Failures creating folders or
    ''' f1ops.dll are reported on screen but still lead to True.
    ''' </summary>
    Function initFS()
        Form1.ResetProgress()
        cs("initFS")
        Dim vroot As String = "c:\cgui"
        Dim vpath As String = vroot & "\programs"
        Dim vprog As String = vpath & "\"
        ' vroot is listed first, so the parent folder is handled before its subfolders.
        Dim varray() As String = {vroot, vroot & "\aps", vroot & "\events", vroot & "\inf", vroot & "\inst", vroot & "\wallpapers", vpath, vprog & "bstrap", vprog & "f1", vprog & "f1\dock", vprog & "f1\dock\policy", vprog & "OnlineUpdates", vprog & "tasklistz", vprog & "coresettings", vprog & "themeEngine", vprog & "MyCloudLillith", vprog & "CLPEnterprise", vprog & "AutomaticUpdates", vprog & "\f1\dock\", vprog & "\f1\dock\policy"}
        For i = 0 To varray.Length - 1
            ' Form1's bar is reset for every entry, so each folder check shows its own progress.
            Form1.ResetProgress()
            cs("[BSTRAP] [initFS] Checking " & varray(i))
            Debug.WriteLine("[bstrap] [initFS] Checking " & varray(i))
            If My.Computer.FileSystem.DirectoryExists(varray(i)) Then
                inc(100)
            Else
                Try
                    My.Computer.FileSystem.CreateDirectory(varray(i))
                    inc(100)
                Catch ex As Exception
                    cs("Failure updating " + varray(i))
                End Try
            End If
        Next
        ' Tops ProgressBar1 up to full. For example, with Value 60 and Maximum 100, it adds 40.
        inc(ProgressBar1.Maximum - ProgressBar1.Value)
        Form1.ResetProgress()
        cs("[BSTRAP] [initFS] Checking for AUP policy....")
        If My.Computer.FileSystem.FileExists(vprog & "AutomaticUpdates\policy.cgui") Then
            cs("[BSTRAP] [initFS] In place already...")
            inc(100)
        Else
            inc(50)
            Try
                ' The False argument overwrites rather than appends, but this runs only when the
                ' file is absent.
                My.Computer.FileSystem.WriteAllText(vprog & "AutomaticUpdates\policy.cgui", "DisableChecker=false", False)
                cs("[BSTRAP] [initFS] Not in place, created.")
                inc(50)
            Catch ex As Exception
                cs("[BSTRAP] [initFS] Failed to create.")
                inc(50)
                Return False
            End Try
        End If
        Form1.ResetProgress()
        cs("Verifying IsCatHere")
        ' If the inf folder is missing, this whole step is skipped with no progress and no failure
        ' result.
        If My.Computer.FileSystem.DirectoryExists("c:\cgui\inf") Then
            If My.Computer.FileSystem.FileExists("c:\cgui\inf\cat.inf") Then
                inc(100)
            Else
                Try
                    ' Append mode is used, but since the file did not exist, this creates it with
                    ' two lines.
                    My.Computer.FileSystem.WriteAllText("c:\cgui\inf\cat.inf", "setup.exe" & Environment.NewLine & "uninst.exe", True)
                    inc(100)
                Catch ex As Exception
                    log("[BSTRAP] [initFS] IsCatHere encountered an error whilst updating information file, the specific error occurred:" & Environment.NewLine & ex.Message)
                    inc(100)
                    Return False
                End Try
            End If
        Else
        End If
        Form1.ResetProgress()
        cs("Checking for F1OPZ to prevent init boot error if OOBS")
        If My.Computer.FileSystem.FileExists("C:\cgui\inf\f1ops.dll") Then
            cs("[BSTRAP] [initFS] F1OPZ OOBS Error Passed.")
            inc(100)
        Else
            cs("[BSTRAP] [initFS] F1OPZ OOBS Error Failed. Attempting to resolve now...")
            Try
                ' Writes the text "1" into a file of this name so that its existence check passes
                ' next time.
                My.Computer.FileSystem.WriteAllText("C:\cgui\inf\f1ops.dll", "1", False)
                cs("[BSTRAP] [initFS] F1OPZ OOBS issue resolved.")
                inc(100)
            Catch ex As Exception
                cs("[BSTRAP] [initFS] F1OPZ OOBS Error not resolved. Init Crash may appear.")
                inc(100)
            End Try
        End If
        inc(ProgressBar1.Maximum - ProgressBar1.Value)
        Return True
    End Function
    Private Sub finishout_Tick(sender As System.Object, e As System.EventArgs) Handles finishout.Tick
        ' The Opacity setter clamps at 0, so repeated 0.08 decrements end at exactly 0. The form
        ' then fills the bars, stops the timer and closes.
        If Me.Opacity = 0 Then
            inc(100)
            finishout.Stop()
            Form1.ResetProgress()
            Me.Close()
        Else
            Me.Opacity = Me.Opacity - 0.08
            inc(10)
        End If
    End Sub
End Class
