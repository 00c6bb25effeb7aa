<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'One test a job, driven through the main window as a user drives it.
Public Class Jobs

    'The program's start: a shown Form1 whose Load registers the operators. The weight windows belong to one main window.
    Public Shared Function StartMainWindow() As Form1
        ' Form1's weight-window buttons build a window only while these are Nothing, so clearing
        ' them stops a test from reusing a window whose rows belong to a main window an earlier
        ' test closed.
        CrossoverForm = Nothing
        MutationForm = Nothing
        ' Showing the form runs Form1_Load, which registers one operator per crossover and
        ' mutation enum value and builds their rows; Tick and the assertions depend on those.
        Dim f As New Form1
        f.Show()
        'Under the test runner Application.StartupPath is the runner's folder: point from there to the data set beside the tests
        Dim DataSets As New Uri(IO.Path.Combine(Application.StartupPath, "DataSets", "TSP") & "/")
        ' The trailing slash marks DataSets as a folder for MakeRelativeUri, which turns the
        ' file's full path into one relative to it; with DataSets at /r/DataSets/TSP/ and the file
        ' at /t/DataSets/TSP/f, the box gets ../../../t/DataSets/TSP/f.
        f.DataSourceTB.Text = DataSets.MakeRelativeUri(New Uri(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DataSets", "TSP", f.DataSourceTB.Text))).ToString()
        Return f
    End Function

    ''' <summary>
    ''' Setting Checked raises OperatorCB_CheckedChanged as a click would, so the operator is
    ''' selected, the weights are split and Go is rechecked; an already ticked box raises nothing,
    ''' and a name in neither collection throws on the Mutations lookup.
    ''' </summary>
    Public Shared Sub Tick(ByVal ParamArray Names() As String)
        For Each Name As String In Names
            If Crossovers.Contains(Name) Then Crossovers(Name).MainCB.Checked = True Else Mutations(Name).MainCB.Checked = True
        Next
    End Sub

    'Clicks Go; the engine's own DoEvents calls deliver a timer's ticks, and each hands the run to Stepper until it
    'returns True, then Stop is clicked.
    Public Shared Sub RunUntil(ByVal f As Form1, ByVal Stepper As Func(Of Boolean))
        ' The deadline ends a run whose Stepper never returns True, so a failing job stops after a
        ' minute instead of hanging inside GoButton_Click.
        Dim Deadline As Date = Now.AddSeconds(60)
        Dim t As New Timer
        ' Several 20 ms ticks can queue up and arrive in one DoEvents, which the pause job allows
        ' for.
        t.Interval = 20
        AddHandler t.Tick, Sub()
                               ' The timer stops before Stop is clicked so that Stepper is not
                               ' called again; Stop only sets Stopped, and Engine.Run returns at
                               ' its next check.
                               If Stepper() OrElse Now > Deadline Then
                                   t.Stop()
                                   f.StopButton.PerformClick()
                               End If
                           End Sub
        t.Start()
        ' This blocks until GoButton_Click has reset the buttons and status after Engine.Run
        ' returns.
        f.GoButton.PerformClick()
        ' Disposing ends the timer, whose handler holds f, before the next job starts.
        t.Dispose()
    End Sub

    ''' <summary>
    ''' Setting Value in code raises no Scroll, so OnScroll is invoked to run the Scroll handling,
    ''' the rebalancing the jobs check, as a drag would.
    ''' </summary>
    Private Shared Sub Scroll(ByVal Bar As TrackBar)
        GetType(TrackBar).GetMethod("OnScroll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Bar, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindowWithOneRowPerOperator()
        ' Nothing is chosen yet, so Go, Stop and Pause all start disabled.
        Dim f As Form1 = StartMainWindow()
        Assert.Equal("Genetic Framework Version: 1 Demo - © 2008 Example Software Inc.", f.Text)
        Assert.Equal("Genetic Framework Version: 1 Demo", f.VersionLabel.Text)
        Assert.False(f.GoButton.Enabled Or f.StopButton.Enabled Or f.PauseButton.Enabled)
        Assert.Equal(6, Crossovers.Count)
        Assert.Equal(6, Mutations.Count)
        ' Late binding on Object reaches the members of both operator classes in one loop.
        For Each Op As Object In Crossovers.Cast(Of Object).Concat(Mutations.Cast(Of Object))
            Assert.Same(f, Op.MainCB.FindForm())
            Assert.Same(f, Op.MyLabel2.FindForm())
            Assert.Equal(Op.LongName, Op.MainCB.Text)
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub CheckedCrossoversAreSelectedWithEvenWeights()
        Dim f As Form1 = StartMainWindow()
        Tick("Order_1", "PMX", "Cycle")
        ' SelectedCrossovers keeps the order of ticking, not the enum order.
        Assert.Equal(New String() {"Order_1", "PMX", "Cycle"}, SelectedCrossovers.Cast(Of CrossoverOperator).Select(Function(c) c.ShortName))
        Assert.Equal(FormatPercent(1 / 3), Crossovers("PMX").MyLabel2.Text)
        Crossovers("PMX").MainCB.Checked = False
        Assert.False(SelectedCrossovers.Contains("PMX"))
        ' Weights are percents: with two chosen, Cycle holds 50 and each label shows half.
        Assert.Equal(50, Crossovers("Cycle").Weight)
        Assert.Equal(FormatPercent(0.5), Crossovers("Order_1").MyLabel2.Text)
        Assert.Equal("", Crossovers("PMX").MyLabel2.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub GoIsEnabledOnlyWhileACrossoverAndAMutationAreChosen()
        Dim f As Form1 = StartMainWindow()
        Tick("RandomSwap", "Inversion")
        Assert.Equal(2, SelectedMutations.Count)
        Assert.Equal(FormatPercent(0.5), Mutations("Inversion").MyLabel2.Text)
        ' Go needs at least one chosen crossover and one chosen mutation, and no run; EnableGo
        ' rechecks this on every tick and untick.
        Assert.False(f.GoButton.Enabled)
        Tick("Cycle")
        Assert.True(f.GoButton.Enabled)
        Mutations("RandomSwap").MainCB.Checked = False
        Mutations("Inversion").MainCB.Checked = False
        Assert.False(f.GoButton.Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub CrossoverWeightWindowMirrorsTheChoiceAndRebalancesTheWeightsTheRunUses()
        Dim f As Form1 = StartMainWindow()
        Tick("Order_1", "PMX", "Cycle", "Inversion")
        ' The window is built on the first click, and its rows already mirror the ticks made
        ' before it.
        f.CrossoverWeightButton.PerformClick()
        Dim w As CrossoverWeight = CrossoverForm
        Dim pmx As CrossoverOperator = Crossovers("PMX")
        Assert.True(w.Visible And pmx.SecondaryCB.Checked And pmx.MyTrackBar.Visible)

        ' Once the window exists, a main checkbox also checks that row's secondary box and shows
        ' its trackbar.
        Crossovers("Order_X").MainCB.Checked = True
        Assert.True(Crossovers("Order_X").SecondaryCB.Checked And Crossovers("Order_X").MyTrackBar.Visible)
        ' The reverse also holds: unchecking a secondary box drops the operator and clears its
        ' main box.
        Crossovers("Cycle").SecondaryCB.Checked = False
        Assert.False(SelectedCrossovers.Contains("Cycle") Or Crossovers("Cycle").MainCB.Checked Or Crossovers("Cycle").MyTrackBar.Visible)

        ' Trackbar values are hundredths of a percent, so 6000 makes 60, and the other chosen
        ' weights are rescaled to keep the sum at 100 to six decimals.
        pmx.MyTrackBar.Value = 6000
        Scroll(pmx.MyTrackBar)
        Assert.Equal(60, pmx.Weight)
        Assert.Equal(100, SelectedCrossovers.Cast(Of CrossoverOperator).Sum(Function(c) c.Weight), 6)
        pmx.MyTrackBar.Value = 9900                         'Order X reaches 0 on the way, and the rest is taken from the others
        Crossovers("Order_X").MyTrackBar.Value = 100
        Scroll(pmx.MyTrackBar)
        Assert.Equal(100, SelectedCrossovers.Cast(Of CrossoverOperator).Sum(Function(c) c.Weight), 6)

        ' With Auto Adjust off, rows show text boxes; EnterText moves a typed percent onto the
        ' trackbar (25 becomes 2500), and text that is not a number leaves the trackbar as it was.
        w.AutoCB.Checked = False
        Assert.True(pmx.MyTextBox.Visible)
        pmx.MyTextBox.Text = "25"
        w.EnterText(pmx.MyTextBox, EventArgs.Empty)
        Assert.Equal(2500, pmx.MyTrackBar.Value)
        pmx.MyTextBox.Text = "abc"
        w.EnterText(pmx.MyTextBox, EventArgs.Empty)
        Assert.Equal(2500, pmx.MyTrackBar.Value)
        Crossovers("Cycle").SecondaryCB.Checked = True      'With Auto Adjust off a chosen row shows its text box, a dropped one nothing
        Assert.True(Crossovers("Cycle").MyTextBox.Visible And Not Crossovers("Cycle").MyLabel.Visible)
        pmx.SecondaryCB.Checked = False
        Assert.False(pmx.MyTextBox.Visible Or pmx.MyLabel.Visible Or pmx.MyTrackBar.Visible)

        ' Save and Exit only hides the window, so the next click shows the same object with Auto
        ' Adjust still off.
        w.FinishedButton.PerformClick()
        Assert.False(w.Visible)
        f.CrossoverWeightButton.PerformClick()
        Assert.Same(w, CrossoverForm)
        Assert.True(w.Visible And Not w.AutoCB.Checked)

        ' A stepper that returns True at once stops the run at its first tick, after Engine.Run
        ' has built the splitters; with Order 1, Order X and Cycle left chosen, the first split
        ' equals Order 1's weight and the third is 100.
        RunUntil(f, Function() True)
        Assert.Equal(Crossovers("Order_1").Weight, CrossoverSplitters(0).SplitValue)
        Assert.Equal(100, CrossoverSplitters(2).SplitValue, 6)
        f.Close()
    End Sub

    <Fact>
    Public Sub MutationWeightWindowMirrorsTheChoiceAndRebalancesTheWeights()
        Dim f As Form1 = StartMainWindow()
        Tick("RandomSwap", "Scramble")
        f.MutationWeightButton.PerformClick()
        Dim w As MutationWeight = MutationForm
        ' Ticking in the weight window also adds the operator to the selection.
        Mutations("Insertion").SecondaryCB.Checked = True
        Assert.True(SelectedMutations.Contains("Insertion") And Mutations("Insertion").MyTrackBar.Visible)

        Dim swap As MutationOperator = Mutations("RandomSwap")
        swap.MyTrackBar.Value = 1000
        Scroll(swap.MyTrackBar)
        Assert.Equal(10, swap.Weight)
        Assert.Equal(100, SelectedMutations.Cast(Of MutationOperator).Sum(Function(m) m.Weight), 6)
        swap.MyTrackBar.Value = 9900                        'Insertion reaches 0 on the way, and the rest is taken from Scramble
        Mutations("Insertion").MyTrackBar.Value = 100
        Scroll(swap.MyTrackBar)
        Assert.Equal(100, SelectedMutations.Cast(Of MutationOperator).Sum(Function(m) m.Weight), 6)

        w.Close()                                        'Closing saves and hides, as Save and Exit does
        ' SettingsWindow_FormClosing cancels the close and clicks FinishedButton, so the window is
        ' hidden rather than disposed, and the button brings back the same object.
        Assert.False(w.Visible Or w.IsDisposed)
        f.MutationWeightButton.PerformClick()
        Assert.Same(w, MutationForm)
        Assert.True(w.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub RangeButtonsOpenPanelsThatSetTheOperatorsFractions()
        Dim f As Form1 = StartMainWindow()
        Dim pmx As CrossoverOperator = Crossovers("PMX")
        ' The range button carries its panel in Tag, and clicking it shows that panel.
        pmx.MyButton.PerformClick()
        Assert.True(pmx.MyCustomForm.Visible)
        pmx.MyCustomForm.TopNUD.Value = 40
        pmx.MyCustomForm.BotNUD.Value = 30
        ' Save and Exit divides the percents by 100 into the operator's Doubles.
        pmx.MyCustomForm.FinishedButton.PerformClick()
        Assert.False(pmx.MyCustomForm.Visible)
        Assert.Equal(0.3, pmx.Doubles(0), 10)
        Assert.Equal(0.4, pmx.Doubles(1), 10)

        Dim inversion As MutationOperator = Mutations("Inversion")
        inversion.MyButton.PerformClick()
        inversion.MyCustomForm.BotNUD.Value = 50         'Past the top of 30, so the top follows
        ' Closing the panel goes through SettingsWindow_FormClosing, so it saves 0.5 and 0.5 the
        ' way Save and Exit would and keeps the panel.
        inversion.MyCustomForm.Close()
        Assert.False(inversion.MyCustomForm.IsDisposed)
        Assert.Equal(New Double() {0.5, 0.5}, inversion.Doubles)
        ' SingleSwap has no range settings, so it has no button.
        Assert.Null(Mutations("SingleSwap").MyButton)

        'A panel takes no more than its routine can: at its top both routines run on the shipped 30 cities
        Mutation.SetMasters()
        AlleleCount = 30
        Dim Tour As New PChromo
        Tour.Alleles = Enumerable.Range(0, AlleleCount).ToArray()
        For Each Name As String In {"RandomSwap", "RandomSlide"}
            Dim Panel As Mut_Custom_Form = Mutations(Name).MyCustomForm
            Mutations(Name).MyButton.PerformClick()
            ' The top is raised first so that the bottom can then reach its cap, 33 for RandomSwap
            ' and 90 for RandomSlide.
            Panel.TopNUD.Value = Panel.TopNUD.Maximum
            Panel.BotNUD.Value = Panel.BotNUD.Maximum
            Panel.FinishedButton.PerformClick()
        Next
        ' A hundred rounds at the caps must neither throw nor lose a city from the 0 to 29 tour.
        For n As Integer = 1 To 100
            RandomSwap_Mutation(Tour)
            RandomSlide_Mutation(Tour)
        Next
        Assert.Equal(Enumerable.Range(0, AlleleCount), Tour.Alleles.Take(AlleleCount).OrderBy(Function(a) a))
        f.Close()
    End Sub

    <Fact>
    Public Sub GoRunsTheAlgorithmOnTheShippedDataSetAndTheBestTourShortens()
        Dim f As Form1 = StartMainWindow()
        f.ReportIntervalTB.Text = "200"
        Tick("PMX", "Edge_Recombination", "RandomSlide", "Insertion")
        Dim First As Single = 0
        ' The first tick records an early best fitness; the run stops after 300 generations once
        ' LV2 has rows.
        RunUntil(f, Function()
                        If First = 0 Then First = BestChromoP.Fitness
                        Return GenerationNumber >= 300 And f.LV2.Items.Count > 0
                    End Function)
        Assert.Equal(30, AlleleCount)
        Assert.True(BestChromoP.Fitness < First)
        ' LV2's second column holds the listed tour lengths: a hundred of them, in ascending
        ' order, the shortest below that early best.
        Dim Listed = f.LV2.Items.Cast(Of ListViewItem).Select(Function(i) CSng(i.SubItems(1).Text)).ToList()
        Assert.Equal(100, Listed.Count)
        Assert.Equal(Listed.OrderBy(Function(x) x), Listed)
        Assert.True(Listed(0) < First)
        Assert.Equal("Stopped", f.StatusLabel.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub PauseHoldsTheGenerationsAndResumingContinuesTheSameRun()
        Dim f As Form1 = StartMainWindow()
        Tick("Order_X", "Scramble")
        Dim Step1 As Integer = 0, HeldAt As Integer, HeldAfter As Integer, Status As String = ""
        RunUntil(f, Function()
                        Step1 += 1
                        Select Case Step1
                            ' The engine sets pausecounter above 0 once it takes the pause, so
                            ' tick 6 resets Step1 to 5 until then, and only after that records the
                            ' generation and the status.
                            Case 5 : f.PauseButton.PerformClick()
                            Case 6                  'Several ticks can come in one DoEvents: wait for the engine to take the pause
                                If pausecounter = 0 Then Step1 = 5 Else HeldAt = GenerationNumber : Status = f.StatusLabel.Text
                            ' Four ticks later the generation must not have moved; the second
                            ' click resumes the run.
                            Case 10 : HeldAfter = GenerationNumber : f.PauseButton.PerformClick()
                        End Select
                        ' Step1 > 10 keeps the run going past the pause steps, and it stops only
                        ' after moving more than 10 generations past the held one.
                        Return Step1 > 10 And GenerationNumber > HeldAt + 10
                    End Function)
        Assert.Equal("Paused : Generation " & HeldAt, Status)
        Assert.Equal(HeldAt, HeldAfter)
        Assert.True(GenerationNumber > HeldAt + 10)
        f.Close()
    End Sub

    <Fact>
    Public Sub StopEndsTheRunSoANewOneCanStartAndClosingStopsIt()
        Dim f As Form1 = StartMainWindow()
        Tick("Cycle", "SingleSwap")
        RunUntil(f, Function() GenerationNumber > 20)
        ' After Stop, Go is enabled again and a new run can start.
        Assert.True(f.GoButton.Enabled And Not f.StopButton.Enabled And Not f.PauseButton.Enabled And Not Running)
        Assert.Equal("Stopped", f.StatusLabel.Text)

        RunUntil(f, Function()
                        ' Closing mid-run sets Stopped and only hides the form; when Engine.Run
                        ' returns, GoButton_Click finds it hidden and closes it, so RunUntil
                        ' returns with f disposed.
                        If GenerationNumber > 20 Then f.Close()
                        Return Not f.Visible
                    End Function)
        Assert.True(f.IsDisposed)
    End Sub

End Class
