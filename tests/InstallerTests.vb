''' <summary>
''' Runs the installer's forms end to end and checks the log text and files they leave under
''' c:\cgui. Each test first moves into a fresh folder, then runs the forms through OnUiThread and
''' reads the main window's reportlog on that same thread. The environment variables CGUI_PINGHOST
''' and CGUI_DLSERVER steer the network check and the downloads. StubServer serves the downloads
''' locally. The variables are set before the forms run and cleared afterwards, so each test sees
''' only its own settings.
''' </summary>
Public Class ProgramTests
    <Fact>
    Sub RunsTheThreeStepsInOrderAndEnds()
        InFreshFolder()
        Dim log As String = Nothing
        ' Loopback always answers, so the network check passes.
        Environment.SetEnvironmentVariable("CGUI_PINGHOST", "127.0.0.1")
        Using New StubServer()
            OnUiThread(Sub()
                           Dim main As Form1 = MainWindow()
                           ' The log is read in FormClosing because Form1 closes itself at the end
                           ' of its Shown handler.
                           AddHandler main.FormClosing, Sub() log = main.reportlog.Text
                           ' Starts the application as at launch; Run returns only once the main
                           ' window has closed.
                           Call New Global.CoreGUI_Unattended_Installer_v123230.My.MyApplication().Run(New String() {})
                       End Sub)
        End Using
        Environment.SetEnvironmentVariable("CGUI_PINGHOST", Nothing)
        ' Checks that the steps do not interleave. A missing later marker gives IndexOf -1, which
        ' fails even when the earlier marker sits at position 0. A missing earlier marker gives
        ' LastIndexOf -1, which passes.
        Assert.True(log.LastIndexOf("[virtualBSTRAP]") < log.IndexOf("[SetupZ3]"))
        Assert.True(log.LastIndexOf("[SetupZ3]") < log.IndexOf("Welcome to iAD..."))
        Assert.Contains("[virtualBSTRAP] [pc] IC", log)
        Assert.Contains("Downloading files...complete!", log)
        Assert.True(File.Exists("c:\cgui\programs\AutomaticUpdates\policy.cgui"))
        Assert.Equal("LM", File.ReadAllText("c:\cgui\inst\ist.cgui"))
        ' These come from the additional dependencies step, which needs the stub server.
        For Each download In {"c:\cgui\autostart\cguiwp32.exe", "c:\cgui\wp32.png", "c:\cgui\CGUIUPD.exe", "c:\cgui\CGUIMD.exe"}
            Assert.True(File.Exists(download), download)
        Next
    End Sub
End Class

Public Class SetupTests
    <Fact>
    Sub BuildsTheTreeAndKeepsItOnASecondRun()
        InFreshFolder()
        Dim log As String = Nothing
        OnUiThread(Sub()
                       Call New virtualBSTRAP().ShowDialog()
                       ' The second run must find the tree already built and leave its contents as
                       ' they were.
                       Call New virtualBSTRAP().ShowDialog()
                       log = MainWindow().reportlog.Text
                   End Sub)
        Assert.True(Directory.Exists("c:\cgui\programs\f1\dock\policy"))
        Assert.Equal("DisableChecker=false", File.ReadAllText("c:\cgui\programs\AutomaticUpdates\policy.cgui"))
        Assert.Equal("setup.exe" & Environment.NewLine & "uninst.exe", File.ReadAllText("c:\cgui\inf\cat.inf"))
        ' A file with a .dll name that holds the text "1".
        Assert.Equal("1", File.ReadAllText("C:\cgui\inf\f1ops.dll"))
        Assert.Contains("[virtualBSTRAP] [pc] FD", log)
        Assert.Contains("[virtualBSTRAP] [pc] IC", log)
        Assert.Contains("[virtualBSTRAP] [cs] [BSTRAP] [initFS] In place already...", log)
    End Sub

    <Fact>
    Sub InitFSReportsWhatItCannotCreate()
        InFreshFolder()
        ' A file where a folder is expected, and a folder where a file is expected, make both
        ' creations fail.
        File.WriteAllText("c:\cgui\aps", "")
        Directory.CreateDirectory("c:\cgui\programs\AutomaticUpdates\policy.cgui")
        Dim result As Object = Nothing, log As String = Nothing
        OnUiThread(Sub()
                       ' initFS is called directly, without showing the form; its result is held
                       ' as Object and compared with a boxed False.
                       result = New virtualBSTRAP().initFS()
                       log = MainWindow().reportlog.Text
                   End Sub)
        Assert.Equal(False, result)
        Assert.Contains("[cs] Failure updating c:\cgui\aps", log)
        Assert.Contains("[cs] [BSTRAP] [initFS] Failed to create.", log)
        ' No cat.inf shows that initFS wrote nothing further after the failures.
        Assert.False(File.Exists("c:\cgui\inf\cat.inf"))
    End Sub

    <Theory>
    <InlineData("127.0.0.1", "Connected to the internet...", "ND")>
    <InlineData("nohost.invalid", "Checking internet connectivity...", "NF")>
    Sub NetworkCheckShowsItsPostCode(host As String, status As String, postCode As String)
        InFreshFolder()
        Dim log As String = Nothing
        Environment.SetEnvironmentVariable("CGUI_PINGHOST", host)
        OnUiThread(Sub()
                       Call New virtualBSTRAP().vbstrap()
                       log = MainWindow().reportlog.Text
                   End Sub)
        Environment.SetEnvironmentVariable("CGUI_PINGHOST", Nothing)
        ' The status line and the post code line must be adjacent, each ended by NewLine as
        ' reportback appends it.
        Assert.Contains("[cs] " & status & Environment.NewLine & "[virtualBSTRAP] [pc] " & postCode & Environment.NewLine, log)
    End Sub
