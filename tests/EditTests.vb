''' <summary>
''' Job 18 (the legs' menu with Ok / Cancel), job 19 (the tail numbers' menu) and job 20 (the
''' schedule aircraft's menu with Use This Aircraft).
''' </summary>
Public Class EditTests

    ''' <summary>
    ''' A leg row is pipe separated, with the departure first and the ICAO fifth, so this yields
    ''' pairs like "10:00 KSEA"; for a weekly plan the departure carries its day, as in " Mon
    ''' /08:00".
    ''' </summary>
    Private Shared Function Icaos(ByVal S As Session) As String()
        Return S.Legs().Select(Function(L) L.Split("|"c)(0) & " " & L.Split("|"c)(4)).ToArray()
    End Function

    ' The user clicks into the ICAO box, so the airport name box follows it.
    Private Shared Sub TypeIcao(ByVal S As Session, ByVal Icao As String)
        ' The private GotFocus handler is called through Session.CallPrivate before the text is
        ' set, because a click alone would not raise it.
        Session.CallPrivate(S.Form, "CmbAcio_GotFocus", Nothing, EventArgs.Empty)
        S.Form.CmbAcio.Text = Icao
    End Sub

    <Fact>
    Public Sub AddNewLegAppendsItWithItsArrivalTime()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("Dash 8", "N401CA")
            S.Form.ConMAddNew.PerformClick()
            ' Only the time of day of this date appears in the leg row, as 21:00.
            S.Form.DTPDeparture.Value = New Date(2009, 1, 1, 21, 0, 0)
            TypeIcao(S, "CYVR")
            S.Form.NupDnFltLevel.Value = 25000
            S.Form.NupDnFltNum.Value = 305
            S.Form.ButOk.PerformClick()
            Dim Rows As List(Of String) = S.Legs()
            ' The plan had four legs before this, so the new one lands at index 4, after the 18:00
            ' KSEA leg.
            Assert.Equal(5, Rows.Count)
            ' The leg flies from the 18:00 KSEA leg's airport to CYVR, so it arrives 18 minutes
            ' after its 21:00 departure.
            Assert.Equal("21:00|21:18|250|305|CYVR|Vancouver Intl|", Rows(4))
            ' Leg 0 now flies from CYVR, so its arrival is worked out again.
            Assert.Equal("06:00|07:14|250|301|KBOI|Boise Air Terminal|", Rows(0))
            ' Any change to the legs enables Save.
            Assert.True(S.Form.MnuSave.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CancelLeavesTheLegsAsTheyWere()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("Dash 8", "N401CA")
            S.Form.ConMAddNew.PerformClick()
            TypeIcao(S, "CYVR")
            S.Form.ButCancel.PerformClick()
            ' Cancel greys out the edit controls again.
            Assert.False(S.Form.ButOk.Enabled)
            Assert.False(S.Form.CmbAcio.Enabled)
            ' NUM_LEGS counts from zero, so 3 still means the plan's four legs.
            Assert.Equal(3, SCEDS(2).NUM_LEGS)
        End Using
    End Sub

    <Fact>
    Public Sub EditLegChangesItsAirportAndArrival()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("Dash 8", "N401CA")
            S.Form.LstLegs.Items(1).Selected = True
            S.Form.ConMEdit.PerformClick()
            ' Allowing a touch and go and taking it back leaves the departure as it was.
            S.Form.ChChkAllowTnG.Checked = True
            S.Form.ChChkAllowTnG.Checked = False
            Assert.Equal("10:00", S.Form.DTPDeparture.Text)
            ' The airport is chosen by its name, the first of the name list.
            Session.CallPrivate(S.Form, "CmbAirportName_GotFocus", Nothing, EventArgs.Empty)
            S.Form.CmbAirportName.Text = "Vancouver Intl"
            S.Form.ButOk.PerformClick()
            ' Only the destination changes: the 10:00 departure and flight 302 stay, and the
            ' arrival is worked out again for the new airport as 11:14.
            Assert.Equal("10:00|11:14|250|302|CYVR|Vancouver Intl|", S.Legs()(1))
            ' The edit reaches the plan's data in SCEDS, not only the list row.
            Assert.Equal("CYVR", SCEDS(2).DESTINATION(1))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteLegShiftsTheLaterLegsDownAndNoKeepsThem()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("737", "N801PN")
            S.Form.LstLegs.Items(1).Selected = True
            S.Dialogs.Answer(DialogResult.No)
            S.Form.ConDeleteLeg.PerformClick()
            ' Answering No keeps the leg, so NUM_LEGS stays at 3, which is four legs.
            Assert.Equal(3, SCEDS(0).NUM_LEGS)
            S.Form.LstLegs.Items(1).Selected = True
            S.Dialogs.Answer(DialogResult.Yes)
            S.Form.ConDeleteLeg.PerformClick()
            ' Leg 1 is gone and the later legs shift down; N801PN repeats weekly, so each
            ' departure shows its day.
            Assert.Equal({" Mon /08:00 KPDX", "Tues /10:00 KGEG", "Tues /15:00 KSEA"}, Icaos(S))
            Assert.Equal(2, SCEDS(0).NUM_LEGS)
        End Using
    End Sub

    <Fact>
    Public Sub DeletingThePlansOnlyLegDeletesThePlan()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("737", "N802PN")
            ' N802PN has two legs, and each pass deletes leg 0; the second deletion empties the
            ' plan, and that removes the plan.
            For Each Answer As DialogResult In {DialogResult.Yes, DialogResult.Yes}
                S.Form.LstLegs.Items(0).Selected = True
                S.Dialogs.Answer(Answer)
                S.Form.ConDeleteLeg.PerformClick()
            Next
            ' NUM_SCEDS counts from zero, so 1 means the two plans left, N801PN and N401CA, which
            ' close up to fill the gap.
            Assert.Equal(1L, NUM_SCEDS)
            Assert.Equal({"N801PN", "N401CA"}, SCEDS.Take(2).Select(Function(P) P.TAIL_NUM))
        End Using
    End Sub

    <Fact>
    Public Sub CutAndPasteMovesALegBeforeTheSelectedOne()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("Dash 8", "N401CA")
            Session.CallPrivate(S.Form, "CmbAcio_GotFocus", Nothing, EventArgs.Empty)
            S.Form.LstLegs.Items(0).Selected = True
            S.Form.ConMCut.PerformClick()
            ' The cut takes leg 0 out at once, leaving three legs before any paste.
            Assert.Equal({"10:00 KSEA", "14:00 KPDX", "18:00 KSEA"}, Icaos(S))
            Assert.True(S.Form.ConMPaste.Enabled)
            S.Form.LstLegs.Items(2).Selected = True
            S.Form.ConMPaste.PerformClick()
            ' The pasted 06:00 does not fall between its new neighbours, so it goes halfway.
            Assert.Equal({"10:00 KSEA", "14:00 KPDX", "16:00 KBOI", "18:00 KSEA"}, Icaos(S))
            ' The pasted leg keeps its airport name, now at index 2.
            Assert.Equal("Boise Air Terminal", SCEDS(2).AIRPORT_NAME(2))
            ' A cut that is cancelled gives Add New and the menus back.
            S.Form.LstLegs.Items(0).Selected = True
            S.Form.ConMCut.PerformClick()
            S.Form.ButCancel.PerformClick()
            Assert.True(S.Form.ConMAddNew.Enabled)
            Assert.True(S.Form.ContextMenuStrip2.Enabled)
            Assert.True(S.Form.ContextMenuStrip3.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AddNewTailNumberAddsAPlan()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("737", "N801PN")
            ' Editing a weekly plan locks its repeat; a new plan has it free again.
            S.Form.ConMEditTailNum.PerformClick()
            Assert.False(S.Form.CmbRepeat.Enabled)
            S.Form.ButOk.PerformClick()
            S.Form.ConMAddNewTailNum.PerformClick()
            Assert.True(S.Form.CmbRepeat.Enabled)
            S.Form.TxtTailNumber.Text = "N803PN"
            S.Form.NupdDensity.Value = 50
            ' Index 1 of the repeat list is ONE_DAY, as the check on SCEDS(3).REPEAT below shows.
            S.Form.CmbRepeat.SelectedIndex = 1
            S.Form.ButOk.PerformClick()
            ' 3 is the zero-based count of four plans, and the new plan is SCEDS(3).
            Assert.Equal(3L, NUM_SCEDS)
            ' A new plan starts as VFR with NUM_LEGS at -1, which is no legs at all.
            Assert.Equal({"N803PN", "50", "ONE_DAY", "VFR", "-1"}, {SCEDS(3).TAIL_NUM, SCEDS(3).DENSITY, SCEDS(3).REPEAT, SCEDS(3).IFR_VFR, CStr(SCEDS(3).NUM_LEGS)})
            ' The plan list shows the aircraft key, tail number, density, repeat and flight rule,
            ' comma separated.
            Assert.Contains("0,N803PN,50,ONE_DAY,VFR", S.Form.CmbSCedPlan.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub EditTailNumberRenamesThePlan()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("737", "N802PN")
            S.Form.ConMEditTailNum.PerformClick()
            S.Form.TxtTailNumber.Text = "N802PX"
            S.Form.ButOk.PerformClick()
            Assert.Equal("N802PX", SCEDS(1).TAIL_NUM)
            ' The renamed plan keeps its place in the list and all its other fields.
            Assert.Equal({"0,N801PN,100,ONE_WEEK,IFR", "0,N802PX,100,ONE_DAY,IFR"}, S.Form.CmbSCedPlan.Items.Cast(Of String)().ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DeleteTailNumberDeletesThePlan()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("737", "N801PN")
            S.Dialogs.Answer(DialogResult.Yes)
            S.Form.DeleteThisTailNumberToolStripMenuItem.PerformClick()
            Assert.Equal(1L, NUM_SCEDS)
            ' Only N802PN is left, and it moves to the top of the plan list.
            Assert.Equal({"0,N802PN,100,ONE_DAY,IFR"}, S.Form.CmbSCedPlan.Items.Cast(Of String)().ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CutAndPasteTailNumberMovesThePlanToAnotherAircraft()
        Using S As New Session()
            S.LoadSchedule()
            S.SelectPlan("737", "N802PN")
            S.Form.ConMCutTailNum.PerformClick()
            ' Index 1 of the aircraft list is the Dash 8, key 1, so the pasted plan takes that
            ' key.
            S.Form.CmbScedAircraft.SelectedIndex = 1
            S.Form.ConMPasteTailNum.PerformClick()
            Assert.Equal(1L, SCEDS(1).AC_KEY)
            ' The moved plan is listed after N401CA, the plan the Dash 8 already had.
            Assert.Equal({"1,N401CA,100,ONE_DAY,IFR", "1,N802PN,100,ONE_DAY,IFR"}, S.Form.CmbSCedPlan.Items.Cast(Of String)().ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub AddNewAircraftAddsItWithItsData()
        Using S As New Session()
            S.LoadSchedule()
            S.Form.ConMAddNewAircraft.PerformClick()
            S.Form.CmbFsArcraft.SelectedIndex = S.Form.CmbFsArcraft.FindString("Cessna")
            S.Form.ButSelectThisAircraft.PerformClick()
            ' NUM_AIRCRAFT counts from zero, so 2 means a third type, the Cessna, at index 2, with
            ' its data taken from the chosen aircraft.
            Assert.Equal(2L, NUM_AIRCRAFT)
            Assert.Equal({"Cessna 208 Caravan Island Freight", "175", "250", "1070", "10", "7", "RAMP"}, {AIRCRAFT(2).TITLE, AIRCRAFT(2).CRUISE, AIRCRAFT(2).MAX_ALT, AIRCRAFT(2).MAX_RANGE, AIRCRAFT(2).MIN_RANGE, AIRCRAFT(2).PARK_RADIUS, AIRCRAFT(2).PARKING_TYPES})
            Assert.Equal("2 , Cessna 208 Caravan Island Freight , Island Freight", S.Form.CmbScedAircraft.Text)
            ' An aircraft the schedule already has is chosen, not added again, and takes a new plan.
            S.Form.ConMAddNewAircraft.PerformClick()
            S.Form.CmbFsArcraft.SelectedIndex = S.Form.CmbFsArcraft.FindString("Boeing")
            S.Form.ButSelectThisAircraft.PerformClick()
            Assert.Equal(2L, NUM_AIRCRAFT)
            Assert.Equal(3, S.Form.CmbScedAircraft.Items.Count)
            Assert.StartsWith("0,Boeing 737-800 Pacific Northwest", S.Form.CmbScedAircraft.Text)
            S.Form.ConMAddNewTailNum.PerformClick()
            S.Form.TxtTailNumber.Text = "N803PN"
            S.Form.ButOk.PerformClick()
            ' The new plan takes key 0, the Boeing's key.
            Assert.Equal({"N803PN", "0"}, {SCEDS(3).TAIL_NUM, CStr(SCEDS(3).AC_KEY)})
        End Using
    End Sub

    <Fact>
    Public Sub DeleteThisAircraftDeletesItAndAllItsPlans()
        Using S As New Session()
            S.LoadSchedule()
            S.Form.CmbScedAircraft.SelectedIndex = 0
            S.Dialogs.Answer(DialogResult.Yes)
            ' Deleting aircraft 0, the Boeing, removes both of its plans; the Dash 8 and N401CA
            ' move down to index 0, and the plan's key follows them to 0.
            S.Form.ConMDeleteThisAircraft.PerformClick()
            Assert.Equal(0L, NUM_AIRCRAFT)
            Assert.Equal("Dash 8 Q400 Cascade Air", AIRCRAFT(0).TITLE)
            Assert.Equal(0L, NUM_SCEDS)
            Assert.Equal({"N401CA", "0"}, {SCEDS(0).TAIL_NUM, CStr(SCEDS(0).AC_KEY)})
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceThisAircraftPutsAnotherOnItsPlans()
        Using S As New Session()
            S.LoadSchedule()
            ' After a save, the replacement can be saved again.
            S.Form.MnuSave.PerformClick()
            ' Save is greyed out right after a save.
            Assert.False(S.Form.MnuSave.Enabled)
            S.Form.CmbScedAircraft.SelectedIndex = 1
            S.Form.ConMChangeAirCraft.PerformClick()
            S.Form.CmbFsArcraft.SelectedIndex = S.Form.CmbFsArcraft.FindString("Cessna")
            S.Form.ButSelectThisAircraft.PerformClick()
            ' The Cessna takes over the Dash 8's place and key 1, so the aircraft count does not
            ' change and N401CA now flies the Cessna.
            Assert.Equal(1L, NUM_AIRCRAFT)
            Assert.Equal({"Cessna 208 Caravan Island Freight", "1", "175"}, {AIRCRAFT(1).TITLE, CStr(AIRCRAFT(1).AIRCRAFT_KEY), AIRCRAFT(1).CRUISE})
            Assert.StartsWith("1,Cessna 208 Caravan Island Freight", S.Form.CmbScedAircraft.Text)
            Assert.Equal({"1,N401CA,100,ONE_DAY,IFR"}, S.Form.CmbSCedPlan.Items.Cast(Of String)().ToArray())
            Assert.True(S.Form.MnuSave.Enabled)
        End Using
    End Sub
End Class
