Partial Class FrmBenutzer
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtPasswortW As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtPasswort As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtBenutzer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents CmbKurzz As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbStatus As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DsAdressen As dsAdressen
    Friend WithEvents DsAdressenBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents BtnDefault As Infragistics.Win.Misc.UltraButton
    Friend WithEvents MenuId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Hauptmenu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Untermenu As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Untermenu2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Admin As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User5 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User6 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User7 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User8 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents User9 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents TxtBenutzerName As Infragistics.Win.UltraWinEditors.UltraTextEditor
End Class
