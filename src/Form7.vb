''' <summary>
''' Map properties: title and comment are edited (limited to their header fields), version, model
''' and save date are shown. Form1 takes the texts when it returns OK.
''' </summary>
Public Class Form7
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    ''' <summary>
    ''' MaxLength limits typing only; text set at load is not cut.
    ''' </summary>
    Friend WithEvents TitleTextBox As TextBox
    Friend WithEvents CommentTextBox As TextBox
    Friend WithEvents VersionLabel As Label
    Friend WithEvents ModelLabel As Label
    Friend WithEvents SavedateLabel As Label
    ''' <summary>
    ''' Its DialogResult closes the dialog with OK without a click handler.
    ''' </summary>
    Friend WithEvents OKButton As Button
    Friend WithEvents CancelButton1 As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New Label With {.Text = "Title", .Location = New Point(12, 15), .AutoSize = True}
        Me.Label2 = New Label With {.Text = "Comment", .Location = New Point(12, 44), .AutoSize = True}
        Me.Label3 = New Label With {.Text = "Version", .Location = New Point(12, 73), .AutoSize = True}
        Me.Label4 = New Label With {.Text = "Model", .Location = New Point(12, 96), .AutoSize = True}
        Me.Label5 = New Label With {.Text = "Save date", .Location = New Point(12, 119), .AutoSize = True}
        Me.TitleTextBox = New TextBox With {.Location = New Point(90, 12), .Size = New Size(320, 20), .MaxLength = 128}
        Me.CommentTextBox = New TextBox With {.Location = New Point(90, 41), .Size = New Size(320, 20), .MaxLength = 256}
        Me.VersionLabel = New Label With {.Location = New Point(90, 73), .AutoSize = True}
        Me.ModelLabel = New Label With {.Location = New Point(90, 96), .AutoSize = True}
        Me.SavedateLabel = New Label With {.Location = New Point(90, 119), .AutoSize = True}
        Me.OKButton = New Button With {.Text = "OK", .Location = New Point(254, 148), .DialogResult = DialogResult.OK}
        Me.CancelButton1 = New Button With {.Text = "Cancel", .Location = New Point(335, 148), .DialogResult = DialogResult.Cancel}
        Me.SuspendLayout()
        Me.Controls.AddRange(New Control() {Me.Label1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.TitleTextBox, Me.CommentTextBox, Me.VersionLabel, Me.ModelLabel, Me.SavedateLabel, Me.OKButton, Me.CancelButton1})
        Me.AcceptButton = Me.OKButton
        Me.CancelButton = Me.CancelButton1
        Me.ClientSize = New Size(422, 183)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Properties"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Copies the current header values from Form1 on every load, so a reopened dialog always shows
    ''' Form1's state.
    ''' </summary>
    Private Sub Form7_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        TitleTextBox.Text = Form1.title
        CommentTextBox.Text = Form1.comment
        VersionLabel.Text = Form1.version
        ModelLabel.Text = Form1.model
        SavedateLabel.Text = Form1.savedate
    End Sub

End Class
