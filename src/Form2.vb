Public Class Form2
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridViewUserControl1 As DataGridView
    Private oldValue As Object

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.DataGridViewUserControl1 = New DataGridView
        CType(Me.DataGridViewUserControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewUserControl1
        '
        Me.DataGridViewUserControl1.Name = "DataGridViewUserControl1"
        MapGrid(Me.DataGridViewUserControl1)
        '
        'Form2
        '
        Me.ClientSize = New Size(760, 480)
        Me.Controls.Add(Me.DataGridViewUserControl1)
        Me.Name = "Form2"
        Me.StartPosition = FormStartPosition.Manual
        Me.Text = "Map"
        CType(Me.DataGridViewUserControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Lays out a map grid: 29 columns headed by rpm, 21 rows headed by throttle % (row 0 = 100%).
    ''' </summary>
    Friend Shared Sub MapGrid(ByVal grid As DataGridView)
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeRows = False
        grid.Dock = DockStyle.Fill
        grid.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        grid.RowHeadersWidth = 64
        grid.DefaultCellStyle.Format = "0.0"
        grid.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        For i As Integer = 0 To 28
            Dim column As New DataGridViewTextBoxColumn
            column.HeaderText = (1000 + i * 500).ToString()
            column.ValueType = GetType(String)
            column.Width = 56
            column.SortMode = DataGridViewColumnSortMode.NotSortable
            grid.Columns.Add(column)
        Next
        grid.RowCount = 21
        For r As Integer = 0 To 20
            grid.Rows(r).HeaderCell.Value = (100 - r * 5) & "%"
        Next
    End Sub

    ''' <summary>
    ''' White text on the dark cell colours, black on the light ones.
    ''' </summary>
    Friend Shared Function TextColor(ByVal c As Color) As Color
        Return If(c.R * 0.299 + c.G * 0.587 + c.B * 0.114 < 128, Color.White, Color.Black)
    End Function

    Private Sub DataGridViewUserControl1_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles DataGridViewUserControl1.CellBeginEdit
        oldValue = DataGridViewUserControl1(e.ColumnIndex, e.RowIndex).Value
    End Sub

    ''' <summary>
    ''' The typed value is replaced here by the number rounded and clamped for the map type (one
    ''' undo step), or by the old value when it is not a number.
    ''' </summary>
    Private Sub DataGridViewUserControl1_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridViewUserControl1.CellEndEdit
        Dim cell As DataGridViewCell = DataGridViewUserControl1(e.ColumnIndex, e.RowIndex)
        Dim typed As Double
        If Not Double.TryParse(cell.Value, typed) Then
            cell.Value = oldValue
            MessageBox.Show(My.Resources.not_number_message, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Dim value As Single = RoundValue(typed, Form1.datatype)
        If value.Equals(oldValue) Then
            cell.Value = oldValue
            Return
        End If
        Form1.adjtable_undo_push()
        Form1.adjtabledata(e.ColumnIndex, e.RowIndex) = value
        cell.Value = value
        Form1.adjtableSaveFlag = False
        If Form1.fullpathname <> "" Then
            Form1.SaveSToolStripMenuItem.Enabled = True
            Form1.SaveToolStripButton.Enabled = True
        End If
        If Form1.adjgraphform IsNot Nothing Then
            Form1.adjgraphform.Invalidate()
        End If
    End Sub

    ' Each cell is coloured by its value, with white text on the dark colours.
    Private Sub DataGridViewUserControl1_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DataGridViewUserControl1.CellFormatting
        If e.RowIndex < 0 Or e.ColumnIndex < 0 OrElse Not IsNumeric(e.Value) Then Return
        Dim c As Color = Form1.igtocolor(e.Value, 255)
        e.CellStyle.BackColor = c
        e.CellStyle.ForeColor = TextColor(c)
    End Sub

    ' Mono converts typed text to the type of the old value, so text that is not a number ends here.
    Private Sub DataGridViewUserControl1_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DataGridViewUserControl1.DataError
        DataGridViewUserControl1.CancelEdit()
        MessageBox.Show(My.Resources.not_number_message, My.Resources.messagebox_error, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ' The closing handlers use the parent window: after the main window is gone, the default
    ' instance Form1 would make a new one.
    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Dim main As Form1 = TryCast(MdiParent, Form1)
        If main Is Nothing OrElse e.CloseReason = CloseReason.MdiFormClosing Then Return
        If main.adjtableform Is Me And main.adjtableSaveFlag = False Then
            If MessageBox.Show(My.Resources.nosaveopen_message, My.Resources.messagebox_warning, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                e.Cancel = True
            Else
                main.adjtableSaveFlag = True
            End If
        End If
    End Sub

    Private Sub Form2_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim main As Form1 = TryCast(MdiParent, Form1)
        If main IsNot Nothing AndAlso main.adjtableform Is Me Then
            main.adjtableform = Nothing
            main.adjtable_close()
        End If
    End Sub

End Class
