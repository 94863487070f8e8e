'PLACEHOLDER: replaced by the form's real code.
Public Class Form10
    Inherits System.Windows.Forms.Form
End Class
