Public Class Aboutform
    Inherits System.Windows.Forms.Form
End Class
