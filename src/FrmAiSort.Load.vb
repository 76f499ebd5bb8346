' Case-insensitive text comparison applies to every string test here, so a "no" or "yes" result
' from the status checks matches whatever its case. On load, the form reads the saved folder paths
' from the registry and checks that the needed files exist. It then fills the aircraft combo and
' sets up the flight-leg list. Lastly it loads the airport list and reports whether anything is
' missing.
Option Compare Text

Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    Private Sub FrmAiSort_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FOLDERS_MISING As Boolean = False

        ' These values are set before any check, because the file checks below build their paths
        ' from HOME_DIR.
        HOME_DIR = Application.StartupPath
        USER_NAME = GetUserName()
        OS_SYSTEM = GetOS()
        Me.Show()

        ' Without AirportNames.txt the program stops outright; every later check only raises a
        ' flag.
        If ReportFileStatus(HOME_DIR & "\AirportNames.txt") = "no" Then
            MsgBox("The File [AirportNames.txt] can't be found in " & HOME_DIR & " Please check that it was Installed From the Install File")
            End
        End If

        FSX_CFG = GetRegSettings("Aisort", "Folders", "FsXCfg")
        FSX_TRAFFIC_FOLDER = GetRegSettings("AiSort", "Folders", "WorkingFolder")
        FSX_FOLDER = GetRegSettings("AiSort", "Folders", "FsXFolder")
        SDK_FOLDER = GetRegSettings("Aisort", "Folders", "SDKFolder")
        AI_FOLDER = GetRegSettings("Aisort", "Folders", "AiBglFolder")
        ' A missing item does not stop loading; it only sets the flag that picks the red message
        ' at the end.
        If ReportFileStatus(FSX_FOLDER & "\fsx.exe") = "no" Then FOLDERS_MISING = True
        If ReportFolderStatus(SDK_FOLDER) = "no" Then FOLDERS_MISING = True
        If ReportFolderStatus(FSX_TRAFFIC_FOLDER) = "no" Then FOLDERS_MISING = True
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\TrafficDatabaseBuilder.exe") = "no" Then FOLDERS_MISING = True
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\countries_regions.csv") = "no" Then FOLDERS_MISING = True
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\AirportList.txt") = "no" Then FOLDERS_MISING = True
        If ReportFileStatus(HOME_DIR & "\AiSortAc.dat") = "no" Then FOLDERS_MISING = True
        If ReportFileStatus(FSX_CFG) = "no" Then FOLDERS_MISING = True
        LblNote.ForeColor = Color.Green
        LblNote.Text = "Loading Info"
        LblNote.Refresh()
        ' The file is opened only when present, since OpenTextFieldParser throws on a missing
        ' file.
        If ReportFileStatus(HOME_DIR & "\AiSortAc.dat") = "yes" Then FillCmbfs()
        'Filht Plan
        LstLegs.View = View.Details
        LstLegs.FullRowSelect = True
        LstLegs.Columns.Add("Departure Time", 95, HorizontalAlignment.Left)
        LstLegs.Columns.Add("Arrival Time", 95, HorizontalAlignment.Left)
        ' A width of 0 hides these columns while they can still hold values.
        LstLegs.Columns.Add("Flight Level", 0, HorizontalAlignment.Center)
        LstLegs.Columns.Add("Flight Number", 0, HorizontalAlignment.Center)
        LstLegs.Columns.Add("ICAO", 50, HorizontalAlignment.Left)
        LstLegs.Columns.Add("Desination Airport", 250, HorizontalAlignment.Left)
        LstLegs.Columns.Add("T&G Till", 95, HorizontalAlignment.Left)

        LstLegs.FullRowSelect = True
        LstLegs.GridLines = True
        LstLegs.HideSelection = False
        LstLegs.MultiSelect = False
        Me.Refresh()
        Me.Cursor = Cursors.WaitCursor
        'Reads the airports
        FSXAIR_PORTS_LIST = "AirportList.txt"
        ' The list file name is assigned even when the file is absent, but loading runs only if it
        ' exists.
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\AirportList.txt") = "yes" Then LoadAirPortTxt(False)
        Me.Cursor = Cursors.Default
        AUTO_SCHED = "no"
        NUM_SCEDS = -1
        If FOLDERS_MISING = True Then
            LblNote.ForeColor = Color.Red
            LblNote.Text = "Some of the Folders Or Files Are not Found Please use [Settup\Settup Folders] Menu to find them"
            LblNote.Refresh()
        Else
            LblNote.Text = ""
            LblNote.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Reads the comma-delimited AiSortAc.dat one record at a time into STRI and lists fields 0 and
    ''' 2 of each record. It can be called again to rebuild the list.
    ''' </summary>
    Public Sub FillCmbfs()
        Dim ACdias As String()
        Dim INDX As Integer = -1
        Dim Tfp As FileIO.TextFieldParser
        Tfp = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR & "\AiSortAc.dat")
        With Tfp
            .Delimiters = New String() {","}
        End With
        CmbFsArcraft.Items.Clear()
        CmbFsArcraft.BeginUpdate()
        Me.Cursor = Cursors.WaitCursor
        Do Until Tfp.EndOfData
            ' Lets the window repaint while a long file is read.
            Application.DoEvents()
            Try
                ACdias = Tfp.ReadFields()
                Dim CURREC As String
                INDX = -1
                ' A fresh 24-slot array (indexes 0 to 23) each record keeps the previous record's
                ' values from carrying over. Missing fields stay Nothing and join as empty text.
                ReDim STRI(23)
                For Each CURREC In ACdias
                    INDX = INDX + 1
                    STRI(INDX) = ACdias(INDX)
                Next
                ' For example, the record "B737,x,Delta" gives the item "B737 , Delta".
                CmbFsArcraft.Items.Add(STRI(0) & " , " & STRI(2))
            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                ' A malformed line shows the error and ends the whole program, not just this load.
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Error Loading AIsortAc.dat. Please try rebuilding the file from Settup\Create Aircraft")
                End
            End Try
        Loop
        ' INDX is reused here to hold the item count.
        INDX = CmbFsArcraft.Items.Count
        Tfp.Close()
        Tfp.Dispose()
        CmbFsArcraft.EndUpdate()
        ' An empty file leaves no item 0 to select.
        If INDX > 0 Then CmbFsArcraft.SelectedIndex = 0
        Me.Cursor = Cursors.Default
        ConMAddNewAircraft.Enabled = True
    End Sub
    ''' <summary>
    ''' Lists each aircraft from index 0 through NUM_AIRCRAFT inclusive, so NUM_AIRCRAFT is the last
    ''' index rather than a count.
    ''' </summary>
    Private Sub FillCmdScedAircraft()
        CmbScedAircraft.Items.Clear()
        Dim K As Long
        Dim TITL As String
        For K = 0 To NUM_AIRCRAFT
            Call Prog1(NUM_AIRCRAFT, K)
            TITL = FindAirline(AIRCRAFT(K).TITLE)
            ' The FindAirline result is appended straight after the title with no separator.
            CmbScedAircraft.Items.Add(AIRCRAFT(K).AIRCRAFT_KEY & "," & AIRCRAFT(K).TITLE & TITL)
        Next
        If CmbScedAircraft.Items.Count > 0 Then
        End If
        Call Prog1(0, 1)
    End Sub
End Class
