<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCreateAutoFps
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCreateAutoFps))
        Me.TvAirports = New System.Windows.Forms.TreeView()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.LVAirCraft = New System.Windows.Forms.ListView()
        Me.AirLine = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AircraftType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Title = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButCreatePlans = New System.Windows.Forms.Button()
        Me.DlgAutoSaveas = New System.Windows.Forms.SaveFileDialog()
        Me.ButSelectAllPlanes = New System.Windows.Forms.Button()
        Me.ButSelectAllAirports = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TvAirports
        '
        Me.TvAirports.CheckBoxes = True
        Me.TvAirports.Enabled = False
        Me.TvAirports.Location = New System.Drawing.Point(454, 34)
        Me.TvAirports.Name = "TvAirports"
        Me.TvAirports.Size = New System.Drawing.Size(268, 327)
        Me.TvAirports.TabIndex = 1
        '
        'ButCancel
        '
        Me.ButCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButCancel.Location = New System.Drawing.Point(13, 396)
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.Size = New System.Drawing.Size(135, 24)
        Me.ButCancel.TabIndex = 2
        Me.ButCancel.Text = "Cancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'LVAirCraft
        '
        Me.LVAirCraft.AllowColumnReorder = True
        Me.LVAirCraft.CheckBoxes = True
        Me.LVAirCraft.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AirLine, Me.AircraftType, Me.Title})
        Me.LVAirCraft.GridLines = True
        Me.LVAirCraft.LabelWrap = False
        Me.LVAirCraft.Location = New System.Drawing.Point(13, 35)
        Me.LVAirCraft.MultiSelect = False
        Me.LVAirCraft.Name = "LVAirCraft"
        Me.LVAirCraft.Size = New System.Drawing.Size(434, 325)
        Me.LVAirCraft.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LVAirCraft.TabIndex = 3
        Me.LVAirCraft.UseCompatibleStateImageBehavior = False
        Me.LVAirCraft.View = System.Windows.Forms.View.Details
        '
        'AirLine
        '
        Me.AirLine.Text = "AirLine"
        Me.AirLine.Width = 200
        '
        'AircraftType
        '
        Me.AircraftType.Text = "Aircraft Type"
        Me.AircraftType.Width = 200
        '
        'Title
        '
        Me.Title.Text = "Title"
        Me.Title.Width = 200
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(13, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(709, 26)
        Me.Label1.TabIndex = 4
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButCreatePlans
        '
        Me.ButCreatePlans.Enabled = False
        Me.ButCreatePlans.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButCreatePlans.Location = New System.Drawing.Point(552, 397)
        Me.ButCreatePlans.Name = "ButCreatePlans"
        Me.ButCreatePlans.Size = New System.Drawing.Size(185, 23)
        Me.ButCreatePlans.TabIndex = 5
        Me.ButCreatePlans.Text = "Create Plans"
        Me.ButCreatePlans.UseVisualStyleBackColor = True
        '
        'DlgAutoSaveas
        '
        Me.DlgAutoSaveas.DefaultExt = "Txt"
        Me.DlgAutoSaveas.Title = "Save Auto Generated Fps"
        '
        'ButSelectAllPlanes
        '
        Me.ButSelectAllPlanes.Enabled = False
        Me.ButSelectAllPlanes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSelectAllPlanes.Location = New System.Drawing.Point(12, 360)
        Me.ButSelectAllPlanes.Name = "ButSelectAllPlanes"
        Me.ButSelectAllPlanes.Size = New System.Drawing.Size(110, 21)
        Me.ButSelectAllPlanes.TabIndex = 6
        Me.ButSelectAllPlanes.Text = "Check All"
        Me.ButSelectAllPlanes.UseVisualStyleBackColor = True
        '
        'ButSelectAllAirports
        '
        Me.ButSelectAllAirports.Enabled = False
        Me.ButSelectAllAirports.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButSelectAllAirports.Location = New System.Drawing.Point(612, 360)
        Me.ButSelectAllAirports.Name = "ButSelectAllAirports"
        Me.ButSelectAllAirports.Size = New System.Drawing.Size(110, 21)
        Me.ButSelectAllAirports.TabIndex = 7
        Me.ButSelectAllAirports.Text = "Check All"
        Me.ButSelectAllAirports.UseVisualStyleBackColor = True
        '
        'FrmCreateAutoFps
        '
        Me.AcceptButton = Me.ButCreatePlans
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButCancel
        Me.ClientSize = New System.Drawing.Size(737, 423)
        Me.ControlBox = False
        Me.Controls.Add(Me.ButSelectAllAirports)
        Me.Controls.Add(Me.ButSelectAllPlanes)
        Me.Controls.Add(Me.ButCreatePlans)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LVAirCraft)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.TvAirports)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmCreateAutoFps"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Auto FlightPlans"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TvAirports As System.Windows.Forms.TreeView
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents LVAirCraft As System.Windows.Forms.ListView
    Friend WithEvents AirLine As System.Windows.Forms.ColumnHeader
    Friend WithEvents AircraftType As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButCreatePlans As System.Windows.Forms.Button
    Friend WithEvents Title As System.Windows.Forms.ColumnHeader
    Friend WithEvents DlgAutoSaveas As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ButSelectAllPlanes As System.Windows.Forms.Button
    Friend WithEvents ButSelectAllAirports As System.Windows.Forms.Button
End Class