End Class

Public Class CoreInstallTests
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Sub InstallsVersionInformationAndFiles(folderThere As Boolean)
        InFreshFolder()
        ' Covers both a missing and an existing c:\cgui folder.
        If folderThere Then Directory.CreateDirectory("c:\cgui")
        OnUiThread(Sub() Call New vInstaller().ShowDialog())
        Assert.Equal("123230", File.ReadAllText("c:\cgui\inst\vr.cgui"))
        Assert.Equal("CoreGUI Priv 2019", File.ReadAllText("c:\cgui\inst\pn.cgui"))
        Assert.True(File.Exists("c:\cgui\inst\id.cgui"))
        Assert.Equal("LM", File.ReadAllText("c:\cgui\inst\ist.cgui"))
        ' Installed files must match the embedded resources exactly.
        Assert.Equal(Global.CoreGUI_Unattended_Installer_v123230.My.Resources.CGSYSPROC, File.ReadAllText("c:\cgui\CGSYSPROC.gui"))
        Assert.Equal(Global.CoreGUI_Unattended_Installer_v123230.My.Resources.CoreGUI_PRIV, File.ReadAllBytes("c:\cgui\coregui.exe"))
        For Each folder In {"c:\cgui\events", "c:\cgui\events\info", "c:\cgui\events\warn", "c:\cgui\events\error"}
            Assert.True(Directory.Exists(folder), folder)
        Next
    End Sub

    <Theory>
    <InlineData("c:\cgui\coregui.exe")>
    <InlineData("c:\cgui\inst\vr.cgui")>
    Sub ReportsAFileItCannotWriteAndCloses(blocked As String)
        InFreshFolder()
        Directory.CreateDirectory("c:\cgui")
        ' A folder at the target path makes writing that file fail.
        Directory.CreateDirectory(blocked)
        Dim boxes As Integer = 0
        OnUiThread(Sub()
                       ' Runs on the UI thread every 200 ms while the modal dialog is open,
                       ' closing any other modal form so the test cannot hang.
                       Dim answer As New Timer() With {.Interval = 200, .Enabled = True}
                       AddHandler answer.Tick, Sub()
                                                   For Each box In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.Modal AndAlso TypeOf f IsNot vInstaller).ToList()
                                                       boxes += 1
                                                       box.Close()
                                                   Next
                                               End Sub
                       Call New vInstaller().ShowDialog()
                   End Sub)
        ' Exactly one such form appeared, and the install type file was never written.
        Assert.Equal(1, boxes)
        Assert.False(File.Exists("c:\cgui\inst\ist.cgui"))
    End Sub
End Class

Public Class AdditionalDependenciesTests
    <Fact>
    Sub DownloadsEachFileAndKeepsOneThatIsThere()
        InFreshFolder()
        ' A file already at this path must be kept as it is; the log reports it as the second
        ' download.
        File.WriteAllText("c:\cgui\CGUIUPD.exe", "kept")
        Dim log As String = Nothing
        Using New StubServer()
            OnUiThread(Sub()
                           Call New vInstAdDep_S1().ShowDialog()
                           log = MainWindow().reportlog.Text
                       End Sub)
        End Using
        ' Each expected file is read from the stub tree under the same relative path that the
        ' server serves it from.
        Dim served As String = Path.Combine(StubsFolder(), "instadl/ai/cgui/")
        Assert.Equal(File.ReadAllBytes(served & "cguiwp32/v1.0.5 dev/cguiwp32.exe"), File.ReadAllBytes("c:\cgui\autostart\cguiwp32.exe"))
        Assert.Equal(File.ReadAllBytes(served & "cguiwp32/def/wp32.png"), File.ReadAllBytes("c:\cgui\wp32.png"))
        Assert.Equal(File.ReadAllBytes(served & "cguimd/v0.0.1/1844/CGUIMD.exe"), File.ReadAllBytes("c:\cgui\CGUIMD.exe"))
        Assert.Equal("kept", File.ReadAllText("c:\cgui\CGUIUPD.exe"))
        Assert.Contains("[vInstAdDep_S1] Downloading files...2 of 3...File already exists!", log)
        Assert.Contains("[vInstAdDep_S1] Downloading files...complete!", log)
    End Sub

    <Fact>
    Sub WithoutTheServerItReportsTheFailureAndCloses()
        InFreshFolder()
        Dim log As String = Nothing
        ' No server listens on this port, so every download connection is refused.
        Environment.SetEnvironmentVariable("CGUI_DLSERVER", "http://127.0.0.1:" & FreePort())
        OnUiThread(Sub()
                       Call New vInstAdDep_S1().ShowDialog()
                       log = MainWindow().reportlog.Text
                   End Sub)
        Environment.SetEnvironmentVariable("CGUI_DLSERVER", Nothing)
        Assert.Contains("[vInstAdDep_S1] Downloading files...failed! ", log)
        ' The autostart folder is created even though its download fails, and no partial file is
        ' left.
        Assert.True(Directory.Exists("c:\cgui\autostart"))
        Assert.False(File.Exists("c:\cgui\autostart\cguiwp32.exe"))
        Assert.False(File.Exists("c:\cgui\wp32.png"))
    End Sub
End Class
