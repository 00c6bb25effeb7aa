Imports System.Threading

Public Module Engine

    'Flow control variables
    Public Stopped As Boolean                   'Set if process stop or pause button pressed
    Public Paused As Boolean
    Public Running As Boolean

    Public ReportInterval As Integer = 800      'This constant dictates how often (in generations) the progress is updated to the screen
    Public DiagramInterval As Integer = 2000    'How often diagrams are updated.
    Public pausecounter As Integer = 0

    Public TwoChildren As Boolean
    Public MutationRate As Double               'Currently set to entered custom mutation rate / 100.
    Public BiasExponent As Double
    Public GenerationNumber As Integer          'Current population generation counter...

    Public CrossOverType As CrossoverTypeEnum   'Types of crossover methods available and what to use in code...
    Public MutationType As MutationTypeEnum
    Dim CrossoverMethod As System.Reflection.MethodInfo
    Dim MutateMethod As System.Reflection.MethodInfo


    Public TimeTilReport As Integer
    Public CurrentTime As Date
    Public LastReportTime As Date
    Public LastDiagramTime As Date


    Public Sub Run()
        'Necessary initialization of variables

        'Chromosome data is for the problem specific set of data that refers to what city the salesman is going to... and the best chromosome data.
        BestChromoP = New PChromo
        BestChromoB = New BitChromo

        'For TSP
        Load_Problem_Data()
        ' The box holds a percentage, e.g. "5" gives a 0.05 chance per child.
        MutationRate = CDbl(F1.MutationRateTB.Text) / 100
        BiasExponent = CDbl(F1.BiasExponentTB.Text)

        'Initialize the population with formed chromosomes
        InitializePopulation()

        LastReportTime = Date.Now
        GenerationNumber = 0

        'Set global variables
        ReportInterval = CInt(F1.ReportIntervalTB.Text)
        DiagramInterval = CInt(F1.DiagramIntervalTB.Text)

        'Link all the Master Customization form values to the GlobalMutation and Crossover network variables
        Mutation.SetMasters()
        Crossover.SetMasters()

        'Set the splitters so that each crossover and mutation method has a specific chance of being used by the genetic algorithm
        'This is done by totaling the weights then summing the weights then and setting a break point for each crossover / mutation method
        'Ex: Crossover 1, 2, 3 have weights 20, 30, 50. Crossover 1 will be used if a random number generated from 0-100 chooses it to 
        'be between 0-20, and so on... Note that the only reason for doing this is because we are storing weights in percentages.  However,
        'it's cooler to look at a bunch of weights totaling to 253 than 100. As long as the total is 100 before do this it should be fine...

        'Crossovers first...
        ReDim CrossoverSplitters(SelectedCrossovers.Count)
        Dim cross As CrossoverOperator
        Dim temptotal As Double
        Dim Index As Integer = 0
        Dim counter As Integer
        temptotal = 0

        ' Split values accumulate, e.g. weights 20, 30, 50 give 20, 50, 100.
        For Each cross In SelectedCrossovers
            temptotal += cross.Weight
            CrossoverSplitters(Index) = New CrossSplitterPair
            CrossoverSplitters(Index).CrossType = cross.CrossoverType
            CrossoverSplitters(Index).SplitValue = temptotal
            Index += 1
        Next

        'Now the mutations...
        ReDim MutationSplitters(SelectedMutations.Count)
        Dim mut As MutationOperator
        Index = 0
        temptotal = 0

        For Each mut In SelectedMutations
            temptotal += mut.Weight
            MutationSplitters(Index) = New MutSplitterPair
            MutationSplitters(Index).MutationType = mut.MutationType
            MutationSplitters(Index).SplitValue = temptotal
            Index += 1
        Next

        Dim tempcount As Integer = 1

        ' Stopped and Paused are changed by button handlers, which only get to run during the
        ' DoEvents calls inside this loop.
        While Stopped = False
            If Stopped Then
                F1.StatusLabel.Text = "Stopped"
            ElseIf Paused Then
                ' pausecounter makes the paused status text get written once; after that the
                ' loop only pumps messages and sleeps 25 ms so a paused run uses little CPU.
                If pausecounter = 0 Then
                    F1.StatusLabel.Text = "Paused : Generation " & GenerationNumber
                    pausecounter = 1
                Else
                    Application.DoEvents()
                    Thread.Sleep(25)
                End If
            Else

                tempcount += 1
                ' tempcount starts at 1, so the first status update comes after 9 generations
                ' and then every 10.
                If tempcount = 10 Then
                    F1.StatusLabel.Text = "Working... Generation: " & GenerationNumber
                    tempcount = 0
                End If

                Application.DoEvents()

                'Process Fitness And Bias
                Process_Fitness_And_Bias()

                'Process status reports
                ProcessReports()

                'Select the parent pool
                SelectParents()

                'Set what mutation/crossover type the process will use next
                Dim tempsplit As Double
                ' The type is assigned before each test, so if the draw is above every split
                ' value (weights totalling less than 100), the last selected operator is used.
                tempsplit = RAND.NextDouble * 100
                For counter = 0 To SelectedCrossovers.Count - 1
                    CrossOverType = CrossoverSplitters(counter).CrossType
                    If tempsplit < CrossoverSplitters(counter).SplitValue Then
                        Exit For
                    End If
                Next

                tempsplit = RAND.NextDouble * 100
                For counter = 0 To SelectedMutations.Count - 1
                    MutationType = MutationSplitters(counter).MutationType
                    If tempsplit < MutationSplitters(counter).SplitValue Then
                        Exit For
                    End If
                Next

                'Produce the children chromosomes
                ProduceChildren()

                GenerationNumber += 1
            End If
        End While

    End Sub
    Public Sub InitializePopulation()
        'Initializes the population Population() by producing the n random chromosomes
        Select Case CurrentProblem
            Case ProblemEnum.TSP
                TSP_InitPopulation()
            Case Else : MsgBox("Population Initialization unavailable for current problem")
        End Select
    End Sub
    Public Sub TSP_InitPopulation()
        'Each member is a random order of the city indexes 0 to AlleleCount - 1
        Dim i As Integer, j As Integer, k As Integer, Temp As Integer
        PopCount = CInt(F1.PopCountTB.Text)
        ReDim PopulationP(PopCount - 1)
        ReDim ParentPoolP(PopCount - 1)
        ReDim NewPopulationP(PopCount - 1)
        ReDim RouletteWheel(PopCount)
        For i = 0 To PopCount - 1
            PopulationP(i) = New PChromo
            ParentPoolP(i) = New PChromo
            NewPopulationP(i) = New PChromo
            PopulationP(i).AlleleCount = AlleleCount
            ReDim PopulationP(i).Alleles(AlleleCount - 1)
            For j = 0 To AlleleCount - 1
                PopulationP(i).Alleles(j) = j
            Next
            For j = AlleleCount - 1 To 1 Step -1        'Shuffle: swap each slot with a random one at or before it
                k = RAND.Next(0, j + 1)
                Temp = PopulationP(i).Alleles(j)
                PopulationP(i).Alleles(j) = PopulationP(i).Alleles(k)
                PopulationP(i).Alleles(k) = Temp
            Next
        Next
    End Sub
    Public Sub TSP_Calc_Fitnesses()
        'The fitness is the closed tour length, the leg from the last city back to the first included.
        'Children's arrays have one slot more, so only indexes 0 to AlleleCount - 1 are read.
        Dim i As Integer, j As Integer
        For i = 0 To PopCount - 1
            With PopulationP(i)
                .Fitness = CityDistance(.Alleles(AlleleCount - 1), .Alleles(0))
                For j = 1 To AlleleCount - 1
                    .Fitness += CityDistance(.Alleles(j - 1), .Alleles(j))
                Next
            End With
        Next
    End Sub
    Public Sub ProcessReports()
        'Generates progress and status reports with time and bias stats.
        Select Case CurrentProblem
            Case ProblemEnum.TSP
                TSP_Report()
            Case Else : MsgBox("Reporting Unavailable for current problem")
        End Select
    End Sub
    Public Sub ProduceChildren()
        Select Case ChromoType
            Case ChromoTypeEnum.Permutation
                ProduceChildrenP()
            Case ChromoTypeEnum.BitString
                ProduceChildrenB()
        End Select
    End Sub
    Public Sub ProduceChildrenB()
        Dim child1 As New BitChromo
        Dim child2 As New BitChromo
        Dim i As Integer
        Dim mutrate As Double
        child1.Alleles = New Boolean((AlleleCount)) {}
        child2.Alleles = New Boolean((AlleleCount)) {}

        mutrate = MutationRate
        ' With no crossover the children are plain copies of their parents, so every child is
        ' mutated to keep the population changing.
        If CrossOverType = CrossoverTypeEnum.None Then mutrate = 1

        ' Parents are taken in consecutive pairs; with an odd PopCount the last slot is never
        ' rewritten.
        For i = 0 To PopCount - 2 Step 2
            'Set the parents
            Static Parent1 As BitChromo
            Static Parent2 As BitChromo
            Parent1 = ParentPoolB(i)
            Parent2 = ParentPoolB(i + 1)
            Select Case CrossOverType             'Produce the children chromosomes
                Case CrossoverTypeEnum.Cycle
                Case CrossoverTypeEnum.Edge_Recombination
                Case CrossoverTypeEnum.Order_1
                Case CrossoverTypeEnum.Order_X
                Case CrossoverTypeEnum.PMX

                Case CrossoverTypeEnum.None
                    child1.setTo(Parent1)
                    child2.setTo(Parent2)
            End Select

            'Mutate the children chromosomes
            Select Case MutationType
                Case MutationTypeEnum.Insertion
                Case MutationTypeEnum.Inversion
                Case MutationTypeEnum.RandomSlide
                Case MutationTypeEnum.RandomSwap
                Case MutationTypeEnum.SingleSwap
                Case MutationTypeEnum.Scramble
            End Select
            NewPopulationB(i).setTo(child1)
            NewPopulationB(i + 1).setTo(child2)
        Next
        NewPopulationB(0).setTo(PopulationB(0)) 'Keep the best chromosome from before...

    End Sub
    Public Sub ProduceChildrenP()
        Dim child1 As New PChromo
        Dim child2 As New PChromo
        Dim i As Integer
        Dim mutrate As Double
        child1.Alleles = New Integer((AlleleCount)) {}
        child2.Alleles = New Integer((AlleleCount)) {}

        mutrate = MutationRate
        If CrossOverType = CrossoverTypeEnum.None Then mutrate = 1

        ' child1 and child2 are reused for every pair; setTo clones their alleles into the
        ' population, so the next pair can overwrite them safely.
        For i = 0 To PopCount - 2 Step 2
            'Set the parents
            Static Parent1 As PChromo
            Static Parent2 As PChromo
            Parent1 = ParentPoolP(i)
            Parent2 = ParentPoolP(i + 1)

            Select Case CrossOverType             'Produce the children chromosomes
                Case CrossoverTypeEnum.Cycle
                    Permutation_Cycle(child1, child2, Parent1, Parent2)
                Case CrossoverTypeEnum.Edge_Recombination
                    ' Edge recombination and PMX each produce one child, so they run twice
                    ' with the parent order swapped.
                    Permutation_EdgeRecombination(child1, Parent1, Parent2)
                    Permutation_EdgeRecombination(child2, Parent2, Parent1)
                Case CrossoverTypeEnum.Order_1
                    Permutation_Order_1(child1, child2, Parent1, Parent2)
                Case CrossoverTypeEnum.Order_X
                    Permutation_Order_X(child1, child2, Parent1, Parent2)
                Case CrossoverTypeEnum.PMX
                    Permutation_PMX(child1, Parent1, Parent2)
                    Permutation_PMX(child2, Parent2, Parent1)
                Case CrossoverTypeEnum.None
                    child1.setTo(Parent1)
                    child2.setTo(Parent2)
            End Select

            'Mutate the children chromosomes
            Select Case MutationType
                Case MutationTypeEnum.Insertion
                    If RAND.NextDouble < mutrate Then Insertion_Mutation(child1)
                    If RAND.NextDouble < mutrate Then Insertion_Mutation(child2)
                Case MutationTypeEnum.Inversion
                    If RAND.NextDouble < mutrate Then Inversion_Mutation(child1)
                    If RAND.NextDouble < mutrate Then Inversion_Mutation(child2)
                Case MutationTypeEnum.RandomSlide
                    If RAND.NextDouble < mutrate Then RandomSlide_Mutation(child1)
                    If RAND.NextDouble < mutrate Then RandomSlide_Mutation(child2)
                Case MutationTypeEnum.RandomSwap
                    If RAND.NextDouble < mutrate Then RandomSwap_Mutation(child1)
                    If RAND.NextDouble < mutrate Then RandomSwap_Mutation(child2)
                Case MutationTypeEnum.SingleSwap
                    If RAND.NextDouble < mutrate Then SingleSwap_Mutation(child1)
                    If RAND.NextDouble < mutrate Then SingleSwap_Mutation(child2)
                Case MutationTypeEnum.Scramble
                    If RAND.NextDouble < mutrate Then Scramble_Mutation(child1)
                    If RAND.NextDouble < mutrate Then Scramble_Mutation(child2)
            End Select
            PopulationP(i).setTo(child1)
            PopulationP(i + 1).setTo(child2)
        Next
        ' Elitism: overwrites one child with the best chromosome of the generation just
        ' scored, so the best route found is never lost.
        PopulationP(0).setTo(BestChromoP) 'Keep the best chromosome from before...

    End Sub
    Public Sub SelectParents()
        'Place the parent pool chromosomes into ParentPoolP or ParentPoolB
        Select Case ChromoType
            Case ChromoTypeEnum.Permutation
                DoRouletteP()
            Case ChromoTypeEnum.BitString

        End Select
    End Sub
    Public Sub DoRouletteP()
        'Writes to the ParentPoolP Global
        Dim runningtotal As Double
        Dim i As Integer
        Dim MyNumber As Double
        Dim half As Integer
        Dim quarter As Integer

        runningtotal = 0
        ' Cumulative bias gives each member a slice of the wheel as wide as its bias, e.g.
        ' biases 10, 30, 60 give 10, 40, 100, so member 2 is drawn about 60% of the time.
        For i = 0 To PopCount - 1   'Set up the bias of the chromosomes post conversion
            runningtotal += PopulationP(i).Bias
            RouletteWheel(i) = runningtotal
        Next

        For i = 0 To PopCount - 1
            MyNumber = RAND.NextDouble * runningtotal
            Dim New_i As Integer
            Dim Old_i As Integer
            Old_i = 0
            New_i = PopCount / 2
            quarter = PopCount / 4
            ' A halving search from the middle narrows down to roughly the slot containing
            ' MyNumber; the loops below then step to the first slot whose running total reaches it.
            Do Until Math.Abs(Old_i - New_i) <= 1
                Old_i = New_i
                If RouletteWheel(New_i) < MyNumber Then
                    New_i += quarter
                Else
                    New_i -= quarter
                End If
                New_i = Math.Max(0, Math.Min(PopCount - 1, New_i))
                quarter = quarter / 2
            Loop
            Do While New_i > 0 AndAlso MyNumber <= RouletteWheel(New_i - 1)
                New_i -= 1
            Loop
            Do While MyNumber > RouletteWheel(New_i)
                New_i += 1
            Loop

            ' Copies rather than assigns, so one member drawn several times yields independent
            ' parents.
            ParentPoolP(i).setTo(PopulationP(New_i))

        Next
    End Sub
    Public Sub Process_Fitness_And_Bias()
        'Sets fitness and bias on PopulationP or PopulationB 
        Select Case ChromoType
            Case ChromoTypeEnum.Permutation
                Process_Fitness_And_BiasP()
            Case ChromoTypeEnum.BitString

        End Select
    End Sub
    Public Sub Process_Fitness_And_BiasP()
        'This function processes the fitnesses and/or biases of the population.
        'Main Variables:    MinMax - determines the min or max algorithm of the bias
        'Method:            (1) Determine all of the fitnesses of the chromos in the population
        '                   (2) Determine the max and min biases of the population
        '                   (3) Set the bias of each population member based on its fitness vs. min and max
        'Potential Future Solution Types: similar - genetic, tabu search, simulated annealing, ant colony, shotgun hill-climbing, vns

        'Defining the easy variables
        Dim RangeDiff As Double         'RangeDiff = Max - Min
        Dim MaxFit As Single            'Max and min values of the population's fitnesses (max & min)
        Dim MinFit As Single
        Dim MaxLoc As Integer           'Locations in population membery array of max and min
        Dim MinLoc As Integer
        Dim SumFit As Double            'Sum of all of the population members fitnesses
        Dim r As Integer                'RangeFitness = abs(Max - Min)
        Dim i As Integer                'Looping Variable
        Dim m As Double               'Temp holding variable for exponentiating the equation

        Select Case CurrentProblem
            Case ProblemEnum.TSP
                TSP_Calc_Fitnesses()

            Case Else : MsgBox("Fitness function unavailable for current problem")
        End Select

        'Find the max and min biases of the population's fitness
        MinFit = Single.PositiveInfinity
        MaxFit = Single.NegativeInfinity
        ' Strict comparisons keep the first index when several members tie for min or max.
        For i = 0 To PopCount - 1
            SumFit += PopulationP(i).Fitness            'Sums Fitnesses
            If PopulationP(i).Fitness < MinFit Then     'Checks for Min
                MinFit = PopulationP(i).Fitness
                MinLoc = i
            End If
            If PopulationP(i).Fitness > MaxFit Then     'Checks for Max
                MaxFit = PopulationP(i).Fitness
                MaxLoc = i
            End If
        Next
        RangeDiff = MaxFit - MinFit
        If RangeDiff = 0 Then RangeDiff = 1     'All fitnesses equal: every member gets the same bias

        'Set BestChromoP and biases of populationP members
        If MinMax = MinMaxEnum.Max Then
            BestChromoP.setTo(PopulationP(MaxLoc))
            For i = 0 To PopCount - 1
                ' Scales fitness linearly into 1 to 100, e.g. with a range of 200 to 400, a
                ' fitness of 300 gives 99 * 0.5 + 1 = 50.5.
                PopulationP(i).Bias = CSng((99 * ((PopulationP(i).Fitness - MinFit) / RangeDiff)) + 1)
            Next
        Else
            BestChromoP.setTo(PopulationP(MinLoc))
            For i = 0 To PopCount - 1
                ' Inverted scale for minimizing: the lowest fitness gets 100 and the highest
                ' gets 1.
                PopulationP(i).Bias = CSng((99 * (1 - ((PopulationP(i).Fitness - MinFit) / RangeDiff))) + 1)
            Next
        End If

        'Exponentiates the bias of each Chromo so that the bias is exponentially more in favor to chromos with higher fitnesses
        If BiasExponent <> 1 Then
            ' m keeps a bias of 100 at 100 whatever the exponent. With BiasExponent 2, m is
            ' 0.01, so 50.5 becomes 25.5 and 1 becomes 0.01.
            m = 100 / (100 ^ (BiasExponent))
            For i = 0 To PopCount - 1
                PopulationP(i).Bias = (PopulationP(i).Bias ^ BiasExponent) * m
            Next
        End If
    End Sub

    ''' <summary>
    ''' SplitValue is the cumulative weight up to and including this operator, compared against
    ''' a draw from 0 to 100.
    ''' </summary>
    Public Class CrossSplitterPair
        Public CrossType As CrossoverTypeEnum
        Public SplitValue As Double
    End Class
    Public Class MutSplitterPair
        Public MutationType As MutationTypeEnum
        Public SplitValue As Double
    End Class

    Public CrossoverSplitters() As CrossSplitterPair
    Public MutationSplitters() As MutSplitterPair

End Module
