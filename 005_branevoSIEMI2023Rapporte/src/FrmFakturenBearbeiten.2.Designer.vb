Partial Class FrmFakturenBearbeiten
    Inherits System.Windows.Forms.Form

End Class
