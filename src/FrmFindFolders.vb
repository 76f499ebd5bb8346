' Collects and checks the five paths the program needs (working folder, simulator folder, SDK
' folder, config file and AI scenery folder), then prepares the working folder, saves the paths
' and restarts the application. The Shown handler fills the text boxes from the shared globals or
' from discovered locations. Each TextChanged handler recolours its box and sets its own flag, and
' once all five flags are True, CARRY_ON releases the wait in Shown, which enables ButFoldersOk.
' ButFoldersOk commits the boxes to the globals, copies the builder files and builds airport info,
' then enables ButOk, which writes the registry and restarts. Option Compare Text makes every
' string comparison here case-insensitive, including the "yes"/"no" results.
Option Compare Text
Imports System.Windows.Forms
Imports System.IO

Public Class FrmFindFolders
    ''' <summary>
    ''' One validity flag per text box: C1 is the working folder, c2 the simulator folder holding
    ''' fsx.exe, c3 the SDK folder, c4 the config file and c5 the AI scenery folder. Only the
    ''' matching TextChanged handler changes each one.
    ''' </summary>
    Dim C1 As Boolean
    Dim c2 As Boolean
    Dim c3 As Boolean
    Dim c4 As Boolean
    Dim c5 As Boolean
    Dim ApNAMES() As String
    ' Runs once the dialog is on screen: a modal dialog is not shown until Load returns, so the
    ' wait below would keep it hidden.
    Private Sub FrmFindFolders_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' CARRY_ON is shared state, so it is reset here to keep a value left over from elsewhere
        ' from ending the wait at once. ButOk stays off until ButFoldersOk has finished its work.
        CARRY_ON = False
        ButOk.Enabled = False

        ' Centres this form over FrmAiSort; for example, Left 100 and Width 800 with this form 400
        ' wide gives 100 + 400 - 200 = 300.
        Left = FrmAiSort.Left + (FrmAiSort.Width / 2) - (Width / 2)
        Top = FrmAiSort.Top + (FrmAiSort.Height / 2) - (Height / 2)

        ' The form is shown before the text boxes are filled so their TextChanged checks run
        ' against a visible form while this loop keeps the handler busy.
        Show()
        TxTWorkingFile.Text = FSX_TRAFFIC_FOLDER
        ' An empty stored working folder falls back to WorkingFolder under HOME_DIR.
        If FSX_TRAFFIC_FOLDER = "" Then TxTWorkingFile.Text = HOME_DIR & "\WorkingFolder"
        TxtFsXFolder.Text = FSX_FOLDER
        TxtSDKFolder.Text = SDK_FOLDER
        TxtFsXCfg.Text = FSX_CFG
        ' If the stored config file is missing, the box is pointed at fsx.CFG under the path
        ' GetAppData returns, and TxtFsXCfg_TextChanged then decides whether that one exists.
        If ReportFileStatus(FSX_CFG) = "no" Then
            TxtFsXCfg.Text = GetAppData() & "\Microsoft\FSX\fsx.CFG"
        End If
        ' The AI folder gets no fallback; if it does not exist, the box simply turns red.
        TxtBglFolder.Text = AI_FOLDER
        'find Fsx default folder
        If ReportFileStatus(FSX_FOLDER & "\fsx.exe") = "no" Then
            Dim fsxfolder As String
            Dim FSxLen As Integer

            fsxfolder = GetFsXFolder()
            ' A trailing backslash is removed because the checks append "\fsx.exe" themselves, so
            ' "C:\FSX\" becomes "C:\FSX". The length test keeps Mid from being called with a start
            ' of 0 on an empty result.
            FSxLen = Len(fsxfolder)
            'look for terminating \
            If FSxLen > 0 Then
                If Mid(fsxfolder, FSxLen) = "\" Then
                    fsxfolder = Strings.Left(fsxfolder, FSxLen - 1)
                End If
            End If
            TxtFsXFolder.Text = Trim(fsxfolder)
        End If

        ' The SDK folder is replaced only when the builder executable is missing from it. Its
        ' TextChanged check, however, tests only that the folder exists.
        If ReportFileStatus(SDK_FOLDER & "\Environment Kit\Traffic Toolbox SDK\TrafficDatabaseBuilder.exe") = "no" Then
            Dim SDKfolder As String
            Dim SDKLen As Integer
            SDKfolder = GetSdk()
            SDKLen = Len(SDKfolder)
            If SDKLen > 0 Then
                If Mid(SDKfolder, SDKLen) = "\" Then
                    SDKfolder = Strings.Left(SDKfolder, SDKLen - 1)
                End If
            End If
            TxtSDKFolder.Text = SDKfolder
        End If

        LblFindFolders.Text = "Please Check that these folders are correct"
        ' The handler does not return until every path checks out or Cancel is pressed. The TextChanged
        ' handlers set CARRY_ON once all five flags are True, and Cancel sets it directly so the
        ' loop can end.
        Do
            Application.DoEvents()
        Loop Until CARRY_ON = True
        ButFoldersOk.Enabled = True
    End Sub

    ''' <summary>
    ''' Each browse button leaves the box unchanged on Cancel; otherwise, assigning Text raises that
    ''' box's TextChanged check.
    ''' </summary>
    Private Sub ButWorkingFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButWorkingFolder.Click
        FolderBrowser.Description = "Please Find Or Create Your Working Folder"
        FolderBrowser.ShowNewFolderButton = True
        Dim c As DialogResult
        c = FolderBrowser.ShowDialog()
        If c = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        TxTWorkingFile.Text = FolderBrowser.SelectedPath
    End Sub

    Private Sub ButFsxFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFsxFolder.Click
        FolderBrowser.Description = "Please Find the Flight Simulator X Folder"
        FolderBrowser.ShowNewFolderButton = False
        Dim c As DialogResult
        c = FolderBrowser.ShowDialog()
        If c = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        TxtFsXFolder.Text = FolderBrowser.SelectedPath
    End Sub

    Private Sub ButSDKfolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSDKfolder.Click
        FolderBrowser.Description = "Please find the Fsx SDK folder"
        FolderBrowser.ShowNewFolderButton = False
        Dim c As DialogResult
        c = FolderBrowser.ShowDialog()
        If c = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        TxtSDKFolder.Text = FolderBrowser.SelectedPath
    End Sub

    Private Sub ButFsXCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFsXCfg.Click
        OpenFileDialog1.Title = "Please find the file [Fsx.cfg] "

        Dim c As DialogResult
        c = OpenFileDialog1.ShowDialog()
        If c = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        TxtFsXCfg.Text = OpenFileDialog1.FileName

    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        ' CARRY_ON is set before closing so the wait loop in FrmFindFolders_Shown can exit.
        CARRY_ON = True
        Me.Close()
    End Sub

    ' Closing the window in any other way also ends the wait in FrmFindFolders_Shown.
    Private Sub FrmFindFolders_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        CARRY_ON = True
    End Sub

    Private Sub TxTWorkingFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxTWorkingFile.TextChanged
        ' Every validation handler ends with the same five-flag test, so whichever box becomes
        ' valid last releases the wait. The flags can only set CARRY_ON to True, never back to
        ' False, so edits after the wait has ended are not checked again here.
        If ReportFolderStatus(TxTWorkingFile.Text) = "yes" Then
            C1 = True
            TxTWorkingFile.ForeColor = Drawing.Color.Black
        Else
            C1 = False
            TxTWorkingFile.ForeColor = Drawing.Color.Red
        End If
        If C1 And c2 And c3 And c4 And c5 Then
            CARRY_ON = True
        End If
    End Sub

    Private Sub TxtFsXFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFsXFolder.TextChanged
        ' The box is valid only if fsx.exe is found directly inside the typed folder.
        If ReportFileStatus(TxtFsXFolder.Text & "\fsx.exe") = "yes" Then
            c2 = True
            TxtFsXFolder.ForeColor = Drawing.Color.Black
        Else
            c2 = False
            TxtFsXFolder.ForeColor = Drawing.Color.Red
        End If
        If C1 And c2 And c3 And c4 And c5 Then
            CARRY_ON = True
        End If
    End Sub

    Private Sub TxtSDKFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSDKFolder.TextChanged
        If ReportFolderStatus(TxtSDKFolder.Text) = "yes" Then
            c3 = True
            TxtSDKFolder.ForeColor = Drawing.Color.Black
        Else
            c3 = False
            TxtSDKFolder.ForeColor = Drawing.Color.Red
        End If
        If C1 And c2 And c3 And c4 And c5 Then
            CARRY_ON = True
        End If
    End Sub

    Private Sub TxtFsXCfg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFsXCfg.TextChanged
        If ReportFileStatus(TxtFsXCfg.Text) = "yes" Then
            c4 = True
            TxtFsXCfg.ForeColor = Drawing.Color.Black
            ' Only the config path is written to its global as soon as it checks out; the other
            ' paths reach their globals in ButFoldersOk_Click.
            FSX_CFG = TxtFsXCfg.Text
        Else
            c4 = False
            TxtFsXCfg.ForeColor = Drawing.Color.Red
        End If
        If C1 And c2 And c3 And c4 And c5 Then
            CARRY_ON = True
        End If
    End Sub

    Private Sub ButFoldersOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFoldersOk.Click
        Dim Answer As Integer
        Dim askcopy As Boolean = False

        ' The boxes are locked so the paths committed below cannot be changed before they are
        ' saved.
        TxTWorkingFile.Enabled = False
        TxtFsXFolder.Enabled = False
        TxtSDKFolder.Enabled = False
        TxtFsXCfg.Enabled = False
        TxtBglFolder.Enabled = False
        FSX_TRAFFIC_FOLDER = TxTWorkingFile.Text
        FSX_FOLDER = TxtFsXFolder.Text
        SDK_FOLDER = TxtSDKFolder.Text
        AI_FOLDER = TxtBglFolder.Text
        'Does  [TrafficDatabaseBuilder.exe] exist ?
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\TrafficDatabaseBuilder.exe") = "no" Then
            askcopy = True
        End If
        'Does  [Countries_regions.csv] exist
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\countries_regions.csv") = "no" Then
            askcopy = True
        End If

        LblFindFolders.Text = ""
        If askcopy Then
            LblFindFolders.Text = "Copying Required TrafficDatabaseBuilder Files to the working folder"
            Try
                FileCopy(SDK_FOLDER & "\Environment Kit\Traffic Toolbox SDK\TrafficDatabaseBuilder.exe", FSX_TRAFFIC_FOLDER & "\TrafficDatabaseBuilder.exe")
                FileCopy(SDK_FOLDER & "\Environment Kit\Traffic Toolbox SDK\countries_regions.csv", FSX_TRAFFIC_FOLDER & "\countries_regions.csv")
            Catch ex As Exception
                ' On a copy failure, the method returns with ButFoldersOk still enabled, so the
                ' user can retry, while ButOk stays disabled.
                LblFindFolders.Text = "Unable to copy TrafficDatabaseBuilder Files to the Working folder"
                Exit Sub
            End Try
        End If
        ' A missing AiSortAc.dat in HOME_DIR prompts the user; choosing Yes opens
        ' FrmCreateAircraftTxt modally, and No carries on without it.
        If ReportFileStatus(HOME_DIR & "\AiSortAc.dat") = "no" Then
            Answer = MsgBox("AIsortAc.dat is not in the Aisort Folder" & vbCr & " Do you want to Create it now", MsgBoxStyle.YesNo, Nothing)
            If Answer = vbYes Then
                FrmCreateAircraftTxt.ShowDialog()
            End If
        End If
        'Carry out a test for AirportList.txt
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\AirportList.txt") = "no" Then
            Answer = MsgBox("AirportList.txt is not present in the Working Folder " & vbCr & "Please run Flight Simulator and use the menu [Tools\Traffic Toolbox\Dump Airports List] and create a file called (AirportList.txt) in " & FSX_TRAFFIC_FOLDER & " Then restart Aisort.")
        Else
            Cursor = Cursors.WaitCursor
            ButFoldersOk.Enabled = False
            LblFindFolders.Text = " Building Airport Info"
            LoadAirPortTxt(True)
            LblFindFolders.Text = "Aisort will be restarted  when save is pressed to reload new Info"
        End If
        ' Both branches end here: saving becomes possible, and this step cannot run a second time.
        ButOk.Enabled = True
        ButFoldersOk.Enabled = False
        Cursor = Cursors.Default
    End Sub

    Private Sub ButOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        ' Writes the five committed globals to the registry so the restarted application starts
        ' with them.
        SaveRegSettings("AiSort", "Folders", "WorkingFolder", FSX_TRAFFIC_FOLDER)
        SaveRegSettings("AiSort", "Folders", "FsXFolder", FSX_FOLDER)
        SaveRegSettings("Aisort", "Folders", "SDKFolder", SDK_FOLDER)
        SaveRegSettings("aisort", "Folders", "AiBglFolder", CStr(AI_FOLDER))
        SaveRegSettings("Aisort", "Folders", "FsXCfg", FSX_CFG)

        Me.Close()
        ' The form is closed first and the whole application then restarts, which reloads the new
        ' folder info.
        Application.Restart()

    End Sub

    Private Sub TxtBglFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBglFolder.TextChanged
        ' The AI folder box must name an existing folder. ButBglFolder_Click appends "\Scenery" to
        ' a chosen path, which only passes if that subfolder already exists.
        If ReportFolderStatus(TxtBglFolder.Text) = "yes" Then
            c5 = True
            TxtBglFolder.ForeColor = Drawing.Color.Black
        Else
            c5 = False
            TxtBglFolder.ForeColor = Drawing.Color.Red
        End If

        If C1 And c2 And c3 And c4 And c5 Then
            CARRY_ON = True
        End If
    End Sub

    Private Sub ButBglFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButBglFolder.Click
        ' Chr(13) puts the hint on a second line of the dialog's description.
        FolderBrowser.Description = "Please Find Or Create Your FsX Ai Folder" & Chr(13) & "A good Place is Addon Scenery\My Ai Schedules\Scenery"
        FolderBrowser.ShowNewFolderButton = True

        Dim c As DialogResult
        c = FolderBrowser.ShowDialog()
        If c = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Dim s As String
        s = FolderBrowser.SelectedPath
        Try
            ' Under Option Compare Text this matches "\Scenery" in any case, e.g. "D:\AI\Scenery"
            ' ends in "\Scenery" and nothing is appended; a shorter path such as "D:\" gets it.
            If Strings.Right(s, 8) <> "\scenery" Then
                s = s & "\Scenery"
            End If
        Catch
        End Try
        TxtBglFolder.Text = s
    End Sub
End Class
