'PLACEHOLDER: replaced by the form's real code.
Public Class Form8
    Inherits System.Windows.Forms.Form
End Class
