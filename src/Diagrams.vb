Public Module Diagrams

    ''' <summary>
    ''' chromonumber indexes PopulationP; each allele is a city index into Cities.
    ''' </summary>
    Public Sub DrawCityLines(ByRef chromonumber As Integer)
        Static x1 As Integer
        Static y1 As Integer
        Dim Points() As Point           'The path of cities converted from their number reference to coordinates of 
        'a straight line to (1,2), then (2,3), ... ending in (6,1) to connect

        Dim RectPoints() As Drawing.RectangleF

        Dim DPen As Drawing.Pen
        Dim dc As Object
        Dim DotColor As Drawing.Color
        Dim mypoints() As Drawing.PointF
        Dim myrect() As Drawing.RectangleF
        Dim q As Integer
        Dim w As Integer


        'Show Citiesredline
        ReDim mypoints(0 To AlleleCount)
        ReDim myrect(0 To AlleleCount - 1)

        'Dot up the cities again
        F1.DotBox.Refresh()
        dc = Drawing.Graphics.FromHwnd(F1.DotBox.Handle)
        For q = 0 To AlleleCount - 1
            x1 = Cities(PopulationP(chromonumber).Alleles(q)).X
            y1 = Cities(PopulationP(chromonumber).Alleles(q)).Y
            mypoints(q) = New Drawing.PointF(x1, y1)
            myrect(q) = New Drawing.RectangleF(x1, y1, 3, 3)
        Next

        'Draw the paths 
        mypoints(AlleleCount) = mypoints(0)
        DPen = New Drawing.Pen(Drawing.Color.Red, 1)
        ' dc is declared As Object, so DrawLines and DrawRectangles are resolved at run time.
        dc.DrawLines(DPen, mypoints)
        DPen.Dispose()
        DPen = New Drawing.Pen(Drawing.Color.Blue, 1)
        dc.DrawRectangles(DPen, myrect)
        DPen.Dispose()
        dc.Dispose()
    End Sub

End Module
