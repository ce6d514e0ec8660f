Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

End Class
