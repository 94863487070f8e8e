''' <summary>
''' A setting dialog of an on/off word and a number word 0..1000 (Form15 replacer, Form22 loopback).
''' </summary>
Public Class OnOffSettingForm
    Inherits SettingForm

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown

    Public Sub New(ByVal title As String, ByVal switchText As String, ByVal numberText As String, ByVal offset As Integer)
        InitializeComponent()
        Me.Text = title
        Me.CheckBox1.Text = switchText
        Me.Label1.Text = numberText
        ' Offset is set in the constructor because the base Load reads at Offset before Fill runs.
        Me.Offset = offset
    End Sub

    Private Sub InitializeComponent()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.SuspendLayout()
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New Point(12, 12)
        Me.CheckBox1.TabIndex = 0
        Me.Label1.AutoSize = True
        Me.Label1.Location = New Point(12, 45)
        Me.NumericUpDown1.Location = New Point(128, 43)
        Me.NumericUpDown1.Maximum = 1000
        Me.NumericUpDown1.Size = New Size(120, 20)
        Me.NumericUpDown1.TabIndex = 1
        Me.ClientSize = New Size(260, 120)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub Fill()
        CheckBox1.Checked = Word(0) <> 0
        ' Min stops a stored word above 1000 from making NumericUpDown throw, since Value may not
        ' exceed Maximum; such a word shows as 1000.
        NumericUpDown1.Value = Math.Min(Word(2), 1000)
    End Sub

    Protected Overrides Sub Store()
        SetWord(0, If(CheckBox1.Checked, 1, 0))
        SetWord(2, NumericUpDown1.Value)
    End Sub

End Class
