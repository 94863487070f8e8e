''' <summary>
''' Edits the rev limit as word 0 of the setting, in 100 rpm steps up to 14000.
''' </summary>
Public Class Form8
    Inherits SettingForm

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Location = New Point(12, 20)
        Me.Label1.Text = "Rev limit (rpm)"
        Me.NumericUpDown1.Increment = 100
        Me.NumericUpDown1.Location = New Point(128, 18)
        Me.NumericUpDown1.Maximum = 14000
        Me.NumericUpDown1.Size = New Size(120, 20)
        Me.NumericUpDown1.TabIndex = 0
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Offset = &H0
        Me.Text = "Rev limit"
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub Fill()
        ' Clamped so that a stored value above 14000 cannot throw.
        NumericUpDown1.Value = Math.Min(Word(0), NumericUpDown1.Maximum)
    End Sub

    Protected Overrides Sub Store()
        SetWord(0, NumericUpDown1.Value)
    End Sub

End Class
