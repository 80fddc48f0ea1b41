<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFirmaBearbeitenName
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtFirma As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UneAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UneGRNA As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UneGRJU As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents UnePlaetzeNA As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents UnePlaetzeJU As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CbFristen As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbSpez As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbVST As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbOption4 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UosLinie As Infragistics.Win.UltraWinEditors.UltraOptionSet
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtSchluessel As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnQuit As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtFirma = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UneAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UneGRNA = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneGRJU = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UnePlaetzeNA = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UnePlaetzeJU = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.CbFristen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbSpez = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbVST = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbOption4 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UosLinie = New Infragistics.Win.UltraWinEditors.UltraOptionSet()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtSchluessel = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Size = New System.Drawing.Size(120, 20)
        Me.Label1.Text = "Firmenname"
        '
        'TxtFirma
        '
        Me.TxtFirma.Name = "TxtFirma"
        Me.TxtFirma.Location = New System.Drawing.Point(135, 10)
        Me.TxtFirma.Size = New System.Drawing.Size(260, 20)
        Me.TxtFirma.MaxLength = 100
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(10, 40)
        Me.Label2.Size = New System.Drawing.Size(120, 20)
        Me.Label2.Text = "Anzahl Benutzer"
        '
        'UneAnzahl
        '
        Me.UneAnzahl.Name = "UneAnzahl"
        Me.UneAnzahl.Location = New System.Drawing.Point(135, 38)
        Me.UneAnzahl.Size = New System.Drawing.Size(70, 20)
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(10, 66)
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.Text = "Gruppen NA / JU"
        '
        'UneGRNA
        '
        Me.UneGRNA.Name = "UneGRNA"
        Me.UneGRNA.Location = New System.Drawing.Point(135, 64)
        Me.UneGRNA.Size = New System.Drawing.Size(70, 20)
        '
        'UneGRJU
        '
        Me.UneGRJU.Name = "UneGRJU"
        Me.UneGRJU.Location = New System.Drawing.Point(215, 64)
        Me.UneGRJU.Size = New System.Drawing.Size(70, 20)
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(10, 92)
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.Text = "Plätze NA / JU"
        '
        'UnePlaetzeNA
        '
        Me.UnePlaetzeNA.Name = "UnePlaetzeNA"
        Me.UnePlaetzeNA.Location = New System.Drawing.Point(135, 90)
        Me.UnePlaetzeNA.Size = New System.Drawing.Size(70, 20)
        '
        'UnePlaetzeJU
        '
        Me.UnePlaetzeJU.Name = "UnePlaetzeJU"
        Me.UnePlaetzeJU.Location = New System.Drawing.Point(215, 90)
        Me.UnePlaetzeJU.Size = New System.Drawing.Size(70, 20)
        '
        'CbFristen
        '
        Me.CbFristen.Name = "CbFristen"
        Me.CbFristen.Location = New System.Drawing.Point(10, 120)
        Me.CbFristen.Size = New System.Drawing.Size(150, 20)
        Me.CbFristen.Text = "Fristenkontrolle"
        '
        'CbSpez
        '
        Me.CbSpez.Name = "CbSpez"
        Me.CbSpez.Location = New System.Drawing.Point(170, 120)
        Me.CbSpez.Size = New System.Drawing.Size(150, 20)
        Me.CbSpez.Text = "Spezialformulare"
        '
        'CbVST
        '
        Me.CbVST.Name = "CbVST"
        Me.CbVST.Location = New System.Drawing.Point(10, 144)
        Me.CbVST.Size = New System.Drawing.Size(150, 20)
        Me.CbVST.Text = "Option VST"
        '
        'CbOption4
        '
        Me.CbOption4.Name = "CbOption4"
        Me.CbOption4.Location = New System.Drawing.Point(170, 144)
        Me.CbOption4.Size = New System.Drawing.Size(150, 20)
        Me.CbOption4.Text = "Option 4"
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(10, 172)
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Text = "Linie"
        '
        'UosLinie
        '
        Me.UosLinie.Name = "UosLinie"
        Me.UosLinie.Location = New System.Drawing.Point(135, 170)
        Me.UosLinie.Size = New System.Drawing.Size(260, 80)
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(10, 258)
        Me.Label6.Size = New System.Drawing.Size(120, 20)
        Me.Label6.Text = "Lizenzschlüssel"
        '
        'TxtSchluessel
        '
        Me.TxtSchluessel.Name = "TxtSchluessel"
        Me.TxtSchluessel.Location = New System.Drawing.Point(135, 256)
        Me.TxtSchluessel.Size = New System.Drawing.Size(260, 20)
        Me.TxtSchluessel.MaxLength = 200
        '
        'BtnOK
        '
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Location = New System.Drawing.Point(235, 289)
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.Text = "&OK"
        '
        'BtnQuit
        '
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Location = New System.Drawing.Point(320, 289)
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.Text = "&Abbrechen"
        '
        'FrmFirmaBearbeitenName
        '
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(410, 325)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.TxtSchluessel)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.UosLinie)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CbOption4)
        Me.Controls.Add(Me.CbVST)
        Me.Controls.Add(Me.CbSpez)
        Me.Controls.Add(Me.CbFristen)
        Me.Controls.Add(Me.UnePlaetzeJU)
        Me.Controls.Add(Me.UnePlaetzeNA)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.UneGRJU)
        Me.Controls.Add(Me.UneGRNA)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.UneAnzahl)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtFirma)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FrmFirmaBearbeitenName"
        Me.Text = "Firmenname und Lizenz"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.UosLinie.Items.Add(0, "Entry")
        Me.UosLinie.Items.Add(1, "Basic")
        Me.UosLinie.Items.Add(2, "Advanced")
        Me.UosLinie.Items.Add(3, "Expert")
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
