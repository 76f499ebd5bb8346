<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCreateAircraftTxt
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCreateAircraftTxt))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MnuCreateAircraftTxt = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TxtFolder = New System.Windows.Forms.TextBox
        Me.CmbPkType = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.ChTg = New System.Windows.Forms.CheckBox
        Me.ChAuto = New System.Windows.Forms.CheckBox
        Me.ButSaveToCfg = New System.Windows.Forms.Button
        Me.ButSave = New System.Windows.Forms.Button
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrgBar = New System.Windows.Forms.ProgressBar
        Me.NUpDnMaxAlt = New System.Windows.Forms.NumericUpDown
        Me.NupDnMaxRange = New System.Windows.Forms.NumericUpDown
        Me.NupDnMinRunnway = New System.Windows.Forms.NumericUpDown
        Me.NupDnIfr = New System.Windows.Forms.NumericUpDown
        Me.Label12 = New System.Windows.Forms.Label
        Me.TxtParkinCade = New System.Windows.Forms.TextBox
        Me.CmbRwType = New System.Windows.Forms.ComboBox
        Me.LblSpot = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.NupDnRadius = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.NupDnCruise = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.LstAircraft = New System.Windows.Forms.ListView
        Me.Label13 = New System.Windows.Forms.Label
        Me.MenuStrip1.SuspendLayout()
        CType(Me.NUpDnMaxAlt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NupDnMaxRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NupDnMinRunnway, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NupDnIfr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NupDnRadius, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NupDnCruise, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(740, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCreateAircraftTxt, Me.SaveAsToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'MnuCreateAircraftTxt
        '
        Me.MnuCreateAircraftTxt.Name = "MnuCreateAircraftTxt"
        Me.MnuCreateAircraftTxt.Size = New System.Drawing.Size(174, 22)
        Me.MnuCreateAircraftTxt.Text = "Rebuild Aircraft Data"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save "
        '
        'TxtFolder
        '
        Me.TxtFolder.Location = New System.Drawing.Point(12, 384)
        Me.TxtFolder.Name = "TxtFolder"
        Me.TxtFolder.ReadOnly = True
        Me.TxtFolder.Size = New System.Drawing.Size(421, 20)
        Me.TxtFolder.TabIndex = 11
        '
        'CmbPkType
        '
        Me.CmbPkType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPkType.FormattingEnabled = True
        Me.CmbPkType.Items.AddRange(New Object() {"GATE", "RAMP", "CARGO", "DOCK", "MIL_CARGO", "MIL_COMBAT", "GATE|RAMP", "RAMP|GATE", "DOCK|RAMP", "CARGO|RAMP", "CARGO|GATE", "CARGO|RAMP|GATE", "MIL_COMBAT|RAMP", "MIL_CARGO|RAMP|GATE"})
        Me.CmbPkType.Location = New System.Drawing.Point(457, 403)
        Me.CmbPkType.Name = "CmbPkType"
        Me.CmbPkType.Size = New System.Drawing.Size(271, 21)
        Me.CmbPkType.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 330)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Max Range"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(122, 329)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Max Altitude"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(221, 329)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Min Runnway"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(322, 329)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "IFR"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(373, 327)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(29, 13)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Auto"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(408, 329)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(25, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "T G"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(536, 387)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Parking Type"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 368)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(36, 13)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "Folder"
        '
        'ChTg
        '
        Me.ChTg.AutoSize = True
        Me.ChTg.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ChTg.Location = New System.Drawing.Point(415, 346)
        Me.ChTg.Name = "ChTg"
        Me.ChTg.Size = New System.Drawing.Size(15, 14)
        Me.ChTg.TabIndex = 25
        Me.ChTg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ChTg.UseVisualStyleBackColor = True
        '
        'ChAuto
        '
        Me.ChAuto.AutoSize = True
        Me.ChAuto.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ChAuto.Location = New System.Drawing.Point(380, 346)
        Me.ChAuto.Name = "ChAuto"
        Me.ChAuto.Size = New System.Drawing.Size(15, 14)
        Me.ChAuto.TabIndex = 26
        Me.ChAuto.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ChAuto.UseVisualStyleBackColor = True
        '
        'ButSaveToCfg
        '
        Me.ButSaveToCfg.Enabled = False
        Me.ButSaveToCfg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSaveToCfg.Location = New System.Drawing.Point(476, 469)
        Me.ButSaveToCfg.Name = "ButSaveToCfg"
        Me.ButSaveToCfg.Size = New System.Drawing.Size(213, 32)
        Me.ButSaveToCfg.TabIndex = 27
        Me.ButSaveToCfg.Text = "Save to Aircraft Cfg"
        Me.ButSaveToCfg.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        Me.ButSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSave.Location = New System.Drawing.Point(219, 420)
        Me.ButSave.Name = "ButSave"
        Me.ButSave.Size = New System.Drawing.Size(213, 32)
        Me.ButSave.TabIndex = 28
        Me.ButSave.Text = "Save Aircraft Data"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        Me.ButCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButCancel.Location = New System.Drawing.Point(0, 420)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(213, 32)
        Me.ButCancel.TabIndex = 29
        Me.ButCancel.Text = "CANCEL"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'PrgBar
        '
        Me.PrgBar.Location = New System.Drawing.Point(12, 469)
        Me.PrgBar.Name = "PrgBar"
        Me.PrgBar.Size = New System.Drawing.Size(421, 20)
        Me.PrgBar.TabIndex = 30
        '
        'NUpDnMaxAlt
        '
        Me.NUpDnMaxAlt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NUpDnMaxAlt.Location = New System.Drawing.Point(105, 345)
        Me.NUpDnMaxAlt.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NUpDnMaxAlt.Name = "NUpDnMaxAlt"
        Me.NUpDnMaxAlt.Size = New System.Drawing.Size(73, 20)
        Me.NUpDnMaxAlt.TabIndex = 31
        Me.NUpDnMaxAlt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NUpDnMaxAlt.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'NupDnMaxRange
        '
        Me.NupDnMaxRange.Location = New System.Drawing.Point(15, 346)
        Me.NupDnMaxRange.Maximum = New Decimal(New Integer() {24000, 0, 0, 0})
        Me.NupDnMaxRange.Name = "NupDnMaxRange"
        Me.NupDnMaxRange.Size = New System.Drawing.Size(73, 20)
        Me.NupDnMaxRange.TabIndex = 33
        '
        'NupDnMinRunnway
        '
        Me.NupDnMinRunnway.Location = New System.Drawing.Point(221, 344)
        Me.NupDnMinRunnway.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.NupDnMinRunnway.Name = "NupDnMinRunnway"
        Me.NupDnMinRunnway.Size = New System.Drawing.Size(73, 20)
        Me.NupDnMinRunnway.TabIndex = 34
        '
        'NupDnIfr
        '
        Me.NupDnIfr.Location = New System.Drawing.Point(312, 343)
        Me.NupDnIfr.Name = "NupDnIfr"
        Me.NupDnIfr.Size = New System.Drawing.Size(51, 20)
        Me.NupDnIfr.TabIndex = 36
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(535, 427)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(71, 13)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Parking Code"
        '
        'TxtParkinCade
        '
        Me.TxtParkinCade.Location = New System.Drawing.Point(476, 443)
        Me.TxtParkinCade.Name = "TxtParkinCade"
        Me.TxtParkinCade.Size = New System.Drawing.Size(209, 20)
        Me.TxtParkinCade.TabIndex = 39
        '
        'CmbRwType
        '
        Me.CmbRwType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRwType.FormattingEnabled = True
        Me.CmbRwType.Items.AddRange(New Object() {"", "HARD", "SOFT", "WATER", "SNOW", "HARD|SOFT", "SOFT|HARD", "WATER|HARD|SOFT", "SNOW|HARD|SOFT", "WATER|SOFT|HARD", "SNOW|SOFT|HARD"})
        Me.CmbRwType.Location = New System.Drawing.Point(457, 365)
        Me.CmbRwType.Name = "CmbRwType"
        Me.CmbRwType.Size = New System.Drawing.Size(271, 21)
        Me.CmbRwType.TabIndex = 50
        '
        'LblSpot
        '
        Me.LblSpot.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblSpot.Location = New System.Drawing.Point(597, 333)
        Me.LblSpot.Name = "LblSpot"
        Me.LblSpot.Size = New System.Drawing.Size(29, 14)
        Me.LblSpot.TabIndex = 49
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(562, 331)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "Spot"
        '
        'NupDnRadius
        '
        Me.NupDnRadius.DecimalPlaces = 1
        Me.NupDnRadius.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NupDnRadius.Location = New System.Drawing.Point(505, 328)
        Me.NupDnRadius.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.NupDnRadius.Name = "NupDnRadius"
        Me.NupDnRadius.Size = New System.Drawing.Size(51, 20)
        Me.NupDnRadius.TabIndex = 47
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(439, 331)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "Wing Span"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(632, 330)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Cruise"
        '
        'NupDnCruise
        '
        Me.NupDnCruise.Location = New System.Drawing.Point(674, 330)
        Me.NupDnCruise.Maximum = New Decimal(New Integer() {4000, 0, 0, 0})
        Me.NupDnCruise.Name = "NupDnCruise"
        Me.NupDnCruise.Size = New System.Drawing.Size(54, 20)
        Me.NupDnCruise.TabIndex = 44
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(535, 347)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(73, 13)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "Runway Type"
        '
        'LstAircraft
        '
        Me.LstAircraft.Location = New System.Drawing.Point(14, 48)
        Me.LstAircraft.Name = "LstAircraft"
        Me.LstAircraft.Size = New System.Drawing.Size(714, 272)
        Me.LstAircraft.TabIndex = 2
        Me.LstAircraft.UseCompatibleStateImageBehavior = False
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Window
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Location = New System.Drawing.Point(175, 344)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 21)
        Me.Label13.TabIndex = 41
        Me.Label13.Text = "00"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmCreateAircraftTxt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButCancel
        Me.ClientSize = New System.Drawing.Size(740, 512)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.NupDnRadius)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.LblSpot)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CmbRwType)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.NupDnIfr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NupDnMinRunnway)
        Me.Controls.Add(Me.NupDnCruise)
        Me.Controls.Add(Me.NupDnMaxRange)
        Me.Controls.Add(Me.NUpDnMaxAlt)
        Me.Controls.Add(Me.PrgBar)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.CmbPkType)
        Me.Controls.Add(Me.TxtParkinCade)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.ChAuto)
        Me.Controls.Add(Me.ButSaveToCfg)
        Me.Controls.Add(Me.ChTg)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtFolder)
        Me.Controls.Add(Me.LstAircraft)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmCreateAircraftTxt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Or Edit AisortAc.dat"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.NUpDnMaxAlt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NupDnMaxRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NupDnMinRunnway, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NupDnIfr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NupDnRadius, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NupDnCruise, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuCreateAircraftTxt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LstAircraft As System.Windows.Forms.ListView
    Friend WithEvents TxtFolder As System.Windows.Forms.TextBox
    Friend WithEvents CmbPkType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ChTg As System.Windows.Forms.CheckBox
    Friend WithEvents ChAuto As System.Windows.Forms.CheckBox
    Friend WithEvents ButSaveToCfg As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PrgBar As System.Windows.Forms.ProgressBar
    Friend WithEvents NUpDnMaxAlt As System.Windows.Forms.NumericUpDown
    Friend WithEvents NupDnMaxRange As System.Windows.Forms.NumericUpDown
    Friend WithEvents NupDnMinRunnway As System.Windows.Forms.NumericUpDown
    Friend WithEvents NupDnIfr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TxtParkinCade As System.Windows.Forms.TextBox
    Friend WithEvents NupDnCruise As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents NupDnRadius As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LblSpot As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CmbRwType As System.Windows.Forms.ComboBox
End Class
