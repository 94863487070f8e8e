''' <summary>
''' Draws the current map as a line graph and clears Form1's graph references when closed.
''' ResizeRedraw and DoubleBuffered repaint the whole graph without flicker on each resize.
''' </summary>
Public Class Form5
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.BackColor = Color.White
        Me.ClientSize = New Size(760, 300)
        Me.DoubleBuffered = True
        Me.Name = "Form5"
        Me.ResizeRedraw = True
        Me.StartPosition = FormStartPosition.Manual
        Me.Text = "Graph"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' One line per throttle row over rpm, coloured from blue (0%) to red (100%), with the
    ''' value axis spanning the range of the current map type.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim data(,) As Single = Form1.adjtabledata
        Dim type As Integer = Form1.datatype
        ' Margins: 50 px left for the value labels, 25 right, 10 top, and 20 below for the rpm
        ' labels.
        Dim area As New Rectangle(50, 10, ClientSize.Width - 75, ClientSize.Height - 30)
        If data Is Nothing Or area.Width < 10 Or area.Height < 10 Then Return
        Dim vmin As Single = VALUE_MIN(type), vmax As Single = VALUE_MAX(type)
        Dim g As Graphics = e.Graphics
        Dim centre As New StringFormat With {.Alignment = StringAlignment.Center}
        g.DrawRectangle(Pens.Gray, area)
        g.DrawString(vmax.ToString(), Font, Brushes.Black, 2, area.Top)
        g.DrawString(vmin.ToString(), Font, Brushes.Black, 2, area.Bottom - Font.Height)
        For i As Integer = 0 To 28 Step 4
            ' Every fourth column gets a grid line and a label: i = 0, 4 ... 28 gives 1000, 3000
            ' ... 15000 rpm.
            Dim x As Single = area.Left + area.Width * i / 28
            g.DrawLine(Pens.LightGray, x, area.Top, x, area.Bottom)
            g.DrawString((1000 + i * 500).ToString(), Font, Brushes.Black, x, area.Bottom + 2, centre)
        Next
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Rows run from 20 (0%) to 0 (100%), so the higher-throttle lines are drawn over the lower
        ' ones.
        For r As Integer = 20 To 0 Step -1
            Dim points(28) As PointF
            For i As Integer = 0 To 28
                ' vmin maps to the bottom and vmax to the top: with vmin 0, vmax 100 and height
                ' 200, a value of 25 sits 50 px up. Values outside the range are drawn outside the
                ' box.
                points(i) = New PointF(area.Left + area.Width * i / 28, area.Bottom - area.Height * (data(i, r) - vmin) / (vmax - vmin))
            Next
            ' Row 20 takes COLOR_MIN, row 0 takes COLOR_MAX, and row 10 takes the midpoint.
            Using pen As New Pen(Form1.igtocolor(COLOR_MIN(type) + (COLOR_MAX(type) - COLOR_MIN(type)) * (20 - r) / 20, 255), 1.5F)
                g.DrawLines(pen, points)
            End Using
        Next
    End Sub

    Private Sub Form5_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Dim main As Form1 = TryCast(MdiParent, Form1)
        If main IsNot Nothing AndAlso main.adjgraphform Is Me Then
            main.adjgraphform = Nothing
            main.GraphToolStripMenuItem.Checked = False
            main.GraphToolStripButton.Checked = False
        End If
    End Sub

End Class
