<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.VersionLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.DataSourceTB = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.PopCountTB = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.MutationRateTB = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.BiasExponentTB = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ReportIntervalTB = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.DiagramIntervalTB = New System.Windows.Forms.TextBox
        Me.GoButton = New System.Windows.Forms.Button
        Me.PauseButton = New System.Windows.Forms.Button
        Me.StopButton = New System.Windows.Forms.Button
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.LV2 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.CrossoverGroup = New System.Windows.Forms.GroupBox
        Me.CrossoverWeightButton = New System.Windows.Forms.Button
        Me.MutationGroup = New System.Windows.Forms.GroupBox
        Me.MutationWeightButton = New System.Windows.Forms.Button
        Me.DotBox = New System.Windows.Forms.PictureBox
        Me.CrossoverGroup.SuspendLayout()
        Me.MutationGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'VersionLabel
        '
        Me.VersionLabel.Location = New System.Drawing.Point(12, 9)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(280, 20)
        Me.VersionLabel.TabIndex = 0
        Me.VersionLabel.Text = "Genetic Framework Version:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Data set file:"
        '
        'DataSourceTB
        '
        Me.DataSourceTB.Location = New System.Drawing.Point(160, 40)
        Me.DataSourceTB.Name = "DataSourceTB"
        Me.DataSourceTB.Size = New System.Drawing.Size(132, 20)
        Me.DataSourceTB.TabIndex = 2
        Me.DataSourceTB.Text = "Cities30.txt"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Population size:"
        '
        'PopCountTB
        '
        Me.PopCountTB.Location = New System.Drawing.Point(160, 68)
        Me.PopCountTB.Name = "PopCountTB"
        Me.PopCountTB.Size = New System.Drawing.Size(132, 20)
        Me.PopCountTB.TabIndex = 4
        Me.PopCountTB.Text = "100"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 99)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Mutation rate (%):"
        '
        'MutationRateTB
        '
        Me.MutationRateTB.Location = New System.Drawing.Point(160, 96)
        Me.MutationRateTB.Name = "MutationRateTB"
        Me.MutationRateTB.Size = New System.Drawing.Size(132, 20)
        Me.MutationRateTB.TabIndex = 6
        Me.MutationRateTB.Text = "5"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 20)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Bias exponent:"
        '
        'BiasExponentTB
        '
        Me.BiasExponentTB.Location = New System.Drawing.Point(160, 124)
        Me.BiasExponentTB.Name = "BiasExponentTB"
        Me.BiasExponentTB.Size = New System.Drawing.Size(132, 20)
        Me.BiasExponentTB.TabIndex = 8
        Me.BiasExponentTB.Text = "2"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Report interval (ms):"
        '
        'ReportIntervalTB
        '
        Me.ReportIntervalTB.Location = New System.Drawing.Point(160, 152)
        Me.ReportIntervalTB.Name = "ReportIntervalTB"
        Me.ReportIntervalTB.Size = New System.Drawing.Size(132, 20)
        Me.ReportIntervalTB.TabIndex = 10
        Me.ReportIntervalTB.Text = "800"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Diagram interval (ms):"
        '
        'DiagramIntervalTB
        '
        Me.DiagramIntervalTB.Location = New System.Drawing.Point(160, 180)
        Me.DiagramIntervalTB.Name = "DiagramIntervalTB"
        Me.DiagramIntervalTB.Size = New System.Drawing.Size(132, 20)
        Me.DiagramIntervalTB.TabIndex = 12
        Me.DiagramIntervalTB.Text = "2000"
        '
        'GoButton
        '
        Me.GoButton.Location = New System.Drawing.Point(12, 212)
        Me.GoButton.Name = "GoButton"
        Me.GoButton.Size = New System.Drawing.Size(88, 28)
        Me.GoButton.TabIndex = 13
        Me.GoButton.Text = "Go"
        '
        'PauseButton
        '
        Me.PauseButton.Location = New System.Drawing.Point(108, 212)
        Me.PauseButton.Name = "PauseButton"
        Me.PauseButton.Size = New System.Drawing.Size(88, 28)
        Me.PauseButton.TabIndex = 14
        Me.PauseButton.Text = "Pause"
        '
        'StopButton
        '
        Me.StopButton.Location = New System.Drawing.Point(204, 212)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(88, 28)
        Me.StopButton.TabIndex = 15
        Me.StopButton.Text = "Stop"
        '
        'StatusLabel
        '
        Me.StatusLabel.Location = New System.Drawing.Point(12, 248)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(280, 20)
        Me.StatusLabel.TabIndex = 16
        Me.StatusLabel.Text = "Ready"
        '
        'LV2
        '
        Me.LV2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.LV2.FullRowSelect = True
        Me.LV2.Location = New System.Drawing.Point(12, 276)
        Me.LV2.Name = "LV2"
        Me.LV2.Size = New System.Drawing.Size(280, 244)
        Me.LV2.TabIndex = 17
        Me.LV2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Rank"
        Me.ColumnHeader1.Width = 60
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Fitness"
        Me.ColumnHeader2.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Bias"
        Me.ColumnHeader3.Width = 100
        '
        'CrossoverGroup
        '
        Me.CrossoverGroup.Controls.Add(Me.CrossoverWeightButton)
        Me.CrossoverGroup.Location = New System.Drawing.Point(304, 9)
        Me.CrossoverGroup.Name = "CrossoverGroup"
        Me.CrossoverGroup.Size = New System.Drawing.Size(300, 248)
        Me.CrossoverGroup.TabIndex = 18
        Me.CrossoverGroup.TabStop = False
        Me.CrossoverGroup.Text = "Crossover Operators"
        '
        'CrossoverWeightButton
        '
        Me.CrossoverWeightButton.Location = New System.Drawing.Point(8, 212)
        Me.CrossoverWeightButton.Name = "CrossoverWeightButton"
        Me.CrossoverWeightButton.Size = New System.Drawing.Size(160, 26)
        Me.CrossoverWeightButton.TabIndex = 19
        Me.CrossoverWeightButton.Text = "Crossover Weights..."
        '
        'MutationGroup
        '
        Me.MutationGroup.Controls.Add(Me.MutationWeightButton)
        Me.MutationGroup.Location = New System.Drawing.Point(304, 265)
        Me.MutationGroup.Name = "MutationGroup"
        Me.MutationGroup.Size = New System.Drawing.Size(300, 248)
        Me.MutationGroup.TabIndex = 20
        Me.MutationGroup.TabStop = False
        Me.MutationGroup.Text = "Mutation Operators"
        '
        'MutationWeightButton
        '
        Me.MutationWeightButton.Location = New System.Drawing.Point(8, 212)
        Me.MutationWeightButton.Name = "MutationWeightButton"
        Me.MutationWeightButton.Size = New System.Drawing.Size(160, 26)
        Me.MutationWeightButton.TabIndex = 21
        Me.MutationWeightButton.Text = "Mutation Weights..."
        '
        'DotBox
        '
        Me.DotBox.BackColor = System.Drawing.Color.White
        Me.DotBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DotBox.Location = New System.Drawing.Point(616, 9)
        Me.DotBox.Name = "DotBox"
        Me.DotBox.Size = New System.Drawing.Size(402, 302)
        Me.DotBox.TabIndex = 22
        Me.DotBox.TabStop = False
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(1030, 524)
        Me.Controls.Add(Me.DotBox)
        Me.Controls.Add(Me.MutationGroup)
        Me.Controls.Add(Me.CrossoverGroup)
        Me.Controls.Add(Me.LV2)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.StopButton)
        Me.Controls.Add(Me.PauseButton)
        Me.Controls.Add(Me.GoButton)
        Me.Controls.Add(Me.DiagramIntervalTB)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ReportIntervalTB)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.BiasExponentTB)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.MutationRateTB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PopCountTB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataSourceTB)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.VersionLabel)
        Me.Name = "Form1"
        Me.Text = "Genetic Framework"
        Me.CrossoverGroup.ResumeLayout(False)
        Me.MutationGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataSourceTB As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PopCountTB As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MutationRateTB As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BiasExponentTB As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ReportIntervalTB As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DiagramIntervalTB As System.Windows.Forms.TextBox
    Friend WithEvents GoButton As System.Windows.Forms.Button
    Friend WithEvents PauseButton As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents LV2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CrossoverGroup As System.Windows.Forms.GroupBox
    Friend WithEvents CrossoverWeightButton As System.Windows.Forms.Button
    Friend WithEvents MutationGroup As System.Windows.Forms.GroupBox
    Friend WithEvents MutationWeightButton As System.Windows.Forms.Button
    Friend WithEvents DotBox As System.Windows.Forms.PictureBox

End Class
