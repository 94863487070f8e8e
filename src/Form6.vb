''' <summary>
''' Edits the closed and full TPS calibration as words 0 and 2 of the setting. A timer shows the
''' sensor's live value, and each Take live button copies it into its field.
''' </summary>
Public Class Form6
    Inherits SettingForm

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LiveLabel As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ClosedButton As System.Windows.Forms.Button
    Friend WithEvents FullButton As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.LiveLabel = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.ClosedButton = New System.Windows.Forms.Button
        Me.FullButton = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Location = New Point(12, 20)
        Me.Label1.Text = "Closed"
        Me.Label2.AutoSize = True
        Me.Label2.Location = New Point(12, 50)
        Me.Label2.Text = "Full"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New Point(12, 80)
        Me.Label3.Text = "Live TPS"
        Me.LiveLabel.AutoSize = True
        Me.LiveLabel.Location = New Point(80, 80)
        Me.LiveLabel.Text = "0"
        Me.NumericUpDown1.Location = New Point(80, 18)
        Me.NumericUpDown1.Maximum = 1023
        Me.NumericUpDown1.Size = New Size(80, 20)
        Me.NumericUpDown1.TabIndex = 0
        Me.NumericUpDown2.Location = New Point(80, 48)
        Me.NumericUpDown2.Maximum = 1023
        Me.NumericUpDown2.Size = New Size(80, 20)
        Me.NumericUpDown2.TabIndex = 2
        Me.ClosedButton.Location = New Point(173, 16)
        Me.ClosedButton.Size = New Size(75, 23)
        Me.ClosedButton.TabIndex = 1
        Me.ClosedButton.Text = "Take live"
        Me.FullButton.Location = New Point(173, 46)
        Me.FullButton.Size = New Size(75, 23)
        Me.FullButton.TabIndex = 3
        Me.FullButton.Text = "Take live"
        Me.Timer1.Enabled = True
        Me.ClientSize = New Size(260, 145)
        Me.Controls.AddRange(New Control() {Me.Label1, Me.Label2, Me.Label3, Me.LiveLabel, Me.NumericUpDown1, Me.NumericUpDown2, Me.ClosedButton, Me.FullButton})
        Me.Offset = &H20
        Me.Text = "TPS setting"
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub Fill()
        ' Clamped because a NumericUpDown throws when Value exceeds Maximum.
        NumericUpDown1.Value = Math.Min(Word(0), 1023)
        NumericUpDown2.Value = Math.Min(Word(2), 1023)
    End Sub

    Protected Overrides Sub Store()
        SetWord(0, NumericUpDown1.Value)
        SetWord(2, NumericUpDown2.Value)
    End Sub

    ''' <summary>The raw TPS sensor value of Form1's latest poll (status field 3).</summary>
    Private Function Live() As Integer
        ' The field is hexadecimal: "3FF" gives 1023, and larger readings are capped at 1023 to
        ' fit the boxes. Text that is not hex throws.
        Return Math.Min(Convert.ToInt32(Form1.status_split(3), 16), 1023)
    End Function

    ''' <summary>
    ''' The timer keeps its default 100 ms interval.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        LiveLabel.Text = Live()
    End Sub

    Private Sub ClosedButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClosedButton.Click
        NumericUpDown1.Value = Live()
    End Sub

    Private Sub FullButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FullButton.Click
        NumericUpDown2.Value = Live()
    End Sub

    Private Sub Form6_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' The timer has no container, so it is disposed here to stop its ticks.
        Timer1.Dispose()
    End Sub

End Class
