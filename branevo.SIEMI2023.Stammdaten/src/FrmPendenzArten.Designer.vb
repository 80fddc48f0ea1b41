<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmPendenzArten
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPendenzArten))
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BtnClose = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDel = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu = New Infragistics.Win.Misc.UltraButton()
        Me.BtnOK = New Infragistics.Win.Misc.UltraButton()
        Me.TxtSucheArt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.BtnAlle = New System.Windows.Forms.Button()
        Me.LblArt = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BtnKopieren = New Infragistics.Win.Misc.UltraButton()
        Me.CbFristIntern = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbDauer = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CbTageVorherAnzeigen = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbProzentErledigt = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UneAnzeigeTageVorher = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.UneTage = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CbAusNachTage = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CmbPrioritaet = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CbPrioritaet = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.UneJahre = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UneMonate = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.CbJahr = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbFAllNr = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbWiederholung = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbMonat2 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbMonat1 = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbDatumErfassung = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbDatumErledigt = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.CbDatumEingang = New Infragistics.Win.UltraWinEditors.UltraCheckEditor()
        Me.BtnClose1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnDelete1 = New Infragistics.Win.Misc.UltraButton()
        Me.BtnNeu1 = New Infragistics.Win.Misc.UltraButton()
        Me.TxtPendenzArt = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnLast1 = New System.Windows.Forms.Button()
        Me.BtnFirst1 = New System.Windows.Forms.Button()
        Me.BtnPrev1 = New System.Windows.Forms.Button()
        Me.BtnNext1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.TxtSucheArt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.CbFristIntern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbDauer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbTageVorherAnzeigen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbProzentErledigt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneAnzeigeTageVorher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneTage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbAusNachTage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbPrioritaet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbPrioritaet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneJahre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UneMonate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbFAllNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbWiederholung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbMonat2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbMonat1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbDatumErfassung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbDatumErledigt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CbDatumEingang, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtPendenzArt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(867, 539)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.BtnClose)
        Me.TabPage1.Controls.Add(Me.BtnDel)
        Me.TabPage1.Controls.Add(Me.BtnNeu)
        Me.TabPage1.Controls.Add(Me.BtnOK)
        Me.TabPage1.Controls.Add(Me.TxtSucheArt)
        Me.TabPage1.Controls.Add(Me.BtnAlle)
        Me.TabPage1.Controls.Add(Me.LblArt)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(859, 513)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Übersicht"
        '
        'BtnClose
        '
        Me.BtnClose.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(491, 7)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose.TabIndex = 5
        Me.BtnClose.Text = "&Schliessen"
        Me.BtnClose.UseAppStyling = False
        Me.BtnClose.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDel
        '
        Me.BtnDel.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnDel.Location = New System.Drawing.Point(410, 7)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(75, 23)
        Me.BtnDel.TabIndex = 4
        Me.BtnDel.Text = "&Löschen"
        Me.BtnDel.UseAppStyling = False
        Me.BtnDel.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu
        '
        Me.BtnNeu.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnNeu.Location = New System.Drawing.Point(248, 7)
        Me.BtnNeu.Name = "BtnNeu"
        Me.BtnNeu.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu.TabIndex = 2
        Me.BtnNeu.Text = "&Neu"
        Me.BtnNeu.UseAppStyling = False
        Me.BtnNeu.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnOK
        '
        Me.BtnOK.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnOK.Location = New System.Drawing.Point(329, 7)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "&Wählen"
        Me.BtnOK.UseAppStyling = False
        Me.BtnOK.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtSucheArt
        '
        Appearance1.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtSucheArt.Appearance = Appearance1
        Me.TxtSucheArt.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtSucheArt.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.TxtSucheArt.Location = New System.Drawing.Point(72, 9)
        Me.TxtSucheArt.MaxLength = 30
        Me.TxtSucheArt.Name = "TxtSucheArt"
        Me.TxtSucheArt.Size = New System.Drawing.Size(140, 19)
        Me.TxtSucheArt.TabIndex = 0
        '
        'BtnAlle
        '
        Me.BtnAlle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAlle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAlle.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAlle.Image = CType(resources.GetObject("BtnAlle.Image"), System.Drawing.Image)
        Me.BtnAlle.Location = New System.Drawing.Point(216, 6)
        Me.BtnAlle.Name = "BtnAlle"
        Me.BtnAlle.Size = New System.Drawing.Size(25, 25)
        Me.BtnAlle.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.BtnAlle, "Auswahl löschen")
        '
        'LblArt
        '
        Me.LblArt.Location = New System.Drawing.Point(8, 8)
        Me.LblArt.Name = "LblArt"
        Me.LblArt.Size = New System.Drawing.Size(58, 20)
        Me.LblArt.TabIndex = 15
        Me.LblArt.Text = "Art"
        Me.LblArt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.BtnKopieren)
        Me.TabPage2.Controls.Add(Me.CbFristIntern)
        Me.TabPage2.Controls.Add(Me.CbDauer)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.CbTageVorherAnzeigen)
        Me.TabPage2.Controls.Add(Me.CbProzentErledigt)
        Me.TabPage2.Controls.Add(Me.UneAnzeigeTageVorher)
        Me.TabPage2.Controls.Add(Me.UneTage)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.CbAusNachTage)
        Me.TabPage2.Controls.Add(Me.CmbPrioritaet)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.CbPrioritaet)
        Me.TabPage2.Controls.Add(Me.UneJahre)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.UneMonate)
        Me.TabPage2.Controls.Add(Me.CbJahr)
        Me.TabPage2.Controls.Add(Me.CbFAllNr)
        Me.TabPage2.Controls.Add(Me.CbWiederholung)
        Me.TabPage2.Controls.Add(Me.CbMonat2)
        Me.TabPage2.Controls.Add(Me.CbMonat1)
        Me.TabPage2.Controls.Add(Me.CbDatumErfassung)
        Me.TabPage2.Controls.Add(Me.CbDatumErledigt)
        Me.TabPage2.Controls.Add(Me.CbDatumEingang)
        Me.TabPage2.Controls.Add(Me.BtnClose1)
        Me.TabPage2.Controls.Add(Me.BtnDelete1)
        Me.TabPage2.Controls.Add(Me.BtnNeu1)
        Me.TabPage2.Controls.Add(Me.TxtPendenzArt)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.BtnLast1)
        Me.TabPage2.Controls.Add(Me.BtnFirst1)
        Me.TabPage2.Controls.Add(Me.BtnPrev1)
        Me.TabPage2.Controls.Add(Me.BtnNext1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(859, 513)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Detail"
        '
        'BtnKopieren
        '
        Me.BtnKopieren.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnKopieren.Location = New System.Drawing.Point(355, 7)
        Me.BtnKopieren.Name = "BtnKopieren"
        Me.BtnKopieren.Size = New System.Drawing.Size(75, 23)
        Me.BtnKopieren.TabIndex = 33
        Me.BtnKopieren.Text = "&Kopieren"
        Me.BtnKopieren.UseAppStyling = False
        Me.BtnKopieren.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'CbFristIntern
        '
        Me.CbFristIntern.Location = New System.Drawing.Point(411, 64)
        Me.CbFristIntern.Name = "CbFristIntern"
        Me.CbFristIntern.Size = New System.Drawing.Size(194, 20)
        Me.CbFristIntern.TabIndex = 18
        Me.CbFristIntern.Text = "Frist intern"
        Me.CbFristIntern.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbDauer
        '
        Me.CbDauer.Location = New System.Drawing.Point(411, 92)
        Me.CbDauer.Name = "CbDauer"
        Me.CbDauer.Size = New System.Drawing.Size(194, 20)
        Me.CbDauer.TabIndex = 19
        Me.CbDauer.Text = "voraussichtliche Dauer"
        Me.CbDauer.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(128, 460)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(140, 20)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Anzahl Tage"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbTageVorherAnzeigen
        '
        Me.CbTageVorherAnzeigen.Location = New System.Drawing.Point(112, 435)
        Me.CbTageVorherAnzeigen.Name = "CbTageVorherAnzeigen"
        Me.CbTageVorherAnzeigen.Size = New System.Drawing.Size(230, 20)
        Me.CbTageVorherAnzeigen.TabIndex = 15
        Me.CbTageVorherAnzeigen.Text = "Einblenden Anzahl Tage vor Frist"
        Me.CbTageVorherAnzeigen.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbProzentErledigt
        '
        Me.CbProzentErledigt.Location = New System.Drawing.Point(112, 483)
        Me.CbProzentErledigt.Name = "CbProzentErledigt"
        Me.CbProzentErledigt.Size = New System.Drawing.Size(237, 20)
        Me.CbProzentErledigt.TabIndex = 17
        Me.CbProzentErledigt.Text = "Stand der Arbeiten in Prozent "
        Me.CbProzentErledigt.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneAnzeigeTageVorher
        '
        Me.UneAnzeigeTageVorher.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance2.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneAnzeigeTageVorher.Appearance = Appearance2
        Me.UneAnzeigeTageVorher.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneAnzeigeTageVorher.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.UneAnzeigeTageVorher.Location = New System.Drawing.Point(281, 461)
        Me.UneAnzeigeTageVorher.MaskInput = "{LOC}-nnnn"
        Me.UneAnzeigeTageVorher.Name = "UneAnzeigeTageVorher"
        Me.UneAnzeigeTageVorher.NullText = "0"
        Me.UneAnzeigeTageVorher.PromptChar = " "c
        Me.UneAnzeigeTageVorher.Size = New System.Drawing.Size(68, 19)
        Me.UneAnzeigeTageVorher.TabIndex = 16
        Me.UneAnzeigeTageVorher.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'UneTage
        '
        Me.UneTage.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance3.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneTage.Appearance = Appearance3
        Me.UneTage.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneTage.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.UneTage.Location = New System.Drawing.Point(281, 410)
        Me.UneTage.MaskInput = "{LOC}-nnnn"
        Me.UneTage.Name = "UneTage"
        Me.UneTage.NullText = "0"
        Me.UneTage.PromptChar = " "c
        Me.UneTage.Size = New System.Drawing.Size(68, 19)
        Me.UneTage.TabIndex = 14
        Me.UneTage.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(128, 409)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 20)
        Me.Label5.TabIndex = 65
        Me.Label5.Text = "Anzahl Tage"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbAusNachTage
        '
        Me.CbAusNachTage.Location = New System.Drawing.Point(112, 384)
        Me.CbAusNachTage.Name = "CbAusNachTage"
        Me.CbAusNachTage.Size = New System.Drawing.Size(230, 20)
        Me.CbAusNachTage.TabIndex = 13
        Me.CbAusNachTage.Text = "Ausblenden nach Anzahl Tage erledigt"
        Me.CbAusNachTage.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CmbPrioritaet
        '
        Me.CmbPrioritaet.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance4.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbPrioritaet.Appearance = Appearance4
        Me.CmbPrioritaet.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.SuggestAppend
        Me.CmbPrioritaet.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.CmbPrioritaet.HasMRUList = True
        Me.CmbPrioritaet.LimitToList = True
        Me.CmbPrioritaet.Location = New System.Drawing.Point(281, 168)
        Me.CmbPrioritaet.MaxLength = 50
        Me.CmbPrioritaet.Name = "CmbPrioritaet"
        Me.CmbPrioritaet.Size = New System.Drawing.Size(68, 19)
        Me.CmbPrioritaet.TabIndex = 5
        Me.CmbPrioritaet.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(128, 167)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 20)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "Vorgabe"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbPrioritaet
        '
        Me.CbPrioritaet.Location = New System.Drawing.Point(112, 144)
        Me.CbPrioritaet.Name = "CbPrioritaet"
        Me.CbPrioritaet.Size = New System.Drawing.Size(156, 20)
        Me.CbPrioritaet.TabIndex = 4
        Me.CbPrioritaet.Text = "Priorität (A,B,C,D)"
        Me.CbPrioritaet.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UneJahre
        '
        Me.UneJahre.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance5.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneJahre.Appearance = Appearance5
        Me.UneJahre.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneJahre.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.UneJahre.Location = New System.Drawing.Point(281, 303)
        Me.UneJahre.MaskInput = "{LOC}-nnnn"
        Me.UneJahre.Name = "UneJahre"
        Me.UneJahre.NullText = "0"
        Me.UneJahre.PromptChar = " "c
        Me.UneJahre.Size = New System.Drawing.Size(68, 19)
        Me.UneJahre.TabIndex = 10
        Me.UneJahre.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(128, 302)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(178, 20)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "Erhöhung um Anzahl Jahre"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(128, 277)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 20)
        Me.Label2.TabIndex = 59
        Me.Label2.Text = "alle Anzahl Monate"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UneMonate
        '
        Me.UneMonate.AlphaBlendMode = CType(1, Infragistics.Win.AlphaBlendMode)
        Appearance6.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneMonate.Appearance = Appearance6
        Me.UneMonate.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.UneMonate.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.UneMonate.Location = New System.Drawing.Point(281, 278)
        Me.UneMonate.MaskInput = "{LOC}-nnnn"
        Me.UneMonate.Name = "UneMonate"
        Me.UneMonate.NullText = "0"
        Me.UneMonate.PromptChar = " "c
        Me.UneMonate.Size = New System.Drawing.Size(68, 19)
        Me.UneMonate.TabIndex = 9
        Me.UneMonate.TabNavigation = Infragistics.Win.UltraWinMaskedEdit.MaskedEditTabNavigation.NextControl
        '
        'CbJahr
        '
        Me.CbJahr.Location = New System.Drawing.Point(112, 358)
        Me.CbJahr.Name = "CbJahr"
        Me.CbJahr.Size = New System.Drawing.Size(156, 20)
        Me.CbJahr.TabIndex = 12
        Me.CbJahr.Text = "Jahr"
        Me.CbJahr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbFAllNr
        '
        Me.CbFAllNr.Location = New System.Drawing.Point(112, 332)
        Me.CbFAllNr.Name = "CbFAllNr"
        Me.CbFAllNr.Size = New System.Drawing.Size(156, 20)
        Me.CbFAllNr.TabIndex = 11
        Me.CbFAllNr.Text = "Fall-Nr."
        Me.CbFAllNr.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbWiederholung
        '
        Me.CbWiederholung.Location = New System.Drawing.Point(112, 254)
        Me.CbWiederholung.Name = "CbWiederholung"
        Me.CbWiederholung.Size = New System.Drawing.Size(112, 20)
        Me.CbWiederholung.TabIndex = 8
        Me.CbWiederholung.Text = "Wiederholung"
        Me.CbWiederholung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbMonat2
        '
        Me.CbMonat2.Location = New System.Drawing.Point(112, 228)
        Me.CbMonat2.Name = "CbMonat2"
        Me.CbMonat2.Size = New System.Drawing.Size(237, 20)
        Me.CbMonat2.TabIndex = 7
        Me.CbMonat2.Text = "Eingang Unterlagen bis (Monat)"
        Me.CbMonat2.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbMonat1
        '
        Me.CbMonat1.Location = New System.Drawing.Point(112, 202)
        Me.CbMonat1.Name = "CbMonat1"
        Me.CbMonat1.Size = New System.Drawing.Size(275, 20)
        Me.CbMonat1.TabIndex = 6
        Me.CbMonat1.Text = "Erfasst bis (Monat)"
        Me.CbMonat1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbDatumErfassung
        '
        Me.CbDatumErfassung.Location = New System.Drawing.Point(112, 92)
        Me.CbDatumErfassung.Name = "CbDatumErfassung"
        Me.CbDatumErfassung.Size = New System.Drawing.Size(156, 20)
        Me.CbDatumErfassung.TabIndex = 2
        Me.CbDatumErfassung.Text = "Erfassung abgeschlossen"
        Me.CbDatumErfassung.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbDatumErledigt
        '
        Me.CbDatumErledigt.Location = New System.Drawing.Point(112, 118)
        Me.CbDatumErledigt.Name = "CbDatumErledigt"
        Me.CbDatumErledigt.Size = New System.Drawing.Size(156, 20)
        Me.CbDatumErledigt.TabIndex = 3
        Me.CbDatumErledigt.Text = "Pendenz erledigt"
        Me.CbDatumErledigt.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'CbDatumEingang
        '
        Me.CbDatumEingang.Location = New System.Drawing.Point(112, 66)
        Me.CbDatumEingang.Name = "CbDatumEingang"
        Me.CbDatumEingang.Size = New System.Drawing.Size(194, 20)
        Me.CbDatumEingang.TabIndex = 1
        Me.CbDatumEingang.Text = "Eingang Unterlagen komplett"
        Me.CbDatumEingang.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnClose1
        '
        Me.BtnClose1.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnClose1.Location = New System.Drawing.Point(274, 7)
        Me.BtnClose1.Name = "BtnClose1"
        Me.BtnClose1.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose1.TabIndex = 32
        Me.BtnClose1.Text = "&Schliessen"
        Me.BtnClose1.UseAppStyling = False
        Me.BtnClose1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete1
        '
        Me.BtnDelete1.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnDelete1.Location = New System.Drawing.Point(193, 7)
        Me.BtnDelete1.Name = "BtnDelete1"
        Me.BtnDelete1.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete1.TabIndex = 31
        Me.BtnDelete1.Text = "&Löschen"
        Me.BtnDelete1.UseAppStyling = False
        Me.BtnDelete1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu1
        '
        Me.BtnNeu1.ButtonStyle = CType(20, Infragistics.Win.UIElementButtonStyle)
        Me.BtnNeu1.Location = New System.Drawing.Point(112, 7)
        Me.BtnNeu1.Name = "BtnNeu1"
        Me.BtnNeu1.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu1.TabIndex = 30
        Me.BtnNeu1.Text = "&Neu"
        Me.BtnNeu1.UseAppStyling = False
        Me.BtnNeu1.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtPendenzArt
        '
        Appearance7.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtPendenzArt.Appearance = Appearance7
        Me.TxtPendenzArt.BackColor = System.Drawing.Color.FromArgb(250, 250, 250)
        Me.TxtPendenzArt.BorderStyle = CType(4, Infragistics.Win.UIElementBorderStyle)
        Me.TxtPendenzArt.Location = New System.Drawing.Point(112, 41)
        Me.TxtPendenzArt.MaxLength = 30
        Me.TxtPendenzArt.Name = "TxtPendenzArt"
        Me.TxtPendenzArt.Size = New System.Drawing.Size(156, 19)
        Me.TxtPendenzArt.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 20)
        Me.Label12.TabIndex = 55
        Me.Label12.Text = "Art"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Optionen"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnLast1
        '
        Me.BtnLast1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnLast1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLast1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnLast1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_ende1
        Me.BtnLast1.Location = New System.Drawing.Point(82, 4)
        Me.BtnLast1.Name = "BtnLast1"
        Me.BtnLast1.Size = New System.Drawing.Size(25, 25)
        Me.BtnLast1.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.BtnLast1, "letzter Datensatz")
        '
        'BtnFirst1
        '
        Me.BtnFirst1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFirst1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFirst1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFirst1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_anfang1
        Me.BtnFirst1.Location = New System.Drawing.Point(4, 4)
        Me.BtnFirst1.Name = "BtnFirst1"
        Me.BtnFirst1.Size = New System.Drawing.Size(25, 25)
        Me.BtnFirst1.TabIndex = 33
        Me.ToolTip1.SetToolTip(Me.BtnFirst1, "erster Datensatz")
        '
        'BtnPrev1
        '
        Me.BtnPrev1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPrev1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrev1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnPrev1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_zurueck1
        Me.BtnPrev1.Location = New System.Drawing.Point(30, 4)
        Me.BtnPrev1.Name = "BtnPrev1"
        Me.BtnPrev1.Size = New System.Drawing.Size(25, 25)
        Me.BtnPrev1.TabIndex = 34
        Me.ToolTip1.SetToolTip(Me.BtnPrev1, "vorheriger Datensatz")
        '
        'BtnNext1
        '
        Me.BtnNext1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNext1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNext1.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnNext1.Image = My.Resources.Resources.branevo_siemi_icons_20px_pfeil_vor1
        Me.BtnNext1.Location = New System.Drawing.Point(56, 4)
        Me.BtnNext1.Name = "BtnNext1"
        Me.BtnNext1.Size = New System.Drawing.Size(25, 25)
        Me.BtnNext1.TabIndex = 35
        Me.ToolTip1.SetToolTip(Me.BtnNext1, "nächster Datensatz")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 542)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(853, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(0, 17)
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 17)
        '
        'FrmPendenzArten
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(853, 564)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(800, 500)
        Me.Name = "FrmPendenzArten"
        Me.Text = "Pendenzarten bearbeiten"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.TxtSucheArt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.CbFristIntern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbDauer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbTageVorherAnzeigen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbProzentErledigt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneAnzeigeTageVorher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneTage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbAusNachTage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbPrioritaet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbPrioritaet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneJahre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UneMonate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbJahr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbFAllNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbWiederholung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbMonat2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbMonat1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbDatumErfassung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbDatumErledigt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CbDatumEingang, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtPendenzArt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents BtnAlle As System.Windows.Forms.Button
    Friend WithEvents BtnLast1 As System.Windows.Forms.Button
    Friend WithEvents BtnFirst1 As System.Windows.Forms.Button
    Friend WithEvents BtnPrev1 As System.Windows.Forms.Button
    Friend WithEvents BtnNext1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LblArt As System.Windows.Forms.Label

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TxtSucheArt As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TxtPendenzArt As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents BtnClose1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDelete1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu1 As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnDel As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnNeu As Infragistics.Win.Misc.UltraButton
    Friend WithEvents BtnOK As Infragistics.Win.Misc.UltraButton
    Friend WithEvents CbMonat2 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbMonat1 As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbDatumErfassung As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbDatumErledigt As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbDatumEingang As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbWiederholung As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbJahr As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbFAllNr As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UneJahre As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UneMonate As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CbPrioritaet As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CbAusNachTage As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CmbPrioritaet As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UneTage As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CbProzentErledigt As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CbTageVorherAnzeigen As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents UneAnzeigeTageVorher As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents CbFristIntern As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents CbDauer As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents BtnKopieren As Infragistics.Win.Misc.UltraButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
