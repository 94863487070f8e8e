''' <summary>
''' Base of the ENIGMA setting dialogs (Form6, 8, 12, 15, 22): Load reads the 32 bytes at Offset into
''' Form1.readTemp and calls Fill (a failed read closes the dialog); OK calls Store and writes them back.
''' </summary>
Public MustInherit Class SettingForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents ButtonPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton1 As System.Windows.Forms.Button
    ''' <summary>
    ''' The derived constructor sets Offset, and both readword on Load and writeword on OK use it.
    ''' </summary>
    Protected Offset As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ButtonPanel = New System.Windows.Forms.FlowLayoutPanel
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancelButton1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.ButtonPanel.Controls.Add(Me.CancelButton1)
        Me.ButtonPanel.Controls.Add(Me.OKButton)
        Me.ButtonPanel.Dock = DockStyle.Bottom
        Me.ButtonPanel.FlowDirection = FlowDirection.RightToLeft
        Me.ButtonPanel.Padding = New Padding(6)
        Me.ButtonPanel.Size = New Size(260, 41)
        Me.ButtonPanel.TabIndex = 99
        Me.OKButton.Size = New Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.CancelButton1.DialogResult = DialogResult.Cancel
        Me.CancelButton1.Size = New Size(75, 23)
        Me.CancelButton1.TabIndex = 1
        Me.CancelButton1.Text = "Cancel"
        Me.AcceptButton = Me.OKButton
        Me.CancelButton = Me.CancelButton1
        Me.ClientSize = New Size(260, 95)
        Me.Controls.Add(Me.ButtonPanel)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ResumeLayout(False)
    End Sub

    Protected MustOverride Sub Fill()
    Protected MustOverride Sub Store()

    ''' <summary>The word at readTemp(i), high byte first.</summary>
    Protected Function Word(ByVal i As Integer) As Integer
        ' For example, readTemp(2) = 1 and readTemp(3) = 44 give 1 * 256 + 44 = 300.
        Return Form1.readTemp(i) * 256 + Form1.readTemp(i + 1)
    End Function

    Protected Sub SetWord(ByVal i As Integer, ByVal value As Integer)
        ' This is the inverse of Word: 300 is stored as 1 and 44.
        Form1.readTemp(i) = value \ 256
        Form1.readTemp(i + 1) = value And 255
    End Sub

    Private Sub SettingForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Form1.readword(Me.Text, Offset) Then
            Fill()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        ' Store runs first so the written bytes hold the dialog's values; when writeword fails the
        ' dialog stays open.
        Store()
        If Form1.writeword(Me.Text, Offset) Then
            Me.Close()
        End If
    End Sub

End Class
