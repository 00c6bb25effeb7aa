Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        init(Me)
        Load_Common()
        CurrentProblem = ProblemEnum.TSP
        ChromoType = ChromoTypeEnum.Permutation
        MinMax = MinMaxEnum.Min             'The fitness is the tour length, so the shortest tour is best

        'One operator per crossover and mutation type, each added under its enum name, which SetMasters looks up
        Dim co As CrossoverOperator
        For Each t As CrossoverTypeEnum In [Enum].GetValues(GetType(CrossoverTypeEnum))
            co = New CrossoverOperator
            co.CrossoverType = t
            co.ShortName = t.ToString
            co.LongName = co.ShortName.Replace("_", " ")
            If t = CrossoverTypeEnum.PMX Then
                co.Doubles = New Double() {0.2, 0.5}    'Swath length from 20% to 50% of the tour
                co.MyCustomForm = New Cross_Custom_Form(co.LongName, co.Doubles)
            End If
            AddOperator(co, CrossoverGroup, Crossovers.Count)
            Crossovers.Add(co, co.ShortName)
        Next

        Dim mo As MutationOperator
        For Each t As MutationTypeEnum In [Enum].GetValues(GetType(MutationTypeEnum))
            mo = New MutationOperator
            mo.MutationType = t
            mo.ShortName = t.ToString
            mo.LongName = mo.ShortName
            If t <> MutationTypeEnum.SingleSwap Then
                mo.Doubles = New Double() {0.1, 0.3}    'Range from 10% to 30% of the tour
                Dim MaxPercent As Integer = 100
                If t = MutationTypeEnum.RandomSwap Then MaxPercent = 33     'RSS_GetY finds no room for the second block past a third of the tour
                If t = MutationTypeEnum.RandomSlide Then MaxPercent = 90    'Pnt1 must stay at or below AlleleCount - 2
                mo.MyCustomForm = New Mut_Custom_Form(mo.LongName, mo.Doubles, MaxPercent)
            End If
            AddOperator(mo, MutationGroup, Mutations.Count)
            Mutations.Add(mo, mo.ShortName)
        Next
    End Sub

    'Gives a crossover or mutation operator its row in the group box: the checkbox that chooses it, the label
    'with its weight and, when it has range settings, the button that opens them.
    Private Sub AddOperator(ByVal Op As Object, ByVal Group As GroupBox, ByVal Row As Integer)
        Dim check As New CheckBox
        check.Name = Op.ShortName & "CB"
        check.Tag = Op.ShortName
        check.Text = Op.LongName
        check.SetBounds(8, 20 + 30 * Row, 150, 24)
        check.Parent = Group
        AddHandler check.CheckedChanged, AddressOf OperatorCB_CheckedChanged
        Op.MainCB = check

        Dim weight As New Label
        weight.SetBounds(160, 20 + 30 * Row, 60, 24)
        weight.TextAlign = ContentAlignment.MiddleLeft
        weight.Parent = Group
        Op.MyLabel2 = weight

        If Not Op.MyCustomForm Is Nothing Then
            Dim range As New Button
            range.Text = "Range..."
            range.Tag = Op.MyCustomForm
            AddHandler CType(Op.MyCustomForm, Form).FormClosing, AddressOf SettingsWindow_FormClosing
            range.SetBounds(222, 20 + 30 * Row, 70, 24)
            range.Parent = Group
            AddHandler range.Click, AddressOf RangeButton_Click
            Op.MyButton = range
        End If
    End Sub

    Private Sub RangeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sender.Tag.Show()
    End Sub

    'A main checkbox chooses or drops its operator, keeps the weight window's row in step and splits the weights evenly.
    Private Sub OperatorCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Op As Object
        Dim Selected As Collection
        If Crossovers.Contains(sender.Tag) Then
            Op = Crossovers(sender.Tag)
            Selected = SelectedCrossovers
        Else
            Op = Mutations(sender.Tag)
            Selected = SelectedMutations
        End If

        If sender.Checked Then
            Selected.Add(Op, sender.Tag)
        Else
            Selected.Remove(sender.Tag)
            Op.MyLabel2.Text = ""            'The weight labels are written for chosen operators only
        End If

        'The weight windows build these controls when they are first opened; Auto Adjust shows a label or a text box
        If Not Op.SecondaryCB Is Nothing Then
            Dim Auto As Boolean = If(Selected Is SelectedCrossovers, CrossoverForm.AutoCB, MutationForm.AutoCB).Checked
            Op.SecondaryCB.Checked = sender.Checked
            Op.MyTrackBar.Visible = sender.Checked
            Op.MyLabel.Visible = sender.Checked And Auto
            Op.MyTextBox.Visible = sender.Checked And Not Auto
        End If

        If Selected Is SelectedCrossovers Then
            AutoAdjustCrossoverWeights()
        Else
            AutoAdjustMutationWeights()
        End If
        EnableGo()
    End Sub

    Private Sub EnableGo()
        GoButton.Enabled = SelectedCrossovers.Count > 0 And SelectedMutations.Count > 0 And Not Running
    End Sub

    Private Sub CrossoverWeightButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrossoverWeightButton.Click
        If CrossoverForm Is Nothing Then
            CrossoverForm = New CrossoverWeight
            AddHandler CrossoverForm.FormClosing, AddressOf SettingsWindow_FormClosing
        End If
        CrossoverForm.Show()
    End Sub

    Private Sub MutationWeightButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MutationWeightButton.Click
        If MutationForm Is Nothing Then
            MutationForm = New MutationWeight
            AddHandler MutationForm.FormClosing, AddressOf SettingsWindow_FormClosing
        End If
        MutationForm.Show()
    End Sub

    'The weight windows and range panels are left through Save and Exit only, which hides them; where the window
    'manager still shows a close box (Mono ignores CS_NOCLOSE and ControlBox), closing does the same.
    Private Sub SettingsWindow_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            sender.Controls("FinishedButton").PerformClick()
        End If
    End Sub

    Private Sub GoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoButton.Click
        Stopped = False
        Paused = False
        pausecounter = 0
        Running = True
        GoButton.Enabled = False
        StopButton.Enabled = True
        PauseButton.Enabled = True

        'Returns once Stopped is set
        Engine.Run()

        Running = False
        StopButton.Enabled = False
        PauseButton.Enabled = False
        EnableGo()
        StatusLabel.Text = "Stopped"
        'The window was closed during the run and only hidden until the engine stopped
        If Not Visible Then Close()
    End Sub

    Private Sub PauseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PauseButton.Click
        Paused = Not Paused
        pausecounter = 0        'So the paused status is written again
    End Sub

    Private Sub StopButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopButton.Click
        Stopped = True
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'The engine still draws on this window, so it is only hidden until GoButton_Click sees the run end
        If Running Then
            Stopped = True
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
