'PLACEHOLDER: replaced by the form's real code.
Public Class Form2
    Inherits System.Windows.Forms.Form
    Friend WithEvents DataGridViewUserControl1 As New DataGridView
End Class
