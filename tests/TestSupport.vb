''' <summary>
''' One start of the program as a user makes it after Settup Folders: a working folder with the
''' stand-in install's AirportList.txt, builder and countries file, the folders in the registry,
''' an AiSortAc.dat in the program's folder and the main window open. Dispose closes every window.
''' </summary>
Public Class Session
    Implements IDisposable

    Public Shared ReadOnly Repo As String = FindRepo()
    Public Shared ReadOnly Sim As String = Path.Combine(Repo, "stubs", "sim")
    Public Shared ReadOnly Data As String = Path.Combine(Repo, "tests", "data")
    Public Shared ReadOnly Home As String = Application.StartupPath
    ' The working folder's name holds a space, as the usual install folders' names do.
    Public ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "aisort work-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Scenery As String = Path.Combine(Work, "AI", "Scenery")
    Public ReadOnly SimCopy As String = Path.Combine(Work, "sim")
    Public ReadOnly Sdk As String = Path.Combine(SimCopy, "SDK", "Environment Kit", "Traffic Toolbox SDK")
    Public Form As FrmAiSort
    ''' <summary>Answers the session's dialogs; an unexpected one is cancelled and shows in Dialogs.Seen.</summary>
    Public ReadOnly Dialogs As New Dialogs()

    Public Sub New(Optional ByVal Open As Boolean = True, Optional ByVal AircraftData As Boolean = True)
        ' The stand-in install is copied, so that edits to its cfg files stay in this session.
        My.Computer.FileSystem.CopyDirectory(Sim, SimCopy)
        Directory.CreateDirectory(Scenery)
        File.Copy(Path.Combine(Sim, "AirportList.txt"), Path.Combine(Work, "AirportList.txt"))
        For Each Name As String In {"TrafficDatabaseBuilder.exe", "countries_regions.csv"}
            File.Copy(Path.Combine(Sdk, Name), Path.Combine(Work, Name))
        Next
        SaveRegSettings("AiSort", "Folders", "WorkingFolder", Work)
        SaveRegSettings("AiSort", "Folders", "FsXFolder", SimCopy)
        SaveRegSettings("AiSort", "Folders", "SDKFolder", Path.Combine(SimCopy, "SDK"))
        SaveRegSettings("AiSort", "Folders", "AiBglFolder", Scenery)
        SaveRegSettings("AiSort", "Folders", "FsXCfg", Path.Combine(SimCopy, "fsx.cfg"))
        File.Delete(Path.Combine(Home, "AirportDatA.txt"))
        File.Delete(Path.Combine(Home, "AiSortAc.dat"))
        If AircraftData Then File.Copy(Path.Combine(Data, "AiSortAc.dat"), Path.Combine(Home, "AiSortAc.dat"))
        ' Module state as a fresh start of the program has it.
        NUM_AIRCRAFT = -1 : NUM_SCEDS = -1 : TT_FLAG = False : G_CANCEL = False : EDIT_MODE = "" : FIND_NEXT = ""
        HOLD_LOOP = 0 : HOLDP_LOOP = 0 : PRO_COUNT = 0 : RE_TIMING = False : CURRENT_PLAN = 0 : CURRENT_LEG = 0
        If Open Then
            ' The first start builds the airport cache, as Settup Folders does before its restart.
            Me.Open()
            Restart()
        End If
    End Sub

    Public Sub Open()
        Form = Global.AiSort.My.MyProject.Forms.FrmAiSort
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Closes the main window and starts again, as Settup Folders' restart does.</summary>
    Public Sub Restart()
        Form.Dispose()
        Open()
    End Sub

    ''' <summary>Copies a file of tests/data into the working folder, under its own name or another.</summary>
    Public Function AddData(ByVal Name As String, Optional ByVal AsName As String = Nothing) As String
        Dim Target As String = Path.Combine(Work, If(AsName, Name))
        File.Copy(Path.Combine(Data, Name), Target, True)
        Return Target
    End Function

    ''' <summary>Loads Scheds_Test.txt and AcTyps_Test.txt through File > Load FsX Schedule.</summary>
    Public Sub LoadSchedule()
        AddData("Scheds_Test.txt")
        AddData("AcTyps_Test.txt")
        Dialogs.Answer(Path.Combine(Work, "Scheds_Test.txt"))
        Form.mnuLoadSceds.PerformClick()
    End Sub

    ''' <summary>Selects the schedule aircraft whose title holds Title and its plan with tail number Tail.</summary>
    Public Sub SelectPlan(ByVal Title As String, ByVal Tail As String)
        Form.CmbScedAircraft.SelectedIndex = Form.CmbScedAircraft.Items.Cast(Of String)().ToList().FindIndex(Function(T) T.Contains(Title))
        Form.CmbSCedPlan.SelectedIndex = Form.CmbSCedPlan.Items.Cast(Of String)().ToList().FindIndex(Function(T) T.Split(","c)(1) = Tail)
    End Sub

    ''' <summary>The rows of the legs list, each as its cells joined by "|"; the blank last row is left out.</summary>
    Public Function Legs() As List(Of String)
        Return Form.LstLegs.Items.Cast(Of ListViewItem)().Where(Function(R) R.Text <> "").Select(Function(R) String.Join("|", R.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(S) S.Text))).ToList()
    End Function

    ''' <summary>Calls a private routine of a form, where a modal dialog of its own stands between.</summary>
    Public Shared Function CallPrivate(ByVal Target As Object, ByVal Name As String, ParamArray Args() As Object) As Object
        Return Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialogs.Dispose()
        If Dialogs.Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Dialogs.Failure).Throw()
        For Each Open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            Open.Dispose()
        Next
        ' Forms closed as dialogs are only hidden; a new start of the program has none of them.
        With Global.AiSort.My.MyProject.Forms
            .FrmCreateAircraftTxt = Nothing
            .FrmCreateAutoFps = Nothing
            .FrmFindFolders = Nothing
            .AboutBox1 = Nothing
        End With
        Application.DoEvents()
        ' Compile makes the working folder the current one; it is about to go.
        Environment.CurrentDirectory = Home
        Try
            Directory.Delete(Work, True)
        Catch
        End Try
    End Sub

    Private Shared Function FindRepo() As String
        Dim Folder As String = Application.StartupPath
        Do Until Directory.Exists(Path.Combine(Folder, "stubs", "sim"))
            Folder = Path.GetDirectoryName(Folder)
        Loop
        Return Folder
    End Function
End Class

''' <summary>
''' Answers, in order, the modal dialogs that a job opens while this object lives: a DialogResult
''' closes a message box with that answer; a String is typed into an input box or a file dialog,
''' which is then accepted; an Action(Of Form) does what it likes with the dialog. A dialog with no
''' answer left is cancelled. Seen holds each dialog's title.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Private ReadOnly Answers As New Queue(Of Object)
    Public ReadOnly Seen As New List(Of String)
    Private WithEvents Ticker As New Timer With {.Interval = 100}
    Private Busy As Form
    Private Candidate As Form
    Private Waited As Integer
    Public Failure As Exception

    Public Sub New()
        Ticker.Start()
    End Sub

    Public Sub Answer(ParamArray Answers() As Object)
        For Each Answer As Object In Answers
            Me.Answers.Enqueue(Answer)
        Next
    End Sub

    Private Shared Function AllControls(ByVal Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(C) {C}.Concat(AllControls(C)))
    End Function

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        Dim Dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(F) F.Modal AndAlso F.Visible)
        If Dialog Is Nothing OrElse Dialog Is Busy Then Return
        ' A dialog is answered once it has stood for a few ticks, so that its Load has finished.
        If Dialog IsNot Candidate Then
            Candidate = Dialog
            Waited = 0
        End If
        Waited += 1
        If Waited < 3 Then Return
        Dim Answer As Object = If(Answers.Count > 0, Answers.Peek(), DialogResult.Cancel)
        Seen.Add(Dialog.Text)
        If TypeOf Answer Is String AndAlso Not AllControls(Dialog).Any(Function(C) TypeOf C Is TextBox OrElse TypeOf C Is ComboBox) Then
            ' A notice on the way to the dialog that takes the text, such as Mono's file dialog
            ' saying that its start folder is missing.
            Dialog.DialogResult = DialogResult.OK
            Return
        End If
        If Answers.Count > 0 Then Answers.Dequeue()
        ' The answer runs from the dialog's message loop, not inside this tick, so that a dialog it
        ' opens in turn is answered too.
        Busy = Dialog
        Dialog.BeginInvoke(CType(Sub() Act(Dialog, Answer), MethodInvoker))
    End Sub

    Private Sub Act(ByVal Dialog As Form, ByVal Answer As Object)
        Try
            If TypeOf Answer Is Action(Of Form) Then
                CType(Answer, Action(Of Form))(Dialog)
            ElseIf TypeOf Answer Is String Then
                AllControls(Dialog).First(Function(C) TypeOf C Is TextBox OrElse (TypeOf C Is ComboBox AndAlso CType(C, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).Text = CStr(Answer)
                AllControls(Dialog).OfType(Of Button)().First(Function(B) B.Text = "OK" OrElse B.Text = "Open" OrElse B.Text = "Save").PerformClick()
            Else
                Dialog.DialogResult = CType(Answer, DialogResult)
            End If
        Catch Ex As Exception
            ' The test fails with this when the session ends, rather than waiting on the dialog.
            Failure = Ex
            Dialog.DialogResult = DialogResult.Cancel
        End Try
        Busy = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Stop()
        Ticker.Dispose()
    End Sub
End Class
