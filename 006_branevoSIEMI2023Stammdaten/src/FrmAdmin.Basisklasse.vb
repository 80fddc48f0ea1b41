Partial Public Class FrmAdmin
    Inherits System.Windows.Forms.Form

End Class
