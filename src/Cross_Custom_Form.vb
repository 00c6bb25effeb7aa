''' <summary>
''' The setting panel of an operator whose routine takes a length between two percents of the tour:
''' Save and Exit sets them into the operator's Doubles(0) and Doubles(1) as fractions and hides the panel.
''' </summary>
Public Class Cross_Custom_Form

    Private Doubles() As Double                     'The operator's own array, so the routines read what is saved here

    Public Sub New(ByVal OperatorName As String, ByVal Doubles() As Double, Optional ByVal MaxPercent As Integer = 100)
        InitializeComponent()
        Me.Doubles = Doubles
        Text = OperatorName & " Settings"
        BotNUD.Maximum = MaxPercent         'The most of the tour that the operator's routine can take
        TopNUD.Maximum = MaxPercent
        TopNUD.Value = Doubles(1) * 100
        BotNUD.Value = Doubles(0) * 100
    End Sub

    Private Sub NUD_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BotNUD.ValueChanged, TopNUD.ValueChanged
        'Random.Next throws when its lower bound passes the upper one, so the bottom never passes the top
        If BotNUD.Value > TopNUD.Value Then
            If sender Is BotNUD Then TopNUD.Value = BotNUD.Value Else BotNUD.Value = TopNUD.Value
        End If
    End Sub

    Private Sub FinishedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishedButton.Click
        Doubles(0) = BotNUD.Value / 100
        Doubles(1) = TopNUD.Value / 100
        Me.Hide()
    End Sub

End Class
