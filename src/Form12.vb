''' <summary>
''' Edits a password of up to 15 ASCII characters: Fill reads it from Form1.readTemp into the box,
''' and Store writes it back.
''' </summary>
Public Class Form12
    Inherits SettingForm

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        Me.Label1.AutoSize = True
        Me.Label1.Location = New Point(12, 20)
        Me.Label1.Text = "Password"
        Me.TextBox1.Location = New Point(80, 18)
        Me.TextBox1.MaxLength = 15
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Size = New Size(168, 20)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Offset = &H40
        Me.Text = "Password"
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub Fill()
        ' Trailing spaces and NULs are treated as padding, so a password that ends in spaces loses
        ' them.
        TextBox1.Text = System.Text.Encoding.ASCII.GetString(Form1.readTemp, 0, 15).TrimEnd(" "c, vbNullChar)
    End Sub

    ''' <summary>15 characters, space padded, then 0x00: the 16-byte layout of Form1.password.</summary>
    Protected Overrides Sub Store()
        Form1.password = TextBox1.Text.PadRight(15) & vbNullChar
        ' Characters outside ASCII are written as '?'.
        System.Text.Encoding.ASCII.GetBytes(Form1.password).CopyTo(Form1.readTemp, 0)
    End Sub

End Class
