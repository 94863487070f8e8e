''' <summary>
''' Per-datatype limits: 0 fuel adjust, 1 fuel injection, 2 ignition, 3 accel pump.
''' </summary>
Module Appsetting
    Public ReadOnly VALUE_MIN() As Single = {-100, 0, 0, 0}
    Public ReadOnly VALUE_MAX() As Single = {100, 30000, 90, 1000}
    Public ReadOnly COLOR_MIN() As Integer = {-100, 0, 0, 0}
    Public ReadOnly COLOR_MAX() As Integer = {100, 30000, 90, 1000}
    Public ReadOnly DATATYPE_CONST() As String = {"SUB", "FULL", "IGNITION", "ACCELPUMP"}

    ''' <summary>
    ''' Rounds a cell value to the step its map stores (0.1 for ignition, else 0.5) and clamps it
    ''' to VALUE_MIN..VALUE_MAX of that datatype.
    ''' </summary>
    Public Function RoundValue(ByVal value As Double, ByVal type As Integer) As Single
        Dim stepsize As Double = If(type = 2, 0.1, 0.5)
        value = Math.Round(Math.Round(value / stepsize) * stepsize, 1)
        Return Math.Min(Math.Max(value, VALUE_MIN(type)), VALUE_MAX(type))
    End Function
End Module
