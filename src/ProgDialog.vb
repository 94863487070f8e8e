''' <summary>
''' A fixed progress dialog with a percent label, a message label, a bar and an Abort button, whose
''' click sets DialogResult to Abort and so ends ShowDialog.
''' </summary>
Public Class ProgDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents Button1 As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New Label
        Me.Label2 = New Label
        Me.ProgressBar1 = New ProgressBar
        Me.Button1 = New Button
        Me.SuspendLayout()
        Me.Label2.Location = New Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New Size(296, 18)
        Me.ProgressBar1.Location = New Point(12, 30)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New Size(296, 23)
        Me.Label1.Location = New Point(12, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New Size(100, 18)
        Me.Label1.Text = "0%"
        Me.Button1.Location = New Point(233, 59)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Abort"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.Text = "PrivaVia"
        Me.ClientSize = New Size(320, 92)
        Me.Controls.AddRange(New Control() {Me.Label1, Me.Label2, Me.ProgressBar1, Me.Button1})
        Me.Name = "ProgDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Me.DialogResult = DialogResult.Abort
    End Sub

End Class
