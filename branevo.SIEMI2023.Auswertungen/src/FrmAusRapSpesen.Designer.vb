<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAusRapSpesen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusRapSpesen))
        Me.CbmitTotal = New System.Windows.Forms.CheckBox()
        Me.Cbohne = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblKurzz = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CbMarkieren = New System.Windows.Forms.CheckBox()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.CmbVonMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbBisMit = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.DtpBisDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.DtpVonDat = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbGruppe = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVonLst = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbExport = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbBereitsAbgerechnet = New System.Windows.Forms.CheckBox()
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbGruppe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVonLst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CbmitTotal
        '
        Me.CbmitTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbmitTotal.Location = New System.Drawing.Point(112, 64)
        Me.CbmitTotal.Name = "CbmitTotal"
        Me.CbmitTotal.Size = New System.Drawing.Size(224, 24)
        Me.CbmitTotal.TabIndex = 9
        Me.CbmitTotal.Text = "mit Total pro Leistungscode"
        '
        'Cbohne
        '
        Me.Cbohne.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Cbohne.Location = New System.Drawing.Point(112, 40)
        Me.Cbohne.Name = "Cbohne"
        Me.Cbohne.Size = New System.Drawing.Size(224, 24)
        Me.Cbohne.TabIndex = 8
        Me.Cbohne.Text = "ohne bereits abgerechnete Leistungen"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(176, 231)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 20)
        Me.Label6.TabIndex = 203
        Me.Label6.Text = "oder Leistungscode"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 181)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 202
        Me.Label1.Text = "bis Mitarbeiter"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblKurzz
        '
        Me.LblKurzz.Location = New System.Drawing.Point(8, 156)
        Me.LblKurzz.Name = "LblKurzz"
        Me.LblKurzz.Size = New System.Drawing.Size(96, 20)
        Me.LblKurzz.TabIndex = 201
        Me.LblKurzz.Text = "von Mitarbeiter"
        Me.LblKurzz.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(232, 206)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.TabIndex = 205
        Me.Label12.Text = "bis"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 231)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 20)
        Me.Label13.TabIndex = 206
        Me.Label13.Text = "Gruppe"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 206)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 20)
        Me.Label14.TabIndex = 204
        Me.Label14.Text = "Zeitbereich"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbMarkieren
        '
        Me.CbMarkieren.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbMarkieren.Location = New System.Drawing.Point(112, 88)
        Me.CbMarkieren.Name = "CbMarkieren"
        Me.CbMarkieren.Size = New System.Drawing.Size(224, 24)
        Me.CbMarkieren.TabIndex = 10
        Me.CbMarkieren.Text = "Leistungen als abgerechnet markieren"
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(112, 307)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 7
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 281)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 20)
        Me.Label2.TabIndex = 213
        Me.Label2.Text = "Drucker"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(193, 12)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 12
        Me.BtnQuit.Text = "&Abbrechen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(112, 12)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 11
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CmbVonMit
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbVonMit.Appearance = Appearance1
        Me.CmbVonMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonMit.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbVonMit.HasMRUList = True
        Me.CmbVonMit.LimitToList = True
        Me.CmbVonMit.Location = New System.Drawing.Point(112, 157)
        Me.CmbVonMit.MaxLength = 6
        Me.CmbVonMit.Name = "CmbVonMit"
        Me.CmbVonMit.Nullable = False
        Me.CmbVonMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbVonMit.TabIndex = 0
        Me.CmbVonMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbBisMit
        '
        Appearance2.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbBisMit.Appearance = Appearance2
        Me.CmbBisMit.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbBisMit.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbBisMit.HasMRUList = True
        Me.CmbBisMit.LimitToList = True
        Me.CmbBisMit.Location = New System.Drawing.Point(112, 182)
        Me.CmbBisMit.MaxLength = 6
        Me.CmbBisMit.Name = "CmbBisMit"
        Me.CmbBisMit.Nullable = False
        Me.CmbBisMit.Size = New System.Drawing.Size(96, 19)
        Me.CmbBisMit.TabIndex = 1
        Me.CmbBisMit.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpBisDat
        '
        Me.DtpBisDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance3.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.DtpBisDat.Appearance = Appearance3
        Me.DtpBisDat.Location = New System.Drawing.Point(286, 207)
        Me.DtpBisDat.Name = "DtpBisDat"
        Me.DtpBisDat.PromptChar = " "c
        Me.DtpBisDat.Size = New System.Drawing.Size(92, 19)
        Me.DtpBisDat.TabIndex = 3
        Me.DtpBisDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'DtpVonDat
        '
        Me.DtpVonDat.AlphaBlendMode = Infragistics.Win.AlphaBlendMode.Standard
        Appearance4.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.DtpVonDat.Appearance = Appearance4
        Me.DtpVonDat.Location = New System.Drawing.Point(112, 207)
        Me.DtpVonDat.Name = "DtpVonDat"
        Me.DtpVonDat.PromptChar = " "c
        Me.DtpVonDat.Size = New System.Drawing.Size(96, 19)
        Me.DtpVonDat.TabIndex = 2
        Me.DtpVonDat.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'ComboInstalledPrinters
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.ComboInstalledPrinters.Appearance = Appearance5
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(112, 282)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(430, 19)
        Me.ComboInstalledPrinters.TabIndex = 6
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbGruppe
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbGruppe.Appearance = Appearance6
        Me.CmbGruppe.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbGruppe.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbGruppe.HasMRUList = True
        Me.CmbGruppe.LimitToList = True
        Me.CmbGruppe.Location = New System.Drawing.Point(112, 232)
        Me.CmbGruppe.MaxLength = 50
        Me.CmbGruppe.Name = "CmbGruppe"
        Me.CmbGruppe.Nullable = False
        Me.CmbGruppe.Size = New System.Drawing.Size(50, 19)
        Me.CmbGruppe.TabIndex = 4
        Me.CmbGruppe.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVonLst
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbVonLst.Appearance = Appearance7
        Me.CmbVonLst.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVonLst.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbVonLst.HasMRUList = True
        Me.CmbVonLst.LimitToList = True
        Me.CmbVonLst.Location = New System.Drawing.Point(286, 232)
        Me.CmbVonLst.MaxLength = 50
        Me.CmbVonLst.Name = "CmbVonLst"
        Me.CmbVonLst.Nullable = False
        Me.CmbVonLst.Size = New System.Drawing.Size(256, 19)
        Me.CmbVonLst.TabIndex = 5
        Me.CmbVonLst.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbExport
        '
        Appearance8.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbExport.Appearance = Appearance8
        Me.CmbExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbExport.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbExport.HasMRUList = True
        Me.CmbExport.LimitToList = True
        Me.CmbExport.Location = New System.Drawing.Point(112, 257)
        Me.CmbExport.MaxLength = 50
        Me.CmbExport.Name = "CmbExport"
        Me.CmbExport.Size = New System.Drawing.Size(256, 19)
        Me.CmbExport.TabIndex = 279
        Me.CmbExport.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 256)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 20)
        Me.Label4.TabIndex = 280
        Me.Label4.Text = "Export Format"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbBereitsAbgerechnet
        '
        Me.CbBereitsAbgerechnet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbBereitsAbgerechnet.Location = New System.Drawing.Point(112, 112)
        Me.CbBereitsAbgerechnet.Name = "CbBereitsAbgerechnet"
        Me.CbBereitsAbgerechnet.Size = New System.Drawing.Size(224, 24)
        Me.CbBereitsAbgerechnet.TabIndex = 11
        Me.CbBereitsAbgerechnet.Text = "bereits abgerechnete Leistungen"
        '
        'FrmAusRapSpesen
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(696, 348)
        Me.Controls.Add(Me.CbBereitsAbgerechnet)
        Me.Controls.Add(Me.CmbExport)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CmbGruppe)
        Me.Controls.Add(Me.CmbVonLst)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.DtpBisDat)
        Me.Controls.Add(Me.DtpVonDat)
        Me.Controls.Add(Me.CmbVonMit)
        Me.Controls.Add(Me.CmbBisMit)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.CbMarkieren)
        Me.Controls.Add(Me.CbmitTotal)
        Me.Controls.Add(Me.Cbohne)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblKurzz)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmAusRapSpesen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Auswertungen - Rapporte - Spesenbeleg"
        CType(Me.CmbVonMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbBisMit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpBisDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtpVonDat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbGruppe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVonLst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbExport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblKurzz As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CbmitTotal As System.Windows.Forms.CheckBox
    Friend WithEvents Cbohne As System.Windows.Forms.CheckBox
    Friend WithEvents CbMarkieren As System.Windows.Forms.CheckBox
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CmbVonMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents DtpBisDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents DtpVonDat As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbGruppe As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVonLst As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbBisMit As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbExport As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CbBereitsAbgerechnet As CheckBox
End Class
