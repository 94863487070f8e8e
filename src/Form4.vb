'PLACEHOLDER: replaced by the form's real code.
Public Class Form4
    Inherits System.Windows.Forms.Form
End Class
