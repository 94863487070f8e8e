''' <summary>
''' Port dialog: Load lists the known and present serial ports, and Connect stores the choice in
''' Form1.CommName and closes with OK only when Form1.CommOpen succeeds.
''' </summary>
Public Class Form4
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New Label
        Me.ComboBox1 = New ComboBox
        Me.Button1 = New Button
        Me.Button2 = New Button
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Location = New Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Port"
        Me.ComboBox1.Location = New Point(50, 12)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New Size(200, 21)
        Me.ComboBox1.TabIndex = 0
        Me.Button1.Location = New Point(94, 45)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Connect"
        Me.Button2.DialogResult = DialogResult.Cancel
        Me.Button2.Location = New Point(175, 45)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New Size(75, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Cancel"
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(262, 80)
        Me.Controls.AddRange(New Control() {Me.Label1, Me.ComboBox1, Me.Button1, Me.Button2})
        Me.Name = "Form4"
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Connect"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub Form4_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For Each p As String In IO.Ports.SerialPort.GetPortNames()
            ' Names already in the table are skipped, so reopening the dialog adds no duplicates
            ' and earlier entries stay listed.
            If Not Form1.PortsTable.ContainsKey(p) Then Form1.PortsTable.Add(p, p)
        Next
        ComboBox1.Items.AddRange(Form1.PortsTable.Keys.ToArray())
        ComboBox1.Text = Form1.CommName
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Form1.CommName = ComboBox1.Text
        If Form1.CommOpen() Then
            Me.DialogResult = DialogResult.OK
        Else
            ' The dialog stays open on failure, so another port can be tried.
            MessageBox.Show(My.Resources.connect_failure & vbLf & Form1.CommName, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Class
