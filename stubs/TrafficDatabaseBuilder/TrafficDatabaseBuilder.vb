' Stand-in for the simulator SDK's TrafficDatabaseBuilder.exe, which this machine lacks. It takes
' the switches AiSort passes (/Airports /AircraftTypes /countries /Schedules /Log /Statsdir
' /Autoschedule /Output), reads the airport list, the aircraft types and the schedules (with
' /Autoschedule=yes, every aircraft at every listed airport), and writes the log at /Log and a
' plain text file at /Output. The log has a line holding "error" for each leg to an airport that
' the list lacks, and for each aircraft that fits no PARKING line of an airport it uses.
Module TrafficDatabaseBuilder

    ' File names come with Windows' backslashes.
    Private Function LocalPath(ByVal Name As String) As String
        Return Name.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    Private Function Lines(ByVal Name As String) As String()
        Return IO.File.ReadAllLines(LocalPath(Name))
    End Function

    ' An aircraft (AcTyps fields 9, radius, and 10, parking types) fits a PARKING line whose type
    ' starts with one of its types and whose radius is at least its own.
    Private Function Fits(ByVal Ac() As String, ByVal Spots As List(Of String())) As Boolean
        For Each Spot As String() In Spots
            For Each Kind As String In Ac(10).Split("|"c)
                If Kind.Trim() <> "" AndAlso Spot(2).Trim().StartsWith(Kind.Trim(), StringComparison.OrdinalIgnoreCase) _
                    AndAlso Val(Spot(1)) >= Val(Ac(9)) Then Return True
            Next
        Next
        Return False
    End Function

    Function Main(ByVal Args() As String) As Integer
        Dim Switches As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Arg As String In Args
            Dim Eq As Integer = Arg.IndexOf("="c)
            If Arg.StartsWith("/") AndAlso Eq > 0 Then Switches(Arg.Substring(1, Eq - 1)) = Arg.Substring(Eq + 1)
        Next

        ' An airport line has 8 or more fields; its RUNWAY and PARKING lines follow, then "}".
        Dim Airports As New Dictionary(Of String, List(Of String()))(StringComparer.OrdinalIgnoreCase)
        Dim Spots As List(Of String()) = Nothing
        For Each Line As String In Lines(Switches("Airports"))
            Dim F() As String = Line.Split(","c)
            If F.Length >= 8 Then
                Spots = New List(Of String())
                Airports(F(0).Trim()) = Spots
            ElseIf Spots IsNot Nothing AndAlso F.Length >= 3 AndAlso F(0).Trim() = "PARKING" Then
                Spots.Add(F)
            End If
        Next

        Dim Aircraft As New Dictionary(Of String, String())
        For Each Line As String In Lines(Switches("AircraftTypes"))
            Dim F() As String = Line.Split(","c)
            If F.Length >= 11 Then Aircraft(F(0).Trim()) = F
        Next

        Dim Log As New List(Of String)
        Dim Reported As New HashSet(Of String)
        Dim Plans As Integer = 0
        Dim Legs As Integer = 0
        Dim CheckParking = Sub(Ac() As String, Icao As String)
                               If Not Fits(Ac, Airports(Icao)) AndAlso Reported.Add(Icao & "," & Ac(1)) Then
                                   Log.Add("error: Unable to find available parking at " & Icao & " for " & Ac(1).Trim())
                               End If
                           End Sub

        Dim Auto As String = Nothing
        If Switches.TryGetValue("Autoschedule", Auto) AndAlso Auto.Equals("yes", StringComparison.OrdinalIgnoreCase) Then
            For Each Ac As String() In Aircraft.Values
                For Each Icao As String In Airports.Keys
                    CheckParking(Ac, Icao)
                Next
            Next
        Else
            ' A plan is a header line (key, tail number, density, repeat, IFR), "{", its legs
            ' (time, destination, level, flight number, touch-and-go) and "}".
            Dim InPlan As Boolean = False
            Dim Header() As String = Nothing
            For Each Line As String In Lines(Switches("Schedules"))
                Dim F() As String = Line.Split(","c)
                If Line.Trim() = "{" Then
                    InPlan = True
                ElseIf Line.Trim() = "}" Then
                    InPlan = False
                ElseIf Not InPlan AndAlso F.Length >= 5 Then
                    Header = F
                    Plans += 1
                ElseIf InPlan AndAlso F.Length >= 4 Then
                    Legs += 1
                    Dim Icao As String = F(1).Trim()
                    If Not Airports.ContainsKey(Icao) Then
                        Log.Add("error: Airport " & Icao & " of flight plan " & Header(1) & " is not in " & Switches("Airports"))
                    ElseIf Aircraft.ContainsKey(Header(0).Trim()) Then
                        CheckParking(Aircraft(Header(0).Trim()), Icao)
                    End If
                End If
            Next
        End If

        Log.Insert(0, "Read " & Airports.Count & " airports, " & Aircraft.Count & " aircraft types, " & Plans & " flight plans with " & Legs & " legs")
        IO.File.WriteAllLines(Switches("Output"), New String() {"Traffic database stand-in", Log(0)})
        Log.Add("Wrote " & Switches("Output"))
        IO.File.WriteAllLines(LocalPath(Switches("Log")), Log)
        Return 0
    End Function
End Module
