' Lists every aircraft variant found in the simulator's cfg files, or the rows saved earlier in
' AiSortAc.dat, lets the user edit a row's values, and writes them back either to that aircraft's
' cfg or to AiSortAc.dat. On load the form builds 22 columns, then fills the list from
' AiSortAc.dat when it exists, otherwise by scanning the SimObjects folders through
' FillLstFromCfgs. Selecting a row copies its fields into the editor controls, and the editors'
' change handlers write each edit straight back into the selected row, so the list is the working
' copy that ButSave stores. ButSaveToCfg instead writes to the cfg named in the row's Folder
' column through the shared CONFIG_FILE, and rescans when a numeric editor was entered. Option
' Compare Text makes string = and Select Case comparisons case-insensitive, so the "Yes" tests
' match the "yes" stored in rows.
Option Compare Text
Partial Public Class FrmCreateAircraftTxt


    ''' <summary>
    ''' Sort state (column and order) kept across header clicks; created in Load and used by the
    ''' Sort calls in ColumnClick and LoadAiSortAc_Dat.
    ''' </summary>
    Private lvwColumnSorter As ListViewColumnSorter
    Private Run_Way As String
    ''' <summary>
    ''' Set when a numeric editor (cruise, max altitude, max range, radius) gets focus and cleared
    ''' on row click; when set, ButSaveToCfg rescans the cfg files after writing.
    ''' </summary>
    Private Rebuild_Flag As Boolean
    ''' <summary>
    ''' Item that had focus at the last key release, handed back to the list after FillLstFromCfgs
    ''' refills it.
    ''' </summary>
    Private Lvalue As System.Windows.Forms.ListViewItem

    Dim Wspn As Single

    Private Sub FrmCreateAircraftTxt_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load


        ' Centers the form horizontally over FrmAiSort and places it 30 pixels above FrmAiSort's
        ' top edge.
        Left = FrmAiSort.Left + FrmAiSort.Width / 2 - Width / 2
        Top = FrmAiSort.Top - 30
        ' Shown before the list is filled so the form, wait cursor and progress bar are visible
        ' during the slow scan.
        Show()

        ' Create an instance of a ListView column sorter and assign it 
        ' to the ListView control.
        lvwColumnSorter = New ListViewColumnSorter()
        Me.LstAircraft.ListViewItemSorter = lvwColumnSorter
        ' Columns and defaults are set up only while the list is empty, so a later Load on a
        ' filled list keeps its rows and columns and only scrolls.
        If LstAircraft.Items.Count = 0 Then
            ToolTip1.SetToolTip(ButSaveToCfg, "Change the [Parking_Types] in this Aircraft.cfg")
            ' Keeps the combo's normal color so it can be restored after being turned red for a
            ' missing parking type.
            B_COLOR = CmbPkType.BackColor
            ' Both loaders test G_CANCEL after each row; clearing it first keeps an earlier cancel
            ' from stopping this load.
            G_CANCEL = False

            LstAircraft.View = View.Details
            LstAircraft.FullRowSelect = True
            'Add Headers
            LstAircraft.Columns.Add("Aircraft Title", 280, HorizontalAlignment.Left)
            LstAircraft.Columns.Add("Type", 120, HorizontalAlignment.Left)
            LstAircraft.Columns.Add("Airline", 300, HorizontalAlignment.Left)
            ' Width-0 columns keep the rest of the 22 fields per row hidden. The column order here
            ' gives the SubItems indices used throughout and the field order in AiSortAc.dat.
            LstAircraft.Columns.Add("Cruise", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("MinAlt", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("EngineType", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("MaxAlt", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("MinRunway", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("RwType", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("Radius", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("Parking", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("Ifr", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("Auto", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("T&G", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("Folder", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("SIM", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("Hely", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("MaxRange", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("minRange", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("Simcount", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("ParkingCode", 0, HorizontalAlignment.Center)
            LstAircraft.Columns.Add("WingSpan", 0, HorizontalAlignment.Center)

            LstAircraft.FullRowSelect = True
            LstAircraft.GridLines = True
            LstAircraft.HideSelection = False
            LstAircraft.MultiSelect = False
            ' Lets the form paint its empty grid before the long load starts.
            Application.DoEvents()
            ' A saved AiSortAc.dat is shown as it was saved; without one the cfg files are scanned.
            If ReportFileStatus(HOME_DIR & "\AiSortAc.dat") = "yes" Then
                LoadAiSortAc_Dat()
            Else
                ' Goes through MnuCreateAircraftTxt_Click, the same path the menu item takes, so
                ' the scan also reselects the previous row.
                MnuCreateAircraftTxt.PerformClick()
            End If


        End If

        ' SelIndex is shared, so reopening scrolls back to the row last chosen; the count check
        ' skips this when the list is now shorter.
        If LstAircraft.Items.Count > SelIndex Then
            LstAircraft.EnsureVisible(SelIndex)
        End If

    End Sub

    Private Sub MnuCreateAircraftTxt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuCreateAircraftTxt.Click
        ' Clears and rebuilds every row from the cfg files; edits held only in the list are
        ' replaced.
        FillLstFromCfgs()
        LstAircraft.Focus()
        ' The row selected before is selected again when the new rows still reach it.
        If LstAircraft.Items.Count > SelIndex Then
            LstAircraft.Items(SelIndex).Selected = True
            LstAircraft.Items(SelIndex).Focused = True
        End If
    End Sub


    ''' <summary>
    ''' Copies the selected row into the editors. Whenever a value differs from an editor's current
    ''' one, its change handler writes it back into the same row, so those columns take Str form,
    ''' and a new NupDnRadius value also recomputes the radius column 9 from the wing span.
    ''' </summary>
    Private Sub LstAircraft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstAircraft.Click
        Dim SelItems As ListView.SelectedListViewItemCollection
            Dim I As ListViewItem
            Dim Idx As String

            SelItems = LstAircraft.SelectedItems
            ' A fresh selection starts with no pending rebuild and ButSaveToCfg off until an
            ' editor is entered; Enter then presses ButSave.
            Rebuild_Flag = False
            ButSaveToCfg.Enabled = False
            AcceptButton = ButSave
            ' MultiSelect is off, so the loop sees at most one item and SelIndex ends as that
            ' row's index.
            For Each I In SelItems
                SelIndex = I.Index
            Next


            ' Column map: 3 cruise, 17 maximum range, 6 ceiling in hundreds of feet, 7 minimum
            ' runway, 21 wing span (shown in NupDnRadius), 11 Ifr. A value outside an editor's
            ' Minimum..Maximum makes the Value setter throw.
            NupDnCruise.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(3).Text)
            NupDnMaxRange.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(17).Text)
            NUpDnMaxAlt.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(6).Text)
            NupDnMinRunnway.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(7).Text)
            NupDnRadius.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(21).Text)
            NupDnIfr.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(11).Text)

            ' Column 20 holds the parking codes already in the list's form.
            TxtParkinCade.Text = LstAircraft.SelectedItems.Item(0).SubItems(20).Text

            Idx = LstAircraft.SelectedItems.Item(0).SubItems(12).Text

            If Idx = "Yes" Then
                ChAuto.Checked = True
            Else
                ChAuto.Checked = False
            End If

            Idx = LstAircraft.SelectedItems.Item(0).SubItems(13).Text
            If Idx = "Yes" Then
                ChTg.Checked = True
            Else
                ChTg.Checked = False
            End If
            TxtFolder.Text = LstAircraft.SelectedItems.Item(0).SubItems(14).Text

            'Get parkin g types
            Idx = LstAircraft.SelectedItems.Item(0).SubItems(10).Text
            ' The parking type is edited only for non-helicopters, and an empty type is flagged
            ' red.
            If LstAircraft.SelectedItems.Item(0).SubItems(16).Text <> "Helicopter" Then
                CmbPkType.Enabled = True
                ' Idx was read before this because setting SelectedIndex to -1 can fire
                ' CmbPkType_TextChanged and blank column 10; the Text = Idx below writes the value
                ' back.
                CmbPkType.SelectedIndex = -1
                If Idx = "" Then
                    CmbPkType.BackColor = Color.Red
                Else
                    CmbPkType.BackColor = B_COLOR
                End If
                CmbPkType.Text = Idx
            Else
                CmbPkType.SelectedIndex = -1
                CmbPkType.BackColor = B_COLOR
                CmbPkType.Enabled = False
            End If
        ' Get Runnway type
        Idx = LstAircraft.SelectedItems.Item(0).SubItems(8).Text
            CmbRwType.Text = Idx
            Run_Way = Idx

            ' Column 14 holds the path of the cfg the row came from; pointing CONFIG_FILE at it
            ' makes ButSaveToCfg's Config writes go to that file.
            CONFIG_FILE = TxtFolder.Text

    End Sub

    ''' <summary>
    ''' Entering the parking editor arms ButSaveToCfg and makes Enter press it, without setting
    ''' Rebuild_Flag, so saving a parking change does not rescan.
    ''' </summary>
    Private Sub CmbPkType_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbPkType.GotFocus
        ButSaveToCfg.Enabled = True
        AcceptButton = ButSaveToCfg
    End Sub

    Private Sub CmbPkType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbPkType.SelectedIndexChanged

        ' Only an "Airplane" category with an empty type turns red; every other case keeps the
        ' normal color.
        If LstAircraft.SelectedItems.Item(0).SubItems(16).Text = "Airplane" And CmbPkType.Text = "" Then
            CmbPkType.BackColor = Color.Red
        Else
            CmbPkType.BackColor = B_COLOR
        End If
    End Sub

    ''' <summary>
    ''' The sort state lives in lvwColumnSorter, so the Sort at the end of LoadAiSortAc_Dat reuses
    ''' the last chosen column and order.
    ''' </summary>
    Private Sub LstAircraft_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LstAircraft.ColumnClick

        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = SortOrder.Ascending Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        LstAircraft.Sort()
    End Sub


    ''' <summary>
    ''' Runs on every key release: SelIndex and Lvalue follow the selection for any key, but the
    ''' editors reload only after Up or Down, the keys that move the selection.
    ''' </summary>
    Private Sub LstAircraft_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstAircraft.KeyUp
        Dim I As ListViewItem
        Dim Idx As String

        Dim SelItems As ListView.SelectedListViewItemCollection
        SelItems = LstAircraft.SelectedItems

        Lvalue = LstAircraft.FocusedItem
        For Each I In SelItems
            SelIndex = I.Index
        Next

        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            Lvalue = LstAircraft.FocusedItem
            ' Same column-to-editor mapping as LstAircraft_Click, except that Run_Way is not
            ' updated here.
            NupDnCruise.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(3).Text)
            NupDnMaxRange.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(17).Text)
            NUpDnMaxAlt.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(6).Text)
            NupDnMinRunnway.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(7).Text)
            NupDnRadius.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(21).Text)
            NupDnIfr.Value = Val(LstAircraft.SelectedItems.Item(0).SubItems(11).Text)

            TxtParkinCade.Text = LstAircraft.SelectedItems.Item(0).SubItems(20).Text


            Idx = LstAircraft.SelectedItems.Item(0).SubItems(12).Text
            If Idx = "Yes" Then
                ChAuto.Checked = True
            Else
                ChAuto.Checked = False
            End If
            Idx = LstAircraft.SelectedItems.Item(0).SubItems(13).Text

            If Idx = "Yes" Then
                ChTg.Checked = True
            Else
                ChTg.Checked = False
            End If
            TxtFolder.Text = LstAircraft.SelectedItems.Item(0).SubItems(14).Text


            Idx = LstAircraft.SelectedItems.Item(0).SubItems(10).Text
            If LstAircraft.SelectedItems.Item(0).SubItems(16).Text <> "Helicopter" Then
                CmbPkType.Enabled = True
                ' As in LstAircraft_Click, Idx is read first because this can clear column 10
                ' through the combo's change handler.
                CmbPkType.SelectedIndex = -1
                If Idx = "" Then
                    CmbPkType.BackColor = Color.Red
                Else
                    CmbPkType.BackColor = B_COLOR
                End If
                CmbPkType.Text = Idx
            Else
                CmbPkType.SelectedIndex = -1
                CmbPkType.BackColor = B_COLOR
                CmbPkType.Enabled = False
            End If
            Idx = LstAircraft.SelectedItems.Item(0).SubItems(8).Text
            CmbRwType.Text = Idx


            CONFIG_FILE = TxtFolder.Text
        End If
    End Sub

    Private Sub ButCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ' Closing a dialog only hides it; unlike Hide, it also gives the owner back its input under
        ' Mono.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the selected row's edits into its own cfg file (CONFIG_FILE, set on row selection),
    ''' then rewrites the performance text so it carries the ceiling and maximum range.
    ''' </summary>
    Private Sub ButSaveToCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSaveToCfg.Click
        Dim New_Perf As String
        Dim Ptr As Integer
        Dim Performance(40) As String
        Dim CeilingFound As Boolean
        Dim RangeFound As Boolean
        Dim Key As String

        ButSaveToCfg.Enabled = False
        AcceptButton = ButSave

        ' Column 19 holds the variant number, so these keys go to that variant's section fltsim.N;
        ' ChangeParkDelim with True turns the list's form back into the file's form. The two keys
        ' below name no variant and apply to the file as a whole.
        Config.WriteKey("fltsim." & LstAircraft.SelectedItems.Item(0).SubItems(19).Text, "atc_parking_types", ChangeParkDelim(CmbPkType.Text, True))
        Config.WriteKey("fltsim." & LstAircraft.SelectedItems.Item(0).SubItems(19).Text, "atc_parking_codes", ChangeParkDelim(TxtParkinCade.Text, True))
        Config.WriteKey("fltsim." & LstAircraft.SelectedItems.Item(0).SubItems(19).Text, "act_Runway_Types", ChangeParkDelim(CmbRwType.Text, True))
        Config.WriteKey("Reference Speeds", "cruise_speed", Str(NupDnCruise.Value))
        ' NupDnRadius shows the wing span from column 21, so its value is what goes to wing_span.
        Config.WriteKey("airplane_geometry", "wing_span", Str(NupDnRadius.Value))

        ' The ceiling is in hundreds of feet, so 20 sets a floor of 2000 ft, the lowest ceiling
        ' FillLstFromCfgs accepts.
        If NUpDnMaxAlt.Value < 20 Then
            NUpDnMaxAlt.Value = 20
        End If
        CeilingFound = False
        RangeFound = False

        ' Performance entries are separated by "\"; a label entry is followed by its value entry,
        ' and only that following entry is replaced. For example NUpDnMaxAlt 350 writes "t35000
        ' ft" after the Service Ceiling label.
        Key = Config.ReadStringKey("General", "performance", "")
        Performance = Split(Key, "\")
        Dim NCtr, Sptr, Lcntr As Integer
        Lcntr = Performance.Count - 1
        For NCtr = 0 To Lcntr
            ' A ceiling or range entry that is not found is appended below.
            If InStr(Performance(NCtr), "Service Ceiling") <> 0 Then
                Performance(NCtr + 1) = "t" & Trim(Str(NUpDnMaxAlt.Value * 100)) & " ft"
                CeilingFound = True
            End If
            If InStr(Performance(NCtr), "Maximum Range") <> 0 Then
                Performance(NCtr + 1) = "t" & Trim(Str(NupDnMaxRange.Value))
                RangeFound = True
            End If
        Next
        ' Ptr is the last index; when only the range is missing, its label goes one past it, and a
        ' trailing empty slot is dropped when joining.
        Ptr = Performance.Count - 1
        If CeilingFound = False Then
            ' Split on a string ending in "\" leaves an empty last slot, and the new label
            ' overwrites it. For example, "a\b\" gives {"a","b",""}, so index 2 receives "nService
            ' Ceiling". Without that empty slot the label goes after the last entry.
            If Performance(Ptr) <> "" Then Ptr = Ptr + 1
            ReDim Preserve Performance(Ptr + 2)
            Performance(Ptr) = "nService Ceiling"
            Ptr = Ptr + 1
            Performance(Ptr) = "t" & Trim(Str(NUpDnMaxAlt.Value * 100)) & "ft"
        End If
        ' Add Maximum Range
        If RangeFound = False Then
            ' When the ceiling was appended, Ptr points at its value, so the range pair follows
            ' it. Tracing "a\b\" with both missing: slots 2 and 3 get the ceiling pair, 4 and 5
            ' the range pair, giving "a\b\nService Ceiling\t35000ft\nMaximum Range\t1200m\".
            Ptr = Ptr + 1
            ReDim Preserve Performance(Ptr + 1)
            Performance(Ptr) = "nMaximum Range"
            Ptr = Ptr + 1

            Performance(Ptr) = "t" & Trim(Str(NupDnMaxRange.Value)) & "m"
        End If

        ' Empty entries are skipped and each kept entry is followed by "\", so a non-empty result
        ' ends in "\", the form the empty-last-slot case above relies on next time.
        New_Perf = ""
        For Sptr = 0 To Ptr
            If Performance(Sptr) <> "" Then
                New_Perf = New_Perf & Performance(Sptr) & "\"
            End If
        Next
        Config.WriteKey("General", "performance", New_Perf)
        ' After a numeric edit the list is rebuilt from the cfg files so it shows what was
        ' written; the rebuild clears the list, dropping edits not written to a cfg.
        If Rebuild_Flag Then
            Rebuild_Flag = False
            MnuCreateAircraftTxt.PerformClick()
        End If
        ButSaveToCfg.Enabled = False
        AcceptButton = ButSave
    End Sub

    ''' <summary>
    ''' Saves every row as one line of 22 comma-separated fields in column order, the layout
    ''' LoadAiSortAc_Dat reads back, then refreshes FrmAiSort and closes.
    ''' </summary>
    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click, SaveAsToolStripMenuItem.Click
        Dim K As Integer
        Dim J As Integer
        Dim I As Integer
        Dim StrL As String
        Dim Strn As String
        K = LstAircraft.Items.Count - 1
        FileOpen(2, HOME_DIR & "/AiSortAc.dat", OpenMode.Output)
        For J = 0 To K
            StrL = ""
            For I = 0 To 21
                ' SubItems(0) is the item's own text, the aircraft title.
                Strn = LstAircraft.Items(J).SubItems.Item(I).Text
                StrL = StrL & "," & Strn
            Next I
            ' Mid from position 2 drops the leading comma, so the fields A, B, ... become
            ' "A,B,...".
            PrintLine(2, Mid(StrL, 2))
        Next J

        ' FileClose with no argument closes every file opened with FileOpen, and Reset does the
        ' same, so file 2 is flushed before the existence check below.
        FileClose()
        Reset()
        Application.DoEvents()
        ' FillCmbfs runs only once the file is present; RefreshAircraft runs either way.
        If ReportFileStatus(HOME_DIR & "\AiSortAc.dat") = "yes" Then
            FrmAiSort.FillCmbfs()
        End If

        FrmAiSort.RefreshAircraft()
        Close()
    End Sub

    ''' <summary>
    ''' Replaces the list with the lines of AiSortAc.dat, one ListViewItem per line, using the
    ''' shared STRI array as the row buffer.
    ''' </summary>
    Private Sub LoadAiSortAc_Dat()
        Dim I As ListViewItem
        Dim Cntr As Integer
        Dim CurrentField As String
        Dim CurrentRow As String()
        Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser

        Cntr = -1
        LstAircraft.Items.Clear()
        MyReader = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR & "\AiSortAc.dat")
        With MyReader
            .Delimiters = New String() {","}
        End With
        ' STRI has 23 slots (0..22); each field goes to the slot of its position, so the fields
        ' land in the columns in the order ButSave wrote them.
        ReDim STRI(22)
        Me.Cursor = Cursors.WaitCursor
        LstAircraft.BeginUpdate()
        ' DoEvents on each line keeps the form responsive; G_CANCEL, tested after a line is
        ' parsed, stops the load before that line is added.
        Do While MyReader.EndOfData = False
            Application.DoEvents()
            Try
                CurrentRow = MyReader.ReadFields()
                Cntr = -1
                For Each CurrentField In CurrentRow
                    Cntr = Cntr + 1
                    STRI(Cntr) = CurrentRow(Cntr)
                Next

                If G_CANCEL = True Then
                    Exit Do
                Else
                    I = New ListViewItem(STRI)
                    LstAircraft.Items.Add(I)
                End If
            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException

                ' A malformed line is shown in a message box and skipped; reading continues with
                ' the next line.
                Application.DoEvents()
                MsgBox(MyReader.ErrorLine)
            End Try

        Loop
        Application.DoEvents()
        MyReader.Close()
        MyReader.Dispose()
        ' Sorts with the sorter's current column and order before EndUpdate repaints the list
        ' once.
        LstAircraft.Sort()
        LstAircraft.EndUpdate()
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub



    ''' <summary>
    ''' Rebuilds the list from every aircraft cfg under the simulator's SimObjects paths, one row
    ''' per fltsim.N variant. Fields come from the cfg where present and from engine-type defaults
    ''' otherwise. CONFIG_FILE is repointed before each group of Config reads: first at the
    ''' simulator cfg, then at each aircraft's cfg.
    ''' </summary>
    Private Sub FillLstFromCfgs()
        Dim Speed As Short
        Dim Key As String
        Dim Lstr As String
        Dim Rstr As String
        Dim LContent As String
        Dim I As ListViewItem
        Dim Ptr As Integer
        Dim PerfPtr As Integer
        Dim Ctr As Integer
        Dim Cntr As Integer
        Dim Acc As Integer
        Dim Heavy As Boolean
        Dim Ceiling As String
        Dim Ifr As String
        Dim DefaultRange As String
        Dim MinRwLen As String
        Dim Category As String
        Dim ParkTyp As String
        Dim EngineType As String
        Dim Altitude As String
        Dim Cruise As String
        Dim MxRnge As String
        Dim ParkRadius As Integer
        Dim RwTyp As String
        Dim DefaultCeiling As String
        Dim rw As Boolean
        Dim flg As Boolean
        Dim WingSpan As Single
        Dim Dirs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

        ' Ptr counts SimObjectPaths.N keys from 0 and Cntr the folders kept; both start one below
        ' the first index.
        Ptr = -1
        Cntr = -1
        Acc = -1
   
        Me.Cursor = Cursors.WaitCursor
        ' Twenty-two slots, one per column, reused as the buffer for every row.
        ReDim STRI(21)
        LstAircraft.Items.Clear()

        ' Each SimObjectPaths.N in [MAIN] of the simulator cfg is read in turn until the first
        ' missing number returns the "Done" default; only paths whose folder exists under
        ' FSX_FOLDER are kept.
        If ReportFileStatus(FSX_CFG) = "yes" Then
            Do
                CONFIG_FILE = FSX_CFG
                Ptr = Ptr + 1
                Key = Config.ReadStringKey("MAIN", "SimObjectPaths." & Trim(Str(Ptr)), "Done")
                If Key = "Done" Then Exit Do
                If ReportFolderStatus(FSX_FOLDER & "\" & Key) = "yes" Then

                    Cntr = Cntr + 1

                    ReDim Preserve SIM_OBJECTS(Cntr)
                    Application.DoEvents()
                    SIM_OBJECTS(Cntr) = Key

                End If
            Loop
        End If

        ' With no usable path, the scan falls back to the single folder SimObjects\Airplanes.
        If Cntr = -1 Then
            ReDim SIM_OBJECTS(0)
            SIM_OBJECTS(0) = "SimObjects\Airplanes"
            Cntr = 0
        End If


        For Acc = 0 To Cntr

            Ctr = 0
            ' Each subfolder is one aircraft; the progress bar steps once per subfolder of the
            ' current path.
            Dirs = My.Computer.FileSystem.GetDirectories(FSX_FOLDER & "\" & SIM_OBJECTS(Acc))
            For Each foundFile As String In Dirs
                Ctr = Ctr + 1
                Prog1(Dirs.Count, Ctr)

                Ptr = -1
                Key = ""
                ' Heavy is reset per aircraft folder, not per variant.
                Heavy = False


                ' Aircraft.cfg is preferred over sim.cfg, and a folder with neither is skipped.
                If ReportFileStatus(foundFile & "\Aircraft.cfg") = "yes" Then
                    CONFIG_FILE = foundFile & "\Aircraft.cfg"
                ElseIf ReportFileStatus(foundFile & "\sim.cfg") = "yes" Then
                    CONFIG_FILE = foundFile & "\sim.cfg"
                Else
                    Continue For
                End If

                If ReportFileStatus(CONFIG_FILE) = "yes" Then
                    Try

                        ' The category goes to column 16, whose "Helicopter" and "Airplane" values
                        ' drive the parking-type editor.
                        Category = Config.ReadStringKey("General", "category", "None")
                        STRI(16) = Category

                        Ptr = -1
                        Key = Config.ReadStringKey("Reference Speeds", "cruise_speed", "")
                        ' Val reads leading digits, so "250 kts" gives 250 and an empty key gives
                        ' 0.
                        Speed = Val(RemoveComments(Key))
                        Cruise = Trim(Str(Speed))
                        ' MinAlt is always 5 for scanned rows.
                        Altitude = "5"
                        Key = Config.ReadStringKey("GeneralEngineData", "engine_type", "no")
                        ' A cfg without engine_type yields no rows; its variants are skipped.
                        If Key = "no" Then
                        Else

                            Speed = Val(RemoveComments(Key))
                            EngineType = Trim(Str(Speed))
                            Key = Config.ReadStringKey("General", "performance", "")
                            Dim LineDelim As Integer()
                            Dim Ctr2 As Integer
                            Dim MilSentry As Integer
                            Dim Tmp() As String
                            Tmp = Split(Key, "\")
                            MilSentry = 0
                            Ifr = ""
                            Ceiling = ""
                            Lstr = ""
                            MxRnge = ""
                            LContent = ""
                            ' Stops one short of the end so the entry after a label can be read. A
                            ' label is taken only under 30 characters, so longer text that merely
                            ' mentions the words is passed over. When the entry after the label is
                            ' a bare "t", the value is the one after that.
                            For PerfPtr = 0 To Tmp.Count - 2
                                If InStr(Tmp(PerfPtr), "Service ceiling") <> 0 _
                                    AndAlso Len(Tmp(PerfPtr)) < 30 Then
                                    If Trim(Tmp(PerfPtr + 1)) = "t" Then
                                        PerfPtr = PerfPtr + 1
                                    End If
                                    'GET Service Ceiling
                                    Rstr = Tmp(PerfPtr + 1)
                                    ' Collects digits up to the first "f", skipping letters,
                                    ' commas and spaces: "t35,000 ft" gives "35000".
                                    For Ctr2 = 1 To Len(Rstr)
                                        Lstr = Mid(Rstr, Ctr2, 1)
                                        If Lstr = "f" Then Exit For
                                        If IsNumeric(Lstr) Then Ceiling = Ceiling & Lstr

                                    Next
                                End If
                                If InStr(Tmp(PerfPtr), "Maximum Range") <> 0 _
                                    AndAlso Len(Tmp(PerfPtr)) < 30 Then
                                    If Trim(Tmp(PerfPtr + 1)) = "t" Then
                                        PerfPtr = PerfPtr + 1
                                    End If
                                    'GET Maximum Range
                                    Rstr = Tmp(PerfPtr + 1)
                                    ' Same for the range, stopping at the first "m": "t1,200 nm"
                                    ' gives "1200".
                                    For Ctr2 = 1 To Len(Rstr)
                                        LContent = Mid(Rstr, Ctr2, 1)
                                        If LContent = "m" Then Exit For
                                        If IsNumeric(LContent) Then MxRnge = MxRnge & LContent
                                    Next
                                End If
                            Next


                            ' A range outside 100..20000 or a ceiling outside 2000..70000,
                            ' including none found, which Val reads as 0, is dropped for the
                            ' default below. A kept ceiling becomes hundreds of feet: 35000
                            ' becomes " 350", trimmed when stored.
                            If Val(MxRnge) > 20000 Or Val(MxRnge) < 100 Then MxRnge = ""
                            If Val(Ceiling) > 70000 Or Val(Ceiling) < 2000 Then Ceiling = "" Else Ceiling = Str(Int(Val(Ceiling) / 100))

                            ' DefaultCeiling and DefaultRange stand in for the ceiling and maximum
                            ' range only when none was read. MinRwLen is always taken from here,
                            ' and so is RwTyp unless the variant names its own runway types.
                            Select Case EngineType
                                Case 0
                                    DefaultCeiling = "180"
                                    MinRwLen = "500"
                                    RwTyp = "SOFT|HARD"
                                    DefaultRange = "800"
                                    ParkRadius = "10"

                                Case 1
                                    DefaultCeiling = "400"
                                    MinRwLen = "4500"
                                    RwTyp = "HARD"
                                    DefaultRange = "4000"
                                    ParkRadius = "10"
                                Case 2
                                    DefaultCeiling = "180"
                                    MinRwLen = "500"
                                    RwTyp = "SOFT|HARD"
                                    DefaultRange = "100"
                                    ParkRadius = "10"
                                Case 3
                                    DefaultCeiling = "200"
                                    MinRwLen = "10"
                                    RwTyp = "SOFT|HARD"
                                    DefaultRange = "250"
                                    ParkRadius = "10"
                                Case 5
                                    DefaultCeiling = "350"
                                    MinRwLen = "1500"
                                    RwTyp = "HARD|SOFT"
                                    DefaultRange = "2000"
                                    ParkRadius = "10"
                                Case Else
                                    DefaultCeiling = "1000"
                                    RwTyp = "HARD"
                                    MinRwLen = "10"
                                    DefaultRange = "500"
                                    ParkRadius = "10"


                            End Select
                            If Ceiling = "" Then Ceiling = DefaultCeiling
                            If MxRnge = "" Then MxRnge = DefaultRange
                            Key = Config.ReadStringKey("airplane_geometry", "wing_span", "")

                            If Key <> "" Then
                                Key = Trim(RemoveComments(Key))
                                WingSpan = Val(Key)
                                ' Turns wing_span in feet into a half-span in meters, truncated:
                                ' 112 ft gives 112 / 3.28 / 2 = 17.07, so 17. Results below 5
                                ' become 5, and 24 or 25 become 26.
                                ParkRadius = Int(WingSpan / 3.28 / 2)
                                If ParkRadius < 5 Then ParkRadius = 5
                                If ParkRadius = 24 Or ParkRadius = 25 Then ParkRadius = 26
                            Else
                                ' Without wing_span, the radius and span columns are 0.
                                ParkRadius = "0"
                                WingSpan = 0
                            End If


                            ' Ptr was reset to -1 for this file, so variants are read as fltsim.0,
                            ' fltsim.1, ... until the first section without a title.
                            Do
                                Ptr = Ptr + 1
                                Key = Config.ReadStringKey("fltsim." & Trim(Str(Ptr)), "title", "Done")
                                If Key = "Done" Then Exit Do
                                Key = Config.ReadStringKey("fltsim." & Trim(Str(Ptr)), "title", "Done")
                                STRI(0) = RemoveApos(Key)
                                Key = Config.ReadStringKey("fltsim." & Trim(Str(Ptr)), "atc_heavy", "")
                                ' Once a variant is heavy, MinRwLen stays 8000 for it and every
                                ' later variant in the same file, since Heavy is reset only per
                                ' folder.
                                If RemoveComments(Key) = "1" Then Heavy = True
                                If Heavy Then
                                    DefaultRange = "8000"
                                    MinRwLen = "8000"
                                End If
                                Key = Config.ReadStringKey("fltsim." & Trim(Str(Ptr)), "ui_type", "")
                                STRI(1) = RemoveApos(Key)
                                Key = Config.ReadStringKey("fltsim." & Trim(Str(Ptr)), "ui_Variation", "")
                                STRI(2) = RemoveApos(Key)
                                Key = Config.ReadStringKey("fltsim." & Trim(Str(Ptr)), "atc_parking_types", "")
                                STRI(10) = ChangeParkDelim(Key, False)
                                ' A variant's own act_Runway_Types replaces the engine-type
                                ' default.
                                Key = Config.ReadStringKey("fltsim." & Trim(Str(Ptr)), "act_Runway_Types", "")
                                STRI(8) = RwTyp
                                If Key <> "" Then STRI(8) = ChangeParkDelim(Key, False)

                                ' Slots follow the column order set in Load; 11 Ifr, 12 Auto, 13
                                ' T&G and 18 Simcount get fixed starting values.
                                STRI(3) = Cruise
                                STRI(4) = Altitude
                                STRI(5) = Trim(Str(EngineType))
                                STRI(6) = Trim(Ceiling)
                                STRI(7) = MinRwLen
                                STRI(9) = Trim(Str(ParkRadius))
                                STRI(11) = "50"
                                STRI(12) = "yes"
                                STRI(13) = "no"
                                ' The cfg path goes into the Folder column, which row selection
                                ' later copies into CONFIG_FILE.
                                STRI(14) = CONFIG_FILE
                                STRI(17) = Trim(MxRnge)
                                STRI(18) = "10"
                                ' The variant number N, which ButSaveToCfg uses to address section
                                ' fltsim.N.
                                STRI(19) = Trim(Str(Ptr))
                                Key = Config.ReadStringKey("fltsim." & Trim(Str(Ptr)), "atc_parking_codes", "")
                                STRI(20) = ChangeParkDelim(Key, False)
                                STRI(21) = Str(Trim(WingSpan))
                                I = New ListViewItem(STRI)
                                LstAircraft.Items.Add(I)
                                ' Exit For leaves the loop over aircraft folders, and the check
                                ' after that loop then leaves the loop over paths.
                                If G_CANCEL = True Then
                                    Exit For
                                End If
                            Loop
                        End If
                    Catch
                        ' Any failure while reading a cfg shows its path and moves on to the next
                        ' folder; rows already added from it stay.
                        MsgBox("Error Reading " & CONFIG_FILE)
                    End Try
                End If
            Next
            If G_CANCEL = True Then
                Exit For
            End If
        Next

        ' Resets the progress bar to empty.
        Prog1(0, 0)
        Me.Cursor = Cursors.Default
        If LstAircraft.Items.Count > SelIndex Then
            LstAircraft.EnsureVisible(SelIndex)
            LstAircraft.FocusedItem = Lvalue
        End If


    End Sub


    ''' <summary>
    ''' Sets the progress bar, scaling counts over 20000 down by 100: 30000 folders at 15000 give
    ''' Maximum 300 and Value 150. Value may not exceed Maximum; the callers pass lVal no larger
    ''' than lMax.
    ''' </summary>
    Private Sub Prog1(ByVal lMax As Long, ByVal lVal As Long)
        Dim LocalMax As Integer = 0
        Dim LocalPos As Integer = 0
        Dim Round As Integer = 1

        If lMax > 20000 Then Round = 100

        LocalMax = Int(lMax / Round)
        LocalPos = Int(lVal / Round)

        PrgBar.Maximum = LocalMax
        PrgBar.Value = LocalPos


    End Sub


    ''' <summary>
    ''' Entering a numeric editor marks that saving to the cfg must be followed by a rescan.
    ''' </summary>
    Private Sub NUpDnMaxAlt_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUpDnMaxAlt.GotFocus
        Rebuild_Flag = True
        ButSaveToCfg.Enabled = True
        AcceptButton = ButSaveToCfg
    End Sub

    Private Sub NupDnMaxRange_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDnMaxRange.GotFocus
        Rebuild_Flag = True
        ButSaveToCfg.Enabled = True
        AcceptButton = ButSaveToCfg
    End Sub

    ''' <summary>
    ''' Each editor writes its value into its column of the selected row in Str form, which has a
    ''' leading space for positive numbers, e.g. " 1200"; Val reads it back unchanged.
    ''' </summary>
    Private Sub NupDnMaxRange_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDnMaxRange.ValueChanged
        LstAircraft.SelectedItems.Item(0).SubItems(17).Text = Str(NupDnMaxRange.Value)
    End Sub

    Private Sub NupDnMinRunnway_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDnMinRunnway.ValueChanged
        LstAircraft.SelectedItems.Item(0).SubItems(7).Text = Str(NupDnMinRunnway.Value)
    End Sub

    ''' <summary>
    ''' Losing focus clears any pending cancel so the next load is not stopped by it.
    ''' </summary>
    Private Sub FrmCreateAircraftTxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        G_CANCEL = False
    End Sub

    ''' <summary>
    ''' Parking codes arm ButSaveToCfg without Rebuild_Flag, so saving them does not rescan.
    ''' </summary>
    Private Sub TxtParkinCade_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParkinCade.GotFocus
        ButSaveToCfg.Enabled = True
        AcceptButton = ButSaveToCfg
    End Sub

    ''' <summary>
    ''' The typed codes are stored in the row in the list's form (ChangeParkDelim with False), the
    ''' form ButSaveToCfg converts back when writing.
    ''' </summary>
    Private Sub TxtParkinCade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParkinCade.LostFocus
        LstAircraft.SelectedItems.Item(0).SubItems(20).Text = ChangeParkDelim(TxtParkinCade.Text, False)

    End Sub

    Private Sub NupDnRadius_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDnRadius.GotFocus
        Rebuild_Flag = True
        ButSaveToCfg.Enabled = True
        AcceptButton = ButSaveToCfg
    End Sub

    ''' <summary>
    ''' The editor holds the wing span; the radius column 9 and LblSpot are recomputed from it by
    ''' the same rule as FillLstFromCfgs: 112 gives 17, anything under 5 gives 5, and 24 or 25 give
    ''' 26.
    ''' </summary>
    Private Sub NupDnRadius_ValueChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDnRadius.ValueChanged
        LstAircraft.SelectedItems.Item(0).SubItems(21).Text = Str(NupDnRadius.Value)
        LblSpot.Text = Str(Int(NupDnRadius.Value / 3.28 / 2))
        If Val(LblSpot.Text) < 5 Then LblSpot.Text = 5
        If Val(LblSpot.Text) = 24 Or Val(LblSpot.Text) = 25 Then LblSpot.Text = 26
        LstAircraft.SelectedItems.Item(0).SubItems(9).Text = LblSpot.Text
    End Sub

    Private Sub NupDnCruise_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDnCruise.GotFocus
        Rebuild_Flag = True
        ButSaveToCfg.Enabled = True
        AcceptButton = ButSaveToCfg
    End Sub

    Private Sub CmbRwType_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbRwType.GotFocus
        ButSaveToCfg.Enabled = True
        AcceptButton = ButSaveToCfg
    End Sub

    ' A drop-down list under Mono raises SelectedIndexChanged, not TextChanged, when its choice changes.
    Private Sub CmbRwType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbRwType.TextChanged, CmbRwType.SelectedIndexChanged
        ' An empty text is ignored so a cleared combo does not blank the row's runway type.
        If CmbRwType.Text = "" Then Exit Sub
        LstAircraft.SelectedItems.Item(0).SubItems(8).Text = CmbRwType.Text
    End Sub

    Private Sub NupDnCruise_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDnCruise.ValueChanged
        LstAircraft.SelectedItems.Item(0).SubItems(3).Text = Str(NupDnCruise.Value)
    End Sub

    Private Sub NupDnIfr_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDnIfr.ValueChanged
        LstAircraft.SelectedItems.Item(0).SubItems(11).Text = Str(NupDnIfr.Value)
    End Sub

    ' Auto writes column 12 and T G column 13, each "yes" or "no" as FillLstFromCfgs writes them.
    Private Sub ChAutoTg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChAuto.CheckedChanged, ChTg.CheckedChanged
        ' Auto and T&G share this handler, and the sender picks the column.
        Dim Column As Integer = 12
        If sender Is ChTg Then Column = 13
        If CType(sender, CheckBox).Checked Then
            LstAircraft.SelectedItems.Item(0).SubItems(Column).Text = "yes"
        Else
            LstAircraft.SelectedItems.Item(0).SubItems(Column).Text = "no"
        End If
    End Sub

    ' A drop-down list under Mono raises SelectedIndexChanged, not TextChanged, when its choice changes.
    Private Sub CmbPkType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbPkType.TextChanged, CmbPkType.SelectedIndexChanged
        ' Unlike the runway combo, an empty text is written through, so column 10 can become
        ' empty.
        LstAircraft.SelectedItems.Item(0).SubItems(10).Text = CmbPkType.Text
    End Sub

    ''' <summary>
    ''' Column 6 holds the ceiling in hundreds of feet, the unit ButSaveToCfg multiplies by 100.
    ''' </summary>
    Private Sub NUpDnMaxAlt_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUpDnMaxAlt.ValueChanged
        LstAircraft.SelectedItems.Item(0).SubItems(6).Text = Str(NUpDnMaxAlt.Value)
    End Sub
End Class
