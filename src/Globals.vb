Public Module Globals

    Public GlobalVersion As String = "1 Demo"
    Public copyright As String = " - © 2008 Example Software Inc."

    ''' <summary>
    ''' Number of cities loaded by TSP_Load_Data. It sizes the chromosome allele arrays and the
    ''' distance table.
    ''' </summary>
    Public AlleleCount As Integer
    Public PopCount As Integer
    ''' <summary>
    ''' Holds running bias totals, one per population member, so it needs at least PopCount
    ''' slots before DoRouletteP runs.
    ''' </summary>
    Public RouletteWheel() As Single
    Public RAND As Random

    Public Crossovers As Collection
    Public Mutations As Collection
    Public SelectedCrossovers As Collection
    Public SelectedMutations As Collection
    Public CurrentProblem As ProblemEnum
    Public MinMax As MinMaxEnum           'Minimize or maximize the chromosomes
    Public ChromoType As ChromoTypeEnum

    ''' <summary>
    ''' The engine indexes these arrays from 0 to PopCount - 1 and calls setTo on their entries,
    ''' so each slot needs an existing PChromo, not Nothing.
    ''' </summary>
    Public PopulationP() As PChromo       'Arrays that hold the population members for each generation, in the appropriate type.
    Public ParentPoolP() As PChromo
    Public NewPopulationP() As PChromo
    Public BestChromoP As PChromo

    Public PopulationB() As BitChromo
    Public ParentPoolB() As BitChromo
    Public NewPopulationB() As BitChromo
    Public BestChromoB As BitChromo

    Public MutationForm As MutationWeight           'Global trackbar reference for the crossovers form and mutations form
    Public CrossoverForm As CrossoverWeight

    Public F1 As Form1                              'Global access to the main form on all modules
    Public DF1 As DataForm
    Public genh As genhelp

    ''' <summary>
    ''' Must run before Engine.Run or TSP_Load_Data, which read controls through F1 and would
    ''' raise a NullReferenceException while it is Nothing.
    ''' </summary>
    Public Sub init(ByRef TheForm As Form1)
        F1 = TheForm

    End Sub
    Public Sub init(ByRef theform As DataForm)
        DF1 = theform
    End Sub
    Public Sub init(ByRef theform As genhelp)
        genh = theform
    End Sub

    'Classes and Enumerations that refer to specific problem types, crossover and mutation types, etc.
    Public Enum ProblemEnum
        TSP
        Knapsack
    End Enum
    Public Enum CrossoverTypeEnum
        Order_1 = 0
        Order_X = 1
        Edge_Recombination = 2
        PMX = 3
        None = 4
        Cycle = 5
    End Enum
    Public Enum MutationTypeEnum
        SingleSwap = 0
        RandomSwap = 1
        Insertion = 2
        RandomSlide = 3
        Inversion = 4
        Scramble = 5
    End Enum
    Public Enum MinMaxEnum
        Min = 0
        Max = 1
    End Enum
    Public Enum ChromoTypeEnum
        BitString = 0
        Permutation = 1
    End Enum

    ''' <summary>
    ''' Weight feeds the cumulative split values built in Engine.Run, where the weights of the
    ''' selected operators are expected to total 100.
    ''' </summary>
    Public Class CrossoverOperator          'Contains info for cross operators
        Public CrossoverType As CrossoverTypeEnum
        Public LongName As String
        Public ShortName As String
        Public MainCB As CheckBox
        Public SecondaryCB As CheckBox
        Public MyTrackBar As TrackBar
        Public MyLabel As Label
        Public MyLabel2 As Label
        Public MyTextBox As TextBox
        Public MyButton As Button
        Public Weight As Double
        Public MyCustomForm As Cross_Custom_Form

        Public Doubles() As Double                          'Array of double variables to be used in cross methods ex. PMX crossover
        Public Integers() As Integer                        'Array of integer variables to be used in cross methods...
    End Class
    Public Class MutationOperator           'Contains info for mutation operators
        Public MutationType As CrossoverTypeEnum
        Public LongName As String
        Public ShortName As String
        Public MainCB As CheckBox
        Public SecondaryCB As CheckBox
        Public MyTrackBar As TrackBar
        Public MyLabel As Label
        Public MyLabel2 As Label
        Public MyButton As Button
        Public MyTextBox As TextBox
        Public Weight As Double
        Public MyCustomForm As Mut_Custom_Form

        Public Doubles() As Double                          'Array of double variables to be used in mutation methods...
        Public Integers() As Integer                        'Array of  integer variables to be used in mutation methods...
    End Class

    'Classes for chromosomes and their components
    Public Class Chromo
        Implements IComparable
        Public AlleleCount As Integer
        Public Fitness As Single
        Public Bias As Single

        ''' <summary>
        ''' Orders by ascending Fitness, so a sorted array puts the lowest fitness first. Any
        ''' Chromo, permutation or bit string, can be compared.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim x As Chromo = DirectCast(obj, Chromo)

            If IsDBNull(obj) Then
                Return 1
            ElseIf Me.Fitness < x.Fitness Then
                Return -1
            ElseIf Me.Fitness > x.Fitness Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

    Public Class PChromo            'Permuation chromo
        Inherits Chromo
        Public Alleles() As Integer

        ''' <summary>
        ''' Fitness and Bias are copied along with the alleles, so the copy ranks and is
        ''' selected exactly like P. After the clone, later edits to either allele array leave
        ''' the other unchanged.
        ''' </summary>
        Public Sub setTo(ByRef P As PChromo)            'Clones P. Used instead of "=" operator because it copies by reference, not by value
            Alleles = DirectCast(P.Alleles.Clone(), Integer())

            AlleleCount = P.AlleleCount
            Fitness = P.Fitness
            Bias = P.Bias
        End Sub

    End Class

    Public Class BitChromo          'Bitstring chromo
        Inherits Chromo
        Public Alleles() As Boolean

        ''' <summary>
        ''' Same contract as PChromo.setTo. Boolean alleles are value types, so the cloned array
        ''' shares nothing with B.
        ''' </summary>
        Public Sub setTo(ByRef B As BitChromo)          'Clones B. Used instead of "=" operator because it copies by reference, not by value
            Alleles = DirectCast(B.Alleles.Clone(), Boolean())

            AlleleCount = B.AlleleCount
            Fitness = B.Fitness
            Bias = B.Bias
        End Sub

    End Class

    'Problem Specific Data - TSP
    Public Cities() As Rectangle
    ''' <summary>
    ''' Filled symmetrically with the diagonal left at zero, so CityDistance(i, j) equals
    ''' CityDistance(j, i) and a city's distance to itself is 0.
    ''' </summary>
    Public CityDistance(,) As Single        'Array that contains the distances between all cities. CityDistance(4,7) holds the distance between city 4 and city 7...

End Module
