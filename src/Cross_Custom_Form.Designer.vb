<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cross_Custom_Form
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.BotNUD = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.TopNUD = New System.Windows.Forms.NumericUpDown
        Me.FinishedButton = New System.Windows.Forms.Button
        CType(Me.BotNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopNUD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Bottom percent of the tour:"
        '
        'BotNUD
        '
        Me.BotNUD.Location = New System.Drawing.Point(180, 12)
        Me.BotNUD.Name = "BotNUD"
        Me.BotNUD.Size = New System.Drawing.Size(60, 20)
        Me.BotNUD.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Top percent of the tour:"
        '
        'TopNUD
        '
        Me.TopNUD.Location = New System.Drawing.Point(180, 42)
        Me.TopNUD.Name = "TopNUD"
        Me.TopNUD.Size = New System.Drawing.Size(60, 20)
        Me.TopNUD.TabIndex = 3
        '
        'FinishedButton
        '
        Me.FinishedButton.Location = New System.Drawing.Point(120, 76)
        Me.FinishedButton.Name = "FinishedButton"
        Me.FinishedButton.Size = New System.Drawing.Size(120, 23)
        Me.FinishedButton.TabIndex = 4
        Me.FinishedButton.Text = "Save and Exit"
        '
        'Cross_Custom_Form
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(256, 110)
        Me.ControlBox = False
        Me.Controls.Add(Me.FinishedButton)
        Me.Controls.Add(Me.TopNUD)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BotNUD)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Cross_Custom_Form"
        CType(Me.BotNUD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopNUD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BotNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TopNUD As System.Windows.Forms.NumericUpDown
    Friend WithEvents FinishedButton As System.Windows.Forms.Button

End Class
