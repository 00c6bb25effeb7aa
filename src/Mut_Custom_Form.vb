''' <summary>
''' The setting panel of a mutation operator: the same bottom and top percents of the tour length as
''' Cross_Custom_Form, set into the operator's Doubles(0) and Doubles(1).
''' </summary>
Public Class Mut_Custom_Form
    Inherits Cross_Custom_Form

    Public Sub New(ByVal OperatorName As String, ByVal Doubles() As Double, Optional ByVal MaxPercent As Integer = 100)
        MyBase.New(OperatorName, Doubles, MaxPercent)
    End Sub

End Class
