''' <summary>
''' An on/off setting form that passes its captions and offset &amp;H60 to OnOffSettingForm.
''' </summary>
Public Class Form15
    Inherits OnOffSettingForm

    Public Sub New()
        MyBase.New("Replacer setting", "Replacer on", "Injector ratio (%)", &H60)
    End Sub

End Class
