Option Strict Off

Public Class CrossoverWeight

    Dim Cross As Globals.CrossoverOperator

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If IsLoaded Then Exit Sub


        Dim check As CheckBox    'temp. checkbox used to clone variables checkboxes
        Dim Cross As Globals.CrossoverOperator      'loop iterator that returns each crossover operator
        Dim i As Integer = 0                'loop variable used to create/maniuplate form data

        For Each Cross In Crossovers   'for each crossover operator
            ' find the cross over operator's name and and locations
            check = New CheckBox
            ' The name is copied from MainCB so the checkbox handler can find the matching
            ' operator by name.
            check.Name = Cross.MainCB.Name
            check.Checked = Cross.MainCB.Checked()
            check.Text = Cross.LongName
            ' Each operator takes one 30-pixel row starting at y = 180, so the fourth (i = 3) sits
            ' at y = 270.
            check.SetBounds(70, 180 + 30 * i, 200, 24)
            check.Parent = Me
            Cross.SecondaryCB = check

            'create track bar
            Dim temp_trackbar As New TrackBar
            temp_trackbar.SetBounds(200, 180 + 30 * i, 400, 48)
            temp_trackbar.Parent = Me
            ' Trackbar units are hundredths of a percent: 10000 is 100.00%, and Weight = Value /
            ' 100, so 2550 gives 25.5.
            temp_trackbar.Maximum = 10000
            temp_trackbar.TickFrequency = 250
            temp_trackbar.Minimum = 0
            temp_trackbar.SmallChange = 100
            temp_trackbar.Name = Cross.ShortName & "TB"
            Cross.MyTrackBar = temp_trackbar
            Cross.MyTrackBar.Visible = False
            temp_trackbar.BringToFront()

            'create textbox
            Dim temp_textBox As New TextBox
            temp_textBox.Name = Cross.ShortName & "Textbox"
            temp_textBox.Text = ""
            temp_textBox.Visible = False
            temp_textBox.SetBounds(630, 180 + 30 * i, 100, 24)
            temp_textBox.Parent = Me

            ' Wired by hand because T1 to T10 are never assigned, so their Handles clauses never
            ' bind.
            AddHandler temp_textBox.LostFocus, AddressOf EnterText
            AddHandler temp_textBox.KeyDown, AddressOf TextBox_EnterKey
            Cross.MyTextBox = temp_textBox

            'create label
            Dim temp_label As New Label
            temp_label.SetBounds(630, 180 + 30 * i, 100, 24)
            temp_label.TextAlign = ContentAlignment.MiddleLeft
            temp_label.BorderStyle = BorderStyle.FixedSingle
            temp_label.Text = "0.0%"
            temp_label.Name = Cross.ShortName & "Label"
            temp_label.Visible = False
            temp_label.Parent = Me
            Cross.MyLabel = temp_label
            Cross.MyLabel.Visible = False


            ' Assigning a WithEvents field binds its Handles clauses, so only the first ten
            ' operators get scroll and checkbox handlers.
            Select Case i
                Case 0
                    Me.TrackBar1 = temp_trackbar
                    Me.L1 = temp_label
                    Me.CrossCB1 = check
                Case 1
                    Me.TrackBar2 = temp_trackbar
                    Me.L2 = temp_label
                    Me.CrossCB2 = check
                Case 2
                    Me.TrackBar3 = temp_trackbar
                    Me.L3 = temp_label
                    Me.CrossCB3 = check
                Case 3
                    Me.TrackBar4 = temp_trackbar
                    Me.L4 = temp_label
                    Me.CrossCB4 = check
                Case 4
                    Me.TrackBar5 = temp_trackbar
                    Me.L5 = temp_label
                    Me.CrossCB5 = check
                Case 5
                    Me.TrackBar6 = temp_trackbar
                    Me.L6 = temp_label
                    Me.CrossCB6 = check
                Case 6
                    Me.TrackBar7 = temp_trackbar
                    Me.L7 = temp_label
                    Me.CrossCB7 = check
                Case 7
                    Me.TrackBar8 = temp_trackbar
                    Me.L8 = temp_label
                    Me.CrossCB8 = check
                Case 8
                    Me.TrackBar9 = temp_trackbar
                    Me.L9 = temp_label
                    Me.CrossCB9 = check
                Case 9
                    Me.TrackBar10 = temp_trackbar
                    Me.L10 = temp_label
                    Me.CrossCB10 = check
            End Select

            ' Trackbar and label are shown only for checked operators. The textbox stays hidden
            ' until auto adjust is turned off.
            If Cross.SecondaryCB.Checked Then
                Cross.MyLabel.Visible = True
                Cross.MyTrackBar.Visible = True
            End If
            i = i + 1

        Next

        Crossover.AutoAdjustCrossoverWeights()
        IsLoaded = True
    End Sub


    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' &H200 is the Win32 CS_NOCLOSE class style, which disables the close box. The form is
            ' left through Finished, which hides it.
            cp.ClassStyle = cp.ClassStyle Or &H200
            Return cp
        End Get
    End Property

