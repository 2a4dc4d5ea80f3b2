Public Class ZhuceForm
    Inherits System.Windows.Forms.Form
End Class
