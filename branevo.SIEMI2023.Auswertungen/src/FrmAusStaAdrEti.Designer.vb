Partial Class FrmAusStaAdrEti
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Form Designer benötigt
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblVorlage As System.Windows.Forms.Label
    Friend WithEvents LblAdressen As System.Windows.Forms.Label
    Friend WithEvents ItemsGridEti As System.Windows.Forms.DataGrid
    Friend WithEvents CbDirekt As System.Windows.Forms.CheckBox
    Friend WithEvents ComboInstalledPrinters As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents CmbVorlage As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents BtnQuit As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnAlle As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnMarkierte As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UneAnzahl As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusStaAdrEti))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblVorlage = New System.Windows.Forms.Label()
        Me.LblAdressen = New System.Windows.Forms.Label()
        Me.ItemsGridEti = New System.Windows.Forms.DataGrid()
        Me.CbDirekt = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboInstalledPrinters = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.CmbVorlage = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.BtnQuit = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.BtnAlle = New Infragistics.Win.Misc.UltraButton()
        Me.BtnMarkierte = New Infragistics.Win.Misc.UltraButton()
        Me.UneAnzahl = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        CType(Me.ItemsGridEti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbVorlage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 233
        Me.Label2.Text = "Anzahl Adressen"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblVorlage
        '
        Me.LblVorlage.Location = New System.Drawing.Point(8, 72)
        Me.LblVorlage.Name = "LblVorlage"
        Me.LblVorlage.Size = New System.Drawing.Size(96, 20)
        Me.LblVorlage.TabIndex = 237
        Me.LblVorlage.Text = "Vorlage"
        Me.LblVorlage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAdressen
        '
        Me.LblAdressen.Location = New System.Drawing.Point(8, 144)
        Me.LblAdressen.Name = "LblAdressen"
        Me.LblAdressen.Size = New System.Drawing.Size(96, 20)
        Me.LblAdressen.TabIndex = 239
        Me.LblAdressen.Text = "Adressen"
        Me.LblAdressen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ItemsGridEti
        '
        Me.ItemsGridEti.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ItemsGridEti.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ItemsGridEti.BackgroundColor = System.Drawing.SystemColors.ControlLight
        Me.ItemsGridEti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ItemsGridEti.CaptionBackColor = System.Drawing.SystemColors.Control
        Me.ItemsGridEti.CaptionVisible = False
        Me.ItemsGridEti.DataMember = ""
        Me.ItemsGridEti.FlatMode = True
        Me.ItemsGridEti.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ItemsGridEti.Location = New System.Drawing.Point(120, 152)
        Me.ItemsGridEti.Margin = New System.Windows.Forms.Padding(0)
        Me.ItemsGridEti.Name = "ItemsGridEti"
        Me.ItemsGridEti.Size = New System.Drawing.Size(752, 528)
        Me.ItemsGridEti.TabIndex = 6
        '
        'CbDirekt
        '
        Me.CbDirekt.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbDirekt.Location = New System.Drawing.Point(120, 122)
        Me.CbDirekt.Name = "CbDirekt"
        Me.CbDirekt.Size = New System.Drawing.Size(168, 24)
        Me.CbDirekt.TabIndex = 5
        Me.CbDirekt.Text = "direkt auf &Drucker"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 20)
        Me.Label1.TabIndex = 242
        Me.Label1.Text = "Drucker"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboInstalledPrinters
        '
        Appearance9.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.Appearance = Appearance9
        Me.ComboInstalledPrinters.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.ComboInstalledPrinters.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ComboInstalledPrinters.HasMRUList = True
        Me.ComboInstalledPrinters.LimitToList = True
        Me.ComboInstalledPrinters.Location = New System.Drawing.Point(120, 99)
        Me.ComboInstalledPrinters.MaxLength = 50
        Me.ComboInstalledPrinters.Name = "ComboInstalledPrinters"
        Me.ComboInstalledPrinters.Nullable = False
        Me.ComboInstalledPrinters.Size = New System.Drawing.Size(343, 19)
        Me.ComboInstalledPrinters.TabIndex = 4
        Me.ComboInstalledPrinters.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbVorlage
        '
        Appearance5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVorlage.Appearance = Appearance5
        Me.CmbVorlage.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbVorlage.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbVorlage.HasMRUList = True
        Me.CmbVorlage.LimitToList = True
        Me.CmbVorlage.Location = New System.Drawing.Point(120, 73)
        Me.CmbVorlage.MaxLength = 50
        Me.CmbVorlage.Name = "CmbVorlage"
        Me.CmbVorlage.Nullable = False
        Me.CmbVorlage.Size = New System.Drawing.Size(209, 19)
        Me.CmbVorlage.TabIndex = 3
        Me.CmbVorlage.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnQuit
        '
        Me.BtnQuit.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnQuit.Location = New System.Drawing.Point(201, 11)
        Me.BtnQuit.Name = "BtnQuit"
        Me.BtnQuit.Size = New System.Drawing.Size(75, 23)
        Me.BtnQuit.TabIndex = 8
        Me.BtnQuit.Text = "&Schliessen"
        Me.BtnQuit.UseAppStyling = False
        Me.BtnQuit.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnOK.Location = New System.Drawing.Point(120, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 7
        Me.BtnOK.Text = "&OK"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnAlle
        '
        Me.BtnAlle.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnAlle.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnAlle.Location = New System.Drawing.Point(201, 45)
        Me.BtnAlle.Name = "BtnAlle"
        Me.BtnAlle.Size = New System.Drawing.Size(128, 23)
        Me.BtnAlle.TabIndex = 1
        Me.BtnAlle.Text = "A&lle Adressen"
        Me.BtnAlle.UseAppStyling = False
        Me.BtnAlle.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnMarkierte
        '
        Me.BtnMarkierte.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista
        Me.BtnMarkierte.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnMarkierte.Location = New System.Drawing.Point(335, 45)
        Me.BtnMarkierte.Name = "BtnMarkierte"
        Me.BtnMarkierte.Size = New System.Drawing.Size(128, 23)
        Me.BtnMarkierte.TabIndex = 2
        Me.BtnMarkierte.Text = "&Markierte Adressen"
        Me.BtnMarkierte.UseAppStyling = False
        Me.BtnMarkierte.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'UneAnzahl
        '
        Appearance6.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UneAnzahl.Appearance = Appearance6
        Me.UneAnzahl.Location = New System.Drawing.Point(120, 46)
        Me.UneAnzahl.MaskInput = "nnn"
        Me.UneAnzahl.Name = "UneAnzahl"
        Me.UneAnzahl.PromptChar = " "c
        Me.UneAnzahl.Size = New System.Drawing.Size(42, 21)
        Me.UneAnzahl.TabIndex = 0
        Me.UneAnzahl.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.Item
        '
        'FrmAusStaAdrEti
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnQuit
        Me.ClientSize = New System.Drawing.Size(880, 698)
        Me.Controls.Add(Me.UneAnzahl)
        Me.Controls.Add(Me.BtnMarkierte)
        Me.Controls.Add(Me.BtnAlle)
        Me.Controls.Add(Me.BtnQuit)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.CmbVorlage)
        Me.Controls.Add(Me.ComboInstalledPrinters)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CbDirekt)
        Me.Controls.Add(Me.ItemsGridEti)
        Me.Controls.Add(Me.LblAdressen)
        Me.Controls.Add(Me.LblVorlage)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmAusStaAdrEti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auswertungen - Stammdaten - Adressen - Etiketten"
        CType(Me.ItemsGridEti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboInstalledPrinters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbVorlage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
