''' <summary>
''' Tool window for the accelerator pump settings, which live as shared fields on Form1. Read and
''' Write move the 2048-byte map image through Form1.readTemp with bank 4, then the switch and
''' interval words at offset &amp;HA0 through readword and writeword. Offset &amp;HA0 requests
''' address 8192 + 160 = &amp;H20A0. Write reads the map back and compares it before touching the
''' words. Open and Save exchange the same 2048-byte image with .map files through Decode and
''' Encode. accelpumpSaveFlag marks unsaved edits, and Discard checks it.
''' </summary>
Public Class Form11
    Inherits System.Windows.Forms.Form

    Friend WithEvents ReadButton As System.Windows.Forms.Button
    Friend WithEvents WriteButton As System.Windows.Forms.Button
    Friend WithEvents NewButton As System.Windows.Forms.Button
    Friend WithEvents OpenButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents SaveAsButton As System.Windows.Forms.Button
    Friend WithEvents SwitchCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BetweenNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TitleTextBox As System.Windows.Forms.TextBox
    ''' <summary>The pump table this window works for.</summary>
    Friend table As Form9

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ReadButton = New System.Windows.Forms.Button
        Me.WriteButton = New System.Windows.Forms.Button
        Me.NewButton = New System.Windows.Forms.Button
        Me.OpenButton = New System.Windows.Forms.Button
        Me.SaveButton = New System.Windows.Forms.Button
        Me.SaveAsButton = New System.Windows.Forms.Button
        Me.SwitchCheckBox = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.BetweenNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.TitleTextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        Me.ReadButton.SetBounds(8, 8, 80, 24)
        Me.ReadButton.Text = "Read"
        Me.WriteButton.SetBounds(96, 8, 80, 24)
        Me.WriteButton.Text = "Write"
        Me.NewButton.SetBounds(8, 38, 80, 24)
        Me.NewButton.Text = "New"
        Me.OpenButton.SetBounds(96, 38, 80, 24)
        Me.OpenButton.Text = "Open"
        Me.SaveButton.SetBounds(8, 68, 80, 24)
        Me.SaveButton.Text = "Save"
        Me.SaveAsButton.SetBounds(96, 68, 80, 24)
        Me.SaveAsButton.Text = "Save As"
        Me.SwitchCheckBox.SetBounds(8, 100, 168, 22)
        Me.SwitchCheckBox.Text = "Accel pump on"
        Me.Label1.SetBounds(8, 130, 88, 20)
        Me.Label1.Text = "Interval (s)"
        Me.BetweenNumericUpDown.SetBounds(96, 128, 80, 22)
        Me.BetweenNumericUpDown.DecimalPlaces = 1
        Me.BetweenNumericUpDown.Increment = 0.1D
        Me.BetweenNumericUpDown.Maximum = 6553.5D
        Me.Label2.SetBounds(8, 160, 168, 18)
        Me.Label2.Text = "Title"
        Me.TitleTextBox.SetBounds(8, 178, 168, 22)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ReadButton, Me.WriteButton, Me.NewButton, Me.OpenButton, Me.SaveButton, Me.SaveAsButton, Me.SwitchCheckBox, Me.Label1, Me.BetweenNumericUpDown, Me.Label2, Me.TitleTextBox})
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form11"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Accel pump menu"
        Me.ClientSize = New System.Drawing.Size(184, 208)
        Me.ResumeLayout(False)
    End Sub

    Private Sub Form11_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowValues()
    End Sub

    Private Sub Form11_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim main As Form1 = TryCast(MdiParent, Form1)
        ' Nothing happens when the MDI parent is not a Form1.
        If main IsNot Nothing Then main.accelpumpmenuform = Nothing
    End Sub

    Private Sub ShowValues()
        ' Setting these controls raises their change handlers, which write the same values back.
        ' TitleTextBox_TextChanged compares first, so loading does not mark the data unsaved.
        SwitchCheckBox.Checked = Form1.accelpumpSwitch
        ' Throws if the value lies outside 0 to 6553.5. That maximum is 65535 tenths, the largest
        ' two-byte interval word.
        BetweenNumericUpDown.Value = CDec(Form1.accelpumpBetween)
        TitleTextBox.Text = Form1.accelpumptitle
        table.Refill()
    End Sub

    Private Sub SwitchCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SwitchCheckBox.CheckedChanged
        ' Switch and interval are not part of the map file, so these handlers leave
        ' accelpumpSaveFlag alone.
        Form1.accelpumpSwitch = SwitchCheckBox.Checked
    End Sub

    Private Sub BetweenNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BetweenNumericUpDown.ValueChanged
        Form1.accelpumpBetween = BetweenNumericUpDown.Value
    End Sub

    Private Sub TitleTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TitleTextBox.TextChanged
        ' Only a real change clears the save flag.
        If Form1.accelpumptitle <> TitleTextBox.Text Then
            Form1.accelpumptitle = TitleTextBox.Text
            Form1.accelpumpSaveFlag = False
        End If
    End Sub

    ''' <summary>
    ''' True when there are no unsaved pump edits or the user agrees to discard them.
    ''' </summary>
    Private Function Discard() As Boolean
        ' OrElse skips the prompt when everything is saved.
        Return Form1.accelpumpSaveFlag OrElse MessageBox.Show(My.Resources.nosaveopen_message, My.Resources.messagebox_warning, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK
    End Function

    Private Function Connected() As Boolean
        If Form1.ConnectToolStripMenuItem.Checked = False Then
            ' Clicking the menu item tries to connect; the checked state afterwards tells whether
            ' that worked.
            Form1.ConnectToolStripMenuItem.PerformClick()
        End If
        Return Form1.ConnectToolStripMenuItem.Checked
    End Function

    ''' <summary>
    ''' Codes the pump map (x2, high byte first) and its header fields into readTemp(0..2047).
    ''' </summary>
    Private Sub Encode(ByVal savedate As String)
        ' Zeroes the image so any bytes the two calls below do not write stay 0.
        Array.Clear(Form1.readTemp, 0, 2048)
        Form1.mapimage_store(Form1.accelpumpdata, 3)
        Form1.mapimage_header(Form1.accelpumpVersion, Form1.accelpumpmodel, savedate, 3, Form1.accelpumptitle, Form1.accelpumpcomment)
    End Sub

    ''' <summary>
    ''' Takes the pump map and header fields from readTemp; False (after a message) when a value is
    ''' out of range or, for a file, the header is not a pump map's.
    ''' </summary>
    Private Function Decode(ByVal file As Boolean) As Boolean
        Dim data(,) As Single = Form1.mapimage_cells(3)
        ' AndAlso binds tighter than OrElse. A missing map fails from any source, but the data
        ' type check at bytes 1632 to 1663 applies to files only.
        Dim failed As Boolean = data Is Nothing OrElse file AndAlso Form1.ByteToString(1632, 32).Trim(vbNullChar) <> Appsetting.DATATYPE_CONST(3)
        If failed Then
            MessageBox.Show(If(file, My.Resources.mapfile_error, My.Resources.comm_failure_num), My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Form1.accelpumpdata = data
        ' Header layout is version 1536, model 1568, save date 1600, type 1632, title 1664 to
        ' 1791, and comment 1792 to 2047, which ends the image. Each field is stripped of NUL
        ' padding.
        Form1.accelpumpVersion = Form1.ByteToString(1536, 32).Trim(vbNullChar)
        Form1.accelpumpmodel = Form1.ByteToString(1568, 32).Trim(vbNullChar)
        Form1.accelpumpsavedate = Form1.ByteToString(1600, 32).Trim(vbNullChar)
        Form1.accelpumpdatatype = Appsetting.DATATYPE_CONST(3)
        Form1.accelpumptitle = Form1.ByteToString(1664, 128).Trim(vbNullChar)
        Form1.accelpumpcomment = Form1.ByteToString(1792, 256).Trim(vbNullChar)
        Form1.accelpumpnewdate = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
        ' Data just loaded counts as saved.
        Form1.accelpumpSaveFlag = True
        Return True
    End Function

    Private Sub ReadButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReadButton.Click
        If Not Discard() OrElse Not Connected() Then Exit Sub
        ' The discard prompt comes before connecting, and the file name changes only after the map
        ' decodes.
        If Not Form1.readdata(My.Resources.title_data_read, 4) OrElse Not Decode(False) Then Exit Sub
        Form1.accelpumpfilename = My.Resources.readmapname
        Form1.accelpumpfullpathname = ""
        If Form1.readword(My.Resources.title_data_read, &HA0) Then
            ' Both words are high byte first. For example, bytes 0, 1, 0, 25 give switch on and
            ' interval 25 / 10 = 2.5 s. If readword fails, the old values stay.
            Form1.accelpumpSwitch = Form1.readTemp(0) * 256 + Form1.readTemp(1) <> 0
            Form1.accelpumpBetween = (Form1.readTemp(2) * 256 + Form1.readTemp(3)) / 10
        End If
        ShowValues()
    End Sub

    Private Sub WriteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WriteButton.Click
        If Not Connected() Then Exit Sub
        Encode(Date.Now.ToString("yyyy/MM/dd HH:mm:ss"))
        ' readdata overwrites readTemp, so the written image is kept for the byte-by-byte verify
        ' below.
        Dim image() As Byte = Form1.readTemp.Clone()
        If Not Form1.writedata(My.Resources.title_data_write, 4) OrElse Not Form1.readdata(My.Resources.title_data_verify, 4) Then Exit Sub
        For k As Integer = 0 To 2047
            If Form1.readTemp(k) <> image(k) Then
                MessageBox.Show(My.Resources.data_verify_error, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Next
        ' The words after switch and interval keep what the ENIGMA holds.
        If Not Form1.readword(My.Resources.title_data_write, &HA0) Then Exit Sub
        ' For example, 300.0 s gives 3000, so the high byte is 3000 \ 256 = 11 and the low byte is
        ' 3000 And 255 = 184.
        Dim between As Integer = Math.Round(Form1.accelpumpBetween * 10)
        ' The switch word is written as 0 or 1.
        Form1.readTemp(0) = 0
        Form1.readTemp(1) = If(Form1.accelpumpSwitch, 1, 0)
        Form1.readTemp(2) = between \ 256
        Form1.readTemp(3) = between And 255
        If Form1.writeword(My.Resources.title_data_write, &HA0) Then
            MessageBox.Show(My.Resources.data_write_complete, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub NewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewButton.Click
        If Discard() Then
            ' ShowValues then reloads the controls from the fresh Form1 fields.
            table.NewData()
            ShowValues()
        End If
    End Sub

    Private Sub OpenButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenButton.Click
        If Not Discard() Then Exit Sub
        Dim frm As New OpenFileDialog
        frm.Title = My.Resources.openfileform_title
        frm.Filter = "Map file(*.map)|*.map"
        If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim bytes() As Byte = IO.File.ReadAllBytes(frm.FileName)
        ' Any other size is rejected before readTemp changes.
        If bytes.Length <> 2048 Then
            MessageBox.Show(My.Resources.mapfile_error, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Array.Copy(bytes, Form1.readTemp, 2048)
        ' If decoding fails, readTemp keeps the file bytes but the Form1 fields and the path stay
        ' as they were.
        If Decode(True) Then
            Form1.accelpumpfullpathname = frm.FileName
            Form1.accelpumpfilename = IO.Path.GetFileName(frm.FileName)
            ShowValues()
        End If
    End Sub

    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        ' Data that is new or read from the device has no path yet. Save As picks one and calls
        ' back here.
        If String.IsNullOrEmpty(Form1.accelpumpfullpathname) Then
            SaveAsButton_Click(sender, e)
            Exit Sub
        End If
        ' The date is stamped before Encode, so the field and the file header match.
        Form1.accelpumpsavedate = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
        Encode(Form1.accelpumpsavedate)
        ' Writes exactly 2048 bytes, the size Open requires.
        IO.File.WriteAllBytes(Form1.accelpumpfullpathname, Form1.readTemp.Take(2048).ToArray())
        Form1.accelpumpfilename = IO.Path.GetFileName(Form1.accelpumpfullpathname)
        Form1.accelpumpSaveFlag = True
        table.Refill()
    End Sub

    Private Sub SaveAsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsButton.Click
        Dim frm As New SaveFileDialog
        frm.Title = My.Resources.savefileform_title
        frm.Filter = "Map file(*.map)|*.map"
        frm.FileName = Form1.accelpumpfilename
        If frm.ShowDialog() <> DialogResult.OK Then Exit Sub
        Form1.accelpumpfullpathname = frm.FileName
        If Not Form1.accelpumpfullpathname.EndsWith(".map") Then
            Form1.accelpumpfullpathname &= ".map"
        End If
        ' Save performs the write with the path chosen here.
        SaveButton_Click(sender, e)
    End Sub

End Class
