' Implements crossover operators for permutation chromosomes: each routine reads the Alleles
' arrays of parent PChromo objects and writes a rearranged permutation into one or two children,
' using Globals.AlleleCount as the length and Globals.RAND for every random choice. The cycle,
' order and edge-recombination routines work on their arguments alone. Permutation_PMX takes its
' segment-length bounds from the operator cached by SetMasters, so SetMasters has to run before
' PMX is called. A checker compares allele sums of a parent and a child. The last two routines
' spread weight evenly over the selected operators and refresh the controls that show those
' weights as percentages.
Option Strict Off
Option Explicit On
Public Module Crossover

    ''' <summary>
    ''' Entry cached from Crossovers under the key "PMX"; its Doubles(0) and Doubles(1) are
    ''' fractions of AlleleCount that bound the PMX segment length.
    ''' </summary>
    Private PMX_Master As Globals.CrossoverOperator
    ''' <summary>
    ''' One pending PMX placement: index is a child position inside the copied segment, and value is
    ''' the parent-2 allele from that position that still has to be placed somewhere.
    ''' </summary>
    Public Class Index_Value_Pair
        Public index As Integer
        Public value As Integer
    End Class
    ''' <summary>
    ''' Used by cycle crossover, one per parent-2 position: index2 is the position, value2 the
    ''' parent-2 allele there and value1 the parent-1 allele at that same position; index1 and
    ''' value1's own position are not recorded separately.
    ''' </summary>
    Public Class Double_Index_Value_Pair
        Public index1 As Object
        Public index2 As Object
        Public value1 As Object
        Public value2 As Object
    End Class
    ''' <summary>
    ''' Must run after Crossovers holds a "PMX" entry and before Permutation_PMX is called,
    ''' otherwise PMX_Master is Nothing when its Doubles are read.
    ''' </summary>
    Public Sub SetMasters()
        PMX_Master = Crossovers.Item("PMX")
    End Sub
    '##ModelId=3DC1036E005A
    Public Sub Permutation_Cycle(ByRef Child1 As Globals.PChromo, ByRef Child2 As Globals.PChromo, ByRef Parent1 As Globals.PChromo, ByRef Parent2 As Globals.PChromo)
        ' Cycle crossover: positions are split into cycles, and each cycle is copied whole from
        ' one parent, so every child stays a permutation and keeps each allele at a position one
        ' of the parents used.
        Dim cycle As Collection
        ' Declared with upper bound AlleleCount, so it has one spare element; only indexes 0 to
        ' AlleleCount-1 are used.
        Dim done(Globals.AlleleCount) As Boolean
        Dim lookuptable As Hashtable
        Dim b As Double_Index_Value_Pair
        Dim i As Integer
        For i = 0 To Globals.AlleleCount - 1
            done(i) = False
        Next

        ' Keyed by allele value, so finding where a value sits in parent 2 is one lookup;
        ' Hashtable.Add throws on a repeated key, so parent 2 must hold no duplicates.
        lookuptable = New Hashtable
        b = New Double_Index_Value_Pair
        Dim j As Integer
        For j = 0 To Globals.AlleleCount - 1
            b = New Double_Index_Value_Pair
            b.value2 = Parent2.Alleles(j)
            b.index2 = j
            b.value1 = Parent1.Alleles(j)
            lookuptable.Add(Parent2.Alleles(j), b)
        Next
        Dim start As Integer
        Dim allelecycles As Collection
        allelecycles = New Collection
        ' Tracing a cycle: take parent 1's value at the current position, find the position of
        ' that value in parent 2 and move there, until the start is reached again. With P1 = 0 1 2
        ' 3 and P2 = 1 0 3 2, start 0 gives positions 1 then 0 (cycle {1,0}), and start 2 gives
        ' positions 3 then 2. Both parents must hold the same values, or the lookup finds nothing.
        For j = 0 To Globals.AlleleCount - 1
            cycle = New Collection
            If Not done(j) Then
                start = j
                b = lookuptable(Parent1.Alleles(start))
                cycle.Add(b)
                ' Marking each visited position keeps the outer loop from starting a cycle twice.
                done(b.index2) = True
                While b.index2 <> start
                    b = lookuptable(Parent1.Alleles(b.index2))
                    cycle.Add(b)
                    done(b.index2) = True
                End While
                allelecycles.Add(cycle)
            End If
        Next

        ' count1 numbers the cycles: even cycles give Child1 parent 1's values and Child2 parent
        ' 2's, odd cycles swap them. Continuing the example, cycle 0 gives Child1 = 0 1 _ _ and
        ' cycle 1 fills it from parent 2 to get 0 1 3 2, while Child2 becomes 1 0 2 3.
        Dim count1 As Integer = 0
        For Each cycle In allelecycles
            For Each b In cycle
                If count1 Mod 2 = 0 Then
                    Child1.Alleles(b.index2) = b.value1
                    Child2.Alleles(b.index2) = b.value2
                Else
                    Child1.Alleles(b.index2) = b.value2
                    Child2.Alleles(b.index2) = b.value1
                End If
            Next
            count1 = count1 + 1
        Next
    End Sub

    '##ModelId=3DC103710100
    Public Sub Permutation_Order_X(ByRef Child1 As Globals.PChromo, ByRef Child2 As Globals.PChromo, ByRef Parent1 As Globals.PChromo, ByRef Parent2 As Globals.PChromo)
        ' Random.Next excludes its upper bound, so for AlleleCount of 3 or more midpoint lies in 1
        ' to AlleleCount-2 and each child keeps a prefix of at least one allele from its own
        ' parent.
        Dim midpoint As Integer = Globals.RAND.Next(1, Globals.AlleleCount - 1)
        Dim holster As Integer
        Dim usedalleles1 As Hashtable
        Dim usedalleles2 As Hashtable

        usedalleles1 = New Hashtable
        usedalleles2 = New Hashtable
        Dim j As Integer
        ' Each child copies positions 0 to midpoint-1 from its own parent; the hash tables record
        ' those values so the tail does not repeat them.
        For j = 0 To midpoint - 1
            Child1.Alleles(j) = Parent1.Alleles(j)
            usedalleles1.Add(Parent1.Alleles(j), Nothing)
            Child2.Alleles(j) = Parent2.Alleles(j)
            usedalleles2.Add(Parent2.Alleles(j), Nothing)
        Next

        holster = midpoint

        ' Child1's tail is filled by scanning parent 2 left to right and appending each value not
        ' yet used, keeping parent 2's relative order. With P1 = 0 1 2 3 4, P2 = 4 3 2 1 0 and
        ' midpoint 2, Child1 = 0 1 4 3 2 and Child2 = 4 3 0 1 2.
        For j = 0 To Globals.AlleleCount - 1
            If Not usedalleles1.Contains(Parent2.Alleles(j)) Then
                Child1.Alleles(holster) = Parent2.Alleles(j)
                usedalleles1.Add(Parent2.Alleles(j), Nothing)
                holster = holster + 1
            End If
        Next

        ' Reset the write position so Child2's tail also starts right after its prefix.
        holster = midpoint

        For j = 0 To Globals.AlleleCount - 1
            If Not usedalleles2.Contains(Parent1.Alleles(j)) Then
                Child2.Alleles(holster) = Parent1.Alleles(j)
                usedalleles2.Add(Parent1.Alleles(j), Nothing)
                holster = holster + 1
            End If
        Next

    End Sub

    '##ModelId=3DC1037102AE
    Public Sub Permutation_Order_1(ByRef Child1 As Globals.PChromo, ByRef Child2 As Globals.PChromo, ByRef Parent1 As Globals.PChromo, ByRef Parent2 As Globals.PChromo)
        ' Order crossover with a middle segment: each child keeps its own parent's alleles from
        ' swap1 to swap2 inclusive, then fills the other slots with the other parent's values in
        ' that parent's order, both reading and writing from just after swap2 and wrapping to the
        ' start.
        Dim usedalleles1 As Hashtable
        Dim usedalleles2 As Hashtable
        Dim holster As Integer
        usedalleles1 = New Hashtable
        usedalleles2 = New Hashtable
        Dim swap1 As Integer

        Dim swap2 As Integer
        ' The Do loop redraws until the second cut differs from the first, so the kept segment
        ' spans at least two positions.
        swap1 = Globals.RAND.Next(0, Globals.AlleleCount)

        Do
            swap2 = Globals.RAND.Next(0, Globals.AlleleCount)
        Loop Until swap2 <> swap1

        ' Put the cuts in ascending order so the segment loops run forward.
        If swap1 > swap2 Then
            holster = swap1
            swap1 = swap2
            swap2 = holster
        End If
        Dim i As Integer
        For i = swap1 To swap2
            Child1.Alleles(i) = Parent1.Alleles(i)
            usedalleles1.Add(Parent1.Alleles(i), Nothing)
            Child2.Alleles(i) = Parent2.Alleles(i)
            usedalleles2.Add(Parent2.Alleles(i), Nothing)
        Next

        ' counter is the write position; it starts after the segment and wraps to 0 at the end of
        ' the array. The number of free slots equals the number of values the reads below accept,
        ' so the writes end exactly at swap1 and never touch the segment.
        Dim counter As Integer = swap2 + 1
        If counter = Globals.AlleleCount Then
            counter = 0
        End If
        ' Read the other parent from swap2+1 to the end, then from 0 to swap2, skipping values
        ' already in the segment. With N = 6, cuts 1 and 3, P1 = 0 1 2 3 4 5 and P2 = 5 4 3 2 1 0,
        ' Child1 keeps 1 2 3 and ends as 4 1 2 3 0 5.
        For i = swap2 + 1 To Globals.AlleleCount - 1
            If Not usedalleles1.Contains(Parent2.Alleles(i)) Then
                Child1.Alleles(counter) = Parent2.Alleles(i)
                usedalleles1.Add(Parent2.Alleles(i), Nothing)
                counter = counter + 1
                If counter = Globals.AlleleCount Then
                    counter = 0
                End If
            End If
        Next
        For i = 0 To swap2
            If Not usedalleles1.Contains(Parent2.Alleles(i)) Then
                Child1.Alleles(counter) = Parent2.Alleles(i)
                usedalleles1.Add(Parent2.Alleles(i), Nothing)
                counter = counter + 1
                If counter = Globals.AlleleCount Then
                    counter = 0
                End If
            End If
        Next

        ' Same fill for Child2, with the roles of the parents swapped and counter reset to just
        ' after the segment.
        counter = swap2 + 1
        If counter = Globals.AlleleCount Then
            counter = 0
        End If
        For i = swap2 + 1 To Globals.AlleleCount - 1
            If Not usedalleles2.Contains(Parent1.Alleles(i)) Then
                Child2.Alleles(counter) = Parent1.Alleles(i)
                usedalleles2.Add(Parent1.Alleles(i), Nothing)
                counter = counter + 1
                If counter = Globals.AlleleCount Then
                    counter = 0
                End If
            End If
        Next

        For i = 0 To swap2
            If Not usedalleles2.Contains(Parent1.Alleles(i)) Then
                Child2.Alleles(counter) = Parent1.Alleles(i)
                usedalleles2.Add(Parent1.Alleles(i), Nothing)
                counter = counter + 1
                If counter = Globals.AlleleCount Then
                    counter = 0
                End If
            End If
        Next
    End Sub

    '##ModelId=3DC1037103B9
    Public Sub Permutation_EdgeRecombination(ByRef Child1 As Globals.PChromo, ByRef parent1 As Globals.PChromo, ByRef parent2 As Globals.PChromo)
        ' Edge recombination producing one child: builds, for every allele value, the set of its
        ' neighbours in either parent, then walks from parent 1's first value, each time moving to
        ' the neighbour with the fewest remaining neighbours. finalhash is indexed by allele
        ' value, so values must be integers from 0 to AlleleCount-1.
        Dim count As Integer
        Dim currentindex As Integer
        ' finalhash(v) holds the neighbours of value v, stored as keys so shared edges are counted
        ' once.
        Dim finalhash(Globals.AlleleCount) As Hashtable
        Dim i As Integer
        For i = 0 To Globals.AlleleCount - 1
            finalhash(i) = New Hashtable
        Next

        'Construct graph.
        finalhash(parent1.Alleles(0)).Add(parent1.Alleles(1), Nothing)
        ' The first and last positions are treated as neighbours, so the chromosome is handled as
        ' a ring and each value gets two neighbours from each parent. Parent 2's additions below
        ' are guarded so an edge both parents share is not added twice.
        finalhash(parent1.Alleles(0)).Add(parent1.Alleles(Globals.AlleleCount - 1), Nothing)
        finalhash(parent1.Alleles(Globals.AlleleCount - 1)).Add(parent1.Alleles(0), Nothing)
        finalhash(parent1.Alleles(Globals.AlleleCount - 1)).Add(parent1.Alleles(Globals.AlleleCount - 2), Nothing)

        If Not finalhash(parent2.Alleles(0)).Contains(parent2.Alleles(1)) Then
            finalhash(parent2.Alleles(0)).Add(parent2.Alleles(1), Nothing)
        End If
        If Not finalhash(parent2.Alleles(0)).Contains(parent2.Alleles(Globals.AlleleCount - 1)) Then
            finalhash(parent2.Alleles(0)).Add(parent2.Alleles(Globals.AlleleCount - 1), Nothing)
        End If
        If Not finalhash(parent2.Alleles(Globals.AlleleCount - 1)).Contains(parent2.Alleles(0)) Then
            finalhash(parent2.Alleles(Globals.AlleleCount - 1)).Add(parent2.Alleles(0), Nothing)
        End If
        If Not finalhash(parent2.Alleles(Globals.AlleleCount - 1)).Contains(parent2.Alleles(Globals.AlleleCount - 2)) Then
            finalhash(parent2.Alleles(Globals.AlleleCount - 1)).Add(parent2.Alleles(Globals.AlleleCount - 2), Nothing)
        End If

        Dim j As Integer
        ' Interior positions add their left and right neighbours from both parents.
        For j = 1 To Globals.AlleleCount - 2
            If Not finalhash(parent1.Alleles(j)).Contains(parent1.Alleles(j - 1)) Then
                finalhash(parent1.Alleles(j)).Add(parent1.Alleles(j - 1), Nothing)
            End If
            If Not finalhash(parent1.Alleles(j)).Contains(parent1.Alleles(j + 1)) Then
                finalhash(parent1.Alleles(j)).Add(parent1.Alleles(j + 1), Nothing)
            End If
            If Not finalhash(parent2.Alleles(j)).Contains(parent2.Alleles(j - 1)) Then
                finalhash(parent2.Alleles(j)).Add(parent2.Alleles(j - 1), Nothing)
            End If
            If Not finalhash(parent2.Alleles(j)).Contains(parent2.Alleles(j + 1)) Then
                finalhash(parent2.Alleles(j)).Add(parent2.Alleles(j + 1), Nothing)
            End If
        Next

        Dim collectionselection As Collection
        Dim currentminvalue As Integer
        Dim stringValue As String
        Dim bcount As Integer
        Dim rando As Integer
        Dim cannotremove As Boolean
        Dim k As Integer
        Dim de As DictionaryEntry
        Dim unusedalleles As Collection
        Dim randomselection As Integer

        ' Each unplaced value is keyed by its string form, so a value can later be removed by key,
        ' or by 1-based position when chosen at random.
        unusedalleles = New Collection
        For k = 0 To Globals.AlleleCount - 1
            unusedalleles.Add(parent1.Alleles(k), CStr(parent1.Alleles(k)), Nothing, Nothing)
        Next

        count = 0
        ' The walk always starts from parent 1's first allele.
        currentindex = parent1.Alleles(0)

        stringValue = CType(currentindex, String)
        unusedalleles.Remove(stringValue)
        Do
            Child1.Alleles(count) = currentindex

            count = count + 1
            ' Challenge end of Ec.
            If count = Globals.AlleleCount Then
                Exit Do
            End If
            ' Remove the placed value from every neighbour set, so the counts below only include
            ' values still unplaced.
            For k = 0 To Globals.AlleleCount - 1
                finalhash(k).Remove(currentindex)
            Next

            ' Get minimum size and number.
            collectionselection = New Collection

            currentminvalue = 9999 ' more than max number of alleles.
            ' Find the smallest neighbour-set size among the current value's remaining neighbours.
            ' If current is 3 with neighbours 1 and 5 whose sets have 2 and 1 entries, the minimum
            ' is 1 and 5 is chosen.
            For Each de In finalhash(currentindex)
                If finalhash(CType(de.Key, Integer)).Count < currentminvalue Then
                    currentminvalue = finalhash(CType(de.Key, Integer)).Count
                End If
            Next

            bcount = 0 ' Count.

            ' bcount is how many neighbours tie at that minimum.
            For Each de In finalhash(currentindex)
                If finalhash(CType(de.Key, Integer)).Count = currentminvalue Then
                    bcount = bcount + 1
                End If
            Next

            cannotremove = False

            ' bcount is 0 only when the current value has no unplaced neighbours left; the walk
            ' then jumps to a random unplaced value. Random.Next(0, Count) gives 0 to Count-1, so
            ' 1 is added for the 1-based Collection.
            If bcount = 0 Then
                cannotremove = True
                randomselection = Globals.RAND.Next(0, unusedalleles.Count)
                currentindex = CType(unusedalleles.Item(randomselection + 1), Integer)
                unusedalleles.Remove(randomselection + 1)
            Else
                ' Pick one of the tied neighbours uniformly: count down rando over the tied
                ' entries and take the one where it reaches 0.
                rando = Globals.RAND.Next(0, bcount)
                For Each de In finalhash(currentindex)
                    If finalhash(CType(de.Key, Integer)).Count = currentminvalue Then
                        If rando = 0 Then
                            currentindex = CType(de.Key, Integer)
                            stringValue = CType(de.Key, String)
                            unusedalleles.Remove(stringValue)
                            Exit For
                        Else
                            rando = rando - 1
                        End If
                    End If
                Next
            End If
        Loop

        Dim currentvalue As Integer
        Dim currentcheck As Hashtable
        Dim errorvar As Integer
        currentcheck = New Hashtable
        For k = 0 To Globals.AlleleCount - 1
            currentvalue = Child1.Alleles(k)
            If currentcheck.Contains(currentvalue) Then
                errorvar = 45
            Else
                currentcheck.Add(currentvalue, Nothing)
            End If
        Next

    End Sub

    '##ModelId=3DC10370035E
    Public Sub Permutation_PMX(ByRef Child1 As Globals.PChromo, ByRef parent1 As Globals.PChromo, ByRef parent2 As Globals.PChromo)
        ' Partially mapped crossover producing one child: copy a random segment of parent 1, place
        ' parent 2's displaced segment values by following the value mapping between the parents,
        ' then fill the rest from parent 2 at the same positions. The Static tables and collection
        ' are recreated on each call, so nothing carries over between calls.
        Dim midpoint1 As Integer
        Static midpoint As Integer
        Static iv As New Index_Value_Pair
        Static child1used As Hashtable
        Static parent1unused As Hashtable
        Static replacementcollection As Collection
        child1used = New Hashtable
        parent1unused = New Hashtable
        replacementcollection = New Collection

        Dim length As Integer
        Dim rand1 As Integer
        Dim rand2 As Integer
        ' The length is drawn from the PMX bounds scaled by AlleleCount. With AlleleCount 20 and
        ' Doubles 0.2 and 0.5, this is Random.Next(4, 10), giving 4 to 9.
        length = Globals.RAND.Next(PMX_Master.Doubles(0) * Globals.AlleleCount, PMX_Master.Doubles(1) * Globals.AlleleCount)

        ' A segment has at least two positions.
        If length < 2 Then
            length = 2
        End If

        ' rand1 runs from 0 to AlleleCount-length-1, so the segment from rand1 to rand2 always
        ' fits in the array.
        rand1 = Globals.RAND.Next(0, Globals.AlleleCount - length)
        rand2 = rand1 + length - 1

        ' A length equal to AlleleCount would cover every position and leave nothing for parent 2;
        ' the segment is then shortened by two.
        If rand2 - rand1 = Globals.AlleleCount - 1 Then
            rand2 = rand2 - 2
        End If
        Dim j As Integer
        ' -99999 marks a child slot not yet filled; the loops below test for it.
        For j = 0 To Globals.AlleleCount - 1
            parent1unused.Add(parent1.Alleles(j), Nothing)
            Child1.Alleles(j) = -99999
        Next

        ' Copy parent 1's segment. The message boxes appear only if a slot is already filled or a
        ' value is repeated, which a permutation parent does not cause.
        For midpoint1 = rand1 To rand2
            If Child1.Alleles(midpoint1) <> -99999 Then
                MsgBox("Help Me2")
            End If
            If child1used.Contains(parent1.Alleles(midpoint1)) Then
                MsgBox("help me 8")
            End If
            Child1.Alleles(midpoint1) = parent1.Alleles(midpoint1)
            child1used.Add(parent1.Alleles(midpoint1), Nothing)
            parent1unused.Remove(parent1.Alleles(midpoint1))
        Next

        ' Parent 2's segment values not already in the child must go elsewhere; each is queued
        ' with its position.
        For midpoint1 = rand1 To rand2
            If Not child1used.Contains(parent2.Alleles(midpoint1)) Then
                iv = New Index_Value_Pair
                iv.index = midpoint1
                iv.value = parent2.Alleles(midpoint1)
                replacementcollection.Add(iv, Nothing, Nothing, Nothing)
            End If
        Next



        ' For each queued value: look at the parent-1 value now at its position, find where that
        ' value sits in parent 2, and repeat while that position is filled. With P1 = 1 2 3 4 5,
        ' P2 = 3 5 1 2 4 and segment 1 to 2, the child starts as _ 2 3 _ _; 5 follows 2 to
        ' position 3 and 1 follows 3 to position 0.
        For Each iv In replacementcollection
            For j = 0 To Globals.AlleleCount - 1
                If parent2.Alleles(j) = Child1.Alleles(iv.index) Then
                    midpoint = j
                    Exit For
                End If
            Next
            Do While Child1.Alleles(midpoint) <> -99999
                For j = 0 To Globals.AlleleCount - 1
                    If parent2.Alleles(j) = Child1.Alleles(midpoint) Then
                        midpoint = j
                        Exit For
                    End If
                Next
            Loop
            If Child1.Alleles(midpoint) <> -99999 Then
                MsgBox("Help Me4")
            End If
            If child1used.Contains(iv.value) Then
                MsgBox("help me 6")
            End If
            Child1.Alleles(midpoint) = iv.value
            child1used.Add(iv.value, Nothing)
        Next

        ' Every slot still empty takes parent 2's value at the same position; in the example, 4
        ' goes to position 4, giving 1 2 3 5 4.
        For midpoint1 = 0 To Globals.AlleleCount - 1
            If Not child1used.Contains(parent2.Alleles(midpoint1)) Then
                If Child1.Alleles(midpoint1) <> -99999 Then
                    MsgBox("Help Me5")
                End If
                Child1.Alleles(midpoint1) = parent2.Alleles(midpoint1)
                child1used.Add(parent2.Alleles(midpoint1), Nothing)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Keeps a random set of parent 1's values at their parent-1 positions, then fills every other
    ''' position with parent 2's remaining values in parent 2's order. The queue2 phase only changes
    ''' which values are in hashtable, and whatever hashtable holds when it ends is what the child
    ''' keeps.
    ''' </summary>
    Public Sub OrderMultipleCrossover(ByRef Child As Globals.PChromo, ByRef Parent1 As Globals.PChromo, ByRef Parent2 As Globals.PChromo)
        Dim peicesize As Integer
        Dim randominteger As Integer
        Dim ordermultipletest As Integer = AlleleCount - 1
        Dim i As Integer
        Dim foundEmpty As Boolean

        Dim maxSwap As Integer
        Dim totalshift As Integer
        Dim queue As Queue
        Dim queue2 As Queue
        Dim hashtable As Hashtable
        Dim orderarray() As Integer
        Dim keptallele As Crossover.OrderMultipleCollection1

        keptallele = New OrderMultipleCollection1
        ' About a fifth of AlleleCount-1 values are kept; with AlleleCount 21 that is 4 values,
        ' and maxSwap is 10.
        peicesize = 0.2 * ordermultipletest
        ReDim orderarray(peicesize - 1)
        foundEmpty = False
        maxSwap = peicesize * 2.5
        hashtable = New Hashtable
        queue = New Queue
        queue2 = New Queue

        ' Draw positions until the value found there is not yet kept, so exactly peicesize
        ' distinct parent-1 values enter hashtable.
        For i = 0 To peicesize - 1
            orderarray(i) = RAND.Next(0, ordermultipletest + 1)
            If hashtable.ContainsKey(Parent1.Alleles(orderarray(i))) Then
                foundEmpty = False
                Do While foundEmpty = False
                    orderarray(i) = RAND.Next(0, ordermultipletest + 1)
                    If Not hashtable.ContainsKey(Parent1.Alleles(orderarray(i))) Then
                        randominteger = RAND.Next(1, maxSwap)
                        hashtable.Add(Parent1.Alleles(orderarray(i)), Nothing)
                        keptallele = New OrderMultipleCollection1
                        keptallele.value = Parent1.Alleles(orderarray(i))
                        keptallele.swapsize = randominteger
                        queue2.Enqueue(keptallele)
                        foundEmpty = True
                    End If
                Loop
            Else
                randominteger = RAND.Next(1, maxSwap)
                hashtable.Add(Parent1.Alleles(orderarray(i)), Nothing)
                keptallele = New OrderMultipleCollection1
                keptallele.value = Parent1.Alleles(orderarray(i))
                keptallele.swapsize = randominteger
                queue2.Enqueue(keptallele)
            End If
        Next


        foundEmpty = False
        Do While foundEmpty = False And queue2.Count > 0
            keptallele = queue2.Dequeue()
            If keptallele.complete = False Then
                For i = 1 To maxSwap
                    If ((keptallele.x - totalshift) <= ordermultipletest) Then
                        If Not hashtable.Contains(keptallele.x + i) And keptallele.rightmoves = True Then
                            If hashtable.ContainsKey(Parent1.Alleles(keptallele.x + i)) Then
                                keptallele.rightmoves = False
                            Else
                                hashtable.Add(Parent1.Alleles(keptallele.x + i), Nothing)
                            End If
                        End If
                    ElseIf ((keptallele.x - totalshift) < 0) Then
                        keptallele.rightmoves = False
                        keptallele.leftmoves = False
                        keptallele.complete = True
                    Else
                        If hashtable.ContainsKey(Parent1.Alleles(keptallele.x - totalshift)) And keptallele.leftmoves = True Then
                            keptallele.rightmoves = False
                            If hashtable.ContainsKey(Parent1.Alleles(keptallele.x - totalshift)) Then
                                keptallele.leftmoves = False
                                keptallele.complete = True
                            Else
                                hashtable.Add(Parent1.Alleles(keptallele.x - totalshift), Nothing)
                                totalshift = totalshift + 1
                            End If
                        End If
                    End If
                Next
                If keptallele.swapsize = i Then
                    keptallele.complete = True
                    keptallele.leftmoves = False
                    keptallele.rightmoves = False
                End If
            End If
            If queue2.Count = 1 Then
                foundEmpty = True
            End If
        Loop

        ' Kept values stay at their parent-1 positions, other slots are marked -1, and parent 2's
        ' values that are not kept are queued in order. With P1 = 0 1 2 3 4, P2 = 4 3 2 1 0 and
        ' kept {1,3}, the child is _ 1 _ 3 _ and the queue holds 4 2 0.
        For i = 0 To ordermultipletest
            If hashtable.Contains(Parent1.Alleles(i)) Then
                Child.Alleles(i) = Parent1.Alleles(i)
            Else
                Child.Alleles(i) = -1
            End If
            If Not hashtable.ContainsKey(Parent2.Alleles(i)) Then
                queue.Enqueue(Parent2.Alleles(i))
            End If
        Next

        ' Fill each -1 slot from the queue, giving 4 1 2 3 0 in the example. When both parents
        ' hold the same values, the queue length equals the number of -1 slots.
        For i = 0 To ordermultipletest
            If Child.Alleles(i) = -1 Then
                Child.Alleles(i) = queue.Dequeue()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Per-value record for the queue2 phase of OrderMultipleCrossover: value and swapsize are set
    ''' when a value is chosen, and the three flags start False.
    ''' </summary>
    Public Class OrderMultipleCollection1
        Public swapsize As Integer
        Public value As Integer
        Public x As Integer
        Public rightmoves As Boolean = False
        Public leftmoves As Boolean = False
        Public complete As Boolean = False
    End Class
    ''' <summary>
    ''' Builds tab-separated rows of the swath values, both parents and the child for positions 0 to
    ''' citytotal inclusive, and shows them only when parent 1's allele sum differs from the
    ''' child's. Equal sums do not prove the child holds the same values, but a difference shows
    ''' that it does not.
    ''' </summary>
    Public Sub OrderMultipleAndSingleChecker(ByRef Child As Globals.PChromo, ByRef Parent1 As Globals.PChromo, ByRef Parent2 As Globals.PChromo, ByRef citytotal As Integer, ByRef swathhashtable1 As Hashtable)
        Dim counter As Integer
        Dim parent1string As String
        Dim parent2string As String
        Dim childstring As String
        Dim swathstring As String
        Dim sum1 As Integer


        parent1string = ""
        parent2string = ""
        childstring = ""
        swathstring = ""
        counter = 0


        sum1 = 0

        Dim sum2 As Integer
        sum2 = 0
        For counter = 0 To citytotal
            parent1string = parent1string & CStr(Parent1.Alleles(counter)) & vbTab
            parent2string = parent2string & CStr(Parent2.Alleles(counter)) & vbTab
            childstring = childstring & CStr(Child.Alleles(counter)) & vbTab
            If swathhashtable1.ContainsKey(Parent1.Alleles(counter)) Then
                swathstring = swathstring & CStr(Parent1.Alleles(counter)) & vbTab
            Else : swathstring = swathstring & vbTab
            End If
            sum1 = sum1 + Parent1.Alleles(counter)
            sum2 = sum2 + Child.Alleles(counter)
        Next

        If sum1 <> sum2 Then
            MsgBox(String.Concat("Xs: ", swathstring, vbCr, _
                                     "P1: ", parent1string, vbCr, _
                                     "P2: ", parent2string, vbCr, _
                                     "C: ", childstring, vbCr, _
                                     "Sum1: ", CStr(sum1), vbCr, _
                                     "Sum2: ", CStr(sum2)))
        End If
    End Sub

    '##ModelId=3DC10371035E
    Public Sub OrderSingleCrossover(ByRef Child As Globals.PChromo, ByRef Parent1 As Globals.PChromo, ByRef Parent2 As Globals.PChromo)
        ' Same keep-and-fill scheme as OrderMultipleCrossover without the swap phase. The kept
        ' count is drawn between 30% and 70% of AlleleCount-1; with AlleleCount 11 that is
        ' Random.Next(3, 7), giving 3 to 6 values.
        Dim peicesize As Integer
        ' Random integers.
        Dim randominteger As Integer
        ' Order number of alleles.
        Dim ordermultipletest As Integer = AlleleCount - 1
        Dim i As Integer
        Dim foundEmpty As Boolean
        Dim maxSwap As Integer
        Dim check As Integer
        Dim queue As Queue
        Dim hashtable As Hashtable
        Dim orderarray() As Integer
        Dim onlysingle As Crossover.OrderMultipleCollection1
        onlysingle = New OrderMultipleCollection1

        'Find the peice size.
        peicesize = RAND.Next(0.3 * ordermultipletest, 0.7 * ordermultipletest)
        ReDim orderarray(peicesize - 1)
        foundEmpty = False
        check = 0
        maxSwap = peicesize * 2.5
        hashtable = New Hashtable
        queue = New Queue

        ' Repeatedly work on subset of alleles, for as many samples as peice size (start @ 0).
        For i = 0 To peicesize - 1

            ' Positions are redrawn until they give a value not yet kept, so hashtable ends with
            ' peicesize distinct parent-1 values.
            orderarray(i) = RAND.Next(0, ordermultipletest + 1)
            If hashtable.ContainsKey(Parent1.Alleles(orderarray(i))) Then
                ' If the value was the same try again.
                foundEmpty = False
                Do While foundEmpty = False
                    orderarray(i) = RAND.Next(0, ordermultipletest + 1)
                    If Not hashtable.ContainsKey(Parent1.Alleles(orderarray(i))) Then
                        ' Calculate random single swap size.
                        randominteger = RAND.Next(1, maxSwap)
                        hashtable.Add(Parent1.Alleles(orderarray(i)), Nothing)
                        foundEmpty = True
                    End If
                Loop
            Else
                ' Calculate random single swap size.
                randominteger = RAND.Next(1, maxSwap)
                hashtable.Add(Parent1.Alleles(orderarray(i)), Nothing)
            End If
        Next

        ' Kept values stay at their parent-1 positions; the others are marked -1 and filled below
        ' from parent 2's unkept values in parent 2's order.
        For i = 0 To ordermultipletest
            If hashtable.Contains(Parent1.Alleles(i)) Then
                Child.Alleles(i) = Parent1.Alleles(i)
            Else
                Child.Alleles(i) = -1
            End If
            If Not hashtable.ContainsKey(Parent2.Alleles(i)) Then
                queue.Enqueue(Parent2.Alleles(i))
            End If
        Next

        For i = 0 To ordermultipletest
            If Child.Alleles(i) = -1 Then
                Child.Alleles(i) = queue.Dequeue()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Gives every selected operator an equal share of 100; with three operators each weight is
    ''' 33.33... and the track bar is set to about 3333, since it holds hundredths of a percent.
    ''' With no selected operators the loop body does not run.
    ''' </summary>
    Public Sub AutoAdjustCrossoverWeights()
        Static co As CrossoverOperator
        Static NumSelectedCrossovers As Integer
        Static WeightToSet As Double
        NumSelectedCrossovers = SelectedCrossovers.Count

        WeightToSet = 100 / NumSelectedCrossovers

        For Each co In SelectedCrossovers
            co.Weight = WeightToSet
            If Not co.MyTrackBar Is Nothing Then
                co.MyTrackBar.Value = WeightToSet * 100
            End If
        Next

        ' Refresh the displayed percentages so they match the new weights.
        SetCrossoverLabels()
    End Sub

    ''' <summary>
    ''' Weight is stored as a percentage, so it is divided by 100 before FormatPercent; a weight of
    ''' 25 is shown as 25 percent. MyLabel2 is always updated, while MyLabel and MyTextBox are
    ''' updated only when MyLabel exists.
    ''' </summary>
    Public Sub SetCrossoverLabels()
        Dim co As CrossoverOperator
        For Each co In SelectedCrossovers
            co.MyLabel2.Text = FormatPercent(co.Weight / 100)
            If Not co.MyLabel Is Nothing Then
                co.MyLabel.Text = FormatPercent(co.Weight / 100)
                co.MyTextBox.Text = FormatPercent(co.Weight / 100)
            End If
        Next
    End Sub
End Module
