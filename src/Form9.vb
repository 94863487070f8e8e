''' <summary>
''' Shows Form1.accelpumpdata, a 29 by 21 map of Single, as a colored grid and writes cell edits
''' back into that array. Load restores saved bounds and makes a zeroed map if there is none. It
''' then fills the grid, checks Form1's pump item and button, and opens a Form11 menu window linked
''' back through its table field. FormClosed unchecks both and closes that menu, going through the
''' Form1 parent. SetCell paints every cell, both in Refill and after each edit.
''' </summary>
Public Class Form9
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.SuspendLayout()
        Me.DataGridView1.Name = "DataGridView1"
        Form2.MapGrid(Me.DataGridView1)
        Me.ClientSize = New System.Drawing.Size(800, 460)
        Me.Controls.Add(Me.DataGridView1)
        Me.Name = "Form9"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Accel pump map"
        Me.ResumeLayout(False)
    End Sub

    Private Sub Form9_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A width above zero counts as saved bounds; otherwise the 800 by 460 client size from
        ' InitializeComponent stays.
        If Form1.pumpform_w > 0 Then
            Me.SetBounds(Form1.pumpform_x, Form1.pumpform_y, Form1.pumpform_w, Form1.pumpform_h)
        End If
        ' A zeroed map is made only when the array is Nothing, so reopening the window keeps the
        ' existing values.
        If Form1.accelpumpdata Is Nothing Then
            NewData()
        End If
        Refill()
        Form1.AccelPumpToolStripMenuItem.Checked = True
        Form1.AccelPumpToolStripButton.Checked = True
        Form1.accelpumpmenuform = New Form11
        Form1.accelpumpmenuform.table = Me
        Form1.accelpumpmenuform.MdiParent = Form1
        ' Either stored coordinate above zero counts as a saved place; with both zero the menu
        ' opens beside this window, at its right edge and top.
        If Form1.pumpmenuform_x > 0 Or Form1.pumpmenuform_y > 0 Then
            Form1.accelpumpmenuform.Location = New Point(Form1.pumpmenuform_x, Form1.pumpmenuform_y)
        Else
            Form1.accelpumpmenuform.Location = New Point(Me.Right, Me.Top)
        End If
        Form1.accelpumpmenuform.Show()
    End Sub

    Private Sub Form9_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' The parent window is used: once it is gone, the default instance Form1 would make a new one.
        Dim main As Form1 = TryCast(MdiParent, Form1)
        If main Is Nothing Then Return
        main.AccelPumpToolStripMenuItem.Checked = False
        main.AccelPumpToolStripButton.Checked = False
        If main.accelpumpmenuform IsNot Nothing Then
            main.accelpumpmenuform.Close()
        End If
        main.accelpumpmenuform = Nothing
    End Sub

    ''' <summary>
    ''' Zeroes the pump map and resets its header fields.
    ''' </summary>
    Public Sub NewData()
        ' New Single(28, 20) gives indices 0..28 by 0..20, which is 609 cells, all 0, matching the
        ' loops in Refill.
        Form1.accelpumpdata = New Single(28, 20) {}
        Form1.accelpumpfilename = My.Resources.newmapname
        Form1.accelpumpfullpathname = ""
        Form1.accelpumpnewdate = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
        Form1.accelpumpsavedate = ""
        Form1.accelpumpVersion = Form1.ProductVersion
        Form1.accelpumpmodel = ""
        Form1.accelpumptitle = ""
        Form1.accelpumpcomment = ""
        Form1.accelpumpdatatype = Appsetting.DATATYPE_CONST(3)
        Form1.accelpumpSaveFlag = True
    End Sub

    ''' <summary>
    ''' Fills the grid and the window title from accelpumpdata and the pump file name.
    ''' </summary>
    Public Sub Refill()
        ' i is the grid column and r the row, because DataGridView1(i, r) takes the column first,
        ' so the grid needs 29 columns and 21 rows.
        For i As Integer = 0 To 28
            For r As Integer = 0 To 20
                SetCell(i, r, Form1.accelpumpdata(i, r))
            Next
        Next
        Me.Text = Form1.accelpumpfilename & " - " & My.Resources.accelpumpform_title
    End Sub

    Private Sub SetCell(ByVal i As Integer, ByVal r As Integer, ByVal value As Single)
        ' igtocolor scales by Form1.datatype, so the pump's type 3 is lent to it for this call.
        Dim t As Integer = Form1.datatype
        Form1.datatype = 3
        Dim c As Color = Form1.igtocolor(value, 255)
        Form1.datatype = t
        DataGridView1(i, r).Style.BackColor = c
        DataGridView1(i, r).Style.ForeColor = Form2.TextColor(c)
        DataGridView1(i, r).Value = value
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Dim v As Double
        ' TryParse reads the edited text with the current culture; text that is not a number shows
        ' a message and changes nothing.
        If Double.TryParse(CStr(DataGridView1(e.ColumnIndex, e.RowIndex).Value), v) Then
            ' Comparing the rounded entry with the stored Single means an entry that rounds to the
            ' current value leaves the save flag alone.
            If Appsetting.RoundValue(v, 3) <> Form1.accelpumpdata(e.ColumnIndex, e.RowIndex) Then
                Form1.accelpumpdata(e.ColumnIndex, e.RowIndex) = Appsetting.RoundValue(v, 3)
                Form1.accelpumpSaveFlag = False
            End If
        Else
            MessageBox.Show(My.Resources.not_number_message, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Repainting from the array in every case puts the stored value back over rejected text
        ' and recolors a changed cell.
        SetCell(e.ColumnIndex, e.RowIndex, Form1.accelpumpdata(e.ColumnIndex, e.RowIndex))
    End Sub

    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        MessageBox.Show(My.Resources.not_number_message, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
        DataGridView1.CancelEdit()
    End Sub

End Class
