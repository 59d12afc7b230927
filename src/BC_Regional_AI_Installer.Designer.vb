<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BC_Regional_AI_Installer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnFinish = New System.Windows.Forms.Button()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbPath_FSX = New System.Windows.Forms.TextBox()
        Me.tbPath_FS9 = New System.Windows.Forms.TextBox()
        Me.btnFind_FSX = New System.Windows.Forms.Button()
        Me.btnFind_FS9 = New System.Windows.Forms.Button()
        Me.btnSelectFolder_FSX = New System.Windows.Forms.Button()
        Me.btnSelectFolder_FS9 = New System.Windows.Forms.Button()
        Me.tbInstallationFolder_FSX = New System.Windows.Forms.TextBox()
        Me.tbInstallationFolder_FS9 = New System.Windows.Forms.TextBox()
        Me.chkInstall_FSX = New System.Windows.Forms.CheckBox()
        Me.chkInstall_FS9 = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkSource = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(309, 257)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(78, 36)
        Me.btnCancel.TabIndex = 87
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(189, 257)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(78, 36)
        Me.btnFinish.TabIndex = 86
        Me.btnFinish.Text = "Finish"
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'btnInstall
        '
        Me.btnInstall.Location = New System.Drawing.Point(74, 257)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(77, 36)
        Me.btnInstall.TabIndex = 85
        Me.btnInstall.Text = "Install"
        Me.btnInstall.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(71, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 13)
        Me.Label6.TabIndex = 84
        Me.Label6.Text = "FS9"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(71, 87)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "FSX"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.68932!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(186, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 13)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "Installation Folder"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.68932!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(155, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 13)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "Path to Flight Simulator"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.68932!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(43, 122)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 80
        Me.Label2.Text = "Install for"
        '
        'tbPath_FSX
        '
        Me.tbPath_FSX.Location = New System.Drawing.Point(121, 82)
        Me.tbPath_FSX.Name = "tbPath_FSX"
        Me.tbPath_FSX.Size = New System.Drawing.Size(205, 20)
        Me.tbPath_FSX.TabIndex = 79
        '
        'tbPath_FS9
        '
        Me.tbPath_FS9.Location = New System.Drawing.Point(121, 48)
        Me.tbPath_FS9.Name = "tbPath_FS9"
        Me.tbPath_FS9.Size = New System.Drawing.Size(205, 20)
        Me.tbPath_FS9.TabIndex = 78
        '
        'btnFind_FSX
        '
        Me.btnFind_FSX.Location = New System.Drawing.Point(347, 82)
        Me.btnFind_FSX.Name = "btnFind_FSX"
        Me.btnFind_FSX.Size = New System.Drawing.Size(54, 23)
        Me.btnFind_FSX.TabIndex = 77
        Me.btnFind_FSX.Text = "Find"
        Me.btnFind_FSX.UseVisualStyleBackColor = True
        '
        'btnFind_FS9
        '
        Me.btnFind_FS9.Location = New System.Drawing.Point(347, 46)
        Me.btnFind_FS9.Name = "btnFind_FS9"
        Me.btnFind_FS9.Size = New System.Drawing.Size(54, 23)
        Me.btnFind_FS9.TabIndex = 76
        Me.btnFind_FS9.Text = "Find"
        Me.btnFind_FS9.UseVisualStyleBackColor = True
        '
        'btnSelectFolder_FSX
        '
        Me.btnSelectFolder_FSX.AutoEllipsis = True
        Me.btnSelectFolder_FSX.Location = New System.Drawing.Point(372, 177)
        Me.btnSelectFolder_FSX.Name = "btnSelectFolder_FSX"
        Me.btnSelectFolder_FSX.Size = New System.Drawing.Size(54, 25)
        Me.btnSelectFolder_FSX.TabIndex = 75
        Me.btnSelectFolder_FSX.Text = "Select"
        Me.btnSelectFolder_FSX.UseVisualStyleBackColor = True
        '
        'btnSelectFolder_FS9
        '
        Me.btnSelectFolder_FS9.Location = New System.Drawing.Point(372, 141)
        Me.btnSelectFolder_FS9.Name = "btnSelectFolder_FS9"
        Me.btnSelectFolder_FS9.Size = New System.Drawing.Size(54, 24)
        Me.btnSelectFolder_FS9.TabIndex = 74
        Me.btnSelectFolder_FS9.Text = "Select"
        Me.btnSelectFolder_FS9.UseVisualStyleBackColor = True
        '
        'tbInstallationFolder_FSX
        '
        Me.tbInstallationFolder_FSX.AcceptsTab = True
        Me.tbInstallationFolder_FSX.Location = New System.Drawing.Point(121, 179)
        Me.tbInstallationFolder_FSX.Name = "tbInstallationFolder_FSX"
        Me.tbInstallationFolder_FSX.Size = New System.Drawing.Size(232, 20)
        Me.tbInstallationFolder_FSX.TabIndex = 73
        '
        'tbInstallationFolder_FS9
        '
        Me.tbInstallationFolder_FS9.Location = New System.Drawing.Point(121, 144)
        Me.tbInstallationFolder_FS9.Name = "tbInstallationFolder_FS9"
        Me.tbInstallationFolder_FS9.Size = New System.Drawing.Size(232, 20)
        Me.tbInstallationFolder_FS9.TabIndex = 72
        '
        'chkInstall_FSX
        '
        Me.chkInstall_FSX.AutoSize = True
        Me.chkInstall_FSX.Location = New System.Drawing.Point(51, 182)
        Me.chkInstall_FSX.Name = "chkInstall_FSX"
        Me.chkInstall_FSX.Size = New System.Drawing.Size(46, 17)
        Me.chkInstall_FSX.TabIndex = 71
        Me.chkInstall_FSX.Text = "FSX"
        Me.chkInstall_FSX.UseVisualStyleBackColor = True
        '
        'chkInstall_FS9
        '
        Me.chkInstall_FS9.AutoSize = True
        Me.chkInstall_FS9.Location = New System.Drawing.Point(52, 147)
        Me.chkInstall_FS9.Name = "chkInstall_FS9"
        Me.chkInstall_FS9.Size = New System.Drawing.Size(45, 17)
        Me.chkInstall_FS9.TabIndex = 70
        Me.chkInstall_FS9.Text = "FS9"
        Me.chkInstall_FS9.UseVisualStyleBackColor = True
        '
        'chkSource
        '
        Me.chkSource.AutoSize = True
        Me.chkSource.Location = New System.Drawing.Point(185, 217)
        Me.chkSource.Name = "chkSource"
        Me.chkSource.Size = New System.Drawing.Size(109, 17)
        Me.chkSource.TabIndex = 88
        Me.chkSource.Text = "Install source files"
        Me.chkSource.UseVisualStyleBackColor = True
        '
        'BC_Regional_AI_Installer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 321)
        Me.Controls.Add(Me.chkSource)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbPath_FSX)
        Me.Controls.Add(Me.tbPath_FS9)
        Me.Controls.Add(Me.btnFind_FSX)
        Me.Controls.Add(Me.btnFind_FS9)
        Me.Controls.Add(Me.btnSelectFolder_FSX)
        Me.Controls.Add(Me.btnSelectFolder_FS9)
        Me.Controls.Add(Me.tbInstallationFolder_FSX)
        Me.Controls.Add(Me.tbInstallationFolder_FS9)
        Me.Controls.Add(Me.chkInstall_FSX)
        Me.Controls.Add(Me.chkInstall_FS9)
        Me.Name = "BC_Regional_AI_Installer"
        Me.Text = "BC REGIONAL AI INSTALLER"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbPath_FSX As System.Windows.Forms.TextBox
    Friend WithEvents tbPath_FS9 As System.Windows.Forms.TextBox
    Friend WithEvents btnFind_FSX As System.Windows.Forms.Button
    Friend WithEvents btnFind_FS9 As System.Windows.Forms.Button
    Friend WithEvents btnSelectFolder_FSX As System.Windows.Forms.Button
    Friend WithEvents btnSelectFolder_FS9 As System.Windows.Forms.Button
    Friend WithEvents tbInstallationFolder_FSX As System.Windows.Forms.TextBox
    Friend WithEvents tbInstallationFolder_FS9 As System.Windows.Forms.TextBox
    Friend WithEvents chkInstall_FSX As System.Windows.Forms.CheckBox
    Friend WithEvents chkInstall_FS9 As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkSource As System.Windows.Forms.CheckBox

End Class
