' Builds a form where the user picks mutation operators and sets each one's share of the mutation
' weight, keeping the shares of the selected operators summing to 100%. The constructor makes a
' checkbox, trackbar, textbox and label for each entry in Mutations, stores them on that
' MutationOperator, and assigns the first ten to the designer fields so their Handles clauses
' receive events. Scrolling one trackbar rebalances the other selected trackbars, typed values set
' a trackbar directly, and checkbox changes are copied onto each operator's MainCB. Trackbar
' values are hundredths of a percent, from 0 to 10000, and Weight is the value divided by 100.
Imports System.Math

Public Class MutationWeight
    Inherits System.Windows.Forms.Form

    Public IsLoaded As Boolean = False

#Region "Windows Form Designer generated code" 

    ''' <summary>
    ''' The CS_NOCLOSE class style disables the window's close box, so the form is left through
    ''' FinishedButton, which hides it.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Const CS_NOCLOSE As Integer = &H200
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or CS_NOCLOSE

            Return cp
        End Get
    End Property
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If IsLoaded = True Then
            Exit Sub
        End If

        Dim LCB As CheckBox
        Dim g As MutationOperator
        Dim k As Integer = 0
        Dim l As Label
        Dim t As TextBox
        Dim tb As TrackBar

        ' Each operator gets its own row, 30 pixels below the previous one and starting at y=180,
        ' so the operator with k=2 sits at y=240.
        For Each g In Mutations
            LCB = New CheckBox

            With g
                LCB.Name = .MainCB.Name
                LCB.Checked = g.MainCB.Checked
                LCB.Text = g.LongName
                LCB.SetBounds(70, 180 + 30 * (k), 200, 24)
                LCB.Parent = Me
                g.SecondaryCB = LCB

                tb = New TrackBar
                tb.SetBounds(200, 180 + 30 * (k), 400, 48)
                tb.Parent = Me
                ' A range of 0 to 10000 gives steps of 0.01%, so a value of 2550 means 25.5%.
                tb.Maximum = 10000
                tb.TickFrequency = 250
                tb.Minimum = 0
                tb.SmallChange = 100

                tb.Name = .ShortName & "TB"
                .MyTrackBar = tb
                .MyTrackBar.Visible = False

                tb.BringToFront()

                t = New TextBox
                t.Name = .ShortName & "Textbox"
                t.Text = ""
                t.Visible = False
                t.SetBounds(630, 180 + 30 * (k), 100, 24)
                t.Parent = Me

                'called when leaving the textbox
                AddHandler t.LostFocus, AddressOf Me.EnterText
                'called when 'enter' is pressed in textbox 
                AddHandler t.KeyDown, AddressOf Me.TextBox_EnterKey
                .MyTextBox = t

                l = New Label
                l.SetBounds(630, 180 + 30 * (k), 100, 24)
                l.TextAlign = ContentAlignment.MiddleLeft
                l.BorderStyle = BorderStyle.FixedSingle
                l.Text = "0.0%"
                l.Name = .ShortName & "Label"
                l.Visible = False
                l.Parent = Me
                .MyLabel = l
                .MyLabel.Visible = False

                ' Only rows 0 to 9 are assigned to the WithEvents fields, so only those trackbars
                ' and checkboxes reach the scroll and check handlers; the textbox handlers are
                ' attached to every row above.
                Select Case k
                    Case 0
                        Me.TrackBar1 = tb
                        Me.L1 = l
                        Me.MutCB1 = LCB
                    Case 1
                        Me.TrackBar2 = tb
                        Me.L2 = l
                        Me.MutCB2 = LCB
                    Case 2
                        Me.TrackBar3 = tb
                        Me.L3 = l
                        Me.MutCB3 = LCB
                    Case 3
                        Me.TrackBar4 = tb
                        Me.L4 = l
                        Me.MutCB4 = LCB
                    Case 4
                        Me.TrackBar5 = tb
                        Me.L5 = l
                        Me.MutCB5 = LCB
                    Case 5
                        Me.TrackBar6 = tb
                        Me.L6 = l
                        Me.MutCB6 = LCB
                    Case 6
                        Me.TrackBar7 = tb
                        Me.L7 = l
                        Me.MutCB7 = LCB
                    Case 7
                        Me.TrackBar8 = tb
                        Me.L8 = l
                        Me.MutCB8 = LCB
                    Case 8
                        Me.TrackBar9 = tb
                        Me.L9 = l
                        Me.MutCB9 = LCB
                    Case 9
                        Me.TrackBar10 = tb
                        Me.L10 = l
                        Me.MutCB10 = LCB
                End Select
                ' The trackbar and label are shown only for operators that start out checked.
                If g.SecondaryCB.Checked = True Then
                    .MyLabel.Visible = True
                    .MyTrackBar.Visible = True
                End If
            End With
            k += 1
        Next g
        AutoAdjustMutationWeights()
        ' IsLoaded is set last so AutoCB_CheckedChanged ignores any change raised while the rows
        ' are still being built.
        IsLoaded = True
    End Sub                                                                     

#End Region

    Private Sub TrackBar_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll, TrackBar10.Scroll, TrackBar2.Scroll, TrackBar3.Scroll, TrackBar4.Scroll, TrackBar5.Scroll, TrackBar6.Scroll, TrackBar7.Scroll, TrackBar8.Scroll, TrackBar9.Scroll
        'the trackbars are linked with each other, such that they always
        'sum to 100%. If, for example, you move trackbar 1 to 50%, the
        'other trackbars are decremented accordingly.
        If SelectedMutations.Count = 1 Then
            SetMutationLabels()
            Exit Sub
        End If
        Dim g As MutationOperator
        Dim runningtotal As Integer = 0
        ' The first pass sums the selected trackbars and updates every weight, for example 5000 +
        ' 3000 + 3000 = 11000.
        For Each g In SelectedMutations
            runningtotal += g.MyTrackBar.Value
            g.Weight = g.MyTrackBar.Value / 100
        Next g
        ' In that example extra is -1000, so inc is -1 and 1000 units must be taken from the other
        ' trackbars.
        Dim extra As Integer = 10000 - runningtotal
        Dim inc As Integer
        If extra > 0 Then inc = 1 Else inc = -1
        extra = Abs(extra)
        ' Units are moved one at a time, round robin, to every selected trackbar except the
        ' sender, skipping any at 0 or 10000; if the sender is the one at 5000, the other two drop
        ' alternately and both end at 2500.
        While extra > 0
            For Each g In SelectedMutations
                ' The sender is matched by name, and trackbar names are the operator's ShortName
                ' followed by "TB".
                If String.Compare(g.MyTrackBar.Name, sender.name) <> 0 Then
                    If inc > 0 And (g.MyTrackBar.Value <> 10000) Then
                        g.MyTrackBar.Value += 1
                        extra -= 1
                    ElseIf inc < 0 And (g.MyTrackBar.Value <> 0) Then
                        g.MyTrackBar.Value -= 1
                        extra -= 1
                    End If
                End If
                ' Weight is refreshed for every operator visited, including the sender, so weights
                ' follow the adjusted values.
                g.Weight = g.MyTrackBar.Value / 100
                If extra <= 0 Then Exit While
            Next g
        End While
        SetMutationLabels()
    End Sub

    Public Sub TextBox_EnterKey(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T1.KeyDown, T2.KeyDown, T3.KeyDown, T4.KeyDown, T5.KeyDown, T6.KeyDown, T7.KeyDown, T8.KeyDown, T9.KeyDown, T10.KeyDown
        ' Moving focus to the form raises LostFocus on the textbox, so pressing Enter applies the
        ' value through EnterText.
        If e.KeyCode = Keys.Enter Then Me.Focus()
    End Sub
    Public Sub EnterText(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.LostFocus, T2.LostFocus, T3.LostFocus, T4.LostFocus, T5.LostFocus, T6.LostFocus, T7.LostFocus, T8.LostFocus, T9.LostFocus, T10.LostFocus
        Dim g As MutationOperator
        For Each g In SelectedMutations
            ' The textbox that lost focus is found by name among the selected operators only.
            If String.Compare(CStr(sender.name), g.MyTextBox.Name) = 0 Then
                Try
                    Dim m As Double
                    Dim t As New Stoken
                    t.load(g.MyTextBox.Text, "%")
                    m = CDbl(t.GetToken(1))
                    ' The number is scaled by 100 into trackbar units, so 12.5 becomes 1250; a
                    ' value that does not convert, or that falls outside 0 to 10000, throws and is
                    ' swallowed by the Catch, leaving the trackbar unchanged.
                    m = m * 100
                    ' Setting Value in code does not raise Scroll, so the other trackbars are not
                    ' rebalanced here; FinishedButton does that.
                    g.MyTrackBar.Value = CInt(m)
                    If t.GetTotal > 1 Then g.MyTextBox.Text = FormatPercent(m / 10000)
                    ' If the text did not end in a percent sign, it is rewritten in percent form
                    ' from the scaled value.
                    If String.Compare(t.GetToken(2), "%") <> 0 Then
                        g.MyTextBox.Text = FormatPercent(m / 10000)
                    End If
                    Exit Sub
                Catch ex As Exception
                    Exit Sub
                End Try
            End If
        Next g
    End Sub

    ''' <summary>
    ''' This field is the loop variable shared by both loops in MutCB_CheckedChanged.
    ''' </summary>
    Private g As Genetic_Framework.MutationOperator
    Public Sub MutCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MutCB1.CheckedChanged, MutCB2.CheckedChanged, MutCB3.CheckedChanged, MutCB4.CheckedChanged, MutCB5.CheckedChanged, MutCB6.CheckedChanged, MutCB7.CheckedChanged, MutCB8.CheckedChanged, MutCB9.CheckedChanged, MutCB10.CheckedChanged
        ' Changes made while the form is hidden are not copied to MainCB.
        If Me.Visible = False Then Exit Sub
        ' The new checked state is copied to the MainCB of the operator whose SecondaryCB has the
        ' sender's name.
        If sender.checked = True Then
            For Each g In Mutations
                If String.Compare(g.SecondaryCB.Name, sender.name) = 0 Then
                    g.MainCB.Checked = True
                End If
            Next
        Else
            For Each g In Mutations
                If String.Compare(g.SecondaryCB.Name, sender.name) = 0 Then
                    g.MainCB.Checked = False
                End If
            Next
        End If
    End Sub

    Private Sub AutoCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoCB.CheckedChanged
        If IsLoaded = True Then
            Dim g As MutationOperator
            ' Auto mode shows the read-only labels and manual mode shows the editable textboxes,
            ' for the selected operators only.
            If sender.checked Then
                For Each g In SelectedMutations
                    g.MyTextBox.Visible = False
                    g.MyLabel.Visible = True
                Next
            Else
                For Each g In SelectedMutations
                    g.MyTextBox.Visible = True
                    g.MyLabel.Visible = False
                Next
            End If
        End If
    End Sub

    Private Sub FinishedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishedButton.Click
        'do a final check on the auto adjustment
        Try
            ' The rebalance is run with element 1 of SelectedMutations as sender, so that trackbar
            ' keeps its value and the others absorb the difference; any exception, for example
            ' when nothing is selected, is ignored and the form still hides.
            TrackBar_Scroll(SelectedMutations(1).MyTrackBar, New EventArgs)
        Catch ex As Exception
        End Try
        Me.Hide()
    End Sub

End Class
