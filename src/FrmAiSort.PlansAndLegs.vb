' Lets the user pick a schedule aircraft, lists its flight plans and shows the chosen plan's legs.
' The data comes either from the in-memory SCEDS array (TT_FLAG False) or from the comma-separated
' plans file under TT_PATH (TT_FLAG True). Picking an aircraft in CmbScedAircraft fills
' CmbSCedPlan, and setting CmbSCedPlan's index raises its handler, which calls FillLstLegs to
' rebuild LstLegs. ButSelectThisAircraft_Click drives this chain itself: on import it selects each
' plan, lets FillLstLegs load the legs, and copies the list into a new SCEDS entry with arrival
' times worked out from cruise speed. Option Compare Text makes string comparisons and InStr
' searches here ignore case.
Option Compare Text
Imports System
Imports Microsoft.VisualBasic.FileIO.TextFieldParser
Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the plan list for the picked aircraft. The first comma field of the aircraft item
    ''' is the key, matched against each schedule's AC_KEY in memory or against the first field of
    ''' each plans-file record. Each match becomes a five-field item (key, tail number, density,
    ''' repeat, IFR/VFR) that FillLstLegs splits again, so that field order must be kept.
    ''' </summary>
    Private Sub CmbScedAircraft_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbScedAircraft.SelectedIndexChanged
        Dim J As Long
        Dim NAME_PLUS As String
        Dim SPLIT_PARTS() As String
        Dim TEMP As String
        Dim AC_TT_TAIL_NUM As String
        Dim R1 As Long
        Dim USING_FILES_NOT_OBJECTS As Boolean = True
        Dim SINTEMP As Integer
        Dim SFtemp() As String
        Dim jstream As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim JJ As Integer
        Dim ex As Exception
        Dim SPLIT1() As String
        Dim FS_AIRCRAFT_KEY As Integer

        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        ReDim SPLIT_PARTS(21)
        ' Only the first field is used; for an item such as "12 , Some Title" it is "12 ", which
        ' trimming turns into "12".
        SPLIT_PARTS = Split(CmbScedAircraft.Text, ",")

        AC_TT_TAIL_NUM = Trim(SPLIT_PARTS(0))

        CmbSCedPlan.Items.Clear()
        LstLegs.Items.Clear()

        LstLegs.Refresh()
        ' Other code reads AIRCRAFT(CURRENT_AIRCRAFT), so the order of the combo's items is taken
        ' to follow the AIRCRAFT array.
        CURRENT_AIRCRAFT = CmbScedAircraft.SelectedIndex
        ' USING_FILES_NOT_OBJECTS is always True, so the two cases are TT_FLAG False (memory) and
        ' TT_FLAG True (plans file).
        Select Case TT_FLAG
            Case False
                If NUM_SCEDS > -1 Then
                    For J = 0 To NUM_SCEDS
                        Application.DoEvents()
                        ' Val reads the leading number of the key, so "12" matches AC_KEY 12, and
                        ' a key with no leading digits gives 0.
                        If SCEDS(J).AC_KEY = Val(AC_TT_TAIL_NUM) Then
                            CmbSCedPlan.Items.Add(SCEDS(J).AC_KEY & "," & SCEDS(J).TAIL_NUM & "," & SCEDS(J).DENSITY & "," & SCEDS(J).REPEAT & "," & SCEDS(J).IFR_VFR)
                        End If
                    Next
                End If
                ' Setting SelectedIndex raises CmbSCedPlan_SelectedIndexChanged, which fills the
                ' legs list. With no items, index 0 throws, and the catch leaves the combo at -1
                ' with the legs list already cleared above.
                Try
                    CmbSCedPlan.SelectedIndex = 0
                Catch
                    CmbSCedPlan.SelectedIndex = -1
                End Try

                If CmbSCedPlan.Items.Count <= 0 Then
                End If

            Case USING_FILES_NOT_OBJECTS
                ' The file branch reads anything only when ReportFileStatus returns "yes" for the
                ' plans file path; otherwise the plan list stays empty.
                If ReportFileStatus(TT_PATH & "\" & TT_PLANS_FILE_NAME) = "yes" Then
                    'read the times tables scenario file (WeeklySchedule.txt or equivalant....
                    'copy each schedule to the comobo box....
                    JJ = -1
                    jstream = My.Computer.FileSystem.OpenTextFieldParser(TT_PATH & "\" & TT_PLANS_FILE_NAME)
                    With jstream
                        .Delimiters = New String() {","}
                    End With
                    SINTEMP = -1
                    While jstream.EndOfData = False
                        Try
                            ' which could blow up.
                            Application.DoEvents()
                            SFtemp = jstream.ReadFields()
                            ' Both sides are trimmed and compared without regard to case. Unlike
                            ' the memory branch, this is a text match, so " 12" matches "12" but
                            ' "012" does not.
                            If Trim(AC_TT_TAIL_NUM) = Trim(SFtemp(0)) Then
                                ' Only the first five fields go into the item. If a record has
                                ' fewer, the index throws, the catch reports that record's first
                                ' field, and reading goes on with the next record.
                                CmbSCedPlan.Items.Add(SFtemp(0) & "," & SFtemp(1) & "," & SFtemp(2) & "," & SFtemp(3) & "," & SFtemp(4))
                            End If
                        Catch ex
                            ' A line the parser cannot read is named by its own text.
                            If SFtemp Is Nothing OrElse TypeOf ex Is FileIO.MalformedLineException Then SFtemp = {jstream.ErrorLine}
                            MsgBox(SFtemp(0) & " has Caused an Error in Reading" & TT_AIRCRAFT_FILE_NAME)
                        End Try
                    End While
                    ' Selecting the first plan here is what triggers FillLstLegs; an empty result
                    ' leaves the selection at -1 and the legs list empty.
                    If CmbSCedPlan.Items.Count > 0 Then
                        CmbSCedPlan.SelectedIndex = 0
                    End If
                    jstream.Close()
                    jstream.Dispose()
                End If
        End Select
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills LstLegs with one seven-column row per leg of the plan selected in CmbSCedPlan:
    ''' departure, arrival, flight level, flight number, destination ICAO, airport name and
    ''' touch-and-go time. The memory branch matches both the key and the tail number, while the
    ''' file branch matches the tail number in field 1 only. ButSelectThisAircraft_Click reads these
    ''' columns back by position, so their order must not change.
    ''' </summary>
    Public Sub FillLstLegs()
        'This module is called from cMbOSceEDPLAN_SelectedIndexChanged and  the FindNext routine
        Dim CURRENT_SCED As Long = -1
        Dim J As Long
        Dim JJ As Long
        Dim ONE_WEEK_CURRENTLY_LOADED As Boolean
        Dim TEMP(6) As String
        Dim SPLIT_PARTS(4) As String
        Dim SUBITEM As String
        Dim ITEM As ListViewItem
        Dim I As Integer
        Dim ANEW_FIELD() As String
        Dim LEG_NAME As String
        Dim X As Long
        Dim ex As Exception
        Dim slot(3) As String
        Dim DEP_FROM As String
        Dim DESTINATION_TO As String
        Dim FLT_TIME As Long
        Dim J1 As Integer
        Dim NEW_ARRAY() As String
        Dim FOUND As Boolean
        Dim USING_FILES_NOT_OBJECTS As Boolean = True
        Dim PreviousDest As String

        ReDim TEMP(6)
        ReDim SPLIT_PARTS(4)
        LstLegs.Items.Clear()
        LstLegs.Refresh()
        Me.Cursor = Cursors.WaitCursor
        ' Index 0 is the aircraft key and index 1 the tail number, as built in
        ' CmbScedAircraft_SelectedIndexChanged.
        SPLIT_PARTS = Split(CmbSCedPlan.Text, ",")
        Select Case TT_FLAG
            Case False
                If NUM_SCEDS > -1 Then
                    For J = 0 To NUM_SCEDS
                        If SPLIT_PARTS(1) = SCEDS(J).TAIL_NUM And SPLIT_PARTS(0) = SCEDS(J).AC_KEY Then
                            ONE_WEEK_CURRENTLY_LOADED = True
                            ' The flag passed to DayTimeFromMins is False for a ONE_WEEK repeat
                            ' and True for any other repeat value.
                            If SCEDS(J).REPEAT = "ONE_WEEK" Then ONE_WEEK_CURRENTLY_LOADED = False
                            ' Legs run from 0 to NUM_LEGS inclusive, so NUM_LEGS is the last leg's
                            ' index, not a count.
                            For I = 0 To SCEDS(J).NUM_LEGS
                                TEMP(0) = DayTimeFromMins(SCEDS(J).DEP_TIME(I), ONE_WEEK_CURRENTLY_LOADED)
                                TEMP(1) = DayTimeFromMins(SCEDS(J).AR_TIME(I), ONE_WEEK_CURRENTLY_LOADED)
                                TEMP(4) = SCEDS(J).DESTINATION(I)
                                TEMP(2) = SCEDS(J).FLT_LEVEL(I)
                                TEMP(3) = SCEDS(J).FLT_NUM(I)
                                TEMP(5) = SCEDS(J).AIRPORT_NAME(I)
                                TEMP(6) = ""
                                ' Any non-empty touch-and-go value is greater than "", so an empty
                                ' one leaves column 6 blank.
                                If SCEDS(J).T_G(I) > "" Then TEMP(6) = DayTimeFromMins(SCEDS(J).T_G(I), ONE_WEEK_CURRENTLY_LOADED)
                                ITEM = New ListViewItem(TEMP)
                                LstLegs.Items.Add(ITEM)
                            Next
                            LstLegs.Items.Add("")
                            ' Only the memory branch records CURRENT_PLAN, the SCEDS index of the
                            ' shown plan, and updates the edit menu items.
                            CURRENT_PLAN = J
                            ConMAddNew.Enabled = True
                            If LstLegs.Items.Count > 0 Then
                                ConDeleteLeg.Enabled = True
                                ConMCut.Enabled = True
                                ConMEdit.Enabled = True
                            Else
                                ConDeleteLeg.Enabled = False
                                ConMCut.Enabled = False
                                ConMEdit.Enabled = False
                            End If
                            ' Exit For keeps the first schedule whose key and tail number both
                            ' match.
                            Exit For
                        End If
                    Next
                End If
            Case USING_FILES_NOT_OBJECTS
                Dim jstream As Microsoft.VisualBasic.FileIO.TextFieldParser
                jstream = My.Computer.FileSystem.OpenTextFieldParser(TT_PATH & "\" & TT_PLANS_FILE_NAME)
                With jstream
                    .Delimiters = New String() {","}
                End With
                ReDim TEMP(6)
                Dim TEMP1(6) As String
                Dim CNT As Integer
                CNT = -1
                ' Each record is scanned on its own: X counts fields and CNT is the position
                ' inside the current six-field leg group, and both are reset for every record.
                Do While (jstream.EndOfData = False)
                    'reset current plan for each scenario....
                    X = -1
                    CNT = -1
                    Application.DoEvents()
                    Try
                        NEW_ARRAY = jstream.ReadFields
                        ' Records whose first field contains "//" anywhere, or starts with ";",
                        ' are skipped as comments.
                        If InStr(Trim(NEW_ARRAY(0)), "//") = 0 Then
                            If InStr(Trim(NEW_ARRAY(0)), ";") <> 1 Then
                                For Each LEG_NAME In NEW_ARRAY
                                    X += 1
                                    ' Every record whose second field equals the plan's tail
                                    ' number adds legs. The loop does not stop at the first match,
                                    ' so records sharing a tail number are listed together.
                                    If NEW_ARRAY(1) = SPLIT_PARTS(1) Then
                                        ' Fields 0 to 4 are the plan header, and from field 5 each
                                        ' run of six fields is one leg. A 17-field record gives
                                        ' legs from fields 5-10 and 11-16; a trailing group of
                                        ' fewer than six fields is dropped, because CNT is reset
                                        ' for the next record.
                                        If X > 4 Then
                                            'copy the features over to be added  to list box....
                                            'minus the first five Cells...
                                            CNT += 1
                                            TEMP(CNT) = NEW_ARRAY(X)
                                            ' Within a group, TEMP holds the departure time,
                                            ' arrival, flight level, a field not shown in the
                                            ' list, the flight number and the destination ICAO.
                                            If CNT = 5 Then
                                                TEMP1(0) = TEMP(0) 'dep time
                                                If InStr(TEMP(1), "@") <> 0 Then TEMP(1) = Mid(TEMP(1), 2)
                                                ' Worked example: "@TNG12:30" first loses its first
                                                ' character to become "TNG12:30", then Mid from
                                                ' position 4 gives "12:30" as the touch-and-go time.
                                                If InStr(TEMP(1), "TNG") <> 0 Then
                                                    TEMP(1) = Mid(TEMP(1), 4)
                                                    TEMP1(6) = TEMP(1)
                                                    TEMP1(1) = ""
                                                Else 'must be an ocean plan
                                                    TEMP1(6) = ""
                                                End If
                                                ' The arrival is written after the TNG branch, so
                                                ' for a TNG leg both column 1 and column 6 get the
                                                ' stripped time.
                                                TEMP1(1) = TEMP(1) 'arrival time
                                                TEMP1(2) = TEMP(2) 'flt level
                                                TEMP1(3) = TEMP(4) 'flt number
                                                ' The destination shown and looked up is whatever
                                                ' FindChangedICAO returns for the group's ICAO
                                                ' field.
                                                TEMP1(4) = FindChangedICAO(TEMP(5))
                                                TEMP1(5) = ""
                                                'Now find the Airpot Name.....
                                                For JJ = 0 To NUM_AIRPORTS
                                                    If TEMP1(4) = AIR_PORTS(JJ).icao Then
                                                        TEMP1(5) = AIR_PORTS(JJ).AP_NAME
                                                        Exit For
                                                    End If
                                                Next
                                                Dim LVI As New ListViewItem(TEMP1)
                                                LstLegs.Items.Add(LVI)
                                                CNT = -1 'Set back to -1 because: in the array, one before zero
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Catch ex
                        ' Reading stops at the first bad line, which a line the parser cannot read
                        ' names by its own text. Rows already added stay in the list.
                        If NEW_ARRAY Is Nothing OrElse TypeOf ex Is FileIO.MalformedLineException Then NEW_ARRAY = {jstream.ErrorLine}
                        MsgBox("( " & NEW_ARRAY(0) & " ) is causing an error in " & TT_PLANS_FILE_NAME, , "Loading Aborted")
                        Exit Do
                    End Try
                Loop
                jstream.Close()
                jstream.Dispose()
        End Select
        LstLegs.Refresh()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Raised both by the user and by code that sets SelectedIndex, including each step of the
    ''' import loop; an index of -1 just empties the legs list.
    ''' </summary>
    Private Sub CmbSCedPlan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSCedPlan.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        If CmbSCedPlan.SelectedIndex > -1 Then
            FillLstLegs()
        Else
            LstLegs.Items.Clear()
            LstLegs.Refresh()
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Walks CmbFsArcraft by selecting each item in turn until an item's first field equals the
    ''' second field of the selected schedule aircraft item, trimmed and ignoring case. A match
    ''' returns True with that item left selected; otherwise it returns False with the last item
    ''' selected, or with nothing changed when the list is empty. Each selection can raise
    ''' CmbFsArcraft's SelectedIndexChanged event.
    ''' </summary>
    Private Function FindTTMatchingAircraft() As Boolean
        'looks at the aircraft selected in the CmbScedAircraft
        Dim LIST_COUNTER As Integer
        Dim FOUND_TT_COMBO As Boolean
        Dim FS_COMBO(10) As String
        Dim TT_COMBO(10) As String

        TT_COMBO = Split(CmbScedAircraft.SelectedItem, ",")
        For LIST_COUNTER = 0 To CmbFsArcraft.Items.Count - 1
            CmbFsArcraft.SelectedIndex = LIST_COUNTER
            FS_COMBO = Split(CmbFsArcraft.SelectedItem, ",")
            If Trim(TT_COMBO(1)) = Trim(FS_COMBO(0)) Then
                FOUND_TT_COMBO = True
                Exit For
            End If
        Next
        Return FOUND_TT_COMBO
    End Function
    ''' <summary>
    ''' Dispatches on FIND_NEXT and the button caption: "FindICAO" reruns the find-next menu action,
    ''' a "Resume Sort" caption clicks the sort menu, and anything else reruns find-next.
    ''' </summary>
    Private Sub ButFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFindNext.Click
        'this button is changed to 3 different things, Depnding upon which Routine is calling it:
        Select Case FIND_NEXT
            Case "FindICAO"
                'Take the user back to FindICAO Routine
                MnuFindNext.PerformClick()
            Case Else
                If ButFindNext.Text = "Resume Sort" Then
                    'Take the user back to the Sort routine:ButSelectThisAircraft_Click
                    G_CANCEL = False
                    ' The button is disabled before DoEvents and the menu click, so it cannot be
                    ' clicked again while the messages are processed.
                    ButFindNext.Enabled = False
                    Application.DoEvents()
                    MnuSort.PerformClick()
                Else
                    'Take the user back to the FindNext routine:
                    ButFindNext.Enabled = False
                    MnuFindNext.PerformClick()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Acts on EDIT_MODE. "importTTools" copies every plan of the selected schedule aircraft into
    ''' new SCEDS entries, "AddNewAircraft" adds and selects the chosen aircraft in CmbScedAircraft,
    ''' and "ReplaceAircraft" rebuilds that list.
    ''' </summary>
    Private Sub ButSelectThisAircraft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSelectThisAircraft.Click
        Dim i As Integer
        Dim Lc As Long
        Dim Lp As Integer
        Dim Ld As Long
        Dim ONE_WEEK As Boolean
        Dim DEP_FROM As String
        Dim DESTINATION_TO As String
        Dim FLT_TIME As Long
        Dim J1 As Integer
        Dim CRUISE As Integer
        Dim NEW_ARRAY() As String
        Dim FOUND As Boolean
        Dim Az As Integer = -1
        Dim PlanSelected As String
        Dim ArrayOfItems(5) As String
        Dim USING_FILES_NOT_OBJECTS As Boolean = True
        Dim Jstream As Microsoft.VisualBasic.FileIO.TextFieldParser
        Dim TempAirCraft As String
        Dim TTScedPlan As Integer

        PlanSelected = ""
        ButFindNext.Enabled = False
        MnuFindNext.Enabled = False
        ButSelectThisAircraft.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Select Case EDIT_MODE
            Case "importTTools"
                If CmbScedAircraft.Items.Count > 0 Then
                    GetAircraftFromCmbFSAircraft()
                    For TTScedPlan = 0 To CmbSCedPlan.Items.Count - 1
                        ' Selecting each plan raises CmbSCedPlan_SelectedIndexChanged, which calls
                        ' FillLstLegs, so LstLegs holds that plan's legs when the inner loop reads
                        ' it.
                        CmbSCedPlan.SelectedIndex = TTScedPlan
                        ArrayOfItems = Split(CmbSCedPlan.SelectedItem, ",")
                        ' Only the previous plan's tail number is compared, so a duplicate is
                        ' reported only when the two plans sit next to each other, and the import
                        ' still goes ahead.
                        If PlanSelected = ArrayOfItems(1) Then
                            MsgBox(ArrayOfItems(1) & " is a duplicate Tail Number" & Chr(13) & "This needs to be changed before the sort Routine is run")
                        End If
                        ' Each plan is appended to SCEDS, and ReDim Preserve keeps the entries
                        ' already there.
                        NUM_SCEDS += 1
                        LblNote.ForeColor = Color.Green
                        LblNote.Text = "importing Sched Number " & NUM_SCEDS
                        ReDim Preserve SCEDS(NUM_SCEDS)
                        ' AC_KEY is the chosen aircraft's key, and the cruise lookup below finds
                        ' the aircraft by this value through AIRCRAFT_KEY.
                        SCEDS(NUM_SCEDS).AC_KEY = AIRCRAFT(CURRENT_AIRCRAFT).AIRCRAFT_KEY
                        SCEDS(NUM_SCEDS).TAIL_NUM = ArrayOfItems(1)
                        'this is actually the plan name and is used a few lines down...
                        PlanSelected = ArrayOfItems(1)
                        ' Str puts a leading space before a positive number, so "50" is stored as
                        ' " 50", and non-numeric text becomes " 0".
                        SCEDS(NUM_SCEDS).DENSITY = Str(Val(ArrayOfItems(2)))
                        SCEDS(NUM_SCEDS).REPEAT = GetFsxFrequency(ArrayOfItems(3))
                        SCEDS(NUM_SCEDS).IFR_VFR = ArrayOfItems(4)
                        ' Each leg array gets indexes 0 to 200, which is room for 201 legs.
                        ReDim SCEDS(NUM_SCEDS).DEP_TIME(200)
                        ReDim SCEDS(NUM_SCEDS).AR_TIME(200)
                        ReDim SCEDS(NUM_SCEDS).DESTINATION(200)
                        ReDim SCEDS(NUM_SCEDS).FLT_LEVEL(200)
                        ReDim SCEDS(NUM_SCEDS).FLT_NUM(200)
                        ReDim SCEDS(NUM_SCEDS).T_G(200)
                        ReDim SCEDS(NUM_SCEDS).TG_TIME(200)
                        ReDim SCEDS(NUM_SCEDS).AIRPORT_NAME(200)
                        Application.DoEvents()
                        For Lp = 0 To LstLegs.Items.Count - 1
                            ' Selecting the row and reading SelectedItems gets its ListViewItem.
                            ' If earlier rows are still selected, each is written into slot Lp in
                            ' turn, and the last one in the collection is what stays.
                            LstLegs.Items(Lp).Selected = True
                            LstLegs.Refresh()
                            Dim SLC As System.Windows.Forms.ListView.SelectedListViewItemCollection
                            SLC = LstLegs.SelectedItems
                            Dim TempItemsCollection(6) As String
                            Dim TTcount As Integer
                            TTcount = -1
                            Dim SL As ListViewItem
                            For Each SL In SLC
                                ' Columns are read by the positions FillLstLegs gave them. Arrival
                                ' column 1 is not read; arrival is worked out again below from the
                                ' flight time.
                                SCEDS(NUM_SCEDS).DEP_TIME(Lp) = TtTimeToMIns(SL.SubItems(0).Text)
                                SCEDS(NUM_SCEDS).FLT_LEVEL(Lp) = SL.SubItems(2).Text()
                                SCEDS(NUM_SCEDS).FLT_NUM(Lp) = SL.SubItems(3).Text()
                                SCEDS(NUM_SCEDS).DESTINATION(Lp) = SL.SubItems(4).Text()
                                SCEDS(NUM_SCEDS).AIRPORT_NAME(Lp) = SL.SubItems(5).Text()
                                SCEDS(NUM_SCEDS).T_G(Lp) = TtTimeToMIns(SL.SubItems(6).Text)
                            Next
                            ' After the loop, NUM_LEGS is the last row's index, matching the
                            ' 0..NUM_LEGS convention in FillLstLegs.
                            SCEDS(NUM_SCEDS).NUM_LEGS = Lp
                        Next
                        'the AC_KEY here is the number of the aircraft really...
                        'Now find the cruise Speed of the aircraft, and calc the AR_TIME
                        Ld = SCEDS(NUM_SCEDS).AC_KEY
                        ' The cruise speed comes from the first AIRCRAFT entry whose key equals
                        ' the plan's AC_KEY. With no match, CRUISE keeps its earlier value, which
                        ' is 0 on the first plan.
                        For Lc = 0 To NUM_AIRCRAFT
                            If Ld = AIRCRAFT(Lc).AIRCRAFT_KEY Then
                                CRUISE = Val(AIRCRAFT(Lc).CRUISE)
                                Exit For
                            End If
                        Next

                        ' Lp equals the row count after its loop, so this part runs only when the
                        ' plan had at least one leg.
                        If Lp > 0 Then
                            ' Leg i flies from the previous leg's destination. For example,
                            ' DEP_TIME "600" with a flight time of 95 gives AR_TIME " 695", and a
                            ' T_G of "720" then gives TG_TIME " 25", the gap between arrival and
                            ' touch-and-go.
                            For i = 1 To SCEDS(NUM_SCEDS).NUM_LEGS
                                'get Flight time between DestinAtions.....
                                DEP_FROM = SCEDS(NUM_SCEDS).DESTINATION(i - 1)
                                DESTINATION_TO = SCEDS(NUM_SCEDS).DESTINATION(i)
                                FLT_TIME = GetFlightTime(DEP_FROM, DESTINATION_TO, CRUISE)
                                ' Any G_CANCEL value left set after the lookup is cleared before
                                ' the next leg is worked out.
                                If G_CANCEL = True Then G_CANCEL = False
                                SCEDS(NUM_SCEDS).AR_TIME(i) = Str(Val(SCEDS(NUM_SCEDS).DEP_TIME(i)) + FLT_TIME)
                                If SCEDS(NUM_SCEDS).T_G(i) > "" Then
                                    SCEDS(NUM_SCEDS).TG_TIME(i) = Str(Val(SCEDS(NUM_SCEDS).T_G(i)) - Val(SCEDS(NUM_SCEDS).AR_TIME(i)))
                                End If
                            Next
                            'Lastly, do the very first leg to do the first DESTINATION_TO
                            DEP_FROM = SCEDS(NUM_SCEDS).DESTINATION(SCEDS(NUM_SCEDS).NUM_LEGS)
                            ' Leg 0 is timed from the last leg's destination, so the plan is
                            ' treated as a loop that returns to its start.
                            DESTINATION_TO = SCEDS(NUM_SCEDS).DESTINATION(0)
                            FLT_TIME = GetFlightTime(DEP_FROM, DESTINATION_TO, CRUISE)
                            If G_CANCEL = True Then G_CANCEL = False
                            SCEDS(NUM_SCEDS).AR_TIME(0) = Str(Val(SCEDS(NUM_SCEDS).DEP_TIME(0)) + FLT_TIME)
                            If SCEDS(NUM_SCEDS).T_G(0) > "" Then
                                SCEDS(NUM_SCEDS).TG_TIME(0) = Str(Val(SCEDS(NUM_SCEDS).T_G(0)) - Val(SCEDS(NUM_SCEDS).AR_TIME(0)))
                            End If
                        End If
                    Next
                End If
                'reload the form object from the current plan...
                ButFindNext.Enabled = True
                MnuFindNext.Enabled = True

                ' The find-next action runs once the import case finishes, including when
                ' CmbScedAircraft had no items.
                MnuFindNext.PerformClick()
            Case "AddNewAircraft"
                GetAircraftFromCmbFSAircraft()
                ' The airline text is appended directly after the title when the item is built
                ' below.
                Dim TempAirLine As String = FindAirline(AIRCRAFT(CURRENT_AIRCRAFT).TITLE)
                ' The key comes first, so Val on the first field in
                ' CmbScedAircraft_SelectedIndexChanged can still read it despite the spaces. An
                ' aircraft the schedule already has keeps its own row.
                If CURRENT_AIRCRAFT = CmbScedAircraft.Items.Count Then CmbScedAircraft.Items.Add(AIRCRAFT(CURRENT_AIRCRAFT).AIRCRAFT_KEY & " , " & AIRCRAFT(CURRENT_AIRCRAFT).TITLE & TempAirLine)

                ' Selecting the aircraft's item raises CmbScedAircraft_SelectedIndexChanged, which
                ' loads its plans.
                CmbScedAircraft.SelectedIndex = CURRENT_AIRCRAFT
                CmbFsArcraft.Enabled = False

                Me.Cursor = Cursors.Default
                ' EDIT_MODE is "compiled" only while EnableMenus runs and is cleared afterwards,
                ' whereas ReplaceAircraft leaves it at "compiled".
                EDIT_MODE = "compiled"
                EnableMenus()
                EDIT_MODE = ""
            Case "ReplaceAircraft"
                'first the simple straight forward piece...
                CmbScedAircraft.Items.Clear()
                GetAircraftFromCmbFSAircraft()
                ButSelectThisAircraft.Enabled = False
                CmbFsArcraft.Enabled = False
                FillCmdScedAircraft()
                CmbScedAircraft.SelectedIndex = CURRENT_AIRCRAFT
                MnuSave.Enabled = True
                EDIT_MODE = "compiled"
                EnableMenus()
        End Select
    End Sub

End Class
