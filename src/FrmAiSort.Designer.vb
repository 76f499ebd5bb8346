Partial Class FrmAiSort
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAiSort))
Me.LblNote = New System.Windows.Forms.Label()
Me.CmbFsArcraft = New System.Windows.Forms.ComboBox()
Me.CmbScedAircraft = New System.Windows.Forms.ComboBox()
Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
Me.ConMAddNewAircraft = New System.Windows.Forms.ToolStripMenuItem()
Me.ConMDeleteThisAircraft = New System.Windows.Forms.ToolStripMenuItem()
Me.ConMChangeAirCraft = New System.Windows.Forms.ToolStripMenuItem()
Me.CmbSCedPlan = New System.Windows.Forms.ComboBox()
Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
Me.ConMAddNewTailNum = New System.Windows.Forms.ToolStripMenuItem()
Me.ConMEditTailNum = New System.Windows.Forms.ToolStripMenuItem()
Me.DeleteThisTailNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
Me.ConMCutTailNum = New System.Windows.Forms.ToolStripMenuItem()
Me.ConMPasteTailNum = New System.Windows.Forms.ToolStripMenuItem()
Me.Label1 = New System.Windows.Forms.Label()
Me.Label2 = New System.Windows.Forms.Label()
Me.LstLegs = New System.Windows.Forms.ListView()
Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
Me.ConMAddNew = New System.Windows.Forms.ToolStripMenuItem()
Me.ConMEdit = New System.Windows.Forms.ToolStripMenuItem()
Me.ConDeleteLeg = New System.Windows.Forms.ToolStripMenuItem()
Me.ConMCut = New System.Windows.Forms.ToolStripMenuItem()
Me.ConMPaste = New System.Windows.Forms.ToolStripMenuItem()
Me.FlDlg1 = New System.Windows.Forms.OpenFileDialog()
Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
Me.Fldlg2 = New System.Windows.Forms.SaveFileDialog()
Me.ButFindNext = New System.Windows.Forms.Button()
Me.ButSelectThisAircraft = New System.Windows.Forms.Button()
Me.FldlgSave = New System.Windows.Forms.SaveFileDialog()
Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
Me.MnuFile = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuNew = New System.Windows.Forms.ToolStripMenuItem()
Me.mnuLoadSceds = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuImport = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuSave = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuCompile = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuExit = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuEdit = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuFindAirport = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuFindNext = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuFindICAOnotInList = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuEditAirportNames = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuTools = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuSort = New System.Windows.Forms.ToolStripMenuItem()
Me.SplitTToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuMoveBgl = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuCreateAutoFps = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuSettuo = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuFindFolders = New System.Windows.Forms.ToolStripMenuItem()
Me.MnuEditAisortAc_Dat = New System.Windows.Forms.ToolStripMenuItem()
Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
Me.CmbAcio = New System.Windows.Forms.ComboBox()
Me.ContextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
Me.ConMEditThisAirportName = New System.Windows.Forms.ToolStripMenuItem()
Me.CmbEditDay = New System.Windows.Forms.ComboBox()
Me.DTPDeparture = New System.Windows.Forms.DateTimePicker()
Me.CmbAirportName = New System.Windows.Forms.ComboBox()
Me.NupDnFltLevel = New System.Windows.Forms.NumericUpDown()
Me.NupDnFltNum = New System.Windows.Forms.NumericUpDown()
Me.CmbTnGDay = New System.Windows.Forms.ComboBox()
Me.DTPTnG = New System.Windows.Forms.DateTimePicker()
Me.Label3 = New System.Windows.Forms.Label()
Me.Label4 = New System.Windows.Forms.Label()
Me.Label5 = New System.Windows.Forms.Label()
Me.Label6 = New System.Windows.Forms.Label()
Me.ChChkAllowTnG = New System.Windows.Forms.CheckBox()
Me.ButOk = New System.Windows.Forms.Button()
Me.ButCancel = New System.Windows.Forms.Button()
Me.TxtTailNumber = New System.Windows.Forms.TextBox()
Me.Label7 = New System.Windows.Forms.Label()
Me.Label8 = New System.Windows.Forms.Label()
Me.NupdDensity = New System.Windows.Forms.NumericUpDown()
Me.Label9 = New System.Windows.Forms.Label()
Me.Label10 = New System.Windows.Forms.Label()
Me.CmbRepeat = New System.Windows.Forms.ComboBox()
Me.Label11 = New System.Windows.Forms.Label()
Me.CmbIFRVFR = New System.Windows.Forms.ComboBox()
Me.ChkAutFind = New System.Windows.Forms.CheckBox()
Me.GroupBox1 = New System.Windows.Forms.GroupBox()
Me.Label14 = New System.Windows.Forms.Label()
Me.ChkMoveOnSukses = New System.Windows.Forms.CheckBox()
Me.Label13 = New System.Windows.Forms.Label()
Me.Label12 = New System.Windows.Forms.Label()
Me.NupDParking = New System.Windows.Forms.NumericUpDown()
Me.Label15 = New System.Windows.Forms.Label()
Me.ContextMenuStrip3.SuspendLayout()
Me.ContextMenuStrip2.SuspendLayout()
Me.ContextMenuStrip1.SuspendLayout()
CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.MenuStrip1.SuspendLayout()
Me.ContextMenuStrip4.SuspendLayout()
CType(Me.NupDnFltLevel, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.NupDnFltNum, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.NupdDensity, System.ComponentModel.ISupportInitialize).BeginInit()
Me.GroupBox1.SuspendLayout()
CType(Me.NupDParking, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'LblNote
Me.LblNote.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.LblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.LblNote.ForeColor = System.Drawing.Color.Red
Me.LblNote.Location = New System.Drawing.Point(0, 32)
Me.LblNote.Name = "LblNote"
Me.LblNote.Size = New System.Drawing.Size(738, 30)
Me.LblNote.TabIndex = 1
Me.LblNote.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
'CmbFsArcraft
Me.CmbFsArcraft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.CmbFsArcraft.FormattingEnabled = True
Me.CmbFsArcraft.Location = New System.Drawing.Point(124, 86)
Me.CmbFsArcraft.Name = "CmbFsArcraft"
Me.CmbFsArcraft.Size = New System.Drawing.Size(611, 21)
Me.CmbFsArcraft.Sorted = True
Me.CmbFsArcraft.TabIndex = 2
'CmbScedAircraft
Me.CmbScedAircraft.ContextMenuStrip = Me.ContextMenuStrip3
Me.CmbScedAircraft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.CmbScedAircraft.FormattingEnabled = True
Me.CmbScedAircraft.Location = New System.Drawing.Point(124, 123)
Me.CmbScedAircraft.Name = "CmbScedAircraft"
Me.CmbScedAircraft.Size = New System.Drawing.Size(611, 21)
Me.CmbScedAircraft.TabIndex = 3
'ContextMenuStrip3
Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMAddNewAircraft, Me.ConMDeleteThisAircraft, Me.ConMChangeAirCraft})
Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
Me.ContextMenuStrip3.Size = New System.Drawing.Size(174, 70)
'ConMAddNewAircraft
Me.ConMAddNewAircraft.Name = "ConMAddNewAircraft"
Me.ConMAddNewAircraft.Size = New System.Drawing.Size(173, 22)
Me.ConMAddNewAircraft.Text = "Add New Aircraft"
'ConMDeleteThisAircraft
Me.ConMDeleteThisAircraft.Name = "ConMDeleteThisAircraft"
Me.ConMDeleteThisAircraft.Size = New System.Drawing.Size(173, 22)
Me.ConMDeleteThisAircraft.Text = "Delete This Aircraft"
'ConMChangeAirCraft
Me.ConMChangeAirCraft.Name = "ConMChangeAirCraft"
Me.ConMChangeAirCraft.Size = New System.Drawing.Size(173, 22)
Me.ConMChangeAirCraft.Text = "Replace This Aircraft"
'CmbSCedPlan
Me.CmbSCedPlan.ContextMenuStrip = Me.ContextMenuStrip2
Me.CmbSCedPlan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.CmbSCedPlan.FormattingEnabled = True
Me.CmbSCedPlan.Location = New System.Drawing.Point(127, 165)
Me.CmbSCedPlan.Name = "CmbSCedPlan"
Me.CmbSCedPlan.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.CmbSCedPlan.Size = New System.Drawing.Size(611, 21)
Me.CmbSCedPlan.Sorted = True
Me.CmbSCedPlan.TabIndex = 4
'ContextMenuStrip2
Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMAddNewTailNum, Me.ConMEditTailNum, Me.DeleteThisTailNumberToolStripMenuItem, Me.ConMCutTailNum, Me.ConMPasteTailNum})
Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
Me.ContextMenuStrip2.Size = New System.Drawing.Size(184, 114)
'ConMAddNewTailNum
Me.ConMAddNewTailNum.Name = "ConMAddNewTailNum"
Me.ConMAddNewTailNum.Size = New System.Drawing.Size(183, 22)
Me.ConMAddNewTailNum.Text = "Add New TailNumber"
'ConMEditTailNum
Me.ConMEditTailNum.Name = "ConMEditTailNum"
Me.ConMEditTailNum.Size = New System.Drawing.Size(183, 22)
Me.ConMEditTailNum.Text = "Edit this TailNumber"
'DeleteThisTailNumberToolStripMenuItem
Me.DeleteThisTailNumberToolStripMenuItem.Name = "DeleteThisTailNumberToolStripMenuItem"
Me.DeleteThisTailNumberToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
Me.DeleteThisTailNumberToolStripMenuItem.Text = "Delete This TailNumber"
'ConMCutTailNum
Me.ConMCutTailNum.Name = "ConMCutTailNum"
Me.ConMCutTailNum.Size = New System.Drawing.Size(183, 22)
Me.ConMCutTailNum.Text = "Cut"
'ConMPasteTailNum
Me.ConMPasteTailNum.Enabled = False
Me.ConMPasteTailNum.Name = "ConMPasteTailNum"
Me.ConMPasteTailNum.Size = New System.Drawing.Size(183, 22)
Me.ConMPasteTailNum.Text = "Paste"
'Label1
Me.Label1.Location = New System.Drawing.Point(124, 62)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(602, 24)
Me.Label1.TabIndex = 5
Me.Label1.Text = "Aircraft in the FsX Aircraft Folder's"
Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
'Label2
Me.Label2.Location = New System.Drawing.Point(132, 102)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(602, 18)
Me.Label2.TabIndex = 6
Me.Label2.Text = "Scedule "
Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
'LstLegs
Me.LstLegs.ContextMenuStrip = Me.ContextMenuStrip1
Me.LstLegs.HideSelection = False
Me.LstLegs.Location = New System.Drawing.Point(124, 188)
Me.LstLegs.MultiSelect = False
Me.LstLegs.Name = "LstLegs"
Me.LstLegs.Size = New System.Drawing.Size(606, 249)
Me.LstLegs.TabIndex = 7
Me.LstLegs.UseCompatibleStateImageBehavior = False
Me.LstLegs.View = System.Windows.Forms.View.Details
'ContextMenuStrip1
Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMAddNew, Me.ConMEdit, Me.ConDeleteLeg, Me.ConMCut, Me.ConMPaste})
Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
Me.ContextMenuStrip1.Size = New System.Drawing.Size(148, 114)
'ConMAddNew
Me.ConMAddNew.Name = "ConMAddNew"
Me.ConMAddNew.Size = New System.Drawing.Size(147, 22)
Me.ConMAddNew.Text = "Add New Leg"
'ConMEdit
Me.ConMEdit.Name = "ConMEdit"
Me.ConMEdit.Size = New System.Drawing.Size(147, 22)
Me.ConMEdit.Text = "Edit Leg"
'ConDeleteLeg
Me.ConDeleteLeg.Name = "ConDeleteLeg"
Me.ConDeleteLeg.ShortcutKeys = System.Windows.Forms.Keys.Delete
Me.ConDeleteLeg.Size = New System.Drawing.Size(147, 22)
Me.ConDeleteLeg.Text = "Delete Leg"
'ConMCut
Me.ConMCut.Name = "ConMCut"
Me.ConMCut.Size = New System.Drawing.Size(147, 22)
Me.ConMCut.Text = "Cut"
'ConMPaste
Me.ConMPaste.Enabled = False
Me.ConMPaste.Name = "ConMPaste"
Me.ConMPaste.Size = New System.Drawing.Size(147, 22)
Me.ConMPaste.Text = "Paste"
'FlDlg1
Me.FlDlg1.FileName = "OpenFileDialog1"
'FileSystemWatcher1
Me.FileSystemWatcher1.EnableRaisingEvents = True
Me.FileSystemWatcher1.SynchronizingObject = Me
'ButFindNext
Me.ButFindNext.Enabled = False
Me.ButFindNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.ButFindNext.Location = New System.Drawing.Point(12, 161)
Me.ButFindNext.Name = "ButFindNext"
Me.ButFindNext.Size = New System.Drawing.Size(106, 24)
Me.ButFindNext.TabIndex = 8
Me.ButFindNext.Text = "Find Next" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
Me.ButFindNext.UseVisualStyleBackColor = True
'ButSelectThisAircraft
Me.ButSelectThisAircraft.Enabled = False
Me.ButSelectThisAircraft.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.ButSelectThisAircraft.Location = New System.Drawing.Point(12, 86)
Me.ButSelectThisAircraft.Name = "ButSelectThisAircraft"
Me.ButSelectThisAircraft.Size = New System.Drawing.Size(106, 69)
Me.ButSelectThisAircraft.TabIndex = 9
Me.ButSelectThisAircraft.Text = "Use This Aircaft" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To Fly" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "These Plans" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
Me.ButSelectThisAircraft.UseVisualStyleBackColor = True
'ProgressBar1
Me.ProgressBar1.Location = New System.Drawing.Point(0, 482)
Me.ProgressBar1.Name = "ProgressBar1"
Me.ProgressBar1.Size = New System.Drawing.Size(746, 14)
Me.ProgressBar1.TabIndex = 10
'MenuStrip1
Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFile, Me.MnuEdit, Me.MnuTools, Me.MnuSettuo, Me.HelpToolStripMenuItem, Me.AboutToolStripMenuItem})
Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
Me.MenuStrip1.Name = "MenuStrip1"
Me.MenuStrip1.Size = New System.Drawing.Size(751, 24)
Me.MenuStrip1.TabIndex = 11
Me.MenuStrip1.Text = "MenuStrip1"
'MnuFile
Me.MnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuNew, Me.mnuLoadSceds, Me.MnuImport, Me.MnuSave, Me.MnuSaveAs, Me.MnuCompile, Me.MnuExit})
Me.MnuFile.Name = "MnuFile"
Me.MnuFile.Size = New System.Drawing.Size(35, 20)
Me.MnuFile.Text = "File"
'MnuNew
Me.MnuNew.Name = "MnuNew"
Me.MnuNew.Size = New System.Drawing.Size(181, 22)
Me.MnuNew.Text = "New"
'mnuLoadSceds
Me.mnuLoadSceds.Name = "mnuLoadSceds"
Me.mnuLoadSceds.Size = New System.Drawing.Size(181, 22)
Me.mnuLoadSceds.Text = "Load FsX Schedule"
'MnuImport
Me.MnuImport.Name = "MnuImport"
Me.MnuImport.Size = New System.Drawing.Size(181, 22)
Me.MnuImport.Text = "Import Fs9 Ttools Plan"
'MnuSave
Me.MnuSave.Enabled = False
Me.MnuSave.Name = "MnuSave"
Me.MnuSave.Size = New System.Drawing.Size(181, 22)
Me.MnuSave.Text = "Save"
'MnuSaveAs
Me.MnuSaveAs.Name = "MnuSaveAs"
Me.MnuSaveAs.Size = New System.Drawing.Size(181, 22)
Me.MnuSaveAs.Text = "Save As"
'MnuCompile
Me.MnuCompile.Enabled = False
Me.MnuCompile.Name = "MnuCompile"
Me.MnuCompile.Size = New System.Drawing.Size(181, 22)
Me.MnuCompile.Text = "Compile"
'MnuExit
Me.MnuExit.Name = "MnuExit"
Me.MnuExit.Size = New System.Drawing.Size(181, 22)
Me.MnuExit.Text = "Exit"
'MnuEdit
Me.MnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFindAirport, Me.MnuFindNext, Me.MnuFindICAOnotInList, Me.MnuEditAirportNames})
Me.MnuEdit.Name = "MnuEdit"
Me.MnuEdit.Size = New System.Drawing.Size(37, 20)
Me.MnuEdit.Text = "Edit"
'MnuFindAirport
Me.MnuFindAirport.Name = "MnuFindAirport"
Me.MnuFindAirport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
Me.MnuFindAirport.Size = New System.Drawing.Size(262, 22)
Me.MnuFindAirport.Text = "Find Airport"
'MnuFindNext
Me.MnuFindNext.Enabled = False
Me.MnuFindNext.Name = "MnuFindNext"
Me.MnuFindNext.ShortcutKeys = System.Windows.Forms.Keys.F3
Me.MnuFindNext.Size = New System.Drawing.Size(262, 22)
Me.MnuFindNext.Text = "Find Next"
'MnuFindICAOnotInList
Me.MnuFindICAOnotInList.Name = "MnuFindICAOnotInList"
Me.MnuFindICAOnotInList.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
Me.MnuFindICAOnotInList.Size = New System.Drawing.Size(262, 22)
Me.MnuFindICAOnotInList.Text = "Find UnRecognized ICAO"
'MnuEditAirportNames
Me.MnuEditAirportNames.Name = "MnuEditAirportNames"
Me.MnuEditAirportNames.Size = New System.Drawing.Size(262, 22)
Me.MnuEditAirportNames.Text = "Edit Airport Names"
'MnuTools
Me.MnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSort, Me.SplitTToolsToolStripMenuItem, Me.MnuMoveBgl, Me.MnuCreateAutoFps})
Me.MnuTools.Name = "MnuTools"
Me.MnuTools.Size = New System.Drawing.Size(44, 20)
Me.MnuTools.Text = "Tools"
'MnuSort
Me.MnuSort.Enabled = False
Me.MnuSort.Name = "MnuSort"
Me.MnuSort.Size = New System.Drawing.Size(233, 22)
Me.MnuSort.Text = "Sort"
'SplitTToolsToolStripMenuItem
Me.SplitTToolsToolStripMenuItem.Enabled = False
Me.SplitTToolsToolStripMenuItem.Name = "SplitTToolsToolStripMenuItem"
Me.SplitTToolsToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
Me.SplitTToolsToolStripMenuItem.Text = "SplitTTools"
Me.SplitTToolsToolStripMenuItem.Visible = False
'MnuMoveBgl
Me.MnuMoveBgl.Enabled = False
Me.MnuMoveBgl.Name = "MnuMoveBgl"
Me.MnuMoveBgl.Size = New System.Drawing.Size(233, 22)
Me.MnuMoveBgl.Text = "Move the Bgl to the Fsx Ai Folder"
'MnuCreateAutoFps
Me.MnuCreateAutoFps.Name = "MnuCreateAutoFps"
Me.MnuCreateAutoFps.Size = New System.Drawing.Size(233, 22)
Me.MnuCreateAutoFps.Text = "Create Auto Flight Plans"
'MnuSettuo
Me.MnuSettuo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuFindFolders, Me.MnuEditAisortAc_Dat})
Me.MnuSettuo.Name = "MnuSettuo"
Me.MnuSettuo.Size = New System.Drawing.Size(51, 20)
Me.MnuSettuo.Text = "Settup"
'MnuFindFolders
Me.MnuFindFolders.Name = "MnuFindFolders"
Me.MnuFindFolders.Size = New System.Drawing.Size(193, 22)
Me.MnuFindFolders.Text = "Settup Folders"
'MnuEditAisortAc_Dat
Me.MnuEditAisortAc_Dat.Name = "MnuEditAisortAc_Dat"
Me.MnuEditAisortAc_Dat.Size = New System.Drawing.Size(193, 22)
Me.MnuEditAisortAc_Dat.Text = "Edit Create Aircraft Data"
'HelpToolStripMenuItem
Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
Me.HelpToolStripMenuItem.Text = "Help"
'AboutToolStripMenuItem
Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
Me.AboutToolStripMenuItem.Text = "About"
'CmbAcio
Me.CmbAcio.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
Me.CmbAcio.ContextMenuStrip = Me.ContextMenuStrip4
Me.CmbAcio.Enabled = False
Me.CmbAcio.FormattingEnabled = True
Me.CmbAcio.Location = New System.Drawing.Point(240, 458)
Me.CmbAcio.Name = "CmbAcio"
Me.CmbAcio.Size = New System.Drawing.Size(61, 21)
Me.CmbAcio.Sorted = True
Me.CmbAcio.TabIndex = 15
'ContextMenuStrip4
Me.ContextMenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMEditThisAirportName})
Me.ContextMenuStrip4.Name = "ContextMenuStrip4"
Me.ContextMenuStrip4.Size = New System.Drawing.Size(219, 26)
'ConMEditThisAirportName
Me.ConMEditThisAirportName.Name = "ConMEditThisAirportName"
Me.ConMEditThisAirportName.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
Me.ConMEditThisAirportName.Size = New System.Drawing.Size(218, 22)
Me.ConMEditThisAirportName.Text = "Edit This Airport Name"
'CmbEditDay
Me.CmbEditDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.CmbEditDay.Enabled = False
Me.CmbEditDay.FormattingEnabled = True
Me.CmbEditDay.Items.AddRange(New Object() {"Mon", "Tues", "Wed", "Thur", "Fri", "Sat", "Sun"})
Me.CmbEditDay.Location = New System.Drawing.Point(124, 459)
Me.CmbEditDay.Name = "CmbEditDay"
Me.CmbEditDay.Size = New System.Drawing.Size(58, 21)
Me.CmbEditDay.TabIndex = 13
'DTPDeparture
Me.DTPDeparture.CustomFormat = "HH':'mm"
Me.DTPDeparture.Enabled = False
Me.DTPDeparture.Format = System.Windows.Forms.DateTimePickerFormat.Custom
Me.DTPDeparture.Location = New System.Drawing.Point(180, 459)
Me.DTPDeparture.Name = "DTPDeparture"
Me.DTPDeparture.ShowUpDown = True
Me.DTPDeparture.Size = New System.Drawing.Size(57, 20)
Me.DTPDeparture.TabIndex = 14
'CmbAirportName
Me.CmbAirportName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
Me.CmbAirportName.Enabled = False
Me.CmbAirportName.FormattingEnabled = True
Me.CmbAirportName.Location = New System.Drawing.Point(303, 458)
Me.CmbAirportName.Name = "CmbAirportName"
Me.CmbAirportName.Size = New System.Drawing.Size(154, 21)
Me.CmbAirportName.TabIndex = 16
'NupDnFltLevel
Me.NupDnFltLevel.Enabled = False
Me.NupDnFltLevel.Increment = New Decimal(New Integer() {1000, 0, 0, 0})
Me.NupDnFltLevel.Location = New System.Drawing.Point(457, 458)
Me.NupDnFltLevel.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
Me.NupDnFltLevel.Minimum = New Decimal(New Integer() {1000, 0, 0, 0})
Me.NupDnFltLevel.Name = "NupDnFltLevel"
Me.NupDnFltLevel.Size = New System.Drawing.Size(64, 20)
Me.NupDnFltLevel.TabIndex = 17
Me.NupDnFltLevel.Value = New Decimal(New Integer() {1000, 0, 0, 0})
'NupDnFltNum
Me.NupDnFltNum.Enabled = False
Me.NupDnFltNum.Location = New System.Drawing.Point(523, 458)
Me.NupDnFltNum.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
Me.NupDnFltNum.Name = "NupDnFltNum"
Me.NupDnFltNum.Size = New System.Drawing.Size(50, 20)
Me.NupDnFltNum.TabIndex = 18
'CmbTnGDay
Me.CmbTnGDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.CmbTnGDay.Enabled = False
Me.CmbTnGDay.FormattingEnabled = True
Me.CmbTnGDay.Items.AddRange(New Object() {"Mon", "Tues", "Wed", "Thur", "Fri", "Sat", "Sun"})
Me.CmbTnGDay.Location = New System.Drawing.Point(582, 458)
Me.CmbTnGDay.Name = "CmbTnGDay"
Me.CmbTnGDay.Size = New System.Drawing.Size(58, 21)
Me.CmbTnGDay.TabIndex = 20
'DTPTnG
Me.DTPTnG.CustomFormat = "HH':'mm"
Me.DTPTnG.Enabled = False
Me.DTPTnG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
Me.DTPTnG.Location = New System.Drawing.Point(639, 458)
Me.DTPTnG.Name = "DTPTnG"
Me.DTPTnG.ShowUpDown = True
Me.DTPTnG.Size = New System.Drawing.Size(57, 20)
Me.DTPTnG.TabIndex = 21
'Label3
Me.Label3.Location = New System.Drawing.Point(124, 440)
Me.Label3.Name = "Label3"
Me.Label3.Size = New System.Drawing.Size(113, 16)
Me.Label3.TabIndex = 21
Me.Label3.Text = "Depature"
Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
'Label4
Me.Label4.Location = New System.Drawing.Point(237, 439)
Me.Label4.Name = "Label4"
Me.Label4.Size = New System.Drawing.Size(186, 16)
Me.Label4.TabIndex = 22
Me.Label4.Text = "Destination Airport"
Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
'Label5
Me.Label5.Location = New System.Drawing.Point(454, 439)
Me.Label5.Name = "Label5"
Me.Label5.Size = New System.Drawing.Size(67, 16)
Me.Label5.TabIndex = 23
Me.Label5.Text = "Altitude"
Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
'Label6
Me.Label6.Location = New System.Drawing.Point(520, 438)
Me.Label6.Name = "Label6"
Me.Label6.Size = New System.Drawing.Size(53, 16)
Me.Label6.TabIndex = 24
Me.Label6.Text = "Flt Num"
Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
'ChChkAllowTnG
Me.ChChkAllowTnG.AutoSize = True
Me.ChChkAllowTnG.Enabled = False
Me.ChChkAllowTnG.Location = New System.Drawing.Point(582, 440)
Me.ChChkAllowTnG.Name = "ChChkAllowTnG"
Me.ChChkAllowTnG.Size = New System.Drawing.Size(97, 17)
Me.ChChkAllowTnG.TabIndex = 19
Me.ChChkAllowTnG.Text = "Allow T n G Till"
Me.ChChkAllowTnG.UseVisualStyleBackColor = True
'ButOk
Me.ButOk.Enabled = False
Me.ButOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.ButOk.Location = New System.Drawing.Point(12, 426)
Me.ButOk.Name = "ButOk"
Me.ButOk.Size = New System.Drawing.Size(106, 24)
Me.ButOk.TabIndex = 27
Me.ButOk.Text = "Ok"
Me.ButOk.UseVisualStyleBackColor = True
'ButCancel
Me.ButCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.ButCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.ButCancel.Location = New System.Drawing.Point(12, 456)
Me.ButCancel.Name = "ButCancel"
Me.ButCancel.Size = New System.Drawing.Size(106, 24)
Me.ButCancel.TabIndex = 28
Me.ButCancel.Text = "Cancel"
Me.ButCancel.UseVisualStyleBackColor = True
'TxtTailNumber
Me.TxtTailNumber.Location = New System.Drawing.Point(124, 458)
Me.TxtTailNumber.Name = "TxtTailNumber"
Me.TxtTailNumber.Size = New System.Drawing.Size(72, 20)
Me.TxtTailNumber.TabIndex = 29
Me.TxtTailNumber.Visible = False
'Label7
Me.Label7.AutoSize = True
Me.Label7.Location = New System.Drawing.Point(132, 442)
Me.Label7.Name = "Label7"
Me.Label7.Size = New System.Drawing.Size(64, 13)
Me.Label7.TabIndex = 30
Me.Label7.Text = "Tail Number"
Me.Label7.Visible = False
'Label8
Me.Label8.AutoSize = True
Me.Label8.Location = New System.Drawing.Point(202, 444)
Me.Label8.Name = "Label8"
Me.Label8.Size = New System.Drawing.Size(75, 13)
Me.Label8.TabIndex = 31
Me.Label8.Text = "Traffic Density"
Me.Label8.Visible = False
'NupdDensity
Me.NupdDensity.Location = New System.Drawing.Point(216, 459)
Me.NupdDensity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
Me.NupdDensity.Name = "NupdDensity"
Me.NupdDensity.Size = New System.Drawing.Size(54, 20)
Me.NupdDensity.TabIndex = 30
Me.NupdDensity.Value = New Decimal(New Integer() {50, 0, 0, 0})
Me.NupdDensity.Visible = False
'Label9
Me.Label9.AutoSize = True
Me.Label9.Location = New System.Drawing.Point(271, 462)
Me.Label9.Name = "Label9"
Me.Label9.Size = New System.Drawing.Size(15, 13)
Me.Label9.TabIndex = 33
Me.Label9.Text = "%"
Me.Label9.Visible = False
'Label10
Me.Label10.AutoSize = True
Me.Label10.Location = New System.Drawing.Point(307, 442)
Me.Label10.Name = "Label10"
Me.Label10.Size = New System.Drawing.Size(72, 13)
Me.Label10.TabIndex = 34
Me.Label10.Text = "Repeat Every"
Me.Label10.Visible = False
'CmbRepeat
Me.CmbRepeat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.CmbRepeat.FormattingEnabled = True
Me.CmbRepeat.Items.AddRange(New Object() {"ONE_WEEK", "ONE_DAY", "TWELVE_HOURS", "EIGHT_HOURS", "SIX_HOURS", "FOUR_HOURS", "TWO_HOURS", "ONE_HOUR"})
Me.CmbRepeat.Location = New System.Drawing.Point(292, 458)
Me.CmbRepeat.Name = "CmbRepeat"
Me.CmbRepeat.Size = New System.Drawing.Size(106, 21)
Me.CmbRepeat.TabIndex = 31
Me.CmbRepeat.Visible = False
'Label11
Me.Label11.AutoSize = True
Me.Label11.Location = New System.Drawing.Point(404, 442)
Me.Label11.Name = "Label11"
Me.Label11.Size = New System.Drawing.Size(50, 13)
Me.Label11.TabIndex = 36
Me.Label11.Text = "IFR/VFR"
Me.Label11.Visible = False
'CmbIFRVFR
Me.CmbIFRVFR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.CmbIFRVFR.FormattingEnabled = True
Me.CmbIFRVFR.Items.AddRange(New Object() {"IFR", "VFR"})
Me.CmbIFRVFR.Location = New System.Drawing.Point(404, 458)
Me.CmbIFRVFR.Name = "CmbIFRVFR"
Me.CmbIFRVFR.Size = New System.Drawing.Size(50, 21)
Me.CmbIFRVFR.TabIndex = 32
Me.CmbIFRVFR.Visible = False
'ChkAutFind
Me.ChkAutFind.AutoSize = True
Me.ChkAutFind.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
Me.ChkAutFind.Checked = True
Me.ChkAutFind.CheckState = System.Windows.Forms.CheckState.Checked
Me.ChkAutFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.ChkAutFind.Location = New System.Drawing.Point(12, 202)
Me.ChkAutFind.Name = "ChkAutFind"
Me.ChkAutFind.Size = New System.Drawing.Size(91, 17)
Me.ChkAutFind.TabIndex = 38
Me.ChkAutFind.Text = "Auto Import"
Me.ChkAutFind.UseVisualStyleBackColor = True
'GroupBox1
Me.GroupBox1.Controls.Add(Me.Label14)
Me.GroupBox1.Controls.Add(Me.ChkMoveOnSukses)
Me.GroupBox1.Controls.Add(Me.Label13)
Me.GroupBox1.Controls.Add(Me.Label12)
Me.GroupBox1.Controls.Add(Me.NupDParking)
Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.GroupBox1.Location = New System.Drawing.Point(0, 225)
Me.GroupBox1.Name = "GroupBox1"
Me.GroupBox1.Size = New System.Drawing.Size(118, 195)
Me.GroupBox1.TabIndex = 39
Me.GroupBox1.TabStop = False
Me.GroupBox1.Text = "On Compile"
'Label14
Me.Label14.Location = New System.Drawing.Point(18, 138)
Me.Label14.Name = "Label14"
Me.Label14.Size = New System.Drawing.Size(91, 46)
Me.Label14.TabIndex = 41
Me.Label14.Text = "Bgl To Fsx on error free compile"
'ChkMoveOnSukses
Me.ChkMoveOnSukses.AutoSize = True
Me.ChkMoveOnSukses.Checked = True
Me.ChkMoveOnSukses.CheckState = System.Windows.Forms.CheckState.Checked
Me.ChkMoveOnSukses.Location = New System.Drawing.Point(22, 119)
Me.ChkMoveOnSukses.Name = "ChkMoveOnSukses"
Me.ChkMoveOnSukses.Size = New System.Drawing.Size(57, 17)
Me.ChkMoveOnSukses.TabIndex = 40
Me.ChkMoveOnSukses.Text = "Move"
Me.ChkMoveOnSukses.UseVisualStyleBackColor = True
'Label13
Me.Label13.Location = New System.Drawing.Point(18, 39)
Me.Label13.Name = "Label13"
Me.Label13.Size = New System.Drawing.Size(97, 77)
Me.Label13.TabIndex = 40
Me.Label13.Text = "Parking Spots of all Types to Airports.txt then delete them after Compile"
'Label12
Me.Label12.AutoSize = True
Me.Label12.Location = New System.Drawing.Point(28, 26)
Me.Label12.Name = "Label12"
Me.Label12.Size = New System.Drawing.Size(29, 13)
Me.Label12.TabIndex = 40
Me.Label12.Text = "Add"
'NupDParking
Me.NupDParking.Location = New System.Drawing.Point(63, 19)
Me.NupDParking.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
Me.NupDParking.Name = "NupDParking"
Me.NupDParking.Size = New System.Drawing.Size(40, 20)
Me.NupDParking.TabIndex = 40
'Label15
Me.Label15.Location = New System.Drawing.Point(132, 147)
Me.Label15.Name = "Label15"
Me.Label15.Size = New System.Drawing.Size(602, 18)
Me.Label15.TabIndex = 40
Me.Label15.Text = "Tail Number"
Me.Label15.TextAlign = System.Drawing.ContentAlignment.BottomCenter
'FrmAiSort
Me.AcceptButton = Me.ButOk
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.CancelButton = Me.ButCancel
Me.ClientSize = New System.Drawing.Size(751, 497)
Me.Controls.Add(Me.Label15)
Me.Controls.Add(Me.ChkAutFind)
Me.Controls.Add(Me.ButCancel)
Me.Controls.Add(Me.CmbIFRVFR)
Me.Controls.Add(Me.Label11)
Me.Controls.Add(Me.NupdDensity)
Me.Controls.Add(Me.Label10)
Me.Controls.Add(Me.GroupBox1)
Me.Controls.Add(Me.Label9)
Me.Controls.Add(Me.Label8)
Me.Controls.Add(Me.ButOk)
Me.Controls.Add(Me.CmbRepeat)
Me.Controls.Add(Me.ChChkAllowTnG)
Me.Controls.Add(Me.TxtTailNumber)
Me.Controls.Add(Me.Label6)
Me.Controls.Add(Me.Label7)
Me.Controls.Add(Me.Label5)
Me.Controls.Add(Me.Label4)
Me.Controls.Add(Me.Label3)
Me.Controls.Add(Me.DTPTnG)
Me.Controls.Add(Me.CmbTnGDay)
Me.Controls.Add(Me.NupDnFltNum)
Me.Controls.Add(Me.NupDnFltLevel)
Me.Controls.Add(Me.CmbAirportName)
Me.Controls.Add(Me.DTPDeparture)
Me.Controls.Add(Me.CmbEditDay)
Me.Controls.Add(Me.CmbAcio)
Me.Controls.Add(Me.ProgressBar1)
Me.Controls.Add(Me.ButSelectThisAircraft)
Me.Controls.Add(Me.ButFindNext)
Me.Controls.Add(Me.LstLegs)
Me.Controls.Add(Me.Label1)
Me.Controls.Add(Me.CmbFsArcraft)
Me.Controls.Add(Me.LblNote)
Me.Controls.Add(Me.Label2)
Me.Controls.Add(Me.MenuStrip1)
Me.Controls.Add(Me.CmbSCedPlan)
Me.Controls.Add(Me.CmbScedAircraft)
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Name = "FrmAiSort"
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "AiSort"
Me.ContextMenuStrip3.ResumeLayout(False)
Me.ContextMenuStrip2.ResumeLayout(False)
Me.ContextMenuStrip1.ResumeLayout(False)
CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
Me.MenuStrip1.ResumeLayout(False)
Me.MenuStrip1.PerformLayout()
Me.ContextMenuStrip4.ResumeLayout(False)
CType(Me.NupDnFltLevel, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.NupDnFltNum, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.NupdDensity, System.ComponentModel.ISupportInitialize).EndInit()
Me.GroupBox1.ResumeLayout(False)
Me.GroupBox1.PerformLayout()
CType(Me.NupDParking, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
End Class
