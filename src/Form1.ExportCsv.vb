' Exports the values of adjtableform's grid to a CSV file the user picks, and supplies a
' status-strip renderer that truncates label text. The export proposes the current filename
' without its extension and forces a ".csv" suffix. It then writes 21 brace-wrapped lines of 32
' numbers each.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports System.Management
Imports Microsoft.Win32
Imports System.Net.Sockets
Imports System.io
Imports System.IO.Ports


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Fields "
#End Region

    Private Sub ExportCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportCSVToolStripMenuItem.Click

        Dim frm As New SaveFileDialog

        frm.Title = My.Resources.savefileform_title
        frm.Filter = "CSV data file(*.csv)|*.csv"
        frm.FilterIndex = 1
        frm.RestoreDirectory = True

        Dim csvname As String = filename
        ' Mid is 1-based, so this tests the fourth character from the end: "map.bin" (length 7)
        ' gives Mid(…, 4, 1) = "." and becomes "map".
        If (Mid(csvname, csvname.Length - 3, 1)) = "." Then
            csvname = Microsoft.VisualBasic.Left(csvname, csvname.Length - 4)
        End If

        frm.FileName = csvname

        If frm.ShowDialog() = vbCancel Then
            'ダイアログ表示後、「キャンセル」ボタンが押された時の処理
            Exit Sub
        End If
        ' The comparison is case-sensitive, so "data.CSV" becomes "data.CSV.csv".
        If Microsoft.VisualBasic.Right(frm.FileName, 4) <> ".csv" Then
            'ファイル名に拡張子がない場合、拡張子を付ける。
            frm.FileName = frm.FileName + ".csv"
        End If

        'ダイアログ表示後、「OK」ボタンが押された時の処理

        Dim v, ktmp, l As Integer
        Dim li As String

        v = FreeFile()

        FileOpen(v, frm.FileName, OpenMode.Output)

        ' Grid rows are written from 20 down to 0, so grid row 0 ends up as the last line.
        For l = 0 To 20
            ' Each cell value is doubled before writing (12 is written as 24).
            li = vbTab & "{" & adjtableform.DataGridViewUserControl1(0, 20 - l).Value * 2

            For ktmp = 1 To 28
                li = li + "," & adjtableform.DataGridViewUserControl1(ktmp, 20 - l).Value * 2
            Next

            ' Three zero entries pad each row from 29 grid columns to 32 values.
            For ktmp = 29 To 31
                li = li + "," & 0
            Next

            li += "}"

            ' Every line except the last gets a trailing comma, separating the 21 rows.
            If l < 20 Then
                li = li + ","
            End If

            PrintLine(v, li)
        Next

        FileClose(v)

        MessageBox.Show(My.Resources.savefile_Complete, My.Resources.messagebox_infomation, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
End Class

Public Class AutoEllipsisToolStripRender
    Inherits ToolStripSystemRenderer

    ''' <summary>
    ''' Only ToolStripStatusLabel text is drawn with EndEllipsis, so overflowing text ends in "..."
    ''' while other items use the default rendering.
    ''' </summary>
    Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)

        Dim lbl As ToolStripStatusLabel

        lbl = TryCast(e.Item, ToolStripStatusLabel)
        If lbl Is Nothing Then
            MyBase.OnRenderItemText(e)
            Return
        End If

        TextRenderer.DrawText(e.Graphics, lbl.Text, lbl.Font, e.TextRectangle, lbl.ForeColor, TextFormatFlags.EndEllipsis)

    End Sub
End Class
