''' <summary>
''' Shows fourteen labels, each reading "Field i: " followed by entry i of Form1.status_split, which
''' readstatus fills. They refresh on load and then every 200 ms, so status_split must hold at least
''' fourteen entries before this form opens.
''' </summary>
Public Class Form10
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend Fields(13) As Label

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1.Interval = 200
        Me.Timer1.Enabled = True
        For i = 0 To 13
            Fields(i) = New Label With {.Name = "Label" & i, .AutoSize = True, .Location = New Point(8, 8 + i * 20)}
            Me.Controls.Add(Fields(i))
        Next
        Me.CloseButton = New System.Windows.Forms.Button
        Me.CloseButton.DialogResult = DialogResult.Cancel
        Me.CloseButton.Location = New Point(60, 292)
        Me.CloseButton.Text = "Close"
        Me.Controls.Add(Me.CloseButton)
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New Size(200, 324)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Test"
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick, Me.Load
        For i = 0 To 13
            Fields(i).Text = "Field " & i & ": " & Form1.status_split(i)
        Next
    End Sub

End Class
