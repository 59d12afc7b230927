''' <summary>One test for each job of the installer, through the form as the program creates and shows it.</summary>
Public Class JobTests
    Inherits InstallerTest

    ''' <summary>
    ''' Registry path shared with RuleTests, which appends its own version; with "9.0" or "10.0"
    ''' appended it is the key that SimulatorStandIn writes under LocalMachine.
    ''' </summary>
    Friend Const FlightSimulator As String = "Software\Microsoft\Microsoft Games\flight simulator\"

    <Fact>
    Public Sub WithThePayloadTheWindowOpensWithItsTitle()
        ShowInstaller()
        ' This is also the title that OnWindow looks for in the tests that run the installer as a
        ' child process.
        Assert.Equal("BC Regional AI Installer V1.1", Installer.Text)
    End Sub

    <Fact>
    Public Sub WithAnItemMissingTheProgramEndsAtAMessage()
        ' The copy loses its FlightPlans folder, so the child starts with one payload item
        ' missing.
        Dim p As Process = StartCopy("FlightPlans")
        ' xdotool takes the name as a regular expression, and the anchors make it match only a
        ' window with exactly this title.
        Assert.True(OnWindow("^BCRegionalAIInstaller$"))
        ' With fWait False the search runs once, without --sync, so the main window must not be
        ' shown at this moment.
        Assert.False(OnWindow("BC Regional AI Installer V1.1", fWait:=False))
        ' Return answers the window, after which the process is expected to exit within 30
        ' seconds.
        OnWindow("^BCRegionalAIInstaller$", "windowfocus key Return")
        Assert.True(p.WaitForExit(30000))
    End Sub

    <Fact>
    Public Sub ARegisteredSimulatorIsShownOnlyWhereItsExeIs()
        Dim strFS9 As String = NewSimulator("FS9")
        Dim strFSX As String = NewSimulator("FSX")
        ' The FSX folder exists but has no FSX.exe, so only FS9 passes.
        File.Delete(Path.Combine(strFSX, "FSX.exe"))
        Using fs9 As New RegistryValue(Registry.LocalMachine, FlightSimulator & "9.0", "EXE Path", strFS9 & "\"),
              fsx As New RegistryValue(Registry.LocalMachine, FlightSimulator & "10.0", "SetupPath", strFSX)
            ' Load reads the registry here, inside the Using, before Dispose puts the old values
            ' back.
            ShowInstaller()
        End Using
        Assert.Equal(strFS9, Installer.tbPath_FS9.Text)
        Assert.True(Installer.chkInstall_FS9.Enabled)
        Assert.Equal("", Installer.tbPath_FSX.Text)
        Assert.False(Installer.chkInstall_FSX.Enabled)
    End Sub

    <Fact>
    Public Sub ATypedSimulatorFolderIsAcceptedOnlyWithItsExe()
        Dim strFS9 As String = NewSimulator("FS9")
        ShowInstaller()
        ' Root has no FS9.exe, so exactly one message is expected and answered OK.
        Answering(Sub() TypeAndLeave(Installer.tbPath_FS9, Root), DialogResult.OK)
        Assert.Equal("", Installer.tbPath_FS9.Text)
        Assert.False(Installer.chkInstall_FS9.Enabled)
        ' No answers are given, so any message here fails the test.
        Answering(Sub() TypeAndLeave(Installer.tbPath_FS9, strFS9))
        Assert.Equal(strFS9, Installer.tbPath_FS9.Text)
        Assert.True(Installer.chkInstall_FS9.Enabled)
    End Sub

    <Fact>
    Public Sub TickingInstallForSuggestsTheAddonSceneryFolder()
        Dim strFS9 As String = ShowInstallerWith("FS9")
        Answering(Sub() Installer.chkInstall_FS9.Checked = True)
        ' NewSimulator made no Addon Scenery folder; the suggestion is joined with backslashes
        ' even on Linux.
        Assert.Equal(strFS9 & "\Addon Scenery\BC Regional AI", Installer.tbInstallationFolder_FS9.Text)
        Assert.True(Installer.btnInstall.Enabled)
    End Sub

    <Fact>
    Public Sub AnInstallationFolderInUseIsClearedWhenNotConfirmed()
        ShowInstallerWith("FS9")
        Dim strInUse As String = Path.Combine(Root, "InUse")
        ' A folder with a "scenery" subfolder is the in-use case; Cancel on its message is
        ' expected to leave the box empty.
        Directory.CreateDirectory(Path.Combine(strInUse, "scenery"))
        Installer.chkInstall_FS9.Checked = True
        Answering(Sub() TypeAndLeave(Installer.tbInstallationFolder_FS9, strInUse), DialogResult.Cancel)
        Assert.Equal("", Installer.tbInstallationFolder_FS9.Text)
        Assert.False(Installer.btnInstall.Enabled)
    End Sub

    <Fact>
    Public Sub InstallCopiesThePayloadAndEnablesFinish()
        Dim strFS9 As String = ShowInstallerWith("FS9")
        Installer.chkInstall_FS9.Checked = True
        Installer.chkSource.Checked = True
        Dim strInstall As String = Path.Combine(strFS9, "Addon Scenery", "BC Regional AI")
        ' A folder that even root cannot write: after the probe's message nothing is copied, and no success.
        TypeAndLeave(Installer.tbInstallationFolder_FS9, "/sys/BC Regional AI")
        ' Two messages are expected, answered Yes and then OK.
        Answering(Sub() Installer.btnInstall.PerformClick(), DialogResult.Yes, DialogResult.OK)
        ' No Aircraft folder shows that nothing was copied.
        Assert.False(Directory.Exists(Path.Combine(strFS9, "Aircraft")))
        TypeAndLeave(Installer.tbInstallationFolder_FS9, strInstall)
        Answering(Sub() Installer.btnInstall.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.True(Directory.Exists(Path.Combine(strFS9, "Aircraft", "Placeholder Aircraft")))
        Assert.True(File.Exists(Path.Combine(strInstall, "Scenery", "Traffic_BCRegional_FS9.bgl")))
        Assert.True(File.Exists(Path.Combine(strInstall, "BC Regional AI User Manual.pdf")))
        Assert.True(File.Exists(Path.Combine(strInstall, "BC Regional FlightPlans", "flightplans_BCRegional.txt")))
        Assert.True(Installer.btnFinish.Enabled)
    End Sub

    <Fact>
    Public Sub CancelDeletesThePayloadAndEnds()
        Dim p As Process = StartCopy()
        ' This extra readme is also in the list below, so it is expected to be deleted as well.
        File.WriteAllText(Path.Combine(AppCopy, "CYYJ (2007) Custom AI Readme.txt"), "")
        ' Shift+Tab moves focus back one control, and space presses it; the test relies on that
        ' control being Cancel.
        OnWindow("BC Regional AI Installer V1.1", "windowfocus key shift+Tab space")
        Assert.True(p.WaitForExit(30000))
        For Each strItem As String In {"Traffic_BCRegional_FS9.bgl", "Traffic_BCRegional_FSX.bgl", "FlightPlans", "AI Aircraft", "BC Regional AI User Manual.pdf", "CYYJ (2007) Custom AI Readme.txt"}
            ' Or evaluates both checks, and the item name is the failure message.
            Assert.False(File.Exists(Path.Combine(AppCopy, strItem)) Or Directory.Exists(Path.Combine(AppCopy, strItem)), strItem)
        Next
        ' The installer's own exe is expected to remain.
        Assert.True(File.Exists(Path.Combine(AppCopy, "BCRegionalAIInstaller.exe")))
    End Sub
End Class
