Partial Class FrmFakturenFakturieren
    Inherits System.Windows.Forms.Form

End Class
