''' <summary>
''' Runs an install as a fixed, non-resizable window that reports each step through Form1 and
''' mirrors every progress increment onto both its own ProgressBar1 and Form1's bar. Control flows
''' Load, then Timer1 ticks until its Tag reaches 4, then instEveryone, which calls copyfiles
''' (itself calling createversioninfos), writes the install-type marker, and starts simmerdown,
''' whose ticks close the form once its Tag reaches 4. The instdir and instfl fields are the shared
''' target paths. instfl must stay inside instdir, because the folder is created before the
''' executable is written there.
''' </summary>
Public Class vInstaller
    Public instdir As String = "c:\cgui"
    Private instfl As String = "c:\cgui\coregui.exe"
    ''' <summary>
    ''' Returns True when both bars accepted the increment and False if either call threw. The
    ''' result is boxed as Object, and no shown caller reads it.
    ''' </summary>
    Public Function IncreaseProgress(ByVal prog As Integer) As Object
        Try

            ProgressBar1.Increment(prog)
            Form1.IncreaseProgress(prog)

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function
    ''' <summary>
    ''' Does the same as IncreaseProgress. Callers pass Maximum - Value to fill the bar: with
    ''' Maximum 100 and Value 70 it adds 30, so the bar ends at 100 whatever earlier steps added.
    ''' </summary>
    Public Function inc(ByVal prog As Integer) As Object
        Try

            ProgressBar1.Increment(prog)
            Form1.IncreaseProgress(prog)

            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function
    ''' <summary>
    ''' Prefixes the message with the installer tag and hands it to Form1.reportback, returning
    ''' False instead of throwing if the report fails.
    ''' </summary>
    Public Function log(ByVal rep As String) As Object
        Try


            Form1.reportback("[vInstaller] " & rep)
            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function
    ''' <summary>
    ''' Does the same as log and is the reporter that the install steps use.
    ''' </summary>
    Public Function curinstprogress(ByVal rep As String) As Object

        Try

            Form1.reportback("[vInstaller] " & rep)
            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function
    Private Sub vInstaller_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Tag records the install type this form performs. The same scope name is written later as
        ' "LM" to ist.cgui.
        Me.Tag = "everyone"


        ' Setting MaximumSize and MinimumSize to the current Size stops the user from resizing the
        ' window during the install.
        MaximumSize = Size
        MinimumSize = Size
        TopMost = True
        Opacity = 0.96
        BringToFront()


        curinstprogress("[CGUI] [SetupZ3] Please wait while preparing to install...")
        curinstprogress("[CGUI] [SetupZ3] Updating sizing information...")

        MaximumSize = Size
        MinimumSize = Size
        Form1.ResetProgress()

        curinstprogress("[CGUI] [SetupZ3] Complete.")
        curinstprogress("[CGUI] [SetupZ3] Update Setupz3...")
        Me.Text = "Install Core-GUI"

        curinstprogress("[CGUI] [SetupZ3] 1 of 3")
        MinimizeBox = False
        IncreaseProgress(10)

        curinstprogress("[CGUI] [SetupZ3] 2 of 3")
        MaximizeBox = False
        IncreaseProgress(10)

        curinstprogress("[CGUI] [SetupZ3] 3 of 3")

        IncreaseProgress(10)
        ' Tops ProgressBar1 up to full before Form1's bar is reset, so the preparation phase
        ' visibly completes.
        inc(ProgressBar1.Maximum - ProgressBar1.Value)
        Form1.ResetProgress()

        curinstprogress("[CGUI] [SetupZ3] Closing other setup windows to stop issues....")

        IncreaseProgress(10)

        curinstprogress("[CGUI] [SetupZ3] Update accessibility options...")
        ControlBox = False

        curinstprogress("[CGUI] [SetupZ3] Waiting for T1 installer.")
        IncreaseProgress(10)
        Form1.ResetProgress()

        ' Installation does not start here. Timer1's ticks delay it and eventually call
        ' instEveryone.
        Timer1.Start()

    End Sub
    Sub createversioninfos()
        Form1.ResetProgress()
        IncreaseProgress(10)

        curinstprogress("[CGUI] [SetupZ3] [CVI] Creating version informations...")

        ' The inst folder must exist before the id, vr and pn files are written into it.
        ' instEveryone later writes ist.cgui into the same folder.
        My.Computer.FileSystem.CreateDirectory(instdir & "\inst")
        IncreaseProgress(10)

        curinstprogress("[CGUI] [SetupZ3] [CVI] 1 of 4")
        ' id.cgui holds today's date and the current time of day on two lines, so it records when
        ' this install ran.
        My.Computer.FileSystem.WriteAllText(instdir & "\inst\id.cgui", Date.Today & Environment.NewLine & TimeOfDay, False)
        IncreaseProgress(10)

        curinstprogress("[CGUI] [SetupZ3] [CVI] 2 of 4")
        My.Computer.FileSystem.WriteAllText(instdir & "\inst\vr.cgui", "123230", False)
        IncreaseProgress(10)

        curinstprogress("[CGUI] [SetupZ3] [CVI] 3 of 4")
        My.Computer.FileSystem.WriteAllText(instdir & "\inst\pn.cgui", "CoreGUI Priv 2019", False)
        IncreaseProgress(10)

        curinstprogress("[CGUI] [SetupZ3] [CVI] 4 of 4 ")
        My.Computer.FileSystem.WriteAllText(instdir & "\CGSYSPROC.gui", My.Resources.CGSYSPROC, False)


        IncreaseProgress(10)
        inc(ProgressBar1.Maximum - ProgressBar1.Value)
    End Sub
    Sub copyfiles()
        Form1.ResetProgress()
        curinstprogress("[CGUI] [SetupZ3] [CVI] Copying files now...")

        ' When instdir already exists, createversioninfos runs outside any Try, so its exceptions
        ' reach instEveryone's handler. In the Else branch it runs inside a Try whose Catch is
        ' empty, so its failures are dropped there.
        If My.Computer.FileSystem.DirectoryExists(instdir) = True Then

            createversioninfos()


            Try

                IncreaseProgress(10)
                My.Computer.FileSystem.CreateDirectory(instdir & "\events")
                IncreaseProgress(10)
                My.Computer.FileSystem.CreateDirectory(instdir & "\events\info")
                IncreaseProgress(10)
                My.Computer.FileSystem.CreateDirectory(instdir & "\events\warn")
                IncreaseProgress(10)
                My.Computer.FileSystem.CreateDirectory(instdir & "\events\error")
                IncreaseProgress(10)

                inc(ProgressBar1.Maximum - ProgressBar1.Value)
            Catch ex As Exception

            End Try

        Else

            Try
                My.Computer.FileSystem.CreateDirectory(instdir)
                IncreaseProgress(10)
                My.Computer.FileSystem.CreateDirectory(instdir & "\events")
                IncreaseProgress(10)
                My.Computer.FileSystem.CreateDirectory(instdir & "\events\info")
                IncreaseProgress(10)
                My.Computer.FileSystem.CreateDirectory(instdir & "\events\warn")
                IncreaseProgress(10)
                My.Computer.FileSystem.CreateDirectory(instdir & "\events\error")
                IncreaseProgress(10)
                inc(ProgressBar1.Maximum - ProgressBar1.Value)
                createversioninfos()
            Catch ex As Exception

            End Try

        End If
        Form1.ResetProgress()
        curinstprogress("[CGUI] [SetupZ3] [CVI] 50% complete...")
        IncreaseProgress(10)
        ' Any previous executable is deleted first, and a failed delete is ignored. WriteAllBytes
        ' with append False then replaces the file's contents anyway.
        If My.Computer.FileSystem.FileExists(instfl) = True Then


            Try

                My.Computer.FileSystem.DeleteFile(instfl)

            Catch ex As Exception

            End Try
        Else

        End If
        curinstprogress("[CGUI] [SetupZ3] [CVI] 80% complete.")
        IncreaseProgress(10)
        ' This write sits outside every Try in copyfiles, so a failure here propagates to
        ' instEveryone, which shows the failure message and closes the form.
        My.Computer.FileSystem.WriteAllBytes(instfl, My.Resources.CoreGUI_PRIV, False)

        curinstprogress("[CGUI] [SetupZ3] [CVI] 100% complete.")
        curinstprogress("[CGUI] [SetupZ3] [CVI] Waiting for session host to perform the next action.")

        IncreaseProgress(10)

    End Sub
    Sub instEveryone()
        Form1.ResetProgress()
        inc(20)

        curinstprogress("[CGUI] [SetupZ3] [LM] Copying installation files...")

        inc(20)
        Try
            copyfiles()
            inc(20)

            curinstprogress("[CGUI] [SetupZ3] [LM] Updating Registry Entries...")

            inc(20)

            curinstprogress("[CGUI] [SetupZ3] [LM] Please wait...")
            ' Fills ProgressBar1 to its maximum before the final marker file is written.
            IncreaseProgress(ProgressBar1.Maximum - ProgressBar1.Value)

            curinstprogress("[CGUI] [SetupZ3] [LM] Updating IST...")
            ' This relies on copyfiles having created instdir\inst. If that did not happen, the
            ' write throws and the Catch below aborts the install.
            My.Computer.FileSystem.WriteAllText(instdir & "\inst\ist.cgui", "LM", False)


            curinstprogress("[CGUI] [SetupZ3] [LM] SD...")

            ' The form is not closed here. simmerdown closes it after several further ticks.
            simmerdown.Start()

        Catch ex As Exception
            MsgBox("Installation failed at IE:4.", MsgBoxStyle.Critical, "Install Core-GUI")
            Close()
        End Try
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        IncreaseProgress(8)

        ' Tag works as a tick counter. When it is 3 it becomes 4 on this tick, and the next tick
        ' stops the timer and begins the install. Stopping the timer first prevents a second
        ' install from starting while instEveryone runs.
        If Timer1.Tag = 4 Then

            Timer1.Stop()
            curinstprogress("[CGUI] [SetupZ3] [T1] Verifying installation type...")
            curinstprogress("[CGUI] [SetupZ3] [T1] Waiting for LM...")


            instEveryone()

        Else
            Timer1.Tag = Timer1.Tag + 1
            curinstprogress("[CGUI] [SetupZ3] [T1] Still preparing...")

        End If

    End Sub
    Private Sub simmerdown_Tick(sender As Object, e As EventArgs) Handles simmerdown.Tick

        ' Uses the same Tag counter pattern as Timer1. On the tick where Tag equals 4, it fills
        ' the bar, stops the timer and closes the installer window.
        If simmerdown.Tag = 4 Then
            inc(ProgressBar1.Maximum - ProgressBar1.Value)
            simmerdown.Stop()
            Close()
        Else
            simmerdown.Tag = simmerdown.Tag + 1

        End If
    End Sub

End Class
