<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFindFolders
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFindFolders))
        Me.LblFindFolders = New System.Windows.Forms.Label()
        Me.TxTWorkingFile = New System.Windows.Forms.TextBox()
        Me.TxtFsXFolder = New System.Windows.Forms.TextBox()
        Me.TxtSDKFolder = New System.Windows.Forms.TextBox()
        Me.LbLFsXFolder = New System.Windows.Forms.Label()
        Me.LblWorkingFolder = New System.Windows.Forms.Label()
        Me.LblSDKFolder = New System.Windows.Forms.Label()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.ButOk = New System.Windows.Forms.Button()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButFoldersOk = New System.Windows.Forms.Button()
        Me.ButSDKfolder = New System.Windows.Forms.Button()
        Me.ButFsxFolder = New System.Windows.Forms.Button()
        Me.ButWorkingFolder = New System.Windows.Forms.Button()
        Me.TxtFsXCfg = New System.Windows.Forms.TextBox()
        Me.ButFsXCfg = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TxtBglFolder = New System.Windows.Forms.TextBox()
        Me.ButBglFolder = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblFindFolders
        '
        Me.LblFindFolders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblFindFolders.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblFindFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFindFolders.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblFindFolders.Location = New System.Drawing.Point(0, 0)
        Me.LblFindFolders.Name = "LblFindFolders"
        Me.LblFindFolders.Size = New System.Drawing.Size(715, 34)
        Me.LblFindFolders.TabIndex = 0
        Me.LblFindFolders.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxTWorkingFile
        '
        Me.TxTWorkingFile.Location = New System.Drawing.Point(12, 71)
        Me.TxTWorkingFile.Name = "TxTWorkingFile"
        Me.TxTWorkingFile.Size = New System.Drawing.Size(672, 20)
        Me.TxTWorkingFile.TabIndex = 1
        '
        'TxtFsXFolder
        '
        Me.TxtFsXFolder.Location = New System.Drawing.Point(12, 123)
        Me.TxtFsXFolder.Name = "TxtFsXFolder"
        Me.TxtFsXFolder.Size = New System.Drawing.Size(672, 20)
        Me.TxtFsXFolder.TabIndex = 2
        '
        'TxtSDKFolder
        '
        Me.TxtSDKFolder.Location = New System.Drawing.Point(12, 173)
        Me.TxtSDKFolder.Name = "TxtSDKFolder"
        Me.TxtSDKFolder.Size = New System.Drawing.Size(672, 20)
        Me.TxtSDKFolder.TabIndex = 3
        '
        'LbLFsXFolder
        '
        Me.LbLFsXFolder.AutoSize = True
        Me.LbLFsXFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbLFsXFolder.Location = New System.Drawing.Point(12, 107)
        Me.LbLFsXFolder.Name = "LbLFsXFolder"
        Me.LbLFsXFolder.Size = New System.Drawing.Size(69, 13)
        Me.LbLFsXFolder.TabIndex = 4
        Me.LbLFsXFolder.Text = "FSX Folder"
        '
        'LblWorkingFolder
        '
        Me.LblWorkingFolder.AutoSize = True
        Me.LblWorkingFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWorkingFolder.Location = New System.Drawing.Point(12, 55)
        Me.LblWorkingFolder.Name = "LblWorkingFolder"
        Me.LblWorkingFolder.Size = New System.Drawing.Size(93, 13)
        Me.LblWorkingFolder.TabIndex = 5
        Me.LblWorkingFolder.Text = "Working Folder"
        '
        'LblSDKFolder
        '
        Me.LblSDKFolder.AutoSize = True
        Me.LblSDKFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSDKFolder.Location = New System.Drawing.Point(12, 157)
        Me.LblSDKFolder.Name = "LblSDKFolder"
        Me.LblSDKFolder.Size = New System.Drawing.Size(71, 13)
        Me.LblSDKFolder.TabIndex = 6
        Me.LblSDKFolder.Text = "SDK Folder"
        '
        'ButOk
        '
        Me.ButOk.Enabled = False
        Me.ButOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButOk.Location = New System.Drawing.Point(12, 333)
        Me.ButOk.Name = "ButOk"
        Me.ButOk.Size = New System.Drawing.Size(163, 32)
        Me.ButOk.TabIndex = 10
        Me.ButOk.Text = "Save Settings"
        Me.ButOk.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        Me.ButCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButCancel.Location = New System.Drawing.Point(529, 333)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(155, 32)
        Me.ButCancel.TabIndex = 11
        Me.ButCancel.Text = "Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButFoldersOk
        '
        Me.ButFoldersOk.Enabled = False
        Me.ButFoldersOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButFoldersOk.Location = New System.Drawing.Point(243, 333)
        Me.ButFoldersOk.Name = "ButFoldersOk"
        Me.ButFoldersOk.Size = New System.Drawing.Size(195, 30)
        Me.ButFoldersOk.TabIndex = 12
        Me.ButFoldersOk.Text = "Press To Continue"
        Me.ButFoldersOk.UseVisualStyleBackColor = True
        '
        'ButSDKfolder
        '
        Me.ButSDKfolder.Image = My.Resources.Resources.OPEN
        Me.ButSDKfolder.Location = New System.Drawing.Point(690, 175)
        Me.ButSDKfolder.Name = "ButSDKfolder"
        Me.ButSDKfolder.Size = New System.Drawing.Size(20, 18)
        Me.ButSDKfolder.TabIndex = 9
        Me.ButSDKfolder.UseVisualStyleBackColor = True
        '
        'ButFsxFolder
        '
        Me.ButFsxFolder.Image = My.Resources.Resources.OPEN
        Me.ButFsxFolder.Location = New System.Drawing.Point(690, 123)
        Me.ButFsxFolder.Name = "ButFsxFolder"
        Me.ButFsxFolder.Size = New System.Drawing.Size(20, 18)
        Me.ButFsxFolder.TabIndex = 8
        Me.ButFsxFolder.UseVisualStyleBackColor = True
        '
        'ButWorkingFolder
        '
        Me.ButWorkingFolder.Image = My.Resources.Resources.OPEN
        Me.ButWorkingFolder.Location = New System.Drawing.Point(689, 72)
        Me.ButWorkingFolder.Name = "ButWorkingFolder"
        Me.ButWorkingFolder.Size = New System.Drawing.Size(20, 18)
        Me.ButWorkingFolder.TabIndex = 7
        Me.ButWorkingFolder.UseVisualStyleBackColor = True
        '
        'TxtFsXCfg
        '
        Me.TxtFsXCfg.Location = New System.Drawing.Point(12, 224)
        Me.TxtFsXCfg.Name = "TxtFsXCfg"
        Me.TxtFsXCfg.Size = New System.Drawing.Size(672, 20)
        Me.TxtFsXCfg.TabIndex = 13
        '
        'ButFsXCfg
        '
        Me.ButFsXCfg.Image = My.Resources.Resources.OPEN
        Me.ButFsXCfg.Location = New System.Drawing.Point(689, 224)
        Me.ButFsXCfg.Name = "ButFsXCfg"
        Me.ButFsXCfg.Size = New System.Drawing.Size(20, 18)
        Me.ButFsXCfg.TabIndex = 14
        Me.ButFsXCfg.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 208)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "FsX.CFG"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TxtBglFolder
        '
        Me.TxtBglFolder.Location = New System.Drawing.Point(12, 278)
        Me.TxtBglFolder.Name = "TxtBglFolder"
        Me.TxtBglFolder.Size = New System.Drawing.Size(672, 20)
        Me.TxtBglFolder.TabIndex = 16
        '
        'ButBglFolder
        '
        Me.ButBglFolder.Image = My.Resources.Resources.OPEN
        Me.ButBglFolder.Location = New System.Drawing.Point(689, 278)
        Me.ButBglFolder.Name = "ButBglFolder"
        Me.ButBglFolder.Size = New System.Drawing.Size(20, 18)
        Me.ButBglFolder.TabIndex = 17
        Me.ButBglFolder.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 262)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 13)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Ai Bgl Scenery Folder"
        '
        'FrmFindFolders
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButCancel
        Me.ClientSize = New System.Drawing.Size(715, 377)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButBglFolder)
        Me.Controls.Add(Me.TxtBglFolder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButFsXCfg)
        Me.Controls.Add(Me.TxtFsXCfg)
        Me.Controls.Add(Me.ButFoldersOk)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOk)
        Me.Controls.Add(Me.ButSDKfolder)
        Me.Controls.Add(Me.ButFsxFolder)
        Me.Controls.Add(Me.ButWorkingFolder)
        Me.Controls.Add(Me.LblSDKFolder)
        Me.Controls.Add(Me.LblWorkingFolder)
        Me.Controls.Add(Me.LbLFsXFolder)
        Me.Controls.Add(Me.TxtSDKFolder)
        Me.Controls.Add(Me.TxtFsXFolder)
        Me.Controls.Add(Me.TxTWorkingFile)
        Me.Controls.Add(Me.LblFindFolders)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmFindFolders"
        Me.Text = "Find Folders"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblFindFolders As System.Windows.Forms.Label
    Friend WithEvents TxTWorkingFile As System.Windows.Forms.TextBox
    Friend WithEvents TxtFsXFolder As System.Windows.Forms.TextBox
    Friend WithEvents TxtSDKFolder As System.Windows.Forms.TextBox
    Friend WithEvents LbLFsXFolder As System.Windows.Forms.Label
    Friend WithEvents LblWorkingFolder As System.Windows.Forms.Label
    Friend WithEvents LblSDKFolder As System.Windows.Forms.Label
    Friend WithEvents ButWorkingFolder As System.Windows.Forms.Button
    Friend WithEvents ButFsxFolder As System.Windows.Forms.Button
    Friend WithEvents ButSDKfolder As System.Windows.Forms.Button
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ButOk As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButFoldersOk As System.Windows.Forms.Button
    Friend WithEvents TxtFsXCfg As System.Windows.Forms.TextBox
    Friend WithEvents ButFsXCfg As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TxtBglFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButBglFolder As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