#End Region

#Region "Load,Save, Show procedures"

    Public IsLoaded As Boolean = False     'flag, is set if form has loaded already (window does not close)

#End Region

#Region " Declarations "

    Private Sub TrackBar_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar10.Scroll, _
    TrackBar9.Scroll, TrackBar8.Scroll, TrackBar7.Scroll, TrackBar6.Scroll, TrackBar5.Scroll, TrackBar4.Scroll, _
    TrackBar3.Scroll, TrackBar2.Scroll, TrackBar1.Scroll

        ' With exactly one operator there is nothing to rebalance; only the labels are refreshed.
        If SelectedCrossovers.Count <> 1 Then   'number of crossover operators

            Dim Cross As Globals.CrossoverOperator      'loop iterator that returns each crossover operator

            Dim total As Integer = 0                    'counts up the total of all crossover operators
            For Each Cross In SelectedCrossovers                    'loop until all operators have been found
                total += Cross.MyTrackBar.Value                         'add value to total
                Cross.Weight = Cross.MyTrackBar.Value / 100             'find the weight of the crossover operator and set it
            Next
            ' Deficit from 100%. Example: bars at 6000, 3000 and 2000 give 10000 - 11000 = -1000,
            ' so 1000 single-unit decrements are shared out round-robin.
            total = 10000 - total
            'determines if the values must be subtracted or added to equal 100%
            Dim direction As Integer
            If total > 0 Then direction = 1 Else direction = -1
            total = Math.Abs(total)                                     'set total to absolute value (need the number not the sign)
            While total > 0
                For Each Cross In SelectedCrossovers
                    'change the value of the other trackbars to make the value add to 100%, reduces error
                    If String.Compare(Cross.MyTrackBar.Name, sender.name) Then
                        ' A bar pinned at 0 or 10000 cannot move and leaves the counter for the others.
                        If direction > 0 And Cross.MyTrackBar.Value <> 10000 Then
                            Cross.MyTrackBar.Value += 1
                            total -= 1
                        ElseIf direction < 0 And Cross.MyTrackBar.Value <> 0 Then
                            Cross.MyTrackBar.Value -= 1
                            total -= 1
                        End If
                    End If
                    Cross.Weight = Cross.MyTrackBar.Value / 100             'find the weight of the crossover operator and set it
                    ' The exit test sits inside the pass, so earlier operators in the list can get
                    ' one more unit than later ones.
                    If total <= 0 Then Exit While
                Next
            End While

        End If

        Crossover.SetCrossoverLabels()    'Update labels

    End Sub

    Public Sub TextBox_EnterKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T1.KeyDown, T2.KeyDown, T3.KeyDown, T4.KeyDown, T5.KeyDown, T6.KeyDown, T7.KeyDown, T8.KeyDown, T9.KeyDown, T10.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Moving focus off the textbox raises LostFocus, so Enter commits the value through
            ' EnterText.
            Me.Focus()
        End If
    End Sub

    Public Sub EnterText(ByVal sender As Object, ByVal e As System.EventArgs) Handles T1.LostFocus, T2.LostFocus, T3.LostFocus, T4.LostFocus, T5.LostFocus, T6.LostFocus, T7.LostFocus, T8.LostFocus, T9.LostFocus, T10.LostFocus
        Dim Cross As Globals.CrossoverOperator
        Dim value As Double                 'number representation of textbox value
        Dim TokenText As Stoken
        For Each Cross In SelectedCrossovers
            If String.Compare(sender.name, Cross.MyTextBox.Name) = 0 Then
                Try
                    TokenText = New Stoken
                    TokenText.load(Cross.MyTextBox.Text, "%")
                    value = TokenText.GetToken(1)
                    ' Typed percent to trackbar units, e.g. 25.5 becomes 2550.
                    value *= 100
                    ' Values outside 0 to 10000 throw here and the typed text stays as it was.
                    ' Setting Value in code does not raise Scroll, so the other bars are not
                    ' rebalanced until the next scroll or Finished.
                    Cross.MyTrackBar.Value = value
                    ' 2550 / 10000 = 0.255 is shown as a percent again.
                    If TokenText.GetTotal > 1 Then Cross.MyTextBox.Text = FormatPercent(value / 10000)
                    If String.Compare(TokenText.GetToken(2), "%") Then Cross.MyTextBox.Text = FormatPercent(value / 10000)
                Catch ex As Exception
                    'do nothing if the value is invalid
                End Try
                Exit For
            End If
        Next
        Exit Sub

    End Sub

    Public Sub CrossCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CrossCB1.CheckedChanged, CrossCB2.CheckedChanged, CrossCB3.CheckedChanged, CrossCB4.CheckedChanged, CrossCB5.CheckedChanged, CrossCB6.CheckedChanged, CrossCB7.CheckedChanged, CrossCB8.CheckedChanged, CrossCB9.CheckedChanged, CrossCB10.CheckedChanged
        'Update general window when corresponding selection in window changes
        'Disabled during startup

        If Not Visible Then Exit Sub

        ' Mirrors the change onto the operator's MainCB, matched by name.
        If sender.checked = True Then
            For Each Cross In Crossovers                   'search until sender is matched
                If String.Compare(Cross.SecondaryCB.Name, sender.name) = 0 Then
                    Cross.MainCB.Checked = True                             'set corresponding checkbox
                End If
            Next
        Else
            For Each Cross In Crossovers                   'search until sender is matched
                If String.Compare(Cross.SecondaryCB.Name, sender.name) = 0 Then
                    Cross.MainCB.Checked = False                             'set corresponding checkbox
                End If
            Next
        End If


    End Sub

    Private Sub AutoCB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoCB.CheckedChanged
        ' InitializeComponent sets AutoCB.Checked to True, which raises this event before the
        ' operator controls exist.
        If Me.IsLoaded = False Then Exit Sub

        Dim Cross As Globals.CrossoverOperator
        If CBool(sender.checked) = True Then                'if auto adjust selected hide text boxes
            For Each Cross In SelectedCrossovers
                Cross.MyTextBox.Visible = False
                Cross.MyLabel.Visible = True
            Next
        Else
            For Each Cross In SelectedCrossovers
                Cross.MyTextBox.Visible = True
                Cross.MyLabel.Visible = False
            Next                 'else display text boxes
        End If
    End Sub

    Private Sub FinishedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishedButton.Click
        Try
            ' Rebalances around the first selected bar before hiding. Any failure here, such as an
            ' empty selection, is ignored and the form still hides.
            TrackBar_Scroll(SelectedCrossovers.Item(1).MyTrackBar, New System.EventArgs)        'recalcuate crossover operator weights
        Catch ex As Exception
            'do nothing
        End Try

        ' Hiding rather than closing keeps the form and its generated controls for the next
        ' showing.
        Me.Hide()       'hide form
    End Sub

#End Region

End Class
