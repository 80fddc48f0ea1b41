Partial Class FrmAdressen
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents BtnDrucken As System.Windows.Forms.Button
    Friend WithEvents BtnCopy As System.Windows.Forms.Button
    Friend WithEvents BtnProBearbeiten As System.Windows.Forms.Button
    Friend WithEvents BtnProErstellen As System.Windows.Forms.Button
    Friend WithEvents BtnHomepage As System.Windows.Forms.Button
    Friend WithEvents BtnEmail4 As System.Windows.Forms.Button
    Friend WithEvents BtnEmail3 As System.Windows.Forms.Button
    Friend WithEvents BtnEmail2 As System.Windows.Forms.Button
    Friend WithEvents BtnEmail1 As System.Windows.Forms.Button
    Friend WithEvents BtnLast1 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst1 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev1 As System.Windows.Forms.Button
    Friend WithEvents BtnNext1 As System.Windows.Forms.Button
    Friend WithEvents BtnAdresse As System.Windows.Forms.Button

    Friend WithEvents TxtHausnummer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Private WithEvents CmbCode5 As Infragistics.Win.UltraWinEditors.UltraComboEditor
End Class
