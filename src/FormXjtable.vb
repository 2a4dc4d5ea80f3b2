Public Class FormXjtable
    Inherits System.Windows.Forms.Form
End Class
