' Windows Forms wants one thread: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: a temporary folder per test, simulator folders in it, the form as the program shows
''' it, message boxes answered from a timer, and the built installer started as a child process.
''' </summary>
Public MustInherit Class InstallerTest
    Implements IDisposable

    Protected ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "bcrai-test-" & Guid.NewGuid().ToString("N"))
    ' Where StartCopy puts the copy of the built installer and its payload.
    Protected ReadOnly AppCopy As String = Path.Combine(Root, "app")
    Protected Installer As BC_Regional_AI_Installer.BC_Regional_AI_Installer
    Private Child As Process

    ''' <summary>Lays out a simulator folder: its FS9.exe or FSX.exe, and nothing else.</summary>
    Protected Function NewSimulator(ByVal strFS As String) As String
        Dim strFolder As String = Path.Combine(Root, strFS)
        Directory.CreateDirectory(strFolder)
        File.WriteAllText(Path.Combine(strFolder, strFS & ".exe"), "")
        Return strFolder
    End Function

    ''' <summary>Creates and shows the form, which runs Load as at the start.</summary>
    Protected Sub ShowInstaller()
        Installer = New BC_Regional_AI_Installer.BC_Regional_AI_Installer()
        Installer.Show()
    End Sub

    ''' <summary>Lays out a simulator folder, shows the form and sets the simulator's folder in it by hand.</summary>
    Protected Function ShowInstallerWith(ByVal strFS As String) As String
        Dim strFolder As String = NewSimulator(strFS)
        ShowInstaller()
        TypeAndLeave(If(strFS = "FS9", Installer.tbPath_FS9, Installer.tbPath_FSX), strFolder)
        Return strFolder
    End Function

    ''' <summary>Types into a box and leaves it, which raises its LostFocus.</summary>
    Protected Sub TypeAndLeave(ByVal box As TextBox, ByVal strText As String)
        box.Focus()
        box.Text = strText
        Installer.btnCancel.Focus()
    End Sub

    ''' <summary>
    ''' Runs the action and answers the message boxes that it shows, in order. One box more than the answers
    ''' fails the test from inside the box; one fewer fails it afterwards.
    ''' </summary>
    Protected Sub Answering(ByVal action As Action, ByVal ParamArray answers() As DialogResult)
        Dim pending As New Queue(Of DialogResult)(answers)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If box.GetType().Name <> "MessageBoxForm" Then Continue For
                        If pending.Count = 0 Then
                            box.DialogResult = DialogResult.Cancel
                            Throw New InvalidOperationException("A message box that the test did not expect")
                        End If
                        box.DialogResult = pending.Dequeue()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Assert.Empty(pending)
    End Sub

    ''' <summary>Copies the test output (the built installer and its payload) and starts it as its own process.</summary>
    Protected Function StartCopy(ByVal ParamArray remove() As String) As Process
        My.Computer.FileSystem.CopyDirectory(Application.StartupPath, AppCopy)
        For Each strItem As String In remove
            If Directory.Exists(Path.Combine(AppCopy, strItem)) Then Directory.Delete(Path.Combine(AppCopy, strItem), True) Else File.Delete(Path.Combine(AppCopy, strItem))
        Next
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppCopy, "BCRegionalAIInstaller.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = AppCopy}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Child = Process.Start(info)
        Return Child
    End Function

    ''' <summary>
    ''' Looks with xdotool for a shown window by its title, waiting up to 30 seconds for it where fWait,
    ''' and runs the xdotool commands strThen on it. Returns True when the window is found.
    ''' </summary>
    Protected Shared Function OnWindow(ByVal strTitle As String, Optional ByVal strThen As String = "", Optional ByVal fWait As Boolean = True) As Boolean
        Dim strArgs As String = "30 xdotool search " & If(fWait, "--sync ", "") & "--onlyvisible --name """ & strTitle & """ " & strThen
        Using xdotool As Process = Process.Start(New ProcessStartInfo("timeout", strArgs) With {.UseShellExecute = False})
            xdotool.WaitForExit()
            Return xdotool.ExitCode = 0
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' DoEvents lets the closed window leave the display, where a child process test would find it.
        If Installer IsNot Nothing Then Installer.Dispose() : Application.DoEvents()
        If Child IsNot Nothing AndAlso Not Child.HasExited Then Child.Kill()
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>
''' Sets a registry value for one test. Dispose puts back the value that was there, or removes the keys that the
''' test created.
''' </summary>
Public Class RegistryValue
    Implements IDisposable

    Private ReadOnly hive As RegistryKey
    Private ReadOnly strKey As String
    Private ReadOnly strName As String
    Private ReadOnly strNewKey As String
    Private ReadOnly oldValue As Object

    Public Sub New(ByVal hive As RegistryKey, ByVal strKey As String, ByVal strName As String, ByVal strValue As String)
        Me.hive = hive
        Me.strKey = strKey
        Me.strName = strName
        Dim parts() As String = strKey.Split("\"c)
        For i As Integer = 1 To parts.Length
            Using rk As RegistryKey = hive.OpenSubKey(String.Join("\", parts, 0, i))
                If rk Is Nothing Then
                    strNewKey = String.Join("\", parts, 0, i)
                    Exit For
                End If
                If i = parts.Length Then oldValue = rk.GetValue(strName)
            End Using
        Next
        Using rk As RegistryKey = hive.CreateSubKey(strKey)
            If strValue IsNot Nothing Then rk.SetValue(strName, strValue)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If strNewKey IsNot Nothing Then
            hive.DeleteSubKeyTree(strNewKey)
            Return
        End If
        Using rk As RegistryKey = hive.CreateSubKey(strKey)
            If oldValue IsNot Nothing Then rk.SetValue(strName, oldValue) Else rk.DeleteValue(strName, False)
        End Using
    End Sub
End Class
