' Event handlers on the leg-editing part of the form that create, change, move and remove flight
' legs and tail-number plans held in the SCEDS array. They share form-level state: EDIT_MODE
' selects what OK and Cancel do, CURRENT_PLAN and CURRENT_LEG address the entry being worked on,
' and Found carries the ICAO match from the combo's text handler to the OK handler. A cut copies
' the selected row into the edit controls, deletes the leg and leaves only Paste enabled; Paste
' then picks a position and calls InsertSced while those controls still hold the cut values.
' Option Compare Text makes every string comparison here case-insensitive, including the EDIT_MODE
' and note-text checks.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every keystroke in the ICAO combo and keeps Found, which ButOk_Click later checks,
    ''' equal to the index of the exactly matching list entry, or -1 when nothing matches.
    ''' </summary>
    Private Sub CmbAcio_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAcio.TextChanged

        Dim HOLD As Integer

        Found = -1

        Found = CmbAcio.FindStringExact(CmbAcio.Text)

        If Found > -1 Then
            ' Puts the caret back at the end of the text so that selecting the matched item does
            ' not disturb further typing.
            CmbAcio.SelectionStart = Len(CmbAcio.Text)
            HOLD = CmbAcio.FindStringExact(CmbAcio.Text)
            CmbAcio.SelectedIndex = Found

            ' Only while an ICAO search is running and no edit is open does a match become the
            ' search target and switch Find Next on.
            Select Case FIND_NEXT
                Case "FindICAO"
                    Select Case EDIT_MODE
                        Case "", "ScedsLoaded", "Compiled"
                            SELECTED_ICAO = CmbAcio.Text
                            MnuFindNext.Enabled = True
                            ButFindNext.Enabled = True
                            ButFindNext.Focus()
                    End Select
            End Select

            ' The airport-name combo is selected by the same index, so this keeps the two lists in
            ' step only if both list their airports in the same order.
            If IcaoFlag = True Then CmbAirportName.SelectedIndex = Found
        End If
    End Sub

    ''' <summary>
    ''' Commits the current edit according to EDIT_MODE; every mode except EditApNames then falls
    ''' through to the shared tail that marks the schedules as changed.
    ''' </summary>
    Private Sub ButOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButOk.Click
        Dim IValue As Integer
        Dim IValue2 As Integer : Dim DAY_MOVE As String
        Dim TNG_DAY As String
        LblNote.Text = ""
        DAY_MOVE = ""
        ' A day prefix is used only for ONE_WEEK plans: with day index 2 and time 08:30 the text
        ' passed on is "2/08:30", while other plans pass "/08:30". Trim strips the leading space
        ' that Str adds to non-negative numbers. When no plans exist TNG_DAY stays Nothing, which
        ' concatenates as an empty string.
        If NUM_SCEDS > -1 Then
            If Trim(SCEDS(CURRENT_PLAN).REPEAT) = "ONE_WEEK" Then
                DAY_MOVE = Trim(Str(CmbEditDay.SelectedIndex))
                TNG_DAY = Trim(Str(CmbTnGDay.SelectedIndex))
            Else
                DAY_MOVE = ""
                TNG_DAY = ""
            End If
        End If

        Select Case EDIT_MODE
            Case "ScedEdit"

                ' Found is -1 when the typed text matches no listed ICAO, so the leg is left
                ' unchanged until the text is corrected.
                If Found = -1 Then
                    MsgBox("Unlisted ICAO Please correct it then press Ok again") : Exit Sub
                End If
                ' Departure is stored as a minutes count in text form; the leading space from Str
                ' is kept, and Val reads past it later.
                SCEDS(CURRENT_PLAN).DEP_TIME(CURRENT_LEG) = Str(GetMins(GetLongTime(DAY_MOVE & "/" & DTPDeparture.Text)))

                ' Runs straight after the new departure time is stored and before any other field
                ' of the leg is written.
                CheckInsertDepTime(CURRENT_PLAN, CURRENT_LEG)

                SCEDS(CURRENT_PLAN).DESTINATION(CURRENT_LEG) = CStr(CmbAcio.SelectedItem)

                ' Flight level is kept in hundreds: 35000 on the spinner is stored as "350", and
                ' the cut handler multiplies by 100 to restore it.
                SCEDS(CURRENT_PLAN).FLT_LEVEL(CURRENT_LEG) = Trim(Str(NupDnFltLevel.Value \ 100))

                SCEDS(CURRENT_PLAN).FLT_NUM(CURRENT_LEG) = Trim(Str(NupDnFltNum.Value))

                SCEDS(CURRENT_PLAN).AIRPORT_NAME(CURRENT_LEG) = CmbAirportName.SelectedItem
                ' Arrival time is worked out only after destination, level, number and airport
                ' name have been stored for this leg.
                SCEDS(CURRENT_PLAN).AR_TIME(CURRENT_LEG) = TimeLeg(CURRENT_PLAN, CURRENT_LEG)

                If ChChkAllowTnG.CheckState = System.Windows.Forms.CheckState.Checked Then
                    ' The touch-and-go time is stored as minutes, and TG_TIME holds its offset
                    ' from departure: T_G 600 with DEP_TIME 540 gives 60.
                    SCEDS(CURRENT_PLAN).T_G(CURRENT_LEG) = Str(GetMins(GetLongTime(TNG_DAY & "/" & DTPTnG.Text)))
                    SCEDS(CURRENT_PLAN).TG_TIME(CURRENT_LEG) = Val(SCEDS(CURRENT_PLAN).T_G(CURRENT_LEG)) - Val(SCEDS(CURRENT_PLAN).DEP_TIME(CURRENT_LEG))
                Else
                    SCEDS(CURRENT_PLAN).T_G(CURRENT_LEG) = ""
                    SCEDS(CURRENT_PLAN).TG_TIME(CURRENT_LEG) = ""
                End If

                ' Closes the edit, rebuilds the leg list, scrolls to the edited leg, and checks
                ' the plan for duplicate legs last, once the list is rebuilt.
                EnableEditBoxs(False)
                ButOk.Enabled = False

                CmbScedAircraft.Enabled = True
                CmbSCedPlan.Enabled = True

                FillLstLegs()
                Cursor = System.Windows.Forms.Cursors.Default
                EnsureVisible(CURRENT_LEG)
                LstLegs.Refresh()
                If ButFindNext.Enabled Then ButFindNext.Focus()
                FindDuplicateLegs(CURRENT_PLAN)
            ' Adds a new leg through InsertSced at CURRENT_LEG; the ScedsLoaded mode set below
            ' lasts only for the EnableMenus call, because the shared tail clears EDIT_MODE.
            Case "AddNew"

                ButOk.Enabled = False
                InsertSced()
                FillLstLegs()
                Cursor = System.Windows.Forms.Cursors.Default
                EnsureVisible(CURRENT_LEG)
                LstLegs.Refresh()
                FindDuplicateLegs(CURRENT_PLAN)

                EDIT_MODE = "ScedsLoaded"
                EnableMenus()
                EnableEditBoxs(False)


            ' Writes the edited header fields of the current plan from the tail-number controls.
            Case "EditTailNum"
                'Change cmbScedAircraft to item selected by user
                CURRENT_AIRCRAFT = CmbScedAircraft.SelectedIndex
                ButOk.Enabled = False
                SCEDS(CURRENT_PLAN).AC_KEY = AIRCRAFT(CURRENT_AIRCRAFT).AIRCRAFT_KEY
                SCEDS(CURRENT_PLAN).TAIL_NUM = TxtTailNumber.Text
                SCEDS(CURRENT_PLAN).DENSITY = Trim(Str(NupdDensity.Value))
                SCEDS(CURRENT_PLAN).REPEAT = CmbRepeat.Text
                SCEDS(CURRENT_PLAN).IFR_VFR = CmbIFRVFR.Text
                ' Both indexes are captured first so the plan selection can be put back after the
                ' aircraft combo is reset.
                IValue = CmbScedAircraft.SelectedIndex
                IValue2 = CmbSCedPlan.SelectedIndex
                ' Setting the index to -1 and back forces a SelectedIndexChanged event; setting a
                ' combo to the index it already has would raise none.
                CmbScedAircraft.SelectedIndex = -1
                CmbScedAircraft.SelectedIndex = IValue
                CmbSCedPlan.SelectedIndex = IValue2
                MakeTnVisible(0)
                EDIT_MODE = "Compiled"
                EnableMenus()

            Case "AddNewTNM" 'we are making a new TNM
                ButOk.Enabled = False

                ' The item text is key,tail,density,repeat,ifr-vfr; later lookups match on its
                ' key,tail prefix.
                CmbSCedPlan.Items.Add(AIRCRAFT(CURRENT_AIRCRAFT).AIRCRAFT_KEY & "," & TxtTailNumber.Text & "," & Trim(Str(NupdDensity.Value)) & "," & CmbRepeat.Text & "," & CmbIFRVFR.Text)

                ' ReDim Preserve keeps all existing plans while adding one slot at the end; the
                ' new plan's leg arrays are then sized 0 to 200, giving 201 legs.
                NUM_SCEDS = NUM_SCEDS + 1
                ReDim Preserve SCEDS(NUM_SCEDS)

                ReDim SCEDS(NUM_SCEDS).DEP_TIME(200)
                ReDim SCEDS(NUM_SCEDS).AR_TIME(200)
                ReDim SCEDS(NUM_SCEDS).DESTINATION(200)
                ReDim SCEDS(NUM_SCEDS).FLT_LEVEL(200)
                ReDim SCEDS(NUM_SCEDS).FLT_NUM(200)
                ReDim SCEDS(NUM_SCEDS).T_G(200)
                ReDim SCEDS(NUM_SCEDS).AIRPORT_NAME(200)
                ReDim SCEDS(NUM_SCEDS).TG_TIME(200)
                Application.DoEvents()
                ' NUM_LEGS of -1 means the plan has no legs, the same test the delete and cut
                ' handlers use to remove an empty plan.
                SCEDS(NUM_SCEDS).NUM_LEGS = -1

                SCEDS(NUM_SCEDS).AC_KEY = AIRCRAFT(CURRENT_AIRCRAFT).AIRCRAFT_KEY
                SCEDS(NUM_SCEDS).TAIL_NUM = TxtTailNumber.Text
                SCEDS(NUM_SCEDS).DENSITY = Trim(Str(NupdDensity.Value))
                SCEDS(NUM_SCEDS).REPEAT = CmbRepeat.Text
                SCEDS(NUM_SCEDS).IFR_VFR = CmbIFRVFR.Text
                CURRENT_PLAN = NUM_SCEDS
                LblNote.ForeColor = Color.Blue
                LblNote.Text = "Please Add some Legs for this Tail Number to fly"
                LblNote.Refresh()
                Pause(2)
                LblNote.Text = ""
                LblNote.Refresh()

                MakeTnVisible(0)

                ' FindString matches by prefix and returns the first hit, so if two plans share
                ' aircraft key and tail number the earlier one is selected.
                CmbSCedPlan.SelectedIndex = CmbSCedPlan.FindString(AIRCRAFT(CURRENT_AIRCRAFT).AIRCRAFT_KEY & "," & TxtTailNumber.Text)
                EDIT_MODE = "Compiled"
                EnableMenus()

            ' Writes the airport names, reloads the airport data and restarts the application;
            ' Exit Sub keeps the shared tail from running.
            Case "EditApNames"
                ConMEditThisAirportName.Enabled = False
                CmbAcio.Enabled = False

                LblNote.ForeColor = Color.Green
                LblNote.Text = " Aisort will be restarted after reBuilding Airport Info"
                WriteAirportNames()
                LoadAirPortTxt(True)
                Application.Restart()
                Exit Sub

        End Select

        ' Shared tail: any change enables Save and disables Compile so the schedules must be saved
        ' and sorted again, and parking is reset to 0.
        EDIT_MODE = ""
        MnuSave.Enabled = True
        MnuCompile.Enabled = False
        NupDParking.Value = 0
        MnuSort.Enabled = True
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Enables the touch-and-go day and time only while the box is checked, and clears them when it
    ''' is unchecked.
    ''' </summary>
    Private Sub ChChkAllowTnG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChChkAllowTnG.CheckedChanged
        If ChChkAllowTnG.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' While a cut leg is waiting to be pasted, checking the box does not unlock the
            ' touch-and-go controls.
            If EDIT_MODE = "ScedCut" Then Exit Sub
            ' Defaults the touch-and-go day to the first entry so a checked box always has a day.
            If CmbTnGDay.SelectedIndex < 0 Then CmbTnGDay.SelectedIndex = 0
            CmbTnGDay.Enabled = True
            DTPTnG.Enabled = True
        Else
            CmbTnGDay.Enabled = False
            CmbTnGDay.SelectedIndex = -1
            DTPTnG.Text = ""
            DTPTnG.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected leg after confirmation; if it was the plan's last leg the whole plan is
    ''' removed.
    ''' </summary>
    Private Sub ConDeleteLeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConDeleteLeg.Click
        Dim ANSWER As Integer
        If LstLegs.Items.Count = 0 Then Exit Sub

        ' With several rows selected, the last one wins; with none selected, CURRENT_LEG keeps its
        ' earlier value.
        For Each ListViewItem As ListViewItem In LstLegs.SelectedItems
            CURRENT_LEG = ListViewItem.Index
        Next

        ANSWER = MsgBox("Are you Sure you want to delete this leg", MsgBoxStyle.YesNo, "Leg " & CURRENT_LEG)
        If ANSWER = MsgBoxResult.No Then
            EDIT_MODE = ""
            LblNote.Text = ""
            Exit Sub
        End If

        DeleteLeg(CURRENT_PLAN, CURRENT_LEG)
        ' DeleteLeg leaves NUM_LEGS below zero when no legs remain, and in that case the plan
        ' itself is deleted and the list is not refilled.
        If SCEDS(CURRENT_PLAN).NUM_LEGS < 0 Then
            DeletePlan(CURRENT_PLAN)
        Else

            FillLstLegs()
            Cursor = System.Windows.Forms.Cursors.Default

            EnsureVisible(CURRENT_LEG)

            LstLegs.Refresh()
            FindDuplicateLegs(CURRENT_PLAN)
        End If
        EDIT_MODE = ""
        LblNote.Text = ""
        MnuSave.Enabled = True
        MnuSort.Enabled = True
        MnuCompile.Enabled = False
        NupDParking.Value = 0
        If ButFindNext.Enabled Then ButFindNext.Focus()
    End Sub

    ''' <summary>
    ''' Loads the selected row's values into the edit controls, then deletes that leg and locks the
    ''' menus until Paste or Cancel.
    ''' </summary>
    Private Sub ConMCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMCut.Click
        If LstLegs.Items.Count = 0 Then Exit Sub
        Try
            Dim IPos As Integer
            For Each ListViewItem As ListViewItem In LstLegs.SelectedItems
                CURRENT_LEG = ListViewItem.Index
                Dim TempStr As String = Trim(ListViewItem.SubItems(0).Text)
                ' Column 0 holds "day/time" or a bare time: "3/14:25" gives day "3" and time
                ' "14:25".
                IPos = InStr(TempStr, "/")
                If IPos > 0 Then
                    CmbEditDay.Text = Trim(Mid(TempStr, 1, IPos - 1))
                    DTPDeparture.Text = Trim(Mid(TempStr, IPos + 1))
                Else
                    DTPDeparture.Text = ListViewItem.SubItems(0).Text
                End If

                ' Setting the ICAO text raises CmbAcio_TextChanged, which updates Found for this
                ' airport.
                CmbAcio.Text = Trim(ListViewItem.SubItems(4).Text)
                ' Column 2 is in hundreds, so 350 becomes 35000; a value outside a spinner's range
                ' throws, and the Catch then exits before anything is deleted.
                NupDnFltLevel.Value = Val(ListViewItem.SubItems(2).Text) * 100
                NupDnFltNum.Value = Val(ListViewItem.SubItems(3).Text)
                TempStr = Trim(ListViewItem.SubItems(6).Text)

                ' Column 6 holds the touch-and-go time; with text comparison any non-empty value
                ' counts as present.
                If TempStr > "" Then
                    ChChkAllowTnG.Checked = True
                    IPos = InStr(TempStr, "/")
                    If IPos > 0 Then
                        CmbTnGDay.Text = Trim(Mid(TempStr, 1, IPos - 1))
                        DTPTnG.Text = Trim(Mid(TempStr, IPos + 1))
                    Else
                        DTPTnG.Text = ListViewItem.SubItems(6).Text
                    End If
                Else
                    CmbTnGDay.SelectedIndex = -1
                    DTPTnG.Text = "00:00"
                    ChChkAllowTnG.Checked = False
                End If
            Next
        Catch
            Exit Sub
        End Try

        ' Set only after every value has been copied, so a failed copy leaves the mode and the leg
        ' untouched.
        EDIT_MODE = "ScedCut"

        DeleteLeg(CURRENT_PLAN, CURRENT_LEG)

        If SCEDS(CURRENT_PLAN).NUM_LEGS < 0 Then
            DeletePlan(CURRENT_PLAN)
        Else

            FillLstLegs()
            Cursor = System.Windows.Forms.Cursors.Default

            EnsureVisible(CURRENT_LEG)

            LstLegs.Refresh()
        End If

        ' Only Paste stays usable, and Save is off until the cut leg is pasted back.
        ContextMenuStrip2.Enabled = False
        ContextMenuStrip3.Enabled = False

        MnuSave.Enabled = False
        ConMAddNew.Enabled = False
        ConMCut.Enabled = False
        ConMEdit.Enabled = False
        ConDeleteLeg.Enabled = False
        ConMPaste.Enabled = True

    End Sub

    ''' <summary>
    ''' Undoes the UI state of the current mode; for some modes it then goes on to handle a paused
    ''' sort, a running import or an ICAO search.
    ''' </summary>
    Private Sub ButCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButCancel.Click
        Dim Answer As Integer : Dim AircraftIndex As Integer
        Select Case EDIT_MODE
            Case "AddNew", "ScedEdit"
                ContextMenuStrip1.Enabled = True
                ContextMenuStrip2.Enabled = True
                ContextMenuStrip3.Enabled = True
                CmbScedAircraft.Enabled = True
                CmbSCedPlan.Enabled = True
                MnuFile.Enabled = True
                MnuEdit.Enabled = True
                MnuTools.Enabled = True
                EnableEditBoxs(False)
                ButOk.Enabled = False

            ' Cancelling a cut clears the controls that held the cut leg and restores the menus
            ' the cut disabled; ConMPaste is not changed here.
            Case "ScedCut"
                CmbEditDay.SelectedIndex = -1
                DTPDeparture.Text = "00:00"
                CmbAcio.SelectedIndex = -1
                CmbAirportName.Text = ""
                ChChkAllowTnG.Checked = False
                ConMCut.Enabled = True
                ConMEdit.Enabled = True
                ConDeleteLeg.Enabled = True
                ' Add New and the menus, which the cut locked, are given back.
                ConMAddNew.Enabled = True
                ContextMenuStrip2.Enabled = True
                ContextMenuStrip3.Enabled = True

            Case "" 'DONE DONT MESS WITH IT
                EnableMenus()

            ' Reselecting the current aircraft through -1 forces its selection handler to run
            ' again.
            Case "CutTail"

                AircraftIndex = CmbScedAircraft.SelectedIndex
                CmbScedAircraft.SelectedIndex = -1
                CmbScedAircraft.SelectedIndex = AircraftIndex

                ConMPasteTailNum.Enabled = False
                ConMCutTailNum.Enabled = True
                ConMAddNewTailNum.Enabled = True
                ConMEditTailNum.Enabled = True
                DeleteThisTailNumberToolStripMenuItem.Enabled = True
                MnuFile.Enabled = True
                MnuEdit.Enabled = True
                MnuTools.Enabled = True
                ContextMenuStrip1.Enabled = True
                ContextMenuStrip3.Enabled = True
                MnuFindAirport.Enabled = True

            ' These modes leave through Exit Sub, so the sort, import and search checks below do
            ' not run for them.
            Case "AddNewTNM", "EditTailNum", "AddNewAircraft", "ReplaceAircraft" 'DONE DONT MESS WITH IT

                MakeTnVisible(0)
                If CmbSCedPlan.Items.Count > 0 Then
                    ' Except when a tail number was being edited, the first aircraft is selected
                    ' again.
                    If EDIT_MODE <> "EditTailNum" Then CmbScedAircraft.SelectedIndex = 0
                End If

                If EDIT_MODE = "AddNewAircraft" Then

                    CmbFsArcraft.Enabled = False

                    ButSelectThisAircraft.Enabled = False
                    If CmbScedAircraft.Items.Count > 0 Then CmbFsArcraft.SelectedIndex = 0

                End If

                If EDIT_MODE = "ReplaceAircraft" Then
                    ButSelectThisAircraft.Enabled = False
                End If
                ContextMenuStrip1.Enabled = True
                ContextMenuStrip2.Enabled = True
                ContextMenuStrip3.Enabled = True
                CmbScedAircraft.Enabled = True
                CmbSCedPlan.Enabled = True
                MnuFile.Enabled = True
                MnuEdit.Enabled = True
                MnuTools.Enabled = True
                EnableEditBoxs(False)
                ButOk.Enabled = False
                Exit Sub

            ' Resets the airport-name edit, setting EDIT_MODE to "new", and leaves the handler at
            ' once.
            Case "EditApNames" : EDIT_MODE = "new" : EnableEditBoxs(False) : EnableMenus() : ConMEditThisAirportName.Enabled = False : Exit Sub
        End Select

        ' The first Cancel during re-timing only raises G_CANCEL and shows "Sorting Paused"; a
        ' second Cancel finds that text and cancels the sort fully.
        If RE_TIMING Then
            G_CANCEL = True
            RE_TIMING = False
            LblNote.ForeColor = Color.Red
            LblNote.Text = "Sorting Paused"
            Exit Sub
        End If


        ' Full cancel: resets the sort counters and flags and asks for a save before compiling.
        If LblNote.Text = "Sorting Paused" Then
            ButFindNext.Enabled = False
            ButFindNext.Text = "Find Next"
            CmbScedAircraft.Enabled = True
            CmbSCedPlan.Enabled = True
            MnuSave.Enabled = True
            MnuSort.Enabled = True
            LblNote.ForeColor = Color.Red
            LblNote.Text = "Sorting Canceled"
            LblNote.Refresh()
            Pause(5)
            LblNote.ForeColor = Color.Blue
            LblNote.Text = "Please save scheds Before compiling"
            LblNote.Refresh()
            HOLD_LOOP = 0
            HOLDP_LOOP = 0
            PRO_COUNT = 0
            RE_TIMING = False
            SORT_CANCELED = False
            Exit Sub
        End If

        ' TT_FLAG marks an import in progress; the user either discards it through MnuNew or saves
        ' what was imported.
        If TT_FLAG Then
            MnuFindNext.Enabled = False
            ButFindNext.Enabled = False

            Cursor = System.Windows.Forms.Cursors.Default

            Answer = MsgBox("Do you Wish to keep the Schedules Already Imported", MsgBoxStyle.YesNo, "Import Canceled")
            If Answer = MsgBoxResult.No Then
                LblNote.Text = ""
                MnuNew.PerformClick()
                LblNote.Text = ""
                LblNote.Refresh()
                Exit Sub

            Else

                ' Save As, hidden while importing, is made available for its click as the end of an
                ' import does.
                MnuSaveAs.Visible = True : MnuSaveAs.Enabled = True
                MnuSaveAs.PerformClick()
                MnuSaveAs.Visible = False : MnuSaveAs.Enabled = False
                Cursor = System.Windows.Forms.Cursors.WaitCursor

                ' After saving, the aircraft list is rebuilt from the imported schedules and the
                ' first aircraft is selected when any exist.
                LstLegs.Items.Clear()
                LstLegs.Refresh()
                TT_FLAG = False
                CmbScedAircraft.Items.Clear()

                FillCmdScedAircraft()

                If CmbScedAircraft.Items.Count > 0 Then CmbScedAircraft.SelectedIndex = 0

                CmbScedAircraft.Enabled = True
                CmbSCedPlan.Enabled = True
                CmbFsArcraft.Enabled = False
                MnuFindNext.Enabled = False
                ButFindNext.Enabled = False
                Label2.Text = FSX_SCEDS_FILE_NAME
                LblNote.ForeColor = Color.Blue
                LblNote.Text = "Please use the menu Tools/Sort Before Compiling"
                LblNote.Refresh()
                MnuSort.Enabled = True
                Cursor = System.Windows.Forms.Cursors.Default

                EDIT_MODE = "ScedsLoaded"
                EnableMenus()
            End If
        End If
        ' Ends an ICAO search and returns the form to normal browsing.
        If FIND_NEXT = "FindICAO" Then
            FIND_NEXT = ""
            MnuFindNext.Enabled = False
            ButFindNext.Enabled = False
            EnableEditBoxs(False)
            CmbScedAircraft.Enabled = True
            CmbSCedPlan.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Inserts the cut leg before the selected row, or after the last leg when no row is selected.
    ''' </summary>
    Private Sub ConMPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMPaste.Click
        Dim listed_Leg_selected As Boolean

        For Each ListViewItem As ListViewItem In LstLegs.SelectedItems  'go to the selected leg
            CURRENT_LEG = ListViewItem.Index
            listed_Leg_selected = True
        Next

        ' With legs 0 to 4, NUM_LEGS is 4, so the leg goes in at 5.
        If listed_Leg_selected = False Then CURRENT_LEG = SCEDS(CURRENT_PLAN).NUM_LEGS + 1

        ' Paste is disabled at once, so each cut allows one paste.
        ConMPaste.Enabled = False

        InsertSced()

        FillLstLegs()
        Cursor = System.Windows.Forms.Cursors.Default

        ConMCut.Enabled = True
        ConMEdit.Enabled = True
        ConDeleteLeg.Enabled = True
        MnuSave.Enabled = True
        MnuSort.Enabled = True
        MnuCompile.Enabled = False
        NupDParking.Value = 0
        ContextMenuStrip2.Enabled = True
        ContextMenuStrip3.Enabled = True
    End Sub

End Class
