''' <summary>
''' Loads travelling-salesman cities from a text file in the DataSets\TSP folder under the startup
''' path, using the file name typed on the main form. Each city is drawn as a small square on the
''' dot box and stored in the shared Cities array. AlleleCount and the CityDistance table are then
''' set from those cities. Load_Problem_Data only dispatches, and only the TSP problem has a loader.
''' </summary>
Public Module DataManagement

    Public Sub Load_Problem_Data()
        Select Case CurrentProblem
            Case ProblemEnum.TSP
                TSP_Load_Data()
            Case Else : MsgBox("Load Data function not available for current problem")
        End Select
    End Sub

    Public Sub TSP_Load_Data()
        Dim Fname As String
        Dim F1_open As Boolean
        Dim cityline As Rectangle
        Dim Col As Collection
        Dim Index As Integer
        Dim DotColor As Drawing.Color
        Dim dc As System.Drawing.Graphics
        Dim DPen As Drawing.Pen
        Dim a(3) As Point
        Dim testcounter As Integer
        Dim r As Random

        Dim xdef As Single
        Dim ydef As Single
        Dim x1 As Integer
        Dim x2 As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        Dim i As Integer
        Dim j As Integer
        Dim q As Stoken


        testcounter = Date.Now.Millisecond
        r = New Random(testcounter + (Date.Now.Second * 1000))
        F1.DotBox.Refresh()
        dc = Drawing.Graphics.FromHwnd(F1.DotBox.Handle)
        DPen = New Drawing.Pen(Drawing.Color.Blue, 1)
        F1_open = False
        Dim q2 As Single
        Dim q3 As Single
        Dim q4 As Single

        Col = New Collection

        ' File number 1 is used here and again by EOF, LineInput and FileClose, so it must not
        ' already be open.
        FileOpen(1, Application.StartupPath & "\DataSets\TSP\" & F1.DataSourceTB.Text, OpenMode.Input, OpenAccess.Read)
        q = New Stoken

        Index = 1
        Try
            With cityline
                While Not EOF(1)
                    cityline = New Rectangle
                    ' Tokens 1 and 2 become X and Y, so a line such as "120 45" gives a city at
                    ' (120, 45). A non-numeric token makes CInt throw.
                    q.load(LineInput(1), " ")
                    .X = CInt(q.GetToken(1))
                    .Y = CInt(q.GetToken(2))
                    .Width = 3
                    .Height = 3
                    Col.Add(cityline)

                    dc.DrawRectangle(DPen, cityline)
                    Application.DoEvents()

                    Index += 1
                End While
            End With
        Finally
            FileClose(1)        'Closes file number 1, the handle opened by FileOpen above, also when a line fails to load
        End Try

        ' The array gets Count + 1 slots, but AlleleCount is taken from Index, so the spare last
        ' slot is never read.
        ReDim Cities(Col.Count)
        Index = 0

        For Each r1 As Rectangle In Col 'Plug all the cities into the Cities() array so the dotbox will remember them
            Cities(Index) = r1
            Index += 1
        Next

        AlleleCount = Index

        'Calculate the distances between the cities so they don't have to be calculated every time the fitness function runs
        ReDim CityDistance(AlleleCount, AlleleCount)
        ' Both (i, j) and (j, i) are filled, and the diagonal stays 0. For example, (0,0) and
        ' (3,4) give 9 + 16 = 25, and its square root is 5.
        For i = 0 To AlleleCount - 1
            For j = 0 To AlleleCount - 1
                If Not i = j Then
                    x1 = Cities(i).X
                    x2 = Cities(j).X

                    y1 = Cities(i).Y
                    y2 = Cities(j).Y

                    q3 = x1 - x2
                    q3 = q3 * q3

                    q4 = (y1 - y2)
                    q4 = q4 * q4

                    q4 = q3 + q4

                    q2 = Math.Sqrt(q4)

                    CityDistance(i, j) = q2
                End If
            Next
        Next
        DPen.Dispose()
        dc.Dispose()

        'End of City Load


    End Sub

End Module
