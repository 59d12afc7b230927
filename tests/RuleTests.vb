''' <summary>The rules that the jobs rest on: the registry look-up, the enable rules, the suggestion and the install.</summary>
Public Class RuleTests
    Inherits InstallerTest

    ' A version of its own, so that the tests meet no simulator that is registered on the machine.
    Private Const TestVersion As String = "99.9"
    ''' <summary>
    ''' The full key ends in "99.9", so only values the tests create are found.
    ''' </summary>
    Private Const TestKey As String = JobTests.FlightSimulator & TestVersion

    Private Function GetRegItem(ByVal sItem As String, Optional ByVal fStrip As Boolean = True) As String
        ' A fresh form is created and disposed for each call and is never shown; GetRegItem is
        ' called directly with the test version.
        Using window As New BC_Regional_AI_Installer.BC_Regional_AI_Installer()
            Return window.GetRegItem(TestVersion, sItem, fStrip)
        End Using
    End Function

    <Fact>
    Public Sub GetRegItem_FindsAKeyOrNothingAndStripsTheBackslashOnlyWhenAsked()
        ' With no key yet, both look-ups return "".
        Assert.Equal("", GetRegItem("EXE Path"))
        Assert.Equal("", GetRegItem(""))
        Using sim As New RegistryValue(Registry.LocalMachine, TestKey, "EXE Path", "C:\Sim\")
            ' fStrip defaults to True, which removes the one trailing backslash; False returns the
            ' value as stored.
            Assert.Equal("C:\Sim", GetRegItem("EXE Path"))
            Assert.Equal("C:\Sim\", GetRegItem("EXE Path", False))
            ' An empty item name reports that the key exists, without reading any value.
            Assert.Equal("FOUND", GetRegItem(""))
            Assert.Equal("", GetRegItem("SetupPath"))
        End Using
    End Sub

    <Fact>
    Public Sub GetRegItem_TriesTheHivesInOrderThenWow6432Node()
        Dim strWowKey As String = TestKey.Replace("Software\", "Software\Wow6432Node\")
        ' Each inner Using adds the value in a hive that the look-up prefers, so LocalMachine
        ' beats CurrentUser, which beats Users, which beats Wow6432Node under LocalMachine; the
        ' Using blocks dispose from the innermost outwards, removing each value in turn.
        Using wow As New RegistryValue(Registry.LocalMachine, strWowKey, "EXE Path", "wow")
            Assert.Equal("wow", GetRegItem("EXE Path"))
            Using users As New RegistryValue(Registry.Users, TestKey, "EXE Path", "users")
                Assert.Equal("users", GetRegItem("EXE Path"))
                Using user As New RegistryValue(Registry.CurrentUser, TestKey, "EXE Path", "user")
                    Assert.Equal("user", GetRegItem("EXE Path"))
                    Using machine As New RegistryValue(Registry.LocalMachine, TestKey, "EXE Path", "machine")
                        Assert.Equal("machine", GetRegItem("EXE Path"))
                    End Using
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub InstallNeedsATickedSimulatorAndAFolderForEachTickedOne()
        ShowInstallerWith("FS9")
        Dim strFSX As String = NewSimulator("FSX")
        Directory.CreateDirectory(Path.Combine(strFSX, "Addon Scenery", "BC Regional AI"))
        TypeAndLeave(Installer.tbPath_FSX, strFSX)
        ' Both simulator folders are set but neither is ticked, so Install and chkSource stay
        ' disabled.
        Assert.False(Installer.btnInstall.Enabled)
        Assert.False(Installer.chkSource.Enabled)
        Installer.chkInstall_FS9.Checked = True
        Assert.True(Installer.btnInstall.Enabled)
        Assert.True(Installer.chkSource.Enabled)
        ' FSX's suggested folder holds something else: it is not suggested, and Install waits for a folder.
        Answering(Sub() Installer.chkInstall_FSX.Checked = True)
        Assert.Equal("", Installer.tbInstallationFolder_FSX.Text)
        Assert.False(Installer.btnInstall.Enabled)
        ' A folder under Root that does not exist yet is enough for Install to become enabled.
        TypeAndLeave(Installer.tbInstallationFolder_FSX, Path.Combine(Root, "FSX AI"))
        Assert.True(Installer.btnInstall.Enabled)
        ' Clearing FS9's folder unticks it too, so Install runs for FSX alone.
        TypeAndLeave(Installer.tbPath_FS9, "")
        Assert.False(Installer.chkInstall_FS9.Checked)
        Assert.True(Installer.btnInstall.Enabled)
        ' With both unticked, Install and chkSource are disabled again.
        Installer.chkInstall_FS9.Checked = False
        Installer.chkInstall_FSX.Checked = False
        Assert.False(Installer.btnInstall.Enabled)
        Assert.False(Installer.chkSource.Enabled)
    End Sub

    <Fact>
    Public Sub AnEarlierInstallationIsSuggestedOnlyWhenOverwriteIsConfirmed()
        Dim strFS9 As String = ShowInstallerWith("FS9")
        Dim strFolder As String = Path.Combine(strFS9, "Addon Scenery", "BC Regional AI")
        Directory.CreateDirectory(Path.Combine(strFolder, "Scenery"))
        ' An FS9 traffic file in Scenery marks the suggested folder as an earlier installation.
        File.WriteAllText(Path.Combine(strFolder, "Scenery", "Traffic_BCRegional_FS9.bgl"), "")
        Answering(Sub() Installer.chkInstall_FS9.Checked = True, DialogResult.No)
        Assert.Equal("", Installer.tbInstallationFolder_FS9.Text)
        ' Unticking first makes the next True a real change, since CheckedChanged fires only when
        ' the value changes.
        Installer.chkInstall_FS9.Checked = False
        Answering(Sub() Installer.chkInstall_FS9.Checked = True, DialogResult.Yes)
        Assert.Equal(strFS9 & "\Addon Scenery\BC Regional AI", Installer.tbInstallationFolder_FS9.Text)
    End Sub

    <Fact>
    Public Sub InstallForFSXUsesSimObjectsAndRemovesCYYJAircraftWhenTheShortsAreThere()
        Dim strFSX As String = ShowInstallerWith("FSX")
        Dim strAirplanes As String = Path.Combine(strFSX, "SimObjects", "Airplanes")
        ' Only the two CYYJ-AI_ folders are expected to be removed; Other Aircraft must survive.
        For Each strAircraft As String In {"CYYJ-AI_Shorts SD3-60", "CYYJ-AI_Cessna 414A", "Other Aircraft"}
            Directory.CreateDirectory(Path.Combine(strAirplanes, strAircraft))
        Next
        Installer.chkInstall_FSX.Checked = True
        ' Three messages are expected here: Yes, Yes, then OK.
        Answering(Sub() Installer.btnInstall.PerformClick(), DialogResult.Yes, DialogResult.Yes, DialogResult.OK)
        ' Sorting the names makes the comparison independent of the order GetDirectories returns.
        Assert.Equal({"Other Aircraft", "Placeholder Aircraft"}, Directory.GetDirectories(strAirplanes).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s))
        Dim strInstall As String = Path.Combine(strFSX, "Addon Scenery", "BC Regional AI")
        Assert.True(File.Exists(Path.Combine(strInstall, "Scenery", "Traffic_BCRegional_FSX.bgl")))
        ' chkSource is left unticked in this test, and no flight plans folder is expected.
        Assert.False(Directory.Exists(Path.Combine(strInstall, "BC Regional FlightPlans")))
    End Sub
End Class
