'The routines and rules the jobs rest on, called as the engine calls them.
Public Class Rules

    Private Shared Function Tour(ByVal ParamArray Alleles() As Integer) As PChromo
        Dim p As New PChromo
        p.Alleles = Alleles
        p.AlleleCount = Alleles.Length
        Return p
    End Function

    Private Shared Function RandomTour() As PChromo
        Return Tour(Enumerable.Range(0, AlleleCount).OrderBy(Function(i) RAND.Next()).ToArray())
    End Function

    'A child as the engine makes it: one slot more than there are cities.
    Private Shared Function NewChild() As PChromo
        Return Tour(New Integer(AlleleCount) {})
    End Function

    Private Shared Sub AssertTour(ByVal Child As PChromo)
        Assert.Equal(Enumerable.Range(0, AlleleCount), Child.Alleles.Take(AlleleCount).OrderBy(Function(a) a))
    End Sub

    'Operators registered by the main window, their masters linked as Engine.Run links them.
    Private Shared Sub SetUpOperators()
        Jobs.StartMainWindow().Close()
        Crossover.SetMasters()
        Mutation.SetMasters()
        RAND = New Random(7)
        AlleleCount = 30
    End Sub

    <Fact>
    Public Sub EveryCrossoverRoutineTurnsTwoToursIntoTours()
        SetUpOperators()
        For n As Integer = 1 To 50
            Dim p1 As PChromo = RandomTour(), p2 As PChromo = RandomTour()
            Dim c1 As PChromo = NewChild(), c2 As PChromo = NewChild()
            Permutation_Cycle(c1, c2, p1, p2) : AssertTour(c1) : AssertTour(c2)
            Permutation_Order_1(c1, c2, p1, p2) : AssertTour(c1) : AssertTour(c2)
            Permutation_Order_X(c1, c2, p1, p2) : AssertTour(c1) : AssertTour(c2)
            Permutation_EdgeRecombination(c1, p1, p2) : AssertTour(c1)
            Permutation_PMX(c1, p1, p2) : AssertTour(c1)
            OrderSingleCrossover(c1, p1, p2) : AssertTour(c1)
            OrderMultipleCrossover(c1, p1, p2) : AssertTour(c1)
        Next
        For Each AlleleCount In {3, 8}                  'A piece of no allele or one once emptied the queue
            Dim c As PChromo = NewChild()
            OrderMultipleCrossover(c, RandomTour(), RandomTour()) : AssertTour(c)
        Next
    End Sub

    <Fact>
    Public Sub CycleCrossoverAlternatesTheCyclesBetweenTheParents()
        AlleleCount = 4
        Dim c1 As PChromo = NewChild(), c2 As PChromo = NewChild()
        Permutation_Cycle(c1, c2, Tour(0, 1, 2, 3), Tour(1, 0, 3, 2))
        Assert.Equal(New Integer() {0, 1, 3, 2}, c1.Alleles.Take(4))
        Assert.Equal(New Integer() {1, 0, 2, 3}, c2.Alleles.Take(4))
    End Sub

    <Fact>
    Public Sub EveryMutationRoutineKeepsATour()
        SetUpOperators()
        Dim Routines() As Action(Of PChromo) = {Sub(c) SingleSwap_Mutation(c), Sub(c) RandomSwap_Mutation(c), Sub(c) Insertion_Mutation(c),
                                                Sub(c) RandomSlide_Mutation(c), Sub(c) Inversion_Mutation(c), Sub(c) Scramble_Mutation(c)}
        For Each Routine As Action(Of PChromo) In Routines
            Dim c As PChromo = RandomTour()
            For n As Integer = 1 To 100
                Routine(c)
                AssertTour(c)
            Next
        Next
        AlleleCount = 10        'RandomSwap's second block of 2 beside one at 3 may start at 0, 1 and 5 to 8, the last one too
        Assert.Equal({0, 1, 5, 6, 7, 8}, Enumerable.Range(1, 200).Select(Function(n) CInt(RSS_GetY(2, 3))).Distinct().OrderBy(Function(s) s))
    End Sub

    'Four cities on a 3 by 4 rectangle: its sides are 3 and 4 and its diagonals 5.
    Private Shared Sub RectangleCities()
        AlleleCount = 4
        CityDistance = New Single(4, 4) {}
        Dim x() As Integer = {0, 3, 3, 0}, y() As Integer = {0, 0, 4, 4}
        For i As Integer = 0 To 3
            For j As Integer = 0 To 3
                CityDistance(i, j) = Math.Sqrt((x(i) - x(j)) ^ 2 + (y(i) - y(j)) ^ 2)
            Next
        Next
    End Sub

    <Fact>
    Public Sub FitnessIsTheClosedTourLengthAndBiasScalesItFrom100To1()
        RectangleCities()
        CurrentProblem = ProblemEnum.TSP
        PopCount = 3
        PopulationP = {Tour(0, 1, 2, 3, 2), Tour(0, 2, 1, 3, 3), Tour(0, 1, 3, 2, 0)}      'Lengths 14, 18 and 16; the last slot is a child's spare
        BestChromoP = New PChromo
        MinMax = MinMaxEnum.Min
        BiasExponent = 1
        Process_Fitness_And_BiasP()
        Assert.Equal(New Single() {14, 18, 16}, PopulationP.Select(Function(p) p.Fitness))
        Assert.Equal(New Single() {100, 1, 50.5}, PopulationP.Select(Function(p) p.Bias))
        Assert.Equal(14, BestChromoP.Fitness)

        MinMax = MinMaxEnum.Max
        BiasExponent = 2
        Process_Fitness_And_BiasP()
        Assert.Equal(18, BestChromoP.Fitness)
        Assert.Equal(New Single() {0.01, 100, 25.5025}, PopulationP.Select(Function(p) p.Bias))

        PopulationP = {Tour(0, 1, 2, 3), Tour(1, 2, 3, 0)}     'Equal lengths, as a converged population has, give equal biases
        PopCount = 2
        Process_Fitness_And_BiasP()
        Assert.Equal(New Single() {0.01, 0.01}, PopulationP.Select(Function(p) p.Bias))
    End Sub

    'Only the favoured member has a slice of the wheel; sizes 22 and 86 once stepped the search off the wheel.
    <Theory>
    <InlineData(4, 2)>
    <InlineData(22, 21)>
    <InlineData(86, 0)>
    Public Sub RouletteDrawsMembersInProportionToTheirBias(ByVal Size As Integer, ByVal Favoured As Integer)
        RAND = New Random(3)
        PopCount = Size
        RouletteWheel = New Single(PopCount) {}
        PopulationP = Enumerable.Range(0, Size).Select(Function(i) Tour(i)).ToArray()
        ParentPoolP = Enumerable.Range(0, Size).Select(Function(i) New PChromo).ToArray()
        PopulationP(Favoured).Bias = 100
        For n As Integer = 1 To 250
            DoRouletteP()
            Assert.All(ParentPoolP, Sub(Parent) Assert.Equal(Favoured, Parent.Alleles(0)))
        Next
    End Sub

    <Fact>
    Public Sub LoadingTheDataSetFillsTheCitiesAndASymmetricDistanceTable()
        Jobs.StartMainWindow()
        Dim Good As String = F1.DataSourceTB.Text
        IO.File.WriteAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DataSets", "TSP", "Header.txt"), "X Y" & vbLf & "1 2" & vbLf)
        F1.DataSourceTB.Text = Good.Replace("Cities30.txt", "Header.txt")
        Assert.Throws(Of InvalidCastException)(Sub() TSP_Load_Data())
        F1.DataSourceTB.Text = Good                     'A file that failed to load leaves none open for the next load
        TSP_Load_Data()
        Assert.Equal(30, AlleleCount)
        For i As Integer = 0 To AlleleCount - 1
            Assert.Equal(0, CityDistance(i, i))
            For j As Integer = 0 To AlleleCount - 1
                Assert.Equal(CityDistance(i, j), CityDistance(j, i))
                Assert.Equal(Math.Sqrt((Cities(i).X - Cities(j).X) ^ 2 + (Cities(i).Y - Cities(j).Y) ^ 2), CityDistance(i, j), 0.001)
            Next
        Next
        F1.PopCountTB.Text = "7"
        TSP_InitPopulation()
        Assert.Equal(7, PopulationP.Length)
        For Each p As PChromo In PopulationP
            AssertTour(p)
        Next
        F1.Close()
    End Sub

    <Fact>
    Public Sub StokenSplitsOnTheDelimiter()
        Dim t As New Stoken
        t.load("a,b,c", ",")
        Assert.Equal({3, "a", "b", "c"}, {t.GetTotal(), t.GetToken(1), t.GetToken(2), t.GetToken(3)})
        t.load("", ",")
        Assert.Equal(0, t.GetTotal())
        t.load(",x,,y,", ",")               'A leading delimiter adds no token, adjacent ones an empty one, a trailing one none
        Assert.Equal({3, "x", "", "y"}, {t.GetTotal(), t.GetToken(1), t.GetToken(2), t.GetToken(3)})
        t.load("12%", "%")
        Assert.Equal({1, "12"}, {t.GetTotal(), t.GetToken(1)})
        t.load("a b ::c d", "::")
        t.ShaveTokens()
        Assert.Equal({2, "ab", "cd"}, {t.GetTotal(), t.GetToken(1), t.GetToken(2)})
    End Sub

End Class
