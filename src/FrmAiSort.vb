' Declares the window's controls and its component container, and gives the constructor and
' disposal logic for a Windows Forms form whose other members live in further partial declarations
' of the same class. Every control field is declared WithEvents, so handlers that name a field in
' a Handles clause are bound through that field. The constructor's single step is
' InitializeComponent. Dispose releases the container's components before the base Form disposes
' itself. Two class-level flags and one counter are shared with the rest of the form's partial
' code.
Imports System.IO
Imports System.Windows.Forms.DataFormats

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this constructor. New takes no arguments,
    ''' so every instance is built by the same single call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally keeps MyBase.Dispose running even when disposing the container throws, so
        ' the form's own resources are released on every path.
        Try
            ' disposing is True only for an explicit Dispose call, not for finalization, when
            ' managed objects may already have been collected. The Nothing test covers a form
            ' whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through lets the base Form take the same managed-or-finalizer path
            ' as this override.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses anywhere in the class bind to these fields. Assigning a
    ''' control attaches those handlers, and assigning another control or Nothing detaches them from
    ''' the old one. Friend access exposes the fields to the whole assembly.
    ''' </summary>
    Friend WithEvents LblNote As System.Windows.Forms.Label
    Friend WithEvents CmbFsArcraft As System.Windows.Forms.ComboBox
    Friend WithEvents CmbScedAircraft As System.Windows.Forms.ComboBox
    Friend WithEvents CmbSCedPlan As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LstLegs As System.Windows.Forms.ListView
    Friend WithEvents FlDlg1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A FileSystemWatcher raises its events on a thread-pool thread unless its SynchronizingObject
    ''' is set, so handlers touching controls depend on that property.
    ''' </summary>
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents Fldlg2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ButFindNext As System.Windows.Forms.Button
    Friend WithEvents ButSelectThisAircraft As System.Windows.Forms.Button
    Friend WithEvents FldlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadSceds As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuCompile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFindNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSettuo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuFindFolders As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuEditAisortAc_Dat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConMEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmbAcio As System.Windows.Forms.ComboBox
    Friend WithEvents CmbEditDay As System.Windows.Forms.ComboBox
    Friend WithEvents DTPDeparture As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmbAirportName As System.Windows.Forms.ComboBox
    Friend WithEvents NupDnFltLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents CmbTnGDay As System.Windows.Forms.ComboBox
    Friend WithEvents NupDnFltNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents DTPTnG As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ChChkAllowTnG As System.Windows.Forms.CheckBox
    Friend WithEvents ButOk As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ConDeleteLeg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMAddNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConMEditTailNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtTailNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NupdDensity As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CmbRepeat As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CmbIFRVFR As System.Windows.Forms.ComboBox
    Friend WithEvents DeleteThisTailNumberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMAddNewTailNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConMAddNewAircraft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMDeleteThisAircraft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMChangeAirCraft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMCutTailNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMPasteTailNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChkAutFind As System.Windows.Forms.CheckBox
    Friend WithEvents MnuFindAirport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents NupDParking As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MnuFindICAOnotInList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitTToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuMoveBgl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChkMoveOnSukses As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents MnuEditAirportNames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConMEditThisAirportName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuCreateAutoFps As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Dim at class level gives these fields Private access. They are still visible to every
    ''' partial declaration of FrmAiSort, and the two Booleans start as False.
    ''' </summary>
    Dim ShowFindNext As Boolean
    Dim IcaoFlag As Boolean
    ''' <summary>
    ''' Found is a 64-bit Long that starts at 0 for each new instance of the form.
    ''' </summary>
    Dim Found As Long
End Class
