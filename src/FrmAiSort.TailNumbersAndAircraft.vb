' Handles the schedule editor's context-menu and menu actions for legs, tail numbers and aircraft.
' It works on the shared arrays SCEDS and AIRCRAFT, indexed by CURRENT_PLAN, CURRENT_LEG and
' CURRENT_AIRCRAFT. Most handlers set EDIT_MODE and call EnableMenus, which enables or locks
' controls for that mode. GetAircraftFromCmbFSAircraft reads EDIT_MODE to decide between
' overwriting and appending. Cutting and pasting a tail number spans two handlers: CUT_PLAN is
' stored on cut and that plan's AC_KEY is rewritten on paste. Option Compare Text makes every
' string comparison here ignore case, so the "New" set by MnuNew matches the "new" case in
' EnableMenus.
Option Compare Text
Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts a new leg at CURRENT_LEG of plan CURRENT_PLAN from the leg editor controls and shifts
    ''' later legs up one slot. Legs are indexed 0 to NUM_LEGS, so the leg arrays must already have
    ''' room for the new last index.
    ''' </summary>
    Private Sub InsertSced()
        ' used when adding a new leg
        Dim I As Integer
        Dim Dptd As String
        Dim TGD As String

        ' For a one-week repeat, the day combo indices prefix the times as "day/time"; otherwise
        ' the prefix is empty and the string starts with "/". Str$ puts a leading space before
        ' non-negative numbers, hence the Trim.
        If Trim$(SCEDS(CURRENT_PLAN).REPEAT) = "ONE_WEEK" Then
            Dptd = Trim(Str$(CmbEditDay.SelectedIndex))
            TGD = Trim(Str$(CmbTnGDay.SelectedIndex))
        Else
            Dptd = ""
            TGD = ""
        End If
        SCEDS(CURRENT_PLAN).NUM_LEGS += 1
        ' Copies from the top down so no leg is overwritten before it moves. With legs 0..3 and
        ' CURRENT_LEG 1, NUM_LEGS becomes 4 and slots 4, 3 and 2 take legs 3, 2 and 1. When
        ' ConMAddNew chose the append slot, CURRENT_LEG equals the new NUM_LEGS and the loop does
        ' not run.
        For I = SCEDS(CURRENT_PLAN).NUM_LEGS To CURRENT_LEG + 1 Step -1
            SCEDS(CURRENT_PLAN).AIRPORT_NAME(I) = SCEDS(CURRENT_PLAN).AIRPORT_NAME(I - 1)
            SCEDS(CURRENT_PLAN).AR_TIME(I) = SCEDS(CURRENT_PLAN).AR_TIME(I - 1)
            SCEDS(CURRENT_PLAN).DEP_TIME(I) = SCEDS(CURRENT_PLAN).DEP_TIME(I - 1)
            SCEDS(CURRENT_PLAN).DESTINATION(I) = SCEDS(CURRENT_PLAN).DESTINATION(I - 1)
            SCEDS(CURRENT_PLAN).FLT_LEVEL(I) = SCEDS(CURRENT_PLAN).FLT_LEVEL(I - 1)
            SCEDS(CURRENT_PLAN).FLT_NUM(I) = SCEDS(CURRENT_PLAN).FLT_NUM(I - 1)
            SCEDS(CURRENT_PLAN).T_G(I) = SCEDS(CURRENT_PLAN).T_G(I - 1)
            SCEDS(CURRENT_PLAN).TG_TIME(I) = SCEDS(CURRENT_PLAN).TG_TIME(I - 1)
        Next I
        ' The departure is stored as the string of minutes that GetMins returns for the
        ' GetLongTime value.
        SCEDS(CURRENT_PLAN).DEP_TIME(CURRENT_LEG) = Str$(GetMins(GetLongTime(Dptd & "/" & DTPDeparture.Text)))
        SCEDS(CURRENT_PLAN).DESTINATION(CURRENT_LEG) = CmbAcio.Text
        ' Divides by 100 and drops the fraction: 35000 gives "350", and 35099 also gives "350".
        SCEDS(CURRENT_PLAN).FLT_LEVEL(CURRENT_LEG) = Trim$(Str$(NupDnFltLevel.Value \ 100))
        SCEDS(CURRENT_PLAN).FLT_NUM(CURRENT_LEG) = Trim$(Str$(NupDnFltNum.Value))
        SCEDS(CURRENT_PLAN).AIRPORT_NAME(CURRENT_LEG) = CmbAirportName.Text
        ' Arrival is computed here because the touch-and-go gap below subtracts it.
        SCEDS(CURRENT_PLAN).AR_TIME(CURRENT_LEG) = TimeLeg(CURRENT_PLAN, CURRENT_LEG)

        If ChChkAllowTnG.CheckState = CheckState.Checked Then
            ' TG_TIME is the touch-and-go minute minus the arrival minute: T_G " 600" and AR_TIME
            ' "540" give 60. Val ignores the leading space that Str$ adds.
            SCEDS(CURRENT_PLAN).T_G(CURRENT_LEG) = Str$(GetMins(GetLongTime(TGD & "/" & DTPTnG.Text)))
            SCEDS(CURRENT_PLAN).TG_TIME(CURRENT_LEG) = Val(SCEDS(CURRENT_PLAN).T_G(CURRENT_LEG)) - Val(SCEDS(CURRENT_PLAN).AR_TIME(CURRENT_LEG))
        Else
            SCEDS(CURRENT_PLAN).T_G(CURRENT_LEG) = ""
            SCEDS(CURRENT_PLAN).TG_TIME(CURRENT_LEG) = ""
        End If
        ' The arrival is computed again after CheckInsertDepTime so it reflects any change made by
        ' that call, and leg 0's arrival is refreshed as well.
        CheckInsertDepTime(CURRENT_PLAN, CURRENT_LEG)
        SCEDS(CURRENT_PLAN).AR_TIME(CURRENT_LEG) = TimeLeg(CURRENT_PLAN, CURRENT_LEG)
        SCEDS(CURRENT_PLAN).AR_TIME(0) = TimeLeg(CURRENT_PLAN, 0)
        MnuSave.Enabled = True : MnuSort.Enabled = True
    End Sub

    ''' <summary>
    ''' Needs an aircraft selected. Chooses the CURRENT_LEG that InsertSced later fills, and opens
    ''' the leg editors with touch-and-go off.
    ''' </summary>
    Private Sub ConMAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMAddNew.Click
        Dim selMultyl As Windows.Forms.ListView.SelectedListViewItemCollection
        Dim ItemX As Windows.Forms.ListViewItem
        Dim lstSelected As Boolean

        selMultyl = LstLegs.SelectedItems
        lstSelected = False
        If CmbScedAircraft.SelectedIndex = -1 Then
            Exit Sub
        End If
        LblNote.Text = ""
        LblNote.Refresh()
        EDIT_MODE = "AddNew"
        EnableMenus()
        ' With several legs selected, the loop leaves CURRENT_LEG at the last one in the
        ' collection, so the new leg goes in at that position.
        For Each ItemX In selMultyl
            CURRENT_LEG = ItemX.Index
            lstSelected = True
        Next ItemX
        ' With no selection, the new leg is appended at NUM_LEGS + 1.
        If Not lstSelected Then
            CURRENT_LEG = SCEDS(CURRENT_PLAN).NUM_LEGS + 1
        End If
        EnableEditBoxs(True)
        ChChkAllowTnG.CheckState = CheckState.Unchecked
        ButOk.Enabled = True
        ' Both time pickers are reset to midnight so a new leg starts at zero minutes.
        DTPDeparture.Value = "01/01/2009 00:00:00"
        DTPTnG.Value = "01/01/2009 00:00:00"
    End Sub
    ' forces the program to use the text in the acio combo box rather than the aiport name combo box
    Private Sub CmbAirportName_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAirportName.GotFocus
        IcaoFlag = False
    End Sub
    ''' <summary>
    ''' FindStringExact ignores case. A match selects that entry and, unless IcaoFlag is set, the
    ''' same index in CmbAcio, so both combos must list matching airports in the same order.
    ''' </summary>
    Private Sub CmbAirportName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAirportName.TextChanged
        Dim lngFoundItem As Long
        lngFoundItem = CmbAirportName.FindStringExact(CmbAirportName.Text)
        If lngFoundItem > -1 Then
            CmbAirportName.SelectedIndex = lngFoundItem
            If Not IcaoFlag Then
                CmbAcio.SelectedIndex = lngFoundItem
            End If
        End If
    End Sub

    ''' <summary>
    ''' Needs a plan selected. Loads that plan's fields into the tail-number editors and swaps the
    ''' panel with MakeTnVisible.
    ''' </summary>
    Private Sub ConMEditTailNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMEditTailNum.Click
        If CmbSCedPlan.SelectedIndex = -1 Then
            Exit Sub
        End If
        TxtTailNumber.Text = SCEDS(CURRENT_PLAN).TAIL_NUM
        ' Val gives 0 for a density that is not numeric.
        NupdDensity.Value = Val(SCEDS(CURRENT_PLAN).DENSITY)
        CmbRepeat.Text = SCEDS(CURRENT_PLAN).REPEAT
        ' A one-week plan's repeat type is locked; any other repeat type can be changed.
        If CmbRepeat.Text = "ONE_WEEK" Then
            CmbRepeat.Enabled = False
        Else
            CmbRepeat.Enabled = True
        End If
        CmbIFRVFR.Text = SCEDS(CURRENT_PLAN).IFR_VFR
        EDIT_MODE = "EditTailNum"
        MakeTnVisible(True)
        EnableMenus()
        ButOk.Enabled = True
    End Sub
    ''' <summary>
    ''' True shows the tail-number editors and hides the leg editors; False does the reverse. Flagg
    ''' is ByVal, so inverting it halfway through affects only this call.
    ''' </summary>
    Private Sub MakeTnVisible(ByVal Flagg As Boolean)
        Label7.Visible = Flagg
        Label8.Visible = Flagg
        Label9.Visible = Flagg
        Label10.Visible = Flagg
        Label11.Visible = Flagg
        TxtTailNumber.Visible = Flagg
        NupdDensity.Visible = Flagg
        CmbRepeat.Visible = Flagg
        CmbIFRVFR.Visible = Flagg
        Flagg = Not Flagg
        Label3.Visible = Flagg
        Label4.Visible = Flagg
        Label5.Visible = Flagg
        Label6.Visible = Flagg
        ChChkAllowTnG.Visible = Flagg
        CmbEditDay.Visible = Flagg
        DTPDeparture.Visible = Flagg
        CmbAcio.Visible = Flagg
        CmbAirportName.Visible = Flagg
        NupDnFltLevel.Visible = Flagg
        NupDnFltNum.Visible = Flagg
        CmbTnGDay.Visible = Flagg
        DTPTnG.Visible = Flagg
    End Sub

    Private Sub CmbRepeat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbRepeat.SelectedIndexChanged
        Dim lngFoundItem As Long
        lngFoundItem = CmbRepeat.FindStringExact(CmbRepeat.Text)
        ' Only indices above 0 are reselected; text that matches the first entry or nothing is
        ' left as it is.
        If lngFoundItem > 0 Then
            CmbRepeat.SelectedIndex = lngFoundItem
        End If
    End Sub

    Private Sub DeleteThisTailNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteThisTailNumberToolStripMenuItem.Click
        Dim Response As Integer
        If CmbSCedPlan.Items.Count = 0 Then
            Exit Sub
        End If
        ' DefaultButton1 makes Yes the default answer.
        Response = MsgBox("Delete " & SCEDS(CURRENT_PLAN).TAIL_NUM & " and its flight Sheds ? ", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Delete")
        ' Any answer but Yes deletes nothing.
        If Response = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            DeletePlan(CURRENT_PLAN)
            ' Response is reused to hold the aircraft index. Setting -1 and then the old index
            ' makes the combo raise SelectedIndexChanged again for the same aircraft after the
            ' plan is gone.
            Response = CmbScedAircraft.SelectedIndex
            CmbScedAircraft.SelectedIndex = -1
            CmbScedAircraft.SelectedIndex = Response
            MnuSave.Enabled = True : MnuSort.Enabled = True
            Me.Cursor = Cursors.Default
        End If
        LblNote.Text = ""

    End Sub

    ''' <summary>
    ''' Needs at least one aircraft. Shows the tail-number editors with the repeat at its first
    ''' entry and IFR/VFR at its second, and clears the plan selection so no plan is loaded.
    ''' </summary>
    Private Sub ConMAddNewTailNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMAddNewTailNum.Click
        If CmbScedAircraft.Items.Count = 0 Then
            MsgBox("tailnumbers cannot be added till there are aircraft in the schedule combo box")
            Exit Sub
        End If

        MakeTnVisible(True)
        CmbRepeat.Enabled = True
        CmbRepeat.SelectedIndex = 0
        CmbIFRVFR.SelectedIndex = 1
        CmbSCedPlan.SelectedIndex = -1
        EDIT_MODE = "AddNewTNM"
        TxtTailNumber.Focus()
        EnableMenus()
        ButOk.Enabled = True
    End Sub


    ''' <summary>
    ''' Unlocks the FS aircraft combo and clears both schedule combos. Mode AddNewAircraft makes
    ''' GetAircraftFromCmbFSAircraft append a new entry rather than overwrite one.
    ''' </summary>
    Private Sub ConMAddNewAircraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMAddNewAircraft.Click
        CmbFsArcraft.Enabled = True
        CmbScedAircraft.SelectedIndex = -1
        CmbSCedPlan.SelectedIndex = -1
        EDIT_MODE = "AddNewAircraft"
        EnableMenus()
        ButSelectThisAircraft.Text = "Add This Aircraft To This Schedule"
        ButSelectThisAircraft.Enabled = True
        CmbFsArcraft.Focus()
    End Sub

    ''' <summary>
    ''' Finds the record in AiSortAc.dat whose first field matches the selected FS aircraft and
    ''' stores its figures in AIRCRAFT, leaving CURRENT_AIRCRAFT on that entry. In ReplaceAircraft
    ''' mode the current slot is overwritten; in any other mode a slot is appended. A title already
    ''' present in AIRCRAFT is only selected, never duplicated.
    ''' </summary>
    Private Sub GetAircraftFromCmbFSAircraft()
        Dim CurPlanSplit() As String
        Dim Fields() As String
        Dim I As Long
        Dim X As Long
        Dim A As Integer = -1
        ButFindNext.Enabled = False
        MnuFindNext.Enabled = False
        ' get trim aircraft from the fs combo box
        Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser _
               = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR & "\AiSortAc.dat")
        With MyReader
            .Delimiters = New String() {","}
        End With

        ButSelectThisAircraft.Enabled = False
        ReDim CurPlanSplit(0 To 5)
        ReDim Fields(0 To 5)

        ' Reads records until one has a first field equal to the first comma field of the selected
        ' FS aircraft, both trimmed and compared without regard to case.
        Do While Not MyReader.EndOfData
            Try
                Fields = MyReader.ReadFields()
                A = -1
                CurPlanSplit = Split(CmbFsArcraft.SelectedItem, ",")
                If Trim$(CurPlanSplit(0)) = Trim$(Fields(0)) Then
                    ' see if this aircraft exists
                    Try
                        ' If an entry already has this title, it becomes CURRENT_AIRCRAFT and the
                        ' loop ends with nothing added or replaced, in either mode. Any exception
                        ' during this search is swallowed, and the record is then stored as below.
                        For I = 0 To NUM_AIRCRAFT
                            If Trim$(AIRCRAFT(I).TITLE) = Trim$(Fields(0)) Then
                                CURRENT_AIRCRAFT = I
                                Exit Do
                            End If
                        Next
                    Catch
                    End Try
                    ' ReplaceAircraft overwrites the slot at CURRENT_AIRCRAFT; every other mode
                    ' grows AIRCRAFT by one and fills the new last slot.
                    If EDIT_MODE = "ReplaceAircraft" Then
                        X = CURRENT_AIRCRAFT
                    Else
                        NUM_AIRCRAFT += 1
                        ReDim Preserve AIRCRAFT(NUM_AIRCRAFT)
                        System.Windows.Forms.Application.DoEvents()
                        X = NUM_AIRCRAFT
                    End If
                    ' Fields are copied by position, so a matching record needs at least 19
                    ' fields. The key stored is the array index itself.
                    AIRCRAFT(X).AIRCRAFT_KEY = X
                    AIRCRAFT(X).TITLE = Fields(0)
                    AIRCRAFT(X).CRUISE = Fields(3)
                    AIRCRAFT(X).MIN_ALT = Fields(4)
                    AIRCRAFT(X).MAX_ALT = Fields(6)
                    AIRCRAFT(X).MIN_RANGE = Fields(18)
                    AIRCRAFT(X).MAX_RANGE = Fields(17)
                    AIRCRAFT(X).MIN_RWY_LEN = Fields(7)
                    AIRCRAFT(X).RUNWAY_TYPES = Fields(8)
                    AIRCRAFT(X).PARK_RADIUS = Fields(9)
                    AIRCRAFT(X).PARKING_TYPES = Fields(10)
                    AIRCRAFT(X).IFR_PERCENT = Fields(11)
                    AIRCRAFT(X).AUT_ROUTE = Fields(12)
                    AIRCRAFT(X).TOUCH_AND_GO = Fields(13)
                    CURRENT_AIRCRAFT = X
                    Exit Do
                End If
            Catch ex As _
            Microsoft.VisualBasic.FileIO.MalformedLineException
                ' A malformed line is shown to the user and skipped, and reading goes on with the
                ' next record.
                MsgBox(MyReader.ErrorLine)
            End Try
        Loop
        MyReader.Close()
        MyReader.Dispose()
    End Sub
    ''' <summary>
    ''' After confirmation, deletes every plan tied to the current aircraft and then the aircraft
    ''' itself, and ends in mode Compiled.
    ''' </summary>
    Private Sub ConMDeleteThisAircraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMDeleteThisAircraft.Click
        Dim Response As Integer
        Dim A As Long = -1
        If CmbScedAircraft.Items.Count = 0 Then
            Exit Sub
        End If
        ' Only No returns early; Yes carries on with the deletion.
        Response = MsgBox("Delete '" & CmbScedAircraft.Text & "' and all its Tailnumbers from this set", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton1, "Delete Aircraft")
        If Response = MsgBoxResult.No Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        EDIT_MODE = "deleteAircraft"
        EnableMenus()
        LstLegs.Items.Clear()
        LstLegs.Refresh()
        CmbSCedPlan.Items.Clear()
        ' first delete tail numbers
        Do While A < NUM_SCEDS
            A = A + 1
            If SCEDS(A).AC_KEY = AIRCRAFT(CURRENT_AIRCRAFT).AIRCRAFT_KEY Then
                DeletePlan(A)
                ' The next plan now stands at A, so A is looked at again.
                A = A - 1
            End If
        Loop
        DeleteAircraft()
        FillCmdScedAircraft()
        Try
            ' Reselecting the old index throws when that index is now past the end of the list;
            ' the exception is ignored.
            CmbScedAircraft.SelectedIndex = CURRENT_AIRCRAFT
        Catch
        End Try

        MnuSave.Enabled = True : MnuSort.Enabled = True
        MnuCompile.Enabled = False
        NupDParking.Value = 0
        ' Mode Compiled makes EnableMenus re-enable the menus, context menus and schedule combos
        ' locked during the deletion.
        EDIT_MODE = "Compiled"
        EnableMenus()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Needs an aircraft in the list. Mode ReplaceAircraft makes GetAircraftFromCmbFSAircraft
    ''' overwrite CURRENT_AIRCRAFT's entry instead of appending.
    ''' </summary>
    Private Sub ConMChangeAirCraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMChangeAirCraft.Click
        If CmbScedAircraft.Items.Count = 0 Then
            Exit Sub
        End If
        ' Change the selected aircraft for a new one
        CmbFsArcraft.Enabled = True
        ButSelectThisAircraft.Text = "Use This Aircraft To Replace this one"
        EDIT_MODE = "ReplaceAircraft"
        EnableMenus()
        ButSelectThisAircraft.Enabled = True
    End Sub

    ''' <summary>
    ''' Cut only remembers CUT_PLAN; the plan stays in SCEDS until paste changes its aircraft key.
    ''' CutTail mode leaves paste as the only tail-number action.
    ''' </summary>
    Private Sub ConMCutTailNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMCutTailNum.Click
        If CmbSCedPlan.Items.Count = 0 Then
            Exit Sub
        End If
        CUT_PLAN = CURRENT_PLAN
        LstLegs.Items.Clear()
        LstLegs.Refresh()
        EDIT_MODE = "CutTail"
        MnuCompile.Enabled = False
        EnableMenus()
    End Sub

    ''' <summary>
    ''' Paste moves the cut plan to the aircraft now selected by rewriting its AC_KEY. It restores
    ''' the menus directly rather than through EnableMenus and ends with EDIT_MODE empty.
    ''' </summary>
    Private Sub ConMPasteTailNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMPasteTailNum.Click
        Dim x As Integer
        SCEDS(CUT_PLAN).AC_KEY = AIRCRAFT(CURRENT_AIRCRAFT).AIRCRAFT_KEY
        ConMCutTailNum.Enabled = True
        ConMPasteTailNum.Enabled = False
        ConMAddNewTailNum.Enabled = True
        ConMEditTailNum.Enabled = True
        ConMAddNewTailNum.Enabled = True
        ConMEditTailNum.Enabled = True
        DeleteThisTailNumberToolStripMenuItem.Enabled = True
        MnuFile.Enabled = True
        MnuEdit.Enabled = True
        MnuTools.Enabled = True

        MnuFindAirport.Enabled = True

        ' The aircraft combo is refilled and its previous index is put back.
        x = CmbScedAircraft.SelectedIndex
        FillCmdScedAircraft()
        CmbScedAircraft.SelectedIndex = x
        ' An empty FS aircraft list gives -1 here, which clears the selection.
        CmbFsArcraft.SelectedIndex = CmbFsArcraft.Items.Count - 1
        MnuSave.Enabled = True : MnuSort.Enabled = True
        MnuCompile.Enabled = False
        NupDParking.Value = 0
        ContextMenuStrip1.Enabled = True
        ContextMenuStrip3.Enabled = True
        EDIT_MODE = ""
    End Sub

    ''' <summary>
    ''' Sets control states for EDIT_MODE. Each case sets only some controls and leaves the rest as
    ''' they were, so the outcome also depends on the previous mode. A mode not listed changes
    ''' nothing, and case labels match in any letter case.
    ''' </summary>
    Public Sub EnableMenus()
        Select Case EDIT_MODE
            Case "importTTools"
                CmbFsArcraft.Enabled = True
                CmbScedAircraft.Enabled = False
                CmbSCedPlan.Enabled = False
                MnuSort.Enabled = False
                MnuImport.Enabled = False
                mnuLoadSceds.Enabled = False
                MnuSave.Enabled = False
                MnuSettuo.Enabled = False
                MnuEditAisortAc_Dat.Enabled = False
                MnuFindAirport.Enabled = False
                ContextMenuStrip1.Enabled = False
            Case "ScedsLoaded", ""
                ContextMenuStrip1.Enabled = True
                ContextMenuStrip2.Enabled = True
                ContextMenuStrip3.Enabled = True
                ConMCutTailNum.Enabled = True
                ConMEdit.Enabled = True
                ConMAddNew.Enabled = True
                ConDeleteLeg.Enabled = True
                ConMEditTailNum.Enabled = True
                DeleteThisTailNumberToolStripMenuItem.Enabled = True
                CmbFsArcraft.Enabled = False
                CmbScedAircraft.Enabled = True
                CmbSCedPlan.Enabled = True
                MnuSort.Enabled = True
                MnuImport.Enabled = True
                MnuFile.Enabled = True
                MnuEdit.Enabled = True
                MnuTools.Enabled = True
                mnuLoadSceds.Enabled = True
                MnuSave.Enabled = True
                MnuEditAisortAc_Dat.Enabled = True
                MnuSettuo.Enabled = True
                MnuFindFolders.Enabled = False
                MnuFindAirport.Enabled = True
            Case "new"
                ContextMenuStrip1.Enabled = True
                ContextMenuStrip2.Enabled = True
                ContextMenuStrip3.Enabled = True
                CmbScedAircraft.Enabled = True
                CmbSCedPlan.Enabled = True
                MnuSort.Enabled = False
                MnuImport.Enabled = True
                mnuLoadSceds.Enabled = True
                MnuSave.Enabled = False
                MnuSaveAs.Visible = True : MnuSaveAs.Enabled = True
                MnuSettuo.Enabled = True
                MnuFindFolders.Enabled = True
                MnuEditAisortAc_Dat.Enabled = True
                MnuFindAirport.Enabled = False
                MnuEditAirportNames.Enabled = True
                MnuImport.Enabled = True
                mnuLoadSceds.Enabled = True
                MnuFile.Enabled = True
                MnuEdit.Enabled = True
                MnuTools.Enabled = True
            Case "LoadSceds"
                CmbScedAircraft.Items.Clear()
                CmbSCedPlan.Items.Clear()
                LstLegs.Items.Clear()
                LstLegs.Refresh()
                MnuSort.Enabled = False
                MnuImport.Enabled = False
                mnuLoadSceds.Enabled = False
                MnuSave.Enabled = False
                MnuSaveAs.Visible = False : MnuSaveAs.Enabled = False
                MnuSettuo.Enabled = False
                MnuEditAisortAc_Dat.Enabled = False
                MnuFindAirport.Enabled = False
                ContextMenuStrip1.Enabled = False
                MnuEditAirportNames.Enabled = False
            ' Modes used during an edit or a long operation lock the menus, context menus and both
            ' schedule combos. They stay locked until EnableMenus runs with a mode that enables
            ' them, such as Compiled or ScedsLoaded.
            Case "Compile", "AddNew", "AddNewAircraft", "deleteAircraft", "ReplaceAircraft", "AddNewTNM", "EditTailNum", "Sort", "EditApNames"
                ContextMenuStrip1.Enabled = False
                ContextMenuStrip2.Enabled = False
                ContextMenuStrip3.Enabled = False
                MnuFile.Enabled = False
                MnuEdit.Enabled = False
                MnuTools.Enabled = False
                MnuFindAirport.Enabled = False
                CmbScedAircraft.Enabled = False
                CmbSCedPlan.Enabled = False
                MnuEditAirportNames.Enabled = False
            Case "Compiled"
                ContextMenuStrip1.Enabled = True
                ContextMenuStrip2.Enabled = True
                ContextMenuStrip3.Enabled = True
                MnuFile.Enabled = True
                MnuEdit.Enabled = True
                MnuTools.Enabled = True
                CmbScedAircraft.Enabled = True
                CmbSCedPlan.Enabled = True
                MnuFindAirport.Enabled = True
                MnuFindFolders.Enabled = False
                MnuFindAirport.Enabled = True
                MnuEditAirportNames.Enabled = False
            ' Leaves paste as the only tail-number action and locks the main menus until
            ' ConMPasteTailNum re-enables them.
            Case "CutTail"
                ConMPasteTailNum.Enabled = True
                ConMCutTailNum.Enabled = False
                ConMAddNewTailNum.Enabled = False
                ConMEditTailNum.Enabled = False
                DeleteThisTailNumberToolStripMenuItem.Enabled = False
                MnuFile.Enabled = False
                MnuEdit.Enabled = False
                MnuTools.Enabled = False
                ContextMenuStrip1.Enabled = False
                ContextMenuStrip3.Enabled = False
                MnuFindAirport.Enabled = False
                MnuEditAirportNames.Enabled = False
        End Select
    End Sub


    ''' <summary>
    ''' Counts of -1 mark empty lists, because the loops over these lists run from 0 up to the
    ''' count. "New" reaches the "new" case of EnableMenus through text comparison.
    ''' </summary>
    Private Sub MnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNew.Click
        EDIT_MODE = "New"
        NUM_AIRCRAFT = -1
        NUM_SCEDS = -1
        FSX_SCEDS_FILE_NAME = ""
        LblNote.Text = ""
        LstLegs.Items.Clear()
        LstLegs.Refresh()
        CmbScedAircraft.Items.Clear()
        CmbSCedPlan.Items.Clear()
        TT_FLAG = False
        EnableMenus()
        EnableEditBoxs(False)
    End Sub

    Private Sub MnuFindAirport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFindAirport.Click
        ' Needs a schedule loaded; NUM_SCEDS is -1 after MnuNew.
        If NUM_SCEDS < 0 Then
            Exit Sub
        End If
        FIND_NEXT = "FindICAO"
        ButFindNext.Text = "Find Next"
        CmbAcio.SelectedIndex = -1
        CmbAcio.Enabled = True
        CmbAcio.Focus()
        CmbAirportName.Enabled = True
        CUR_CMBACR = 0
        CUR_CMBPLN = -1

    End Sub

End Class
