Partial Public Class Form1

    Private Sub PanelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PanelToolStripMenuItem.Click, PanelToolStripButton.Click
        ' The button toggles the panel. Closing it runs panelform_FormClosed, which clears the
        ' reference and the check marks.
        If panelform IsNot Nothing Then
            panelform.Close()
            Return
        End If
        panelform = New Form3
        panelform.MdiParent = Me
        AddHandler panelform.FormClosed, AddressOf panelform_FormClosed
        panelform.Show()
        ' A zero width means adjform_init has not run yet, so the form keeps its default bounds.
        If panelform_w > 0 Then panelform.Bounds = New Rectangle(panelform_x, panelform_y, panelform_w, panelform_h)
        PanelToolStripMenuItem.Checked = True
        PanelToolStripButton.Checked = True
    End Sub

    Private Sub panelform_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        panelform = Nothing
        PanelToolStripMenuItem.Checked = False
        PanelToolStripButton.Checked = False
    End Sub

    Private Sub monitor_add()
        If MonitorToolStripButton.Checked = False Then Return
        ' Columns are 500 rpm wide, starting at 1000. For example, 3200 rpm gives 4.4, which
        ' becomes column 4, clamped to 0–28.
        Dim i As Integer = Math.Max(0, Math.Min(28, CInt((nowrpm - 1000) / 500)))
        ' Rows run from the top down: nowtps 475 gives 9.5, which CInt rounds to even (10), so the
        ' row is 20 − 10 = 10.
        Dim j As Integer = Math.Max(0, Math.Min(20, 20 - CInt(nowtps / 50)))
        monitor_total(i, j) += nowRate
        monitor_count(i, j) += 1
    End Sub

End Class
