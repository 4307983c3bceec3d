Partial Public Class Kaya
    Inherits System.Windows.Forms.Form

End Class
