Option Compare Text
''' <summary>
''' Lets the user tick aircraft from AiSortAc.dat and airports grouped by country, then writes the
''' AcTyps_ and AutoAps.txt files and runs the traffic database builder with automatic scheduling.
''' </summary>
Public Class FrmCreateAutoFps
    Private lvwColumnSorter As ListViewColumnSorter
    Dim Fcancel As Boolean = False 'Boolean to stop loading for Autogeneration
    Dim autoAircraft() As String 'To store checked Aircraft
    ''' <summary>
    ''' autoAircraft and AutoAirports are indexed from 0 to these values; -1 means empty.
    ''' </summary>
    Dim NumAutoAircraft As Long = -1 'Nupmber of Aircraft in above array
    Dim NumAutoAirports As Long = -1 'Total number of Airports selected
    Dim AutoAirports() As String 'to store CHECKED Airport Icao's
    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Fcancel = True 'Boolean to stop loading for Autogeneration
        Me.Close() 'close the form
        FrmAiSort.Enabled = True 'Re enable the parent form

    End Sub

    Private Sub FrmCreateAutoFps_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvwColumnSorter = New ListViewColumnSorter()
        Me.LVAirCraft.ListViewItemSorter = lvwColumnSorter
        Dim i As Long


        ' The division gives a Double that is rounded on assignment. For example, parent Left 100
        ' and Width 800 with this form's width 737 give 100 + (400 - 368.5) = 131.5, stored as
        ' 132.
        Me.Left = FrmAiSort.Left + (FrmAiSort.Width / 2 - Me.Width / 2)  ' Place the form just centered on the main screen
        Me.Top = FrmAiSort.Top + (FrmAiSort.Height / 2 - Me.Height / 2)

        ' Showing the form inside Load lets it paint before the long airport loop. The DoEvents
        ' calls keep the label redrawn and let a Cancel click set Fcancel during loading.
        Me.Show()
        Label1.ForeColor = Color.Green 'Setup label to inform user
        Label1.Text = "Loading Airports info"
        Application.DoEvents()

        Me.Cursor = Cursors.WaitCursor
        'Get the Airports from the comma Delimted AirPorts dat file
        Dim NodeObj As TreeNode
        TvAirports.BeginUpdate()  'Begin update off the treeview
        ' NUM_AIRPORTS is the last index, not a count. Each airport scans all country nodes made
        ' so far, and GoTo l1 skips the new-country step once a match is found.
        For i = 0 To NUM_AIRPORTS 'Loop Through the aiports UDT and Add a new Airport the correct country node
            FrmAiSort.Prog1(NUM_AIRPORTS, i) 'update the progressbar
            If Fcancel Then Exit For ' Cancel closed the form, so loading stops here
            For Each NodeObj In TvAirports.Nodes ' Loop through the Nodes to find the correct Country
                Application.DoEvents()
                ' Trim and Option Compare Text let countries that differ only in case or padding
                ' share one node, while the node created below keeps the untrimmed name.
                If Trim(NodeObj.Text) = Trim(AIR_PORTS(i).COUNTRY) Then 'Found the correct Country
                    TvAirports.Nodes(NodeObj.Index).Nodes.Add(AIR_PORTS(i).icao & ", " & AIR_PORTS(i).AP_NAME) ' Airport is added to the Correct Country
                    GoTo l1
                End If
            Next NodeObj ' loop back for another Country in Node

            TvAirports.Nodes.Add(AIR_PORTS(i).COUNTRY) 'Add a new tre node
            TvAirports.Nodes(TvAirports.Nodes.Count - 1).Nodes.Add(AIR_PORTS(i).icao & ", " & AIR_PORTS(i).AP_NAME)
l1:     Next i
        FrmAiSort.Prog1(0, 0) ' Clear progress Bar
        Label1.Text = "Sorting Airports"
        ' Fcancel is cleared so it does not remain set after the early exit.
        If Fcancel Then
            Fcancel = False
            Exit Sub
        End If
        Application.DoEvents()
        TvAirports.EndUpdate() ' Ending update of Treeview
        ' Sort orders the countries, and the airports under each, by node text.
        TvAirports.Sort() 'Sort the treeview

        Label1.Text = "Loading Aircraft" 'Setup label to inform user
        Application.DoEvents()
        If Fcancel Then
            Fcancel = False
            Exit Sub
        End If


        Call FillChLb()  'populating Aircraft ListView
        Me.Cursor = Cursors.Default
        Label1.ForeColor = Color.Blue
        Label1.Text = "Please check the Aircraft and the Airports for this FlightPlan Then press [Create Plans]"
        TvAirports.Enabled = True
        ButCreatePlans.Enabled = True
        ButSelectAllAirports.Enabled = True
        ButSelectAllPlanes.Enabled = True
    End Sub
    Private Sub TvAirports_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TvAirports.AfterCheck
        ' Checks set from code arrive with TreeViewAction.Unknown, so this filter stops
        ' CheckAllChildNodes from re-entering this handler for every child it sets.
        If e.Action <> TreeViewAction.Unknown Then
            If e.Node.Nodes.Count > 0 Then
                Me.CheckAllChildNodes(e.Node, e.Node.Checked)
            End If
        End If
    End Sub
    Private Sub CheckAllChildNodes(ByVal treeNode As TreeNode, ByVal nodeChecked As Boolean)
        Dim node As TreeNode
        For Each node In treeNode.Nodes
            node.Checked = nodeChecked
            If node.Nodes.Count > 0 Then
                ' If the current node has child nodes, call the CheckAllChildsNodes method recursively.
                Me.CheckAllChildNodes(node, nodeChecked)
            End If
        Next node
    End Sub
    Public Sub FillChLb()

        Dim sco As Integer = -1 'To Catch a Crash in chLB with No Aircraft
        'Creating Am Aircraft Listview
        Dim item As ListViewItem
        Dim ArrayItem(2) As String
        Dim CaT As String
        Dim x As Long = -1
        Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR & "\AiSortAc.dat")
        MyReader.Delimiters = New String() {","}
        LVAirCraft.BeginUpdate()
        LVAirCraft.Items.Clear()
        Do While Not MyReader.EndOfData
            x = x + 1
            Application.DoEvents()
            Try

                Dim Fields As String() = MyReader.ReadFields()
                Dim Field As String
                sco = -1
                ' STRI has room for 24 fields; a line with more raises an
                ' IndexOutOfRangeException, which the Catch below does not handle.
                ReDim STRI(23)
                For Each Field In Fields
                    sco = sco + 1
                    ' Field 0 is the title, 1 the aircraft type and 2 the airline; they are placed
                    ' in reverse order to match the AirLine, Aircraft Type, Title columns.
                    STRI(sco) = Fields(sco)
                Next
                'Now We have the Complete Aircraft UDT
                'Add New Data to The ListView
                ArrayItem(0) = STRI(2)
                ArrayItem(1) = STRI(1)
                ArrayItem(2) = STRI(0)
                item = New ListViewItem(ArrayItem)
                LVAirCraft.Items.Add(item)
                Call FrmAiSort.Prog1(FrmAiSort.CmbFsArcraft.Items.Count, x)
            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                ' End stops the whole application after the message, not just this load.
                MsgBox(ex.Message, , "Error Loading AIsortAc.dat")
                End
            End Try

        Loop
        Call FrmAiSort.Prog1(0, 0)
        sco = LVAirCraft.Items.Count
        MyReader.Close()
        MyReader.Dispose()
        LVAirCraft.Enabled = True
        LVAirCraft.EndUpdate()
    End Sub

    Private Sub ButCreatePlans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCreatePlans.Click
        Dim NN1() As String ' To Store Airport Icao
        Dim si As ListView.CheckedListViewItemCollection ' Stores the checked aircraft
        Dim ti, ValI As System.Windows.Forms.TreeNode  ' stores the checked Aerports
        Dim NumChosenAircraft As Long = -1 ' To Hold the number of chosen aircraft
        Dim CheckedChildren As Integer ' Toi hold teh number of checked nodes
        Dim w As DialogResult ' The result of the saveas dialog
        Dim LvwItem As ListViewItem ' To reference the checked items in the arcraft ListView
        Dim SU As String ' Variable for holdung the name of the saved txt containing the auto generated flightplans
        ReDim NN1(1)
        NumChosenAircraft = -1
        ButCreatePlans.Enabled = False
        ButSelectAllAirports.Enabled = False
        ButSelectAllPlanes.Enabled = False
        TvAirports.Enabled = False
        LVAirCraft.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        si = LVAirCraft.CheckedItems

        ' Every early exit below re-enables the controls disabled above.
        If si.Count < 1 Then ' We need At least one craft per AutoFP
            MsgBox("at least One aircraft neeeds to be checked to produce auto flight plans")
            ButSelectAllAirports.Enabled = True
            ButSelectAllPlanes.Enabled = True
            TvAirports.Enabled = True
            LVAirCraft.Enabled = True
            ButCreatePlans.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        Else

        End If
        'Format before the Saveas Dialog
        DlgAutoSaveas.InitialDirectory = ModAiSort.FSX_TRAFFIC_FOLDER
        DlgAutoSaveas.OverwritePrompt = True
        w = DlgAutoSaveas.ShowDialog() 'Get User supplied fle name for the auto gnerated flightplans txt
        ' Only the chosen name is kept; the files are written to FSX_TRAFFIC_FOLDER.
        ModAiSort.FSX_SCEDS_FILE_NAME = RemoveSpace(IO.Path.GetFileName(DlgAutoSaveas.FileName))


        If w = Windows.Forms.DialogResult.Cancel Then
            DlgAutoSaveas.Dispose()
            ButSelectAllAirports.Enabled = True
            ButSelectAllPlanes.Enabled = True
            TvAirports.Enabled = True
            LVAirCraft.Enabled = True
            ButCreatePlans.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        ' The prefix is exactly 7 characters, and later steps take Mid(...,8) to swap it for
        ' "AcTyps_", so "Scheds_Europe.txt" yields "AcTyps_Europe.txt". Under Option Compare Text,
        ' a name already starting with "scheds_" in any case is left as is.
        If Mid(ModAiSort.FSX_SCEDS_FILE_NAME, 1, 7) <> "Scheds_" Then
            ModAiSort.FSX_SCEDS_FILE_NAME = "Scheds_" & ModAiSort.FSX_SCEDS_FILE_NAME
        End If
        Label1.Text = "Collecting Aircraft "
        Application.DoEvents()
        For Each LvwItem In si 'Loop through the checked Listview Items
            NumChosenAircraft = NumChosenAircraft + 1
            'Put chosen aircraft into An Array
            ReDim Preserve autoAircraft(NumChosenAircraft)
            ' SubItems(2) is the Title column, which holds field 0 of AiSortAc.dat;
            ' CreateAutoAircraftTxt matches against that same field.
            autoAircraft(NumChosenAircraft) = LvwItem.SubItems(2).Text 'Write the chosen aircraft name to an array
        Next
        'Multi select Passes complete
        NumAutoAircraft = NumChosenAircraft 'Store the total number of chosen planes
        Label1.Text = "Collecting AirPorts "
        Application.DoEvents()
        NumAutoAirports = -1
        CheckedChildren = -1
        For Each ValI In TvAirports.Nodes
            For Each ti In ValI.Nodes
                If ti.Checked = True Then
                    NumAutoAirports = NumAutoAirports + 1
                    ReDim Preserve AutoAirports(NumAutoAirports)
                    ' Node text is "ICAO, name", so field 0 is the ICAO without the separating
                    ' space.
                    NN1 = Split(ti.Text, ",")
                    AutoAirports(NumAutoAirports) = NN1(0)
                End If
            Next ti
            FrmAiSort.Prog1(NUM_AIRPORTS, NumAutoAirports)
        Next ValI
        ' NumAutoAirports holds the index of the last stored airport, not a count, so this rejects
        ' zero or one checked airport.
        If NumAutoAirports < 1 Then
            MsgBox("More Than one airport needs to be checked for auto plans to be Created")
            ButSelectAllAirports.Enabled = True
            ButSelectAllPlanes.Enabled = True
            TvAirports.Enabled = True
            LVAirCraft.Enabled = True
            ButCreatePlans.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        Else

        End If
        Label1.Text = "Creating AcTyps_" & Mid(ModAiSort.FSX_SCEDS_FILE_NAME, 8)
        Application.DoEvents()
        Call CreateAutoAircraftTxt()

        Label1.Text = "Creating AutoAps.txt"
        Application.DoEvents()
        Call CreateAutoAirPorts()
        Label1.Text = "Compiling"
        FrmAiSort.Prog1(0, 0) ' Reset progressBar
        Application.DoEvents()
        Call CompileAutoScheds()

        ButSelectAllAirports.Enabled = True
        ButSelectAllPlanes.Enabled = True
        TvAirports.Enabled = True
        LVAirCraft.Enabled = True
        Me.Close()
        FrmAiSort.Enabled = True
        Application.DoEvents()
        FrmAiSort.ProduceErrorText() 'Produce the error file
    End Sub
    Private Sub CreateAutoAircraftTxt()

        Dim x As Integer = -1
        Dim y As Integer
        Dim st1() As String
        Dim loc1 As Integer = 0

        Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR & "\AiSortAc.dat")
        Application.DoEvents()
        MyReader.Delimiters = New String() {","}
        ModAiSort.NUM_AIRCRAFT = -1
        Do While Not MyReader.EndOfData
            Try
                st1 = MyReader.ReadFields()
                For y = 0 To NumAutoAircraft
                    ' Option Compare Text makes this match ignore case. Each file line is added
                    ' once per checked entry it matches, so a title that appears twice in the file
                    ' and is checked twice is written four times.
                    If Trim(autoAircraft(y)) = Trim(st1(0)) Then 'Chosen aircraft found
                        ModAiSort.NUM_AIRCRAFT = ModAiSort.NUM_AIRCRAFT + 1
                        ReDim Preserve ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT) 'Put chosen aircraft into An Array
                        ' The key is the 0-based position in the written file and becomes the
                        ' first column of each line.
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).AIRCRAFT_KEY = ModAiSort.NUM_AIRCRAFT
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).TITLE = st1(0)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).AUT_ROUTE = "yes"
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).CRUISE = st1(3)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).MIN_ALT = st1(4)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).MAX_ALT = st1(6)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).MIN_RWY_LEN = st1(7)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).RUNWAY_TYPES = st1(8)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).PARK_RADIUS = st1(9)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).PARKING_TYPES = st1(10)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).IFR_PERCENT = st1(11)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).TOUCH_AND_GO = st1(13)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).MAX_RANGE = st1(17)
                        ModAiSort.AIRCRAFT(ModAiSort.NUM_AIRCRAFT).MIN_RANGE = st1(18)
                    End If
                Next
            Catch
                MsgBox(MyReader.ErrorLine)
            End Try
        Loop
        MyReader.Close()
        MyReader.Dispose()
        ModAiSort.FSX_AIRPLANES_FILE_NAME = "AcTyps_" & Mid(FSX_SCEDS_FILE_NAME, 8)
        Application.DoEvents()
        Dim ulw As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(ModAiSort.FSX_TRAFFIC_FOLDER & "\" & FSX_AIRPLANES_FILE_NAME, False)
        Try
            ulw.AutoFlush = True 'Flush printing buffer to disk each time
            For y = 0 To NUM_AIRCRAFT
                FrmAiSort.Prog1(ModAiSort.NUM_AIRCRAFT, y)
                ' Columns are written as key, title, cruise, min alt, max alt, min range, max
                ' range, runway length, runway types, park radius, parking types, IFR percent,
                ' auto route, touch and go. The two ranges come from source fields 18 and 17, in
                ' that order.
                ulw.WriteLine(ModAiSort.AIRCRAFT(y).AIRCRAFT_KEY & "," & ModAiSort.AIRCRAFT(y).TITLE & "," & ModAiSort.AIRCRAFT(y).CRUISE & "," & ModAiSort.AIRCRAFT(y).MIN_ALT & "," & ModAiSort.AIRCRAFT(y).MAX_ALT & "," & ModAiSort.AIRCRAFT(y).MIN_RANGE & "," & ModAiSort.AIRCRAFT(y).MAX_RANGE & "," & ModAiSort.AIRCRAFT(y).MIN_RWY_LEN & "," & ModAiSort.AIRCRAFT(y).RUNWAY_TYPES & "," & ModAiSort.AIRCRAFT(y).PARK_RADIUS & "," & ModAiSort.AIRCRAFT(y).PARKING_TYPES & "," & ModAiSort.AIRCRAFT(y).IFR_PERCENT & "," & ModAiSort.AIRCRAFT(y).AUT_ROUTE & "," & ModAiSort.AIRCRAFT(y).TOUCH_AND_GO)
                Application.DoEvents()
            Next
        Catch

            MsgBox("Error Writing" & ModAiSort.AIRCRAFT(y).AIRCRAFT_KEY & "," & ModAiSort.AIRCRAFT(y).TITLE & "," & ModAiSort.AIRCRAFT(y).CRUISE & "," & ModAiSort.AIRCRAFT(y).MIN_ALT & "," & ModAiSort.AIRCRAFT(y).MAX_ALT & "," & ModAiSort.AIRCRAFT(y).MIN_RANGE & "," & ModAiSort.AIRCRAFT(y).MAX_RANGE & "," & ModAiSort.AIRCRAFT(y).MIN_RWY_LEN & "," & ModAiSort.AIRCRAFT(y).RUNWAY_TYPES & "," & ModAiSort.AIRCRAFT(y).PARK_RADIUS & "," & ModAiSort.AIRCRAFT(y).PARKING_TYPES & "," & ModAiSort.AIRCRAFT(y).IFR_PERCENT & "," & ModAiSort.AIRCRAFT(y).AUT_ROUTE & "," & ModAiSort.AIRCRAFT(y).TOUCH_AND_GO)

        End Try
        ' FileClose only closes files opened with FileOpen; the writer itself is closed by Dispose
        ' on the next line.
        FileClose()
        ulw.Dispose()

    End Sub
    Private Sub CreateAutoAirPorts()
        Dim loc As Long
        Dim I As Long
        Dim b() As String
        Dim T As Long
        Dim S1 As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(ModAiSort.FSX_TRAFFIC_FOLDER & "\" & FSXAIR_PORTS_LIST)
        Dim S2 As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(ModAiSort.FSX_TRAFFIC_FOLDER & "\" & "AutoAps.txt", False)
        Dim User As String
        T = -1
        S2.WriteLine() 'Append A new Line to the begining of the file


        Do
            User = S1.ReadLine
            If InStr(User, "{") <> 0 Then loc = loc + 1
            b = Split(User, ",") 'Split the current S1 line using comma as delimter
            For I = 0 To NumAutoAirports
                ' Each airport record starts with a line whose first comma field is the ICAO. On a
                ' match, that line and every following line up to and including the one holding
                ' "}" are copied, then a blank line is written after the record. The comparison is
                ' exact apart from case, so the ICAO in the list must have no surrounding spaces.
                If b(0) = AutoAirports(I) Then
                    S2.WriteLine(User) 'Write Hit in the ICAO column
S3:                 User = S1.ReadLine 'Continue reading until closing "}"
                    S2.WriteLine(User)
                    If InStr(User, "}") <> 0 Then
                        S2.WriteLine()
                        GoTo j
                    End If
                    GoTo S3
                End If
            Next
j:

        Loop Until T = NumAutoAirports Or S1.EndOfStream
        S1.Close()
        S1.Dispose()
        S2.Close()
        S2.Dispose()
    End Sub
    Private Sub CompileAutoScheds()
        Dim bnn As Boolean
        Dim msg, aaa, GG As String
        Dim NoFiles As Boolean = False
        Dim ExitSub As Boolean = False
        EDIT_MODE = "Compile" ' Just pass the edit mode to trip the correct error message
        'Make simple Calls to ReportFile Status for each file required for a trafiffic deatabase builder call
        If ReportFileStatus(ModAiSort.FSX_TRAFFIC_FOLDER & "\" & FSX_AIRPLANES_FILE_NAME) = "No" Then NoFiles = True
        If ReportFileStatus(ModAiSort.FSX_TRAFFIC_FOLDER & "\" & "AutoAps.txt") = "No" Then NoFiles = True
        ' Option Compare Text makes "no" and "No" compare equal, so all three checks behave the
        ' same.
        If ReportFileStatus(ModAiSort.FSX_TRAFFIC_FOLDER & "\" & "countries_regions.csv") = "no" Then NoFiles = True
        If NoFiles = True Then
            NoFiles = False
            MsgBox("One or more of the Required files Are not In the Working Folder." & vbCr & "Please check " & ModAiSort.FSX_TRAFFIC_FOLDER, , "Compile Aborted")
            Me.Cursor = Cursors.Default
            Me.Cursor = Cursors.Default
            FileClose()
            Application.DoEvents()
            Exit Sub
        End If
        Application.DoEvents()
        ' DotPos is the position of the first "." in the schedule name, and BaseName is everything
        ' before it. For example, "Scheds_Europe.txt" gives DotPos = 14 and BaseName =
        ' "Scheds_Europe". A name without a dot is taken whole.
        Dim DotPos As Integer : DotPos = InStr(ModAiSort.FSX_SCEDS_FILE_NAME, ".")
        If DotPos = 0 Then DotPos = Len(ModAiSort.FSX_SCEDS_FILE_NAME) + 1
        Dim BaseName As String : BaseName = Mid(ModAiSort.FSX_SCEDS_FILE_NAME, 1, DotPos - 1)
        ' The aircraft-type, airport and country arguments are bare file names, so they are meant
        ' to be found in the working directory set here.
        ChDir(ModAiSort.FSX_TRAFFIC_FOLDER)
        ModAiSort.STATS_DIR = ModAiSort.FSX_TRAFFIC_FOLDER & "\" & "Stats_" & BaseName
        Dim OutputSwitch As String : OutputSwitch = " /Output=" & BaseName & ".Bgl"
        ModAiSort.BGL_SCEDS_FILE_NAME = BaseName & ".Bgl"
        ' The folder may hold spaces, so the paths in it are quoted.
        Dim LogSwitch As String : LogSwitch = " /Log=""" & ModAiSort.STATS_DIR & "\TDBB.Log"""
        Dim SchedulesSwitch As String : SchedulesSwitch = " /Schedules="

        Dim AircraftSwitch As String : AircraftSwitch = " /AircraftTypes=" & ModAiSort.FSX_AIRPLANES_FILE_NAME
        Dim AirportsSwitch As String : AirportsSwitch = " /Airports=" & "AutoAps.txt"
        Dim CountriesSwitch As String : CountriesSwitch = " /countries=" & "countries_regions.csv"
        Dim StatsSwitch As String : StatsSwitch = " /Statsdir=""" & ModAiSort.STATS_DIR & """"
        Dim AutoScheduleSwitch As String : AutoScheduleSwitch = " /Autoschedule=yes"
        Dim Switches As String : Switches = AirportsSwitch & AircraftSwitch & CountriesSwitch & LogSwitch & StatsSwitch & AutoScheduleSwitch & OutputSwitch
        Dim Cmd As String
        Application.DoEvents()
        ' With BaseName = "Scheds_Europe", the command is the builder in the traffic folder followed by "
        ' /Airports=AutoAps.txt /AircraftTypes=AcTyps_Europe.txt /countries=countries_regions.csv
        ' /Log="<folder>\Stats_Scheds_Europe\TDBB.Log" /Statsdir="<folder>\Stats_Scheds_Europe"
        ' /Autoschedule=yes /Output=Scheds_Europe.Bgl".
        Cmd = ModAiSort.FSX_TRAFFIC_FOLDER & "\" & "TrafficDatabaseBuilder" & Switches
        Try
            ' MkDir throws if the folder exists, and ignoring that lets a schedule name be rebuilt
            ' into its existing stats folder.
            MkDir(ModAiSort.STATS_DIR)
        Catch
        End Try
        ExecCmd(Cmd)
        Application.DoEvents()
        FileClose()
        Application.DoEvents()
    End Sub
    Private Sub MoveBgl()
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & BGL_SCEDS_FILE_NAME) = "yes" Then
            If ReportFolderStatus(AI_FOLDER) = "yes" Then
                Try
                    My.Computer.FileSystem.MoveFile(FSX_TRAFFIC_FOLDER & "\" & BGL_SCEDS_FILE_NAME, AI_FOLDER & "\" & BGL_SCEDS_FILE_NAME, True)
                Catch
                    MsgBox("Failed to move " & BGL_SCEDS_FILE_NAME)
                End Try
                ' Success is judged by the file no longer being in the traffic folder; the move
                ' above overwrites any file of that name in AI_FOLDER.
                If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & BGL_SCEDS_FILE_NAME) = "no" Then
                    Label1.ForeColor = Color.Green
                    Label1.Text = BGL_SCEDS_FILE_NAME & " Moved ok"
                    Application.DoEvents()
                    Call Pause(5)
                    Label1.Text = ""
                    Application.DoEvents()
                End If
            End If

        End If
    End Sub

    Private Sub LVAirCraft_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVAirCraft.ColumnClick

        ' Determine whether the clicked column is already the one that is being sorted.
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
        Me.LVAirCraft.Sort()
    End Sub
    Private Sub ButSelectAllPlanes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSelectAllPlanes.Click
        'Add or remve check to all aircraft
        Static AW As Boolean
        Dim SS As Boolean = True
        AW = Not AW
        Dim lvi As ListViewItem
        Dim LS As ListViewItem
        ' AW flips on every click and starts False, so the first click checks all; Case SS is
        ' simply Case True.
        Select Case AW
            Case False 'remiove check mark
                For Each lvi In LVAirCraft.Items
                    If lvi.Checked = True Then ' if true then uncheck
                        lvi.Checked = False
                    End If
                Next
                ButSelectAllPlanes.Text = "Check All"
            Case SS ' add check to all 
                For Each LS In LVAirCraft.Items
                    If LS.Checked = False Then
                        LS.Checked = True
                    End If
                Next
                ButSelectAllPlanes.Text = "unCheck All"
        End Select
    End Sub
    Private Sub ButSelectAllAirports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSelectAllAirports.Click
        ' Add or remve check to all Airports
        Static BW As Boolean
        Dim SS As Boolean = True
        BW = Not BW
        Dim xx As TreeNode
        Dim ZZ As TreeNode
        ' BW is Static, so it flips on every click whatever the current checks are; starting
        ' False, the first click checks all. Countries already in the target state are skipped
        ' along with their children, so a checked country with some unchecked airports keeps them
        ' unchecked. Children are set here by hand because changes made in code do not trigger the
        ' AfterCheck propagation.
        Select Case BW
            Case False
                For Each xx In TvAirports.Nodes
                    If xx.Checked = True Then
                        xx.Checked = False
                        For Each ZZ In xx.Nodes
                            ZZ.Checked = False
                        Next
                    End If
                Next
                ButSelectAllAirports.Text = "Check All"


            Case SS
                For Each xx In TvAirports.Nodes
                    If xx.Checked = False Then
                        xx.Checked = True
                        For Each ZZ In xx.Nodes
                            ZZ.Checked = True
                        Next
                    End If
                Next


                ButSelectAllAirports.Text = "unCheck All"
        End Select
    End Sub
End Class
