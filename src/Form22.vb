''' <summary>
''' An on/off setting form that passes its captions and offset &amp;H80 to OnOffSettingForm.
''' </summary>
Public Class Form22
    Inherits OnOffSettingForm

    Public Sub New()
        MyBase.New("Loopback setting", "Loopback on", "Target rate", &H80)
    End Sub

End Class
