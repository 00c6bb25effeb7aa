Imports System.Math
Public Module Reports
    '
    ' TSP Printing - print Best in Generation, Worst in Generation, and if desired entire genermation.
    ' You may specify to stop printing an entire generation if it goes on too long
    Public Sub TSP_Report()
        '
        ' TSP_Report does a report for the Travelling Salesman Problem Task.
        ' Sends a report to Screen every n milliseconds of the best, worst, and
        ' entire generation (can be changed based on Variable NumbertoPrintofGeneration.
        '
        Static LastReportedFitness As Single = -1 ' Fitness last reported
        '
        ' Sort the Population by order in Fitness on the GAList.
        '
        Array.Sort(PopulationP, 0, PopCount)
        '
        ' We have: Fitness
        '          Chromo
        '      (Cities) - City values, city (i)
        '
        ' Print out our report
        '
        Dim A As Integer, B As System.TimeSpan
        ' Make sure that we haven't already printed it, and if so do not reprint it.
        ' Note that in the Cities problem, reprinting it could take a looong time
        ' Computing the special fitness of a chromo takes a long time.
        ' Furthermore, with a printer shutting down the engine to print it would take
        ' an even larger amount of time.  In addition you should have specified a screen re-draw
        ' Time to 25 seconds or longer so anything higher won't even matter since the engine
        ' is spending a good amount of time waiting for a screen redraw.
        '
        ' To prevent a delay in the main engine it only reports after a portion of a second
        ' from start i.e. 1000 = 1 second.
        '
        B = Now.Subtract(Engine.LastReportTime)
        ' PopulationP was sorted before this check, so its first PopCount entries are reordered on
        ' every call, even when no report is due.
        If B.TotalMilliseconds >= ReportInterval Then    ' 1000 = 1 second
            ' The time is taken before the list is rebuilt, so intervals are measured from the
            ' start of one report to the next.
            LastReportTime = Now
            ' The list is rebuilt in sorted order each time, with rank A + 1 next to each fitness
            ' and bias.
            F1.LV2.Items.Clear()
            For A = 0 To PopCount - 1
                F1.LV2.Items.Add(CStr(A + 1))
                F1.LV2.Items(F1.LV2.Items.Count - 1).SubItems.Add(CStr(PopulationP(A).Fitness))
                F1.LV2.Items(F1.LV2.Items.Count - 1).SubItems.Add(CStr(PopulationP(A).Bias))
            Next A
            ' And draw the lines for the cities too!!
            Dim BestCityIndex As Integer = 0, totalcheck As Boolean
            ' The starting value of -1 forces a drawing on the first report. Drawing happens only
            ' inside a report, so it is never more frequent than reporting.
            totalcheck = PopulationP(0).Fitness <> LastReportedFitness
            B = Now.Subtract(Engine.LastDiagramTime)
            ' Redraw time smaller of report or diagramming since takes time but fun to see.
            If (totalcheck Or B.TotalMilliseconds >= DiagramInterval) Then
                ' if the fitness has become greater taking a long time or fitness same.
                Call DrawCityLines(BestCityIndex)
                ' BestCityIndex is 0, the first entry after the sort.
                LastReportedFitness = PopulationP(0).Fitness
                LastDiagramTime = Now ' rescheduled time after drawing so can take longer even.
            End If
        End If
    End Sub
End Module
