Partial Class FrmAusRapMit1
    Inherits System.Windows.Forms.Form

End Class
