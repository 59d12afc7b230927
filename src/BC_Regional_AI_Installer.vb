' Runs an installer form that copies the BC Regional AI package from the program's own folder into
' FS9 and/or FSX. On load it checks that the package is complete and pre-fills each simulator
' folder from the registry. Each text box is paired with a private field that holds its last
' accepted value, and the Check* methods act only when the two differ. Every check ends in
' HandleEnables, which is the single place that gates the controls and the Install button. Install
' copies the files for each ticked simulator, and Finish or Cancel deletes the package payload and
' ends the process.
Imports Microsoft.Win32
Public Class BC_Regional_AI_Installer

    ''' <summary>
    ''' Validated simulator folders. Each holds a folder only after its exe has been found there, or
    ''' "" when there is none; HandleEnables uses these to decide whether a simulator can be ticked.
    ''' </summary>
    Private strPath_FS9 As String = ""
    Private strPath_FSX As String = ""
    ''' <summary>
    ''' Start folders for the install-folder browser. Each is seeded on the first click and then
    ''' updated through FindFolder, so the browser reopens at the last chosen folder.
    ''' </summary>
    Private strFindPath_FS9 As String = ""
    Private strFindPath_FSX As String = ""
    ''' <summary>
    ''' Accepted installation folders. Install stays disabled while a ticked simulator still has ""
    ''' here.
    ''' </summary>
    Private strInstallPath_FS9 As String = ""
    Private strInstallPath_FSX As String = ""
    ''' <summary>
    ''' The five package items are checked in order, and only the first missing one is reported. For
    ''' example, if both .bgl files exist but FlightPlans is missing, the code is "3". End stops the
    ''' process before any other setup runs.
    ''' </summary>
    Private Sub BC_Regional_AI_Installer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strError As String = ""
        If Not My.Computer.FileSystem.FileExists(Application.StartupPath & "\Traffic_BCRegional_FS9.bgl") Then
            strError = "1"
        ElseIf Not My.Computer.FileSystem.FileExists(Application.StartupPath & "\Traffic_BCRegional_FSX.bgl") Then
            strError = "2"
        ElseIf Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\FlightPlans") Then
            strError = "3"
        ElseIf Not My.Computer.FileSystem.DirectoryExists(Application.StartupPath & "\AI Aircraft") Then
            strError = "4"
        ElseIf Not My.Computer.FileSystem.FileExists(Application.StartupPath & "\BC Regional AI User Manual.pdf") Then
            strError = "5"
        End If
        If strError <> "" Then
            MsgBox("Some of the files required for the installation of BC Regional AI are missing. Either the downloaded installation file has been damaged or files have been removed from it or from the installation folder. (Error code: " & strError & ")" & vbCr & vbCr & _
            "Error   Missing File/Folder" & vbCr & _
            "  1   FS9 Traffic File" & vbCr & _
            "  2   FSX Traffic File" & vbCr & _
            "  3   FlightPlans" & vbCr & _
            "  4   AI Aircraft" & vbCr & _
            "  5   User Manual")
            End
        End If

        Me.Text = "BC Regional AI Installer V1.1"
        ' GetRegItem strips the trailing backslash so that "\FS9.exe" can be appended. A registry
        ' folder without the exe is treated as not found.
        tbPath_FS9.Text = GetRegItem("9.0", "EXE Path", True)
        If Not My.Computer.FileSystem.FileExists(tbPath_FS9.Text & "\FS9.exe") Then tbPath_FS9.Text = ""
        ' The fields are set equal to the text boxes, so a later LostFocus on an unchanged box
        ' does no new validation.
        strPath_FS9 = tbPath_FS9.Text
        tbPath_FSX.Text = GetRegItem("10.0", "SetupPath", True)
        If Not My.Computer.FileSystem.FileExists(tbPath_FSX.Text & "\FSX.exe") Then tbPath_FSX.Text = ""
        strPath_FSX = tbPath_FSX.Text
        ' Finish stays disabled until btnInstall_Click has run once. Cancel remains the only way
        ' out before that.
        btnFinish.Enabled = False
        HandleEnables()
    End Sub

    ''' <summary>
    ''' Looks up the value in LocalMachine, then CurrentUser, then Users, and the first hive with
    ''' the key wins. If no value is found, the loop runs one more pass with "Wow6432Node\" inserted
    ''' after "Software\", so it never runs more than twice. An empty sItem only tests whether the
    ''' key exists and returns "FOUND". An absent key or value gives "".
    ''' </summary>
    Friend Function GetRegItem(ByVal sKey As String, ByVal sItem As String, ByVal fStrip As Boolean) As String
        Dim strKey As String
        Dim rk As RegistryKey
        Dim ret As String
        Dim strSoftware As String = ""

        ret = Nothing
        Do
            ' For sKey "9.0" the first pass opens "Software\Microsoft\Microsoft Games\flight
            ' simulator\9.0". The second pass opens "Software\Wow6432Node\Microsoft\...\9.0".
            strKey = "Software\" & strSoftware & "Microsoft\Microsoft Games\flight simulator\" & sKey
            rk = My.Computer.Registry.LocalMachine.OpenSubKey(strKey)
            If rk Is Nothing Then rk = My.Computer.Registry.CurrentUser.OpenSubKey(strKey)
            If rk Is Nothing Then rk = My.Computer.Registry.Users.OpenSubKey(strKey)
            If rk IsNot Nothing Then
                If sItem <> "" Then
                    ret = rk.GetValue(sItem)
                    If ret IsNot Nothing Then
                        If fStrip Then
                            'Strip garbage from end of string if its there
                            If ret.EndsWith("\") Then ret = ret.Substring(0, ret.Length - 1)
                        End If
                    End If
                Else
                    ret = "FOUND"
                End If
                rk.Close()
            End If
            ' A key that exists but lacks the value also leaves ret as Nothing, so that case
            ' retries under Wow6432Node too.
            If ret Is Nothing And strSoftware = "" Then
                strSoftware = "Wow6432Node\"
            Else
                Exit Do
            End If
        Loop

        If ret Is Nothing Then ret = ""
        Return ret
    End Function 'GetRegItem

    ''' <summary>
    ''' Both arguments are ByRef, and callers pass a text box's Text. VB copies the new value back
    ''' into the property after the call, which is how the chosen folder reaches the box. A Nothing
    ''' strFindPath means no start folder is remembered. Cancel or an empty selection leaves both
    ''' values unchanged.
    ''' </summary>
    Private Sub FindFolder(ByRef strPath As String, ByRef strFindPath As String)
        If strFindPath IsNot Nothing Then
            FolderBrowserDialog1.SelectedPath = strFindPath
        Else
            FolderBrowserDialog1.SelectedPath = ""
        End If
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim strNewPath As String = FolderBrowserDialog1.SelectedPath
            If strNewPath <> "" Then
                strPath = strNewPath
                If strFindPath IsNot Nothing Then
                    strFindPath = FolderBrowserDialog1.SelectedPath
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Acts only when the box differs from the stored folder. It accepts the folder when strFS
    ''' &amp; ".exe" is in it, and otherwise clears both values. No message is shown when the box
    ''' was merely emptied.
    ''' </summary>
    Private Sub CheckFSFolder(ByRef strPath_tb As String, ByRef strPath_FS As String, ByVal strFS As String)
        If strPath_tb <> strPath_FS Then
            If My.Computer.FileSystem.FileExists(strPath_tb & "\" & strFS & ".exe") Then
                strPath_FS = strPath_tb
            Else
                If strPath_tb <> "" Then MsgBox("The selected folder does not contain " & strFS & ".  Please select another.")
                strPath_tb = ""
                strPath_FS = ""
            End If
        End If
        HandleEnables()
    End Sub
    ''' <summary>
    ''' A changed folder that already has a "scenery" subfolder needs confirmation. The message
    ''' differs depending on whether this package's .bgl is already there. Cancel clears both the
    ''' box and the stored folder. An empty or fresh folder is accepted without asking, so emptying
    ''' the box also clears the stored install folder.
    ''' </summary>
    Private Sub CheckInstallFolder(ByRef strPath_tb As String, ByRef strInstallPath As String, ByVal strFS As String)
        If strPath_tb <> strInstallPath Then
            If strPath_tb <> "" And My.Computer.FileSystem.DirectoryExists(strPath_tb & "\scenery") Then
                Dim iok As Integer
                If My.Computer.FileSystem.FileExists(strPath_tb & "\scenery\Traffic_BCRegional_" & strFS & ".bgl") Then
                    iok = MsgBox("The selected folder appears to contain an earlier installation of BC Regional AI.  Please confirm it is to be overwritten", MsgBoxStyle.OkCancel)
                Else
                    iok = MsgBox("The selected folder is already in use.  Please confirm it is also to be used for BC Regional AI", MsgBoxStyle.OkCancel)
                End If
                If iok = MsgBoxResult.Cancel Then
                    strPath_tb = ""
                    strInstallPath = ""
                Else
                    strInstallPath = strPath_tb
                End If
            Else
                strInstallPath = strPath_tb
            End If
        End If
        HandleEnables()
    End Sub
    ''' <summary>
    ''' When a simulator is ticked and no install folder has been typed, this proposes "&lt;sim
    ''' folder&gt;\Addon Scenery\BC Regional AI". The result starts as Yes, so a folder that does
    ''' not yet exist is taken silently. An existing folder with this package's .bgl asks first. An
    ''' existing folder without it is left unused, and the user must pick one.
    ''' </summary>
    Private Sub CheckExisting(ByRef strPath_FS As String, ByRef strInstallPath_tb As String, ByRef strInstallPath As String, ByVal strFS As String, ByVal fChecked As Boolean)
        Dim i As Integer = MsgBoxResult.Yes
        If fChecked And strInstallPath_tb = "" Then
            Dim strFolder As String = strPath_FS & "\Addon Scenery\BC Regional AI"
            If My.Computer.FileSystem.DirectoryExists(strFolder) Then
                If My.Computer.FileSystem.FileExists(strFolder & "\Scenery\Traffic_BCRegional_" & strFS & ".bgl") Then
                    i = MsgBox("There appears to be an earlier installation of BC Regional AI for " & strFS & ".  Is it to be overwritten", MsgBoxStyle.YesNo)
                Else
                    i = MsgBoxResult.No
                End If
            End If
            If i = MsgBoxResult.Yes Then
                strInstallPath_tb = strFolder
                strInstallPath = strFolder
            End If
        End If
        HandleEnables()
    End Sub
    Private Sub HandleEnables()
        Dim fEnable As Boolean

        ' Each simulator's controls are enabled in a chain: a validated folder enables the tick
        ' box, and the tick enables the folder controls.
        fEnable = strPath_FS9 <> ""
        chkInstall_FS9.Enabled = fEnable
        ' A disabled checkbox is also unticked, so that no install runs for a simulator
        ' without its path. The folder controls depend on both the path and the tick.
        If Not fEnable Then chkInstall_FS9.Checked = False
        fEnable = fEnable And chkInstall_FS9.Checked
        tbInstallationFolder_FS9.Enabled = fEnable
        btnSelectFolder_FS9.Enabled = fEnable
        fEnable = strPath_FSX <> ""
        chkInstall_FSX.Enabled = fEnable
        ' Unticking here raises CheckedChanged, which calls CheckExisting with fChecked False and
        ' so re-enters HandleEnables. The nested pass sees the box already unticked and changes
        ' nothing further.
        If Not fEnable Then chkInstall_FSX.Checked = False
        fEnable = fEnable And chkInstall_FSX.Checked
        tbInstallationFolder_FSX.Enabled = fEnable
        btnSelectFolder_FSX.Enabled = fEnable
        ' Install needs at least one simulator ticked, and every ticked simulator needs an
        ' accepted folder. For example, FS9 ticked with a folder and FSX unticked enables it. FS9
        ' ticked with an empty folder disables it, whatever FSX is set to.
        chkSource.Enabled = (chkInstall_FS9.Checked Or chkInstall_FSX.Checked)
        btnInstall.Enabled = (chkInstall_FS9.Checked Or chkInstall_FSX.Checked) _
            And ((Not chkInstall_FS9.Checked) Or strInstallPath_FS9 <> "") _
            And ((Not chkInstall_FSX.Checked) Or strInstallPath_FSX <> "")
    End Sub
    ''' <summary>
    ''' Shared by the browse button and the box's LostFocus. Only the button opens the browser, but
    ''' both paths validate the result through CheckFSFolder.
    ''' </summary>
    Private Sub GetFS9Folder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind_FS9.Click, tbPath_FS9.LostFocus
        If sender Is btnFind_FS9 Then
            FindFolder(tbPath_FS9.Text, Nothing)
        End If
        CheckFSFolder(tbPath_FS9.Text, strPath_FS9, "FS9")
    End Sub
    Private Sub GetFSXFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind_FSX.Click, tbPath_FSX.LostFocus
        If sender Is btnFind_FSX Then
            FindFolder(tbPath_FSX.Text, Nothing)
        End If
        CheckFSFolder(tbPath_FSX.Text, strPath_FSX, "FSX")
    End Sub
    Private Sub GetFS9InstallFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFolder_FS9.Click, tbInstallationFolder_FS9.LostFocus
        If sender Is btnSelectFolder_FS9 Then
            ' The browser first opens at the simulator's Addon Scenery folder. After that it opens
            ' at the last folder picked.
            If strFindPath_FS9 = "" Then strFindPath_FS9 = strPath_FS9 & "\Addon Scenery"
            FindFolder(tbInstallationFolder_FS9.Text, strFindPath_FS9)
        End If
        CheckInstallFolder(tbInstallationFolder_FS9.Text, strInstallPath_FS9, "FS9")
    End Sub
    Private Sub GetFSXInstallFolder(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFolder_FSX.Click, tbInstallationFolder_FSX.LostFocus
        If sender Is btnSelectFolder_FSX Then
            If strFindPath_FSX = "" Then strFindPath_FSX = strPath_FSX & "\Addon Scenery"
            FindFolder(tbInstallationFolder_FSX.Text, strFindPath_FSX)
        End If
        CheckInstallFolder(tbInstallationFolder_FSX.Text, strInstallPath_FSX, "FSX")
    End Sub


    Private Sub chkInstall_FS9_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInstall_FS9.CheckedChanged
        ' sender.checked is late-bound. It passes the box's new state, so unticking skips the
        ' folder proposal and only refreshes the enables.
        CheckExisting(strPath_FS9, tbInstallationFolder_FS9.Text, strInstallPath_FS9, "FS9", sender.checked)
    End Sub
    Private Sub chkInstall_FSX_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkInstall_FSX.CheckedChanged
        CheckExisting(strPath_FSX, tbInstallationFolder_FSX.Text, strInstallPath_FSX, "FSX", sender.checked)
    End Sub

    ''' <summary>
    ''' The probe folder is created and deleted to test write access. If a folder with that name
    ''' already exists, the test is skipped. Returns False, after a message, when the folder
    ''' cannot be written.
    ''' </summary>
    Private Function CheckPrivileges(ByVal strPath_TopFolder As String) As Boolean
        'Test for insufficient privileges by trying to create a new folder
        If Not My.Computer.FileSystem.DirectoryExists(strPath_TopFolder & "\CYYJ Install Test") Then
            ' The probe is removed straight after it is created, so a successful test leaves the
            ' folder as it was.
            Try
                My.Computer.FileSystem.CreateDirectory(strPath_TopFolder & "\CYYJ Install Test")
                My.Computer.FileSystem.DeleteDirectory(strPath_TopFolder & "\CYYJ Install Test", FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception
                MsgBox("You do not have sufficient privileges to run this installer.  Please log on as administrator and try again" & vbNewLine & _
                       "The text of the system error message follows:" & vbNewLine & ex.Message)
                Return False
            End Try
        End If
        Return True
    End Function
    ''' <summary>
    ''' Each call asks for its own confirmation, and "No" installs nothing for that simulator. After
    ''' the privilege test, it copies the aircraft folder with overwrite. FlightPlans are copied
    ''' only when chkSource is ticked, into a "BC Regional FlightPlans" subfolder. The .bgl goes
    ''' under "Scenery" and the manual into the install root.
    ''' </summary>
    Private Sub InstallAIFiles(ByVal strPath_FS As String, _
                                ByVal strPath_Install As String, _
                                ByVal strPath_Aircraft As String, _
                                ByVal strFS As String)

        If MsgBox("Please confirm that BC Regional AI for " & strFS & " is to be installed to the folder """ & strPath_Install & """", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If Not CheckPrivileges(strPath_Install) Then Exit Sub
            My.Computer.FileSystem.CopyDirectory(Application.StartupPath & "\AI Aircraft", strPath_Aircraft, True)
            If chkSource.Checked Then
                My.Computer.FileSystem.CopyDirectory(Application.StartupPath & "\FlightPlans", strPath_Install & "\BC Regional FlightPlans", True)
            End If
            My.Computer.FileSystem.CopyFile(Application.StartupPath & "\Traffic_BCRegional_" & strFS & ".bgl", strPath_Install & "\Scenery\Traffic_BCRegional_" & strFS & ".bgl", True)
            My.Computer.FileSystem.CopyFile(Application.StartupPath & "\BC Regional AI User Manual.pdf", strPath_Install & "\BC Regional AI User Manual.pdf", True)
            ' The Shorts SD3-60 folder is the sole marker for the other package. It is deleted
            ' whenever the user agrees, while each of the other listed folders is deleted only if
            ' present.
            If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_Shorts SD3-60") Then
                If MsgBox("CYYJ Custom AI for " & strFS & " appears to be installed on this computer.  If the CYYJ Custom AI traffic file ""Traffic_CYYJ (Airline).bgl"" exists in an active scenery folder, duplicate AI will result." & _
                    "  That file should be deleted.  As well, BC Regional AI replaces all the airline-AI aircraft intalled by CYYJ Custom AI.  Would you like the replaced aircraft files to be deleted?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_Shorts SD3-60", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_Boeing 737-700W") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_Boeing 737-700W", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_Bombardier CRJ2") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_Bombardier CRJ2", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_Cessna 414A") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_Cessna 414A", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_Cessna 402B") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_Cessna 402B", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_deHavilland Dash8A") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_deHavilland Dash8A", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_deHavilland Dash8B") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_deHavilland Dash8B", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_deHavilland Dash8C") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_deHavilland Dash8C", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_deHavilland Dash8D") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_deHavilland Dash8D", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_Embraer ERJ 190") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_Embraer ERJ 190", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    If My.Computer.FileSystem.DirectoryExists(strPath_Aircraft & "\CYYJ-AI_Airbus A320") Then
                        My.Computer.FileSystem.DeleteDirectory(strPath_Aircraft & "\CYYJ-AI_Airbus A320", FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                End If
            End If
            ' Reached only when none of the copy or delete calls above throws, since they are not
            ' guarded here.
            MsgBox("BC Regional AI successfully installed for " & strFS)
        End If
    End Sub

    ''' <summary>
    ''' FS9 and FSX are installed one after the other, and each takes its aircraft into a different
    ''' subfolder of its own simulator folder. Finish is enabled even if the user declined both
    ''' confirmations.
    ''' </summary>
    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click
        If chkInstall_FS9.Checked Then
            InstallAIFiles(strPath_FS9, strInstallPath_FS9, strPath_FS9 & "\Aircraft", "FS9")
        End If
        If chkInstall_FSX.Checked Then
            InstallAIFiles(strPath_FSX, strInstallPath_FSX, strPath_FSX & "\SimObjects\Airplanes", "FSX")
        End If
        btnFinish.Enabled = True
    End Sub
    ''' <summary>
    ''' Finish and Cancel both remove the package payload from the program folder and then end the
    ''' process. The load check guarantees these five items existed at startup. The readme is
    ''' optional, so it is checked before deletion.
    ''' </summary>
    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click, btnCancel.Click
        My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\Traffic_BCRegional_FS9.bgl")
        My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\Traffic_BCRegional_FSX.bgl")
        My.Computer.FileSystem.DeleteDirectory(Application.StartupPath & "\FlightPlans", FileIO.DeleteDirectoryOption.DeleteAllContents)
        My.Computer.FileSystem.DeleteDirectory(Application.StartupPath & "\AI Aircraft", FileIO.DeleteDirectoryOption.DeleteAllContents)
        My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\BC Regional AI User Manual.pdf")
        If My.Computer.FileSystem.FileExists(Application.StartupPath & "\CYYJ (2007) Custom AI Readme.txt") Then
            My.Computer.FileSystem.DeleteFile(Application.StartupPath & "\CYYJ (2007) Custom AI Readme.txt")
        End If
        End
    End Sub
End Class
