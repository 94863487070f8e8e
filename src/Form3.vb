''' <summary>
''' Live status panel: thirteen labels show Form1's latest readings, refreshed once at load and then
''' every 200 ms by the timer.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Values(12) holds 13 labels, indexes 0 to 12, matching the entries of names.
    ''' </summary>
    Friend Values(12) As Label
    Private ReadOnly names() As String = {"Rpm", "Throttle %", "Temperature", "Rate", "Fuel adjust", "Fuel injection", "Ignition", "ECU injection", "ECU ignition", "Accel pump", "Status", "Rev limit", "Communication"}

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1.Interval = 200
        Me.Timer1.Enabled = True
        For i = 0 To 12
            Values(i) = New Label With {.Name = "Label" & i, .AutoSize = True, .Location = New Point(8, 8 + i * 20)}
            Me.Controls.Add(Values(i))
        Next
        Me.AutoScroll = True
        Me.ClientSize = New Size(220, 272)
        Me.MaximizeBox = False
        Me.Text = "Panel"
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick, Me.Load
        Dim f = Form1
        ' The order must match names. Raw readings are scaled for display, e.g. nowtps 855 / 10
        ' shows 85.5 and nowfueladd 7 / 2 shows 3.5.
        Dim v() As Object = {f.nowrpm, f.nowtps / 10, f.nowtemp, f.nowRate, f.nowfueladd / 2, f.nowfuelfull / 2, f.nowigniter / 10, f.nowEcuInjecterOn / 2, f.nowECUigniter / 10, f.nowAccelPump / 2, f.nowstatus, f.revlimit, f.commOK}
        For i = 0 To 12
            Values(i).Text = names(i) & ": " & v(i)
        Next
    End Sub

End Class
