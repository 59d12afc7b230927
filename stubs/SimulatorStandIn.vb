''' <summary>
''' Stand-in for an installed flight simulator, FS9 or FSX, which cannot be had here: it is not the simulator.
''' Usage: mono SimulatorStandIn.exe FS9|FSX folder
''' It lays the folder out as the simulator's setup would (a blank FS9.exe or FSX.exe, the aircraft folder and
''' "Addon Scenery") and writes the folder, ending in a backslash, into the registry value that the installer
''' reads, in LocalMachine as the simulator's own setup does.
''' </summary>
Module SimulatorStandIn
    Function Main(ByVal args() As String) As Integer
        If args.Length <> 2 OrElse (args(0) <> "FS9" And args(0) <> "FSX") Then
            Console.Error.WriteLine("Usage: SimulatorStandIn.exe FS9|FSX folder")
            Return 2
        End If
        Dim strFS As String = args(0)
        Dim strFolder As String = Path.GetFullPath(args(1))
        Dim strAircraft As String = If(strFS = "FS9", "Aircraft", Path.Combine("SimObjects", "Airplanes"))
        Directory.CreateDirectory(Path.Combine(strFolder, strAircraft))
        Directory.CreateDirectory(Path.Combine(strFolder, "Addon Scenery"))
        File.WriteAllBytes(Path.Combine(strFolder, strFS & ".exe"), New Byte() {})
        Dim strKey As String = "Software\Microsoft\Microsoft Games\flight simulator\" & If(strFS = "FS9", "9.0", "10.0")
        Using rk As RegistryKey = Registry.LocalMachine.CreateSubKey(strKey)
            rk.SetValue(If(strFS = "FS9", "EXE Path", "SetupPath"), strFolder & "\")
        End Using
        Console.WriteLine(strFS & " stand-in laid out in " & strFolder)
        Return 0
    End Function
End Module
