Partial Public Class FrmAusArbPro1
    Inherits System.Windows.Forms.Form

End Class
