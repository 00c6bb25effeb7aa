Public Module Mutation
    ' Mutation Operator Declaration - these variables keep master copies of the
    ' settings.  They are updated when the setting panels set their values to
    ' the variables.
    Private RandomSwap_Master As MutationOperator
    Private Insertion_Master As MutationOperator
    Private RandomSlide_Master As MutationOperator
    Private Inversion_Master As MutationOperator
    Private Scramble_Master As MutationOperator
    '
    '
    '
    ' This sub links the master mutation operators to reference items in the collections.
    ' From here on the master will handle the changes to the operator (if any) and
    ' using them will actually be able to save and retrieve them with a settings file.
    '
    Public Sub SetMasters()
        ' The keys must match the names the operators were added to Mutations under, because
        ' Collection.Item raises an error for an unknown key. Run this after Mutations is filled
        ' and before any mutation sub, since those subs read the masters directly.
        RandomSwap_Master = CType(Mutations.Item("RandomSwap"), MutationOperator)
        Insertion_Master = CType(Mutations.Item("Insertion"), MutationOperator)
        RandomSlide_Master = CType(Mutations.Item("RandomSlide"), MutationOperator)
        Inversion_Master = CType(Mutations.Item("Inversion"), MutationOperator)
        Scramble_Master = CType(Mutations.Item("Scramble"), MutationOperator)
    End Sub
    '
    '----------------------------------------------------------------------------------------------
    ' The following section contains all the mutation operator procedures.  Read specific
    ' documentation for each function.
    '----------------------------------------------------------------------------------------------
    '
    '
    ' Perform Permutation Inversion - Randomly flips  a subset of numbers
    ' upside down 0 1 2 3 4 5 6 7 8 -> 0 1 2 5 4 3 7 8
    '           ^-----^                   ^-----^  
    ' using a collection
    '
    Public Sub Inversion_Mutation(ByRef child1 As PChromo)
        Dim Temp_Swap_Size As Integer
        Dim I As Integer
        Dim Rand1 As Integer
        Dim Rand2 As Integer ' Two random numbers on the chromosome
        Dim Len1 As Integer, End_Pos As Integer ' the length of the swap and ending position.
        Dim SwapCollection As Collection ' using a collection to do this task, put items in and have them return in reverse order.
        Dim InversionP As Double = 0.6
        Dim BotPercent As Double = 0, TopPercent As Double ' size of swap percent


        ' Random.Next excludes its upper bound, so Doubles(0) and Doubles(1) act as fractions of
        ' AlleleCount. For example 0.1 and 0.3 with 50 alleles give Next(5, 15), a size from 5 to
        ' 14. Next throws if the lower fraction gives the larger integer.
        Temp_Swap_Size = RAND.Next(CType(Inversion_Master.Doubles(0) * AlleleCount, Integer), CType(Inversion_Master.Doubles(1) * AlleleCount, Integer))
        ' this line gets the randomly selected swap size between the bot and top percents the user has set, and with relation to the allele count.
        If Temp_Swap_Size < 2 Then ' for size reasons
            ' Reversing a single allele changes nothing, so two is the smallest useful segment.
            Temp_Swap_Size = 2
        End If
        ' Temp_Swap_Size may not exceed AlleleCount, or the bounds of Next are reversed and it
        ' throws. The start lies in 0 to AlleleCount - Temp_Swap_Size - 1, which keeps End_Pos
        ' inside the array.
        Rand1 = RAND.Next(0, AlleleCount - Temp_Swap_Size)
        ' this line gets the starting position of the swap, after knowing the size.
        End_Pos = Rand1 + Temp_Swap_Size - 1

        SwapCollection = New Collection  ' object to work with

        ' The alleles go into the 1-based Collection front to back.
        For I = Rand1 To End_Pos
            Call SwapCollection.Add(child1.Alleles(I))  ' perform copy
        Next I
        ' Each pass takes Item(1), the oldest entry, and writes it from the back. For example 3 4
        ' 5 at positions 3 to 5 come back as 5 4 3.
        For I = End_Pos To Rand1 Step -1
            child1.Alleles(I) = CType(SwapCollection.Item(1), Integer)
            Call SwapCollection.Remove(1)    ' Stack Class would be ideal for this, but I didn't wish to alter existing classes for this application.
        Next I


    End Sub
    '
    ' The Slide Mutator does the following
    ' Slide is also known as a 'Translocation'
    '
    ' Given an input string of numbers:
    ' 01234567891011
    ' we pick two points to slide, and a random integer (or even a random
    ' number) to slide.
    '
    ' For it to remain a valid permutation string, we either slide the string
    '  backward:
    ' 01256734891011
    '   ^ ^  ^
    ' Note how the portion between A and B move to the previous positions
    ' or to the right, hopefully:
    ' 01286734591011
    '   ^ ^     ^
    ' Or forward:
    ' 07821234591011
    '       ^^     ^
    ' Note that the array never goes out of bounds, the slide mutation
    ' remains an Order-Based genetic operator, and it works in most cases so
    ' far.
    '
    ' The choice is random, the points are random, the shift is random
    '
    ' BUT for diffusion reasons, we want SLIDE to be a local genetic operator
    ' not a global one.  This means that the shift factor should be biased
    ' towards smaller ones, so as to maintain the tree pressure structure
    ' which is important.
    '
    Public Sub RandomSlide_Mutation(ByRef Child1 As PChromo)
        Dim SubmitBackwards As Boolean
        Dim Len1 As Integer, Pnt2 As Integer, Slide As Integer ' Length and last point of the Slide Sequence and the
        ' amount to Slide it by.
        Dim Pnt1 As Integer ' First point of the Slide Sequence
        Dim SlideLeft As Integer, SlideRight As Integer
        Dim TempChromo As PChromo
        Dim Used() As Boolean
        Dim S As Integer, S1 As Integer, TempStart As Integer, TempEnd As Integer
        Dim L As Integer, L1 As Integer, L2 As Integer, L3 As Integer, SP As Integer
        '
        ' First let's decide whether it plays backwards or forwards...
        '
        Dim BotPercent As Double, TopPercent As Double ' size of swap percent

        BotPercent = RandomSlide_Master.Doubles(0)
        TopPercent = RandomSlide_Master.Doubles(1)


        ' Next(0, 2) returns 0 or 1, so each direction is equally likely.
        SubmitBackwards = CBool(RAND.Next(0, 2))

        ' Len1 ends up as the number of alleles moved in both directions, and Len1 = 0 leaves the
        ' chromosome unchanged. It must stay at or below AlleleCount - 2 so the bounds of the Next
        ' calls below stay ordered.
        Len1 = RAND.Next(CType(RandomSlide_Master.Doubles(0) * AlleleCount, Integer), CType(RandomSlide_Master.Doubles(1) * AlleleCount, Integer))
        'The segment being moved, not the ending pointer 
        If SubmitBackwards Then
            ' Backwards: the moved segment runs from Pnt1 to Pnt2.
            Pnt2 = RAND.Next(Len1, AlleleCount - 2)
            Pnt1 = Pnt2 - Len1 + 1
        Else
            ' Forwards: Pnt1 is the segment start, from 1 to AlleleCount - Len1 - 1, and Pnt2 its
            ' last index.
            Pnt1 = RAND.Next(1, AlleleCount - Len1)
            'The starting, not ending pointer
            Pnt2 = Pnt1 + Len1 - 1
        End If
        '
        ' Then we decide where to slide it to, ensuring that it remains within
        ' the GA space that we wish.  For Slide, it is an integer.
        '
        If SubmitBackwards Then
            ' Pnt2 is at most AlleleCount - 3, so the shifted segment's end Pnt2 + Slide never
            ' passes AlleleCount - 1.
            Slide = RAND.Next(1, AlleleCount - Pnt2)
        Else
            ' Slide can be at most Pnt1, so the segment's new start Pnt1 - Slide never goes below
            ' 0.
            Slide = RAND.Next(1, Pnt1 + 1)
        End If

        '
        ' slide is a positive number.
        '
        If SubmitBackwards Then
            ' Example: 10 alleles, Len1 = 3, Pnt1 = 3, Pnt2 = 5, Slide = 2 gives SlideRight = 5
            ' and SlideLeft = 7. The result is 0 1 2 6 7 3 4 5 8 9.
            SlideRight = (Pnt1 + Slide)
            SlideLeft = (Pnt2 + Slide)
        Else
            ' Example: 10 alleles, Len1 = 3, Pnt1 = 4, Pnt2 = 6, Slide = 2 gives SlideRight = 2
            ' and SlideLeft = 4. The result is 0 1 4 5 6 2 3 7 8 9.
            SlideRight = (Pnt1 - Slide)
            SlideLeft = (Pnt2 - Slide)
        End If

        '
        ' Then we create a child with this random sliding motion and copy
        ' it back into the "child"
        '
        ' A) Create and mark the slide portion of the child to be transferred
        '
        ReDim Used(AlleleCount)

        ' ReDim takes an upper bound, so Used has AlleleCount + 1 slots. Only the alleles of the
        ' moving segment are marked, so step E can skip them.
        For S = 0 To AlleleCount - 1
            If S >= Pnt1 And S <= Pnt2 Then
                Used(S) = True
            Else
                Used(S) = False
            End If
        Next S

        ' B) Create temporary array
        TempChromo = New PChromo
        ReDim TempChromo.Alleles(AlleleCount)

        ' C) Copy values before TempStart
        If SubmitBackwards Then
            ' Backwards, everything right of the segment's new end stays in place.
            For S = AlleleCount - 1 To SlideLeft + 1 Step -1
                TempChromo.Alleles(S) = Child1.Alleles(S)
            Next S
        Else
            ' Forwards, everything left of the segment's new start stays in place.
            For S = 0 To SlideRight - 1
                TempChromo.Alleles(S) = Child1.Alleles(S)
            Next S
        End If

        ' D) Copy segment 
        If SubmitBackwards Then
            ' The segment is copied from its end down to its start. S1 is left pointing just
            ' before the segment, where step E continues.
            S1 = SlideLeft
            SP = Pnt2
            For S = SlideLeft To SlideRight Step -1
                TempChromo.Alleles(S1) = Child1.Alleles(SP)
                S1 = S1 - 1
                SP = SP - 1
            Next S
        Else
            ' S1 is left just past the segment's new end, where step E continues.
            S1 = SlideRight
            SP = Pnt1
            For S = SlideRight To SlideLeft
                TempChromo.Alleles(S1) = Child1.Alleles(SP)
                S1 = S1 + 1
                SP = SP + 1
            Next S
        End If


        ' E) Copy remainder
        If SubmitBackwards Then
            ' The displaced alleles are packed leftward below the segment in their original order.
            ' Together with the earlier steps this fills every position exactly once.
            For S = SlideLeft To 0 Step -1
                If Not Used(S) Then
                    TempChromo.Alleles(S1) = Child1.Alleles(S)
                    S1 = S1 - 1
                End If
            Next S
        Else
            ' The displaced alleles and the tail follow the segment in their original order,
            ' filling up to AlleleCount - 1.
            For S = SlideRight To AlleleCount - 1
                If Not Used(S) Then
                    TempChromo.Alleles(S1) = Child1.Alleles(S)
                    S1 = S1 + 1
                End If
            Next S
        End If

        Child1.setTo(TempChromo)
    End Sub
    '
    ' Perform Insertion Mutation - every allele is picked with a random chance
    ' between the two slider percents.  The picked alleles are moved, in order,
    ' to the position of the first picked allele and the others follow them.
    '
    Public Sub Insertion_Mutation(ByRef child1 As PChromo)
        Dim Picked() As Boolean
        Dim FirstPicked As Object
        Dim Pos As Integer
        Dim TempChromo As PChromo
        ' One pick chance per call, drawn uniformly between the two slider fractions.
        Dim PickChance As Double = RAND.NextDouble() * (Insertion_Master.Doubles(1) - Insertion_Master.Doubles(0)) + Insertion_Master.Doubles(0)
        Dim I As Integer

        ' 99999 marks "none picked", which only works while AlleleCount stays at or below 99999.
        FirstPicked = 99999 ' nothing picked yet
        ReDim Picked(AlleleCount)

        For I = 0 To AlleleCount - 1
            If RAND.NextDouble() < PickChance Then
                If I < FirstPicked Then
                    FirstPicked = I
                End If
                Picked(I) = True
            Else
                Picked(I) = False
            End If
        Next I

        ' A single picked allele also leaves the order unchanged.
        If FirstPicked = 99999 Then
            Exit Sub ' no allele picked, nothing to do
        End If

        ' Example: 0 to 7 with 2, 5 and 6 picked gives 0 1 2 5 6 3 4 7. Relative order is kept
        ' inside both groups.
        TempChromo = New PChromo
        ReDim TempChromo.Alleles(AlleleCount)

        ' Copy the alleles before the first picked one
        For I = 0 To FirstPicked - 1
            TempChromo.Alleles(I) = child1.Alleles(I)
        Next I

        ' Then the picked alleles
        Pos = CInt(FirstPicked)
        For I = CInt(FirstPicked) To AlleleCount - 1
            If Picked(I) Then
                TempChromo.Alleles(Pos) = child1.Alleles(I)
                Pos = Pos + 1
            End If
        Next I

        ' Then the remaining alleles
        For I = CInt(FirstPicked) To AlleleCount - 1
            If Not Picked(I) Then
                TempChromo.Alleles(Pos) = child1.Alleles(I)
                Pos = Pos + 1
            End If
        Next I

        child1.setTo(TempChromo)
    End Sub
    '
    ' RandomSwap mutates our GAList by randomly setting elements to random
    ' values.  A variant is to regenerate the whole element, instead of choosing
    ' a two-point cut and regenerate on that point.
    '
    ' Since RandomSwap is a combinatorial task, i.e., it should be local not
    ' global, we shifted the weight towards smaller perturbations.
    '
    Public Sub SingleSwap_Mutation(ByRef Child1 As PChromo)
        Dim AllelePosition1 As Integer, AllelePosition2 As Integer, Temp As Integer
        ' The swap happens on 15 of the 100 values, so 15 percent of calls. Temp is reused
        ' afterwards to hold an allele.
        Temp = RAND.Next(0, 100)
        If Temp < 15 Then
            ' The two positions may coincide, which leaves the chromosome unchanged.
            AllelePosition1 = RAND.Next(0, AlleleCount)
            AllelePosition2 = RAND.Next(0, AlleleCount)
            ' So long as our mutation point is within our alleles it causes no error.
            Temp = Child1.Alleles(AllelePosition1)
            Child1.Alleles(AllelePosition1) = Child1.Alleles(AllelePosition2)
            Child1.Alleles(AllelePosition2) = Temp
        End If
    End Sub
    '
    ' Function RSS_GetY(ByRef randswapsize As Integer, ByVal XPos As Integer)
    ' --
    ' In regards to SingleSwap_Mutation, we do this 3 step procedure
    ' 1) pick from TOP , pick from BOTTOM
    ' 2) insert the valid sections
    ' 3) pick from the total amount of valid sections.
    ' --
    ' Our swap shall be 3 points: 1 - 2 - 3.  The beginning of the selected
    ' shall not exceed AlleleCount minus the widths of the selected range (1 - 2) itself
    ' or the width of sections not selected (2 - 3) and the width of the section
    ' of 2ns occurance.
    '
    ' XPos represents the leftmost section of which to begin choosing
    '
    Public Function RSS_GetY(ByRef randswapsize As Integer, ByVal XPos As Integer)
        Dim cantswap As Boolean = False
        Dim EndCrossOverPoint As Integer, TempCrossOverPoint As Integer, TotalHoles As Integer
        Dim ColStart As Integer, Col2End As Integer
        Dim SwapChoice As Integer
        ' Our swap shall be 3 points: 1 - 2 - 3.  The beginning of the selected
        ' shall not exceed AlleleCount minus the widths of the selected range (1 - 2) itself
        ' or the width of sections not selected (2 - 3) and the width of the swapped
        ' section of 2ns occurance.
        ' XPos represents the leftmost section of which to begin choosing

        ' 1) Get values where we can swap from
        ColStart = XPos - randswapsize + 1	' verify where we can swap from - limit two replaced alleles from the left.

        ' Any second block starting from ColStart to XPos + randswapsize - 1 would overlap the
        ' first one, so that range is excluded. Clipping at 0 shortens it by ZeroBackShift.
        Dim ZeroBackShift As Integer, ColLength As Integer
        If ColStart < 0 Then
            ZeroBackShift = ColStart * -1
            ColStart = 0
            ColLength = (randswapsize + randswapsize - 1) - ZeroBackShift
        Else
            ColLength = randswapsize + randswapsize - 1	 ' current swap size.
        End If

        ' In both branches this equals XPos + randswapsize - 1, the last start that still
        ' overlaps.
        EndCrossOverPoint = ColStart + ColLength - 1	' total width of the replaced alleles.

        ' 2) Get total amount of holes
        TempCrossOverPoint = ColStart
        ' This counts the starts from EndCrossOverPoint + 1 to AlleleCount - randswapsize, the
        ' ones to the right that keep the block inside the array.
        TotalHoles = AlleleCount - randswapsize - TempCrossOverPoint - ColLength + 1	' Changed 2003

        If TempCrossOverPoint < 0 Then
            TempCrossOverPoint = 0
        End If


        If TotalHoles < 0 Then
            TotalHoles = 0
        End If

        ' 3) We've got the input ranges.  The scope is a value between what we can
        ' pick between.  This value must be adjusted to what really we can pick it from.
        SwapChoice = RAND.Next(0, TempCrossOverPoint + TotalHoles)

        ' Draws fall in 0 to TempCrossOverPoint + TotalHoles - 1, one for each free start. Example:
        ' 10 alleles, size 2, XPos 3 gives ColStart 2, end 4 and 4 holes. Draws 0 and 1 return
        ' directly, 2 to 5 map to 5 to 8.
        If SwapChoice < TempCrossOverPoint Then
            ' check whether the allele selected is between the first or second part.
            ' if the first part, copy the row.
            Return (SwapChoice)
        Else
            ' The gap between the left and right free starts is skipped.
            SwapChoice = EndCrossOverPoint + (SwapChoice - TempCrossOverPoint) + 1
            'adjusts choice from the remaining alleles.  If the point is 32 and swap of size
            'two the 2nd holes start at 1.  If point is 29 swap size two... starts at 4.
            ' Remember! zero indexed array, and works well.
            ' if the second part remains true part selected.
            Return (SwapChoice)
        End If
    End Function
    '
    ' Perform permutation Swap - Swap two ranges in a chromosome
    ' 0 1 2 3 4 5 6 7 8 -> 0 4 5 3 1 2 6 7 8
    '           ^ ^         ^-----^
    '
    Public Sub RandomSwap_Mutation(ByRef Child1 As PChromo)
        Dim Temp_Swap_Size As Object, X As Integer, SShift As Integer
        Dim Rand1 As Integer, Rand2 As Integer, Temp As Integer ' Two random numbers on the chromosome
        ' Rand1 is the starting Point A, Rand2 is ending point B.
        Temp_Swap_Size = RAND.Next(CType(RandomSwap_Master.Doubles(0) * AlleleCount, Integer), CType(RandomSwap_Master.Doubles(1) * AlleleCount, Integer))
        ' Swap Size Chance
        Rand1 = RAND.Next(0, AlleleCount - Temp_Swap_Size)
        ' The start comes from RSS_GetY, so the two blocks never overlap and the element-wise swap
        ' below exchanges them whole. A size of 0 leaves the chromosome unchanged.
        Rand2 = RSS_GetY(Temp_Swap_Size, Rand1)	' rand2 is the end position of the swap

        For X = 0 To Temp_Swap_Size - 1
            Temp = Child1.Alleles(Rand1 + X)
            Child1.Alleles(Rand1 + X) = Child1.Alleles(Rand2 + X)
            Child1.Alleles(Rand2 + X) = Temp	 ' perform the swap
        Next X
    End Sub
    ''' <summary>
    ''' AttachPoint is the block length, not a position, and TempAttach is its start. Values are
    ''' only exchanged inside the block, so the result stays a permutation.
    ''' </summary>
    Public Sub Scramble_Mutation(ByRef Child As PChromo)
        ' scramble mutation part of TSP part of town code
        ' Returns a random number of alleles that are being scrambled up
        Dim Count As Integer = 0 ' the counter
        Dim TempSwap() As Integer, ScrambleArray() As Integer ' List of alleles that we generate, list of permiated values
        ' 3 variables one for counting one for the swap, 2 for random permiation
        Dim AttachPoint As Integer = RAND.Next(CType(Scramble_Master.Doubles(0) * AlleleCount, Integer), CType(Scramble_Master.Doubles(1) * AlleleCount, Integer))
        ' This choose where to scramble from.  All the methods are passed by reference letting us do this.
        If AttachPoint < 2 Then
            AttachPoint = 2
        End If
        ' This makes sure that always at least two things swapping.
        Dim TempAttach As Integer = RAND.Next(0, AlleleCount - AttachPoint)
        ' Both arrays hold exactly the AttachPoint alleles of the block.
        ReDim TempSwap(AttachPoint - 1)
        ReDim ScrambleArray(AttachPoint - 1)
        For Count = 0 To AttachPoint - 1
            TempSwap(Count) = Child.Alleles(TempAttach + Count)	' copy the possible values
        Next Count
        Dim Shift As Integer = 0 ' counter to shift them up
        ' need to make sure that the values put in one longer value then the next so all values go back in.
        If AttachPoint <= 2 Then
            ' one swap
            Shift = TempSwap(0)
            ' A two-allele block has only one reordering, a plain exchange.
            TempSwap(0) = TempSwap(1)
            TempSwap(1) = Shift
        End If
        If AttachPoint > 2 Then
            Dim BaseValue As Object, LookupValue As Object
            Dim Done As Boolean = False
            ' AttachPoint random pair exchanges shuffle the block.
            For Count = 0 To AttachPoint - 1
                BaseValue = RAND.Next(0, AttachPoint)
                LookupValue = RAND.Next(0, AttachPoint)
                ' Its obvious why we have to do this, but it causes a problem of when
                ' we come across a similar pair we have to continue to generate new ones
                If LookupValue = BaseValue Then
                    Do While Not Done
                        LookupValue = RAND.Next(0, AttachPoint)
                        If LookupValue <> BaseValue Then Done = True
                    Loop
                End If
                ' Only values swap places, so the block keeps its original set of cities.
                Shift = TempSwap(CInt(BaseValue))
                TempSwap(CInt(BaseValue)) = TempSwap(CInt(LookupValue))
                TempSwap(CInt(LookupValue)) = Shift
            Next Count

        End If

        ' all done just need to copy back in.
        For Count = 0 To AttachPoint - 1
            Child.Alleles(TempAttach + Count) = TempSwap(Count)
        Next Count
    End Sub
    '
    ' The following functions are helper functions to perform mutation tasks.
    '
    ' This function adjusts the mutation weights automatically by dividing the
    ' weight by the selected mutations.  This is similar to the crossovers.
    '
    Private MutationOpWeight As Double, MutationOp As MutationOperator ' mutation object
    Private MutationNumberSelected As Integer ' amount of mutation selected
    Public Sub AutoAdjustMutationWeights()
        ' Every selected operator gets the same share of 100.
        MutationNumberSelected = SelectedMutations.Count ' set mutation number selected
        ' Integer "/" gives a Double here, so no selections yield Infinity rather than an error,
        ' and the loop then does nothing.
        MutationOpWeight = 100 / MutationNumberSelected ' weight for each mutation
        ' if there were 7 selected then each would be 14% of all items.  Thus could undertake crossovers
        ' all selected at once.  Advanced users could alter the weight such that a
        ' SelectedMutation set the chance of that Mutation to occur at that percent in the combination..
        For Each MutationOp In SelectedMutations   ' for each mutation operator
            MutationOp.Weight = MutationOpWeight   ' set our weights and derived values.
            If Not MutationOp.MyTrackBar Is Nothing Then
                ' Track bars run at percent times 100. For example 3 selections give 33.33, shown
                ' as 3333. The bar's Maximum must allow 10000, or setting Value throws.
                MutationOp.MyTrackBar.Value = CType(MutationOpWeight * 100, Integer)
            End If ' adjust the track bars if TheEngine is being run

        Next
        ' now adjust all the corresponding labels or textboxes values...
        SetMutationLabels()
    End Sub
    '
    ' The following function just adjusts values of the labels and textboxes with
    ' the new mutation values.  Makes it nice to have this procedure in case asked
    ' to manually set the weights.
    '
    Public Sub SetMutationLabels()
        Dim MutationOp As MutationOperator
        For Each MutationOp In SelectedMutations
            ' MyLabel2 is used without a check and must exist for every selected operator.
            ' MyTextBox is assumed present whenever MyLabel is. A weight of 25 shows as 25%.
            MutationOp.MyLabel2.Text = FormatPercent(MutationOp.Weight / 100)
            If Not MutationOp.MyLabel Is Nothing Then
                MutationOp.MyLabel.Text = FormatPercent(MutationOp.Weight / 100)
                MutationOp.MyTextBox.Text = FormatPercent(MutationOp.Weight / 100)
            End If ' if not nothing
        Next
    End Sub
    ''----------------------------------------------------------------------------------------------
End Module
