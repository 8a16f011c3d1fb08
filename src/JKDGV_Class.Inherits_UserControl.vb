Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

End Class
