Partial Public Class FrmAdressen
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdressen))
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.BtnZusatzfelderDefinieren.Name = "BtnZusatzfelderDefinieren"
        Me.BtnZusatzfelderDefinieren.Size = New System.Drawing.Size(178, 23)
        Me.BtnZusatzfelderDefinieren.TabIndex = 44
        Me.BtnZusatzfelderDefinieren.Text = "&Zusatzfelder definieren"
        Me.BtnZusatzfelderDefinieren.UseAppStyling = False
        Me.BtnZusatzfelderDefinieren.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnClose2
        '
        Me.BtnClose2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnClose2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose2.Location = New System.Drawing.Point(378, 7)
        Me.BtnClose2.Name = "BtnClose2"
        Me.BtnClose2.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose2.TabIndex = 43
        Me.BtnClose2.Text = "S&chliessen"
        Me.BtnClose2.UseAppStyling = False
        Me.BtnClose2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete2
        '
        Me.BtnDelete2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnDelete2.Location = New System.Drawing.Point(297, 7)
        Me.BtnDelete2.Name = "BtnDelete2"
        Me.BtnDelete2.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete2.TabIndex = 42
        Me.BtnDelete2.Text = "&Löschen"
        Me.BtnDelete2.UseAppStyling = False
        Me.BtnDelete2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnSpeichern2
        '
        Me.BtnSpeichern2.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnSpeichern2.Enabled = False
        Me.BtnSpeichern2.Location = New System.Drawing.Point(216, 7)
        Me.BtnSpeichern2.Name = "BtnSpeichern2"
        Me.BtnSpeichern2.Size = New System.Drawing.Size(75, 23)
        Me.BtnSpeichern2.TabIndex = 41
        Me.BtnSpeichern2.Text = "&Speichern"
        Me.BtnSpeichern2.UseAppStyling = False
        Me.BtnSpeichern2.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'LblZusatz20
        '
        Me.LblZusatz20.Location = New System.Drawing.Point(8, 528)
        Me.LblZusatz20.Name = "LblZusatz20"
        Me.LblZusatz20.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz20.TabIndex = 173
        Me.LblZusatz20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz19
        '
        Me.LblZusatz19.Location = New System.Drawing.Point(8, 504)
        Me.LblZusatz19.Name = "LblZusatz19"
        Me.LblZusatz19.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz19.TabIndex = 172
        Me.LblZusatz19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz18
        '
        Me.LblZusatz18.Location = New System.Drawing.Point(8, 480)
        Me.LblZusatz18.Name = "LblZusatz18"
        Me.LblZusatz18.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz18.TabIndex = 171
        Me.LblZusatz18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz17
        '
        Me.LblZusatz17.Location = New System.Drawing.Point(8, 456)
        Me.LblZusatz17.Name = "LblZusatz17"
        Me.LblZusatz17.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz17.TabIndex = 170
        Me.LblZusatz17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz16
        '
        Me.LblZusatz16.Location = New System.Drawing.Point(8, 432)
        Me.LblZusatz16.Name = "LblZusatz16"
        Me.LblZusatz16.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz16.TabIndex = 169
        Me.LblZusatz16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz15
        '
        Me.LblZusatz15.Location = New System.Drawing.Point(8, 408)
        Me.LblZusatz15.Name = "LblZusatz15"
        Me.LblZusatz15.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz15.TabIndex = 168
        Me.LblZusatz15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz14
        '
        Me.LblZusatz14.Location = New System.Drawing.Point(8, 384)
        Me.LblZusatz14.Name = "LblZusatz14"
        Me.LblZusatz14.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz14.TabIndex = 167
        Me.LblZusatz14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz13
        '
        Me.LblZusatz13.Location = New System.Drawing.Point(8, 360)
        Me.LblZusatz13.Name = "LblZusatz13"
        Me.LblZusatz13.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz13.TabIndex = 166
        Me.LblZusatz13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz12
        '
        Me.LblZusatz12.Location = New System.Drawing.Point(8, 336)
        Me.LblZusatz12.Name = "LblZusatz12"
        Me.LblZusatz12.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz12.TabIndex = 165
        Me.LblZusatz12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz11
        '
        Me.LblZusatz11.Location = New System.Drawing.Point(8, 312)
        Me.LblZusatz11.Name = "LblZusatz11"
        Me.LblZusatz11.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz11.TabIndex = 164
        Me.LblZusatz11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz10
        '
        Me.LblZusatz10.Location = New System.Drawing.Point(8, 288)
        Me.LblZusatz10.Name = "LblZusatz10"
        Me.LblZusatz10.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz10.TabIndex = 163
        Me.LblZusatz10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz9
        '
        Me.LblZusatz9.Location = New System.Drawing.Point(8, 264)
        Me.LblZusatz9.Name = "LblZusatz9"
        Me.LblZusatz9.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz9.TabIndex = 162
        Me.LblZusatz9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz8
        '
        Me.LblZusatz8.Location = New System.Drawing.Point(8, 240)
        Me.LblZusatz8.Name = "LblZusatz8"
        Me.LblZusatz8.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz8.TabIndex = 161
        Me.LblZusatz8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz7
        '
        Me.LblZusatz7.Location = New System.Drawing.Point(8, 216)
        Me.LblZusatz7.Name = "LblZusatz7"
        Me.LblZusatz7.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz7.TabIndex = 160
        Me.LblZusatz7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz6
        '
        Me.LblZusatz6.Location = New System.Drawing.Point(8, 192)
        Me.LblZusatz6.Name = "LblZusatz6"
        Me.LblZusatz6.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz6.TabIndex = 159
        Me.LblZusatz6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz5
        '
        Me.LblZusatz5.Location = New System.Drawing.Point(8, 168)
        Me.LblZusatz5.Name = "LblZusatz5"
        Me.LblZusatz5.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz5.TabIndex = 158
        Me.LblZusatz5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz4
        '
        Me.LblZusatz4.Location = New System.Drawing.Point(8, 144)
        Me.LblZusatz4.Name = "LblZusatz4"
        Me.LblZusatz4.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz4.TabIndex = 157
        Me.LblZusatz4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz3
        '
        Me.LblZusatz3.Location = New System.Drawing.Point(8, 120)
        Me.LblZusatz3.Name = "LblZusatz3"
        Me.LblZusatz3.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz3.TabIndex = 156
        Me.LblZusatz3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz2
        '
        Me.LblZusatz2.Location = New System.Drawing.Point(8, 96)
        Me.LblZusatz2.Name = "LblZusatz2"
        Me.LblZusatz2.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz2.TabIndex = 155
        Me.LblZusatz2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblZusatz1
        '
        Me.LblZusatz1.Location = New System.Drawing.Point(8, 72)
        Me.LblZusatz1.Name = "LblZusatz1"
        Me.LblZusatz1.Size = New System.Drawing.Size(192, 20)
        Me.LblZusatz1.TabIndex = 154
        Me.LblZusatz1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSuchschluessel2
        '
        Me.LblSuchschluessel2.BackColor = System.Drawing.SystemColors.Control
        Me.LblSuchschluessel2.Location = New System.Drawing.Point(216, 40)
        Me.LblSuchschluessel2.Name = "LblSuchschluessel2"
        Me.LblSuchschluessel2.Size = New System.Drawing.Size(640, 20)
        Me.LblSuchschluessel2.TabIndex = 153
        Me.LblSuchschluessel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(8, 40)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(78, 20)
        Me.Label37.TabIndex = 148
        Me.Label37.Text = "Suchschlüssel"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnLast2
        '
        Me.BtnLast2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLast2.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnLast2.Image = CType(resources.GetObject("BtnLast2.Image"), System.Drawing.Image)
        Me.BtnLast2.Location = New System.Drawing.Point(82, 4)
        Me.BtnLast2.Name = "BtnLast2"
        Me.BtnLast2.Size = New System.Drawing.Size(25, 25)
        Me.BtnLast2.TabIndex = 48
        Me.ToolTip2.SetToolTip(Me.BtnLast2, "letzte Adresse")
        '
        'BtnFirst2
        '
        Me.BtnFirst2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFirst2.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFirst2.Image = CType(resources.GetObject("BtnFirst2.Image"), System.Drawing.Image)
        Me.BtnFirst2.Location = New System.Drawing.Point(4, 4)
        Me.BtnFirst2.Name = "BtnFirst2"
        Me.BtnFirst2.Size = New System.Drawing.Size(25, 25)
        Me.BtnFirst2.TabIndex = 45
        Me.ToolTip2.SetToolTip(Me.BtnFirst2, "erste Adresse")
        '
        'BtnPrev2
        '
        Me.BtnPrev2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrev2.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnPrev2.Image = CType(resources.GetObject("BtnPrev2.Image"), System.Drawing.Image)
        Me.BtnPrev2.Location = New System.Drawing.Point(30, 4)
        Me.BtnPrev2.Name = "BtnPrev2"
        Me.BtnPrev2.Size = New System.Drawing.Size(25, 25)
        Me.BtnPrev2.TabIndex = 46
        Me.ToolTip2.SetToolTip(Me.BtnPrev2, "vorherige Adresse")
        '
        'BtnNext2
        '
        Me.BtnNext2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNext2.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnNext2.Image = CType(resources.GetObject("BtnNext2.Image"), System.Drawing.Image)
        Me.BtnNext2.Location = New System.Drawing.Point(56, 4)
        Me.BtnNext2.Name = "BtnNext2"
        Me.BtnNext2.Size = New System.Drawing.Size(25, 25)
        Me.BtnNext2.TabIndex = 47
        Me.ToolTip2.SetToolTip(Me.BtnNext2, "nächste Adresse")
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.TxtBemerkungSuche)
        Me.TabPage4.Controls.Add(Me.TxtBemerkung)
        Me.TabPage4.Controls.Add(Me.TxtSuchBem)
        Me.TabPage4.Controls.Add(Me.BtnClose3)
        Me.TabPage4.Controls.Add(Me.BtnDelete3)
        Me.TabPage4.Controls.Add(Me.BtnSpeichern3)
        Me.TabPage4.Controls.Add(Me.LblSuchschluesselSuche)
        Me.TabPage4.Controls.Add(Me.LblSuchBem)
        Me.TabPage4.Controls.Add(Me.LblSuchschluessel3)
        Me.TabPage4.Controls.Add(Me.LblCode3)
        Me.TabPage4.Controls.Add(Me.BtnDelSucheBem)
        Me.TabPage4.Controls.Add(Me.BtnLast3)
        Me.TabPage4.Controls.Add(Me.BtnFirst3)
        Me.TabPage4.Controls.Add(Me.BtnPrev3)
        Me.TabPage4.Controls.Add(Me.BtnNext3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1142, 582)
        Me.TabPage4.TabIndex = 6
        Me.TabPage4.Text = " Bemerkungen "
        '
        'TxtBemerkungSuche
        '
        Me.TxtBemerkungSuche.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TxtBemerkungSuche.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBemerkungSuche.Location = New System.Drawing.Point(254, 381)
        Me.TxtBemerkungSuche.Multiline = True
        Me.TxtBemerkungSuche.Name = "TxtBemerkungSuche"
        Me.TxtBemerkungSuche.ReadOnly = True
        Me.TxtBemerkungSuche.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.TxtBemerkungSuche.Size = New System.Drawing.Size(848, 75)
        Me.TxtBemerkungSuche.TabIndex = 4
        '
        'TxtBemerkung
        '
        Me.TxtBemerkung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance13.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBemerkung.Appearance = Appearance13
        Me.TxtBemerkung.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtBemerkung.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtBemerkung.Location = New System.Drawing.Point(248, 66)
        Me.TxtBemerkung.Multiline = True
        Me.TxtBemerkung.Name = "TxtBemerkung"
        Me.TxtBemerkung.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.TxtBemerkung.Size = New System.Drawing.Size(854, 104)
        Me.TxtBemerkung.TabIndex = 1
        '
        'TxtSuchBem
        '
        Appearance14.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSuchBem.Appearance = Appearance14
        Me.TxtSuchBem.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtSuchBem.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtSuchBem.Location = New System.Drawing.Point(248, 224)
        Me.TxtSuchBem.MaxLength = 30
        Me.TxtSuchBem.Name = "TxtSuchBem"
        Me.TxtSuchBem.Size = New System.Drawing.Size(264, 19)
        Me.TxtSuchBem.TabIndex = 2
        '
        'BtnClose3
        '
        Me.BtnClose3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnClose3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose3.Location = New System.Drawing.Point(410, 7)
        Me.BtnClose3.Name = "BtnClose3"
        Me.BtnClose3.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose3.TabIndex = 7
        Me.BtnClose3.Text = "S&chliessen"
        Me.BtnClose3.UseAppStyling = False
        Me.BtnClose3.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete3
        '
        Me.BtnDelete3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnDelete3.Location = New System.Drawing.Point(329, 7)
        Me.BtnDelete3.Name = "BtnDelete3"
        Me.BtnDelete3.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete3.TabIndex = 6
        Me.BtnDelete3.Text = "&Löschen"
        Me.BtnDelete3.UseAppStyling = False
        Me.BtnDelete3.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnSpeichern3
        '
        Me.BtnSpeichern3.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnSpeichern3.Enabled = False
        Me.BtnSpeichern3.Location = New System.Drawing.Point(248, 7)
        Me.BtnSpeichern3.Name = "BtnSpeichern3"
        Me.BtnSpeichern3.Size = New System.Drawing.Size(75, 23)
        Me.BtnSpeichern3.TabIndex = 5
        Me.BtnSpeichern3.Text = "&Speichern"
        Me.BtnSpeichern3.UseAppStyling = False
        Me.BtnSpeichern3.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'LblSuchschluesselSuche
        '
        Me.LblSuchschluesselSuche.Location = New System.Drawing.Point(8, 381)
        Me.LblSuchschluesselSuche.Name = "LblSuchschluesselSuche"
        Me.LblSuchschluesselSuche.Size = New System.Drawing.Size(232, 25)
        Me.LblSuchschluesselSuche.TabIndex = 167
        '
        'LblSuchBem
        '
        Me.LblSuchBem.Location = New System.Drawing.Point(8, 223)
        Me.LblSuchBem.Name = "LblSuchBem"
        Me.LblSuchBem.Size = New System.Drawing.Size(232, 20)
        Me.LblSuchBem.TabIndex = 164
        Me.LblSuchBem.Text = "Bemerkungen in Adressen suchen"
        Me.LblSuchBem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblSuchschluessel3
        '
        Me.LblSuchschluessel3.BackColor = System.Drawing.SystemColors.Control
        Me.LblSuchschluessel3.Location = New System.Drawing.Point(245, 40)
        Me.LblSuchschluessel3.Name = "LblSuchschluessel3"
        Me.LblSuchschluessel3.Size = New System.Drawing.Size(592, 20)
        Me.LblSuchschluessel3.TabIndex = 155
        Me.LblSuchschluessel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblCode3
        '
        Me.LblCode3.Location = New System.Drawing.Point(8, 40)
        Me.LblCode3.Name = "LblCode3"
        Me.LblCode3.Size = New System.Drawing.Size(78, 20)
        Me.LblCode3.TabIndex = 154
        Me.LblCode3.Text = "Suchschlüssel"
        Me.LblCode3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnDelSucheBem
        '
        Me.BtnDelSucheBem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnDelSucheBem.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnDelSucheBem.Image = CType(resources.GetObject("BtnDelSucheBem.Image"), System.Drawing.Image)
        Me.BtnDelSucheBem.Location = New System.Drawing.Point(518, 221)
        Me.BtnDelSucheBem.Name = "BtnDelSucheBem"
        Me.BtnDelSucheBem.Size = New System.Drawing.Size(25, 25)
        Me.BtnDelSucheBem.TabIndex = 3
        Me.ToolTip2.SetToolTip(Me.BtnDelSucheBem, "Suchkriterium löschen")
        '
        'BtnLast3
        '
        Me.BtnLast3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLast3.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnLast3.Image = CType(resources.GetObject("BtnLast3.Image"), System.Drawing.Image)
        Me.BtnLast3.Location = New System.Drawing.Point(82, 4)
        Me.BtnLast3.Name = "BtnLast3"
        Me.BtnLast3.Size = New System.Drawing.Size(25, 25)
        Me.BtnLast3.TabIndex = 11
        Me.ToolTip2.SetToolTip(Me.BtnLast3, "letzte Adresse")
        '
        'BtnFirst3
        '
        Me.BtnFirst3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFirst3.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFirst3.Image = CType(resources.GetObject("BtnFirst3.Image"), System.Drawing.Image)
        Me.BtnFirst3.Location = New System.Drawing.Point(4, 4)
        Me.BtnFirst3.Name = "BtnFirst3"
        Me.BtnFirst3.Size = New System.Drawing.Size(25, 25)
        Me.BtnFirst3.TabIndex = 8
        Me.ToolTip2.SetToolTip(Me.BtnFirst3, "erste Adresse")
        '
        'BtnPrev3
        '
        Me.BtnPrev3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrev3.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnPrev3.Image = CType(resources.GetObject("BtnPrev3.Image"), System.Drawing.Image)
        Me.BtnPrev3.Location = New System.Drawing.Point(30, 4)
        Me.BtnPrev3.Name = "BtnPrev3"
        Me.BtnPrev3.Size = New System.Drawing.Size(25, 25)
        Me.BtnPrev3.TabIndex = 9
        Me.ToolTip2.SetToolTip(Me.BtnPrev3, "vorherige Adresse")
        '
        'BtnNext3
        '
        Me.BtnNext3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNext3.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnNext3.Image = CType(resources.GetObject("BtnNext3.Image"), System.Drawing.Image)
        Me.BtnNext3.Location = New System.Drawing.Point(56, 4)
        Me.BtnNext3.Name = "BtnNext3"
        Me.BtnNext3.Size = New System.Drawing.Size(25, 25)
        Me.BtnNext3.TabIndex = 10
        Me.ToolTip2.SetToolTip(Me.BtnNext3, "nächste Adresse")
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage5.Controls.Add(Me.BtnVerzeichnis)
        Me.TabPage5.Controls.Add(Me.BtnDateiKopieren)
        Me.TabPage5.Controls.Add(Me.BtnDateiEinfuegen)
        Me.TabPage5.Controls.Add(Me.TxtPfadDokumente)
        Me.TabPage5.Controls.Add(Me.TxtOrdner)
        Me.TabPage5.Controls.Add(Me.BtnDelDatei)
        Me.TabPage5.Controls.Add(Me.BtnClose4)
        Me.TabPage5.Controls.Add(Me.BtnDelete4)
        Me.TabPage5.Controls.Add(Me.BtnNeu4)
        Me.TabPage5.Controls.Add(Me.Label39)
        Me.TabPage5.Controls.Add(Me.Label1)
        Me.TabPage5.Controls.Add(Me.Panel1)
        Me.TabPage5.Controls.Add(Me.LblSuchschluessel4)
        Me.TabPage5.Controls.Add(Me.Label59)
        Me.TabPage5.Controls.Add(Me.BtnText)
        Me.TabPage5.Controls.Add(Me.BtnExcel)
        Me.TabPage5.Controls.Add(Me.BtnWord)
        Me.TabPage5.Controls.Add(Me.BtnLast4)
        Me.TabPage5.Controls.Add(Me.BtnFirst4)
        Me.TabPage5.Controls.Add(Me.BtnPrev4)
        Me.TabPage5.Controls.Add(Me.BtnNext4)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1142, 582)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = " Dokumente "
        '
        'BtnVerzeichnis
        '
        Me.BtnVerzeichnis.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnVerzeichnis.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnVerzeichnis.Image = CType(resources.GetObject("BtnVerzeichnis.Image"), System.Drawing.Image)
        Me.BtnVerzeichnis.Location = New System.Drawing.Point(4, 36)
        Me.BtnVerzeichnis.Name = "BtnVerzeichnis"
        Me.BtnVerzeichnis.Size = New System.Drawing.Size(25, 25)
        Me.BtnVerzeichnis.TabIndex = 10
        Me.ToolTip2.SetToolTip(Me.BtnVerzeichnis, "Verzeichnis öffnen")
        '
        'BtnDateiKopieren
        '
        Me.BtnDateiKopieren.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnDateiKopieren.Location = New System.Drawing.Point(329, 7)
        Me.BtnDateiKopieren.Name = "BtnDateiKopieren"
        Me.BtnDateiKopieren.Size = New System.Drawing.Size(101, 23)
        Me.BtnDateiKopieren.TabIndex = 5
        Me.BtnDateiKopieren.Text = "Datei &kopieren"
        Me.ToolTip2.SetToolTip(Me.BtnDateiKopieren, "Datei in Zwischenablage kopieren")
        Me.BtnDateiKopieren.UseAppStyling = False
        Me.BtnDateiKopieren.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDateiEinfuegen
        '
        Me.BtnDateiEinfuegen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnDateiEinfuegen.Location = New System.Drawing.Point(329, 37)
        Me.BtnDateiEinfuegen.Name = "BtnDateiEinfuegen"
        Me.BtnDateiEinfuegen.Size = New System.Drawing.Size(101, 23)
        Me.BtnDateiEinfuegen.TabIndex = 16
        Me.BtnDateiEinfuegen.Text = "Datei &einfügen"
        Me.ToolTip2.SetToolTip(Me.BtnDateiEinfuegen, "Datei einfügen")
        Me.BtnDateiEinfuegen.UseAppStyling = False
        Me.BtnDateiEinfuegen.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'TxtPfadDokumente
        '
        Me.TxtPfadDokumente.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance15.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPfadDokumente.Appearance = Appearance15
        Me.TxtPfadDokumente.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtPfadDokumente.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtPfadDokumente.Enabled = False
        Me.TxtPfadDokumente.Location = New System.Drawing.Point(643, 41)
        Me.TxtPfadDokumente.MaxLength = 50
        Me.TxtPfadDokumente.Name = "TxtPfadDokumente"
        Me.TxtPfadDokumente.Size = New System.Drawing.Size(490, 19)
        Me.TxtPfadDokumente.TabIndex = 18
        '
        'TxtOrdner
        '
        Appearance20.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtOrdner.Appearance = Appearance20
        Me.TxtOrdner.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.TxtOrdner.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.TxtOrdner.Location = New System.Drawing.Point(643, 9)
        Me.TxtOrdner.MaxLength = 50
        Me.TxtOrdner.Name = "TxtOrdner"
        Me.TxtOrdner.Size = New System.Drawing.Size(349, 19)
        Me.TxtOrdner.TabIndex = 17
        '
        'BtnDelDatei
        '
        Me.BtnDelDatei.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnDelDatei.Location = New System.Drawing.Point(222, 37)
        Me.BtnDelDatei.Name = "BtnDelDatei"
        Me.BtnDelDatei.Size = New System.Drawing.Size(101, 23)
        Me.BtnDelDatei.TabIndex = 15
        Me.BtnDelDatei.Text = "&Datei löschen"
        Me.ToolTip2.SetToolTip(Me.BtnDelDatei, "Datei löschen")
        Me.BtnDelDatei.UseAppStyling = False
        Me.BtnDelDatei.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnClose4
        '
        Me.BtnClose4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnClose4.Location = New System.Drawing.Point(115, 37)
        Me.BtnClose4.Name = "BtnClose4"
        Me.BtnClose4.Size = New System.Drawing.Size(101, 23)
        Me.BtnClose4.TabIndex = 14
        Me.BtnClose4.Text = "&Schliessen"
        Me.ToolTip2.SetToolTip(Me.BtnClose4, "Fenster schliessen")
        Me.BtnClose4.UseAppStyling = False
        Me.BtnClose4.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete4
        '
        Me.BtnDelete4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnDelete4.Location = New System.Drawing.Point(222, 7)
        Me.BtnDelete4.Name = "BtnDelete4"
        Me.BtnDelete4.Size = New System.Drawing.Size(101, 23)
        Me.BtnDelete4.TabIndex = 4
        Me.BtnDelete4.Text = "&Ordner löschen"
        Me.ToolTip2.SetToolTip(Me.BtnDelete4, "gewählter Ordner löschen")
        Me.BtnDelete4.UseAppStyling = False
        Me.BtnDelete4.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu4
        '
        Me.BtnNeu4.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnNeu4.Location = New System.Drawing.Point(115, 7)
        Me.BtnNeu4.Name = "BtnNeu4"
        Me.BtnNeu4.Size = New System.Drawing.Size(101, 23)
        Me.BtnNeu4.TabIndex = 3
        Me.BtnNeu4.Text = "&Neuer Ordner"
        Me.ToolTip2.SetToolTip(Me.BtnNeu4, "Ordner anlegen (Suchschluessel wenn Ordnername leer)")
        Me.BtnNeu4.UseAppStyling = False
        Me.BtnNeu4.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(496, 40)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(141, 20)
        Me.Label39.TabIndex = 168
        Me.Label39.Text = "Verzeichnis Dokumente"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(496, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.TabIndex = 162
        Me.Label1.Text = "Ordnername"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.ExpTree1)
        Me.Panel1.Location = New System.Drawing.Point(8, 98)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1131, 481)
        Me.Panel1.TabIndex = 160
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.Controls.Add(Me.BtnAnhang)
        Me.Panel2.Controls.Add(Me.Label46)
        Me.Panel2.Controls.Add(Me.UcSeite)
        Me.Panel2.Controls.Add(Me.Label45)
        Me.Panel2.Controls.Add(Me.CbVorschau)
        Me.Panel2.Controls.Add(Me.UltraTrackBarPreview)
        Me.Panel2.Controls.Add(Me.UltraPanelPreiview)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.Cb1)
        Me.Panel2.Controls.Add(Me.Lv1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(122, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1009, 481)
        Me.Panel2.TabIndex = 2
        '
        'BtnAnhang
        '
        Me.BtnAnhang.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAnhang.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAnhang.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnAnhang.Image = CType(resources.GetObject("BtnAnhang.Image"), System.Drawing.Image)
        Me.BtnAnhang.Location = New System.Drawing.Point(572, 3)
        Me.BtnAnhang.Name = "BtnAnhang"
        Me.BtnAnhang.Size = New System.Drawing.Size(25, 25)
        Me.BtnAnhang.TabIndex = 260
        Me.ToolTip2.SetToolTip(Me.BtnAnhang, "Anhang öffnen")
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(476, 9)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(31, 13)
        Me.Label46.TabIndex = 180
        Me.Label46.Text = "Seite"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UcSeite
        '
        Appearance21.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UcSeite.Appearance = Appearance21
        Me.UcSeite.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.UcSeite.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        ValueListItem1.DataValue = "ValueListItem0"
        ValueListItem1.DisplayText = "1"
        ValueListItem2.DataValue = "ValueListItem1"
        ValueListItem2.DisplayText = "2"
        ValueListItem3.DataValue = "ValueListItem2"
        ValueListItem3.DisplayText = "3"
        ValueListItem4.DataValue = "ValueListItem3"
        ValueListItem4.DisplayText = "4"
        ValueListItem5.DataValue = "ValueListItem4"
        ValueListItem5.DisplayText = "5"
        Me.UcSeite.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5})
        Me.UcSeite.LimitToList = True
        Me.UcSeite.Location = New System.Drawing.Point(513, 6)
        Me.UcSeite.MaxLength = 30
        Me.UcSeite.Name = "UcSeite"
        Me.UcSeite.Size = New System.Drawing.Size(53, 19)
        Me.UcSeite.TabIndex = 10
        Me.UcSeite.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(329, 9)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(34, 13)
        Me.Label45.TabIndex = 8
        Me.Label45.Text = "Zoom"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CbVorschau
        '
        Me.CbVorschau.AutoSize = True
        Me.CbVorschau.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbVorschau.Location = New System.Drawing.Point(149, 7)
        Me.CbVorschau.Name = "CbVorschau"
        Me.CbVorschau.Size = New System.Drawing.Size(158, 17)
        Me.CbVorschau.TabIndex = 7
        Me.CbVorschau.Text = "Vorschau bisherige Fakturen"
        '
        'UltraTrackBarPreview
        '
        Me.UltraTrackBarPreview.LargeChange = 10
        Me.UltraTrackBarPreview.Location = New System.Drawing.Point(369, 0)
        Me.UltraTrackBarPreview.MinValue = 1
        Me.UltraTrackBarPreview.Name = "UltraTrackBarPreview"
        Me.UltraTrackBarPreview.Size = New System.Drawing.Size(101, 29)
        Me.UltraTrackBarPreview.TabIndex = 9
        Me.UltraTrackBarPreview.Value = 10
        Me.UltraTrackBarPreview.ValueObject = 10
        '
        'UltraPanelPreiview
        '
        Me.UltraPanelPreiview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraPanelPreiview.AutoScroll = True
        Me.UltraPanelPreiview.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        '
        'UltraPanelPreiview.ClientArea
        '
        Me.UltraPanelPreiview.ClientArea.Controls.Add(Me.UlKeinDokument)
        Me.UltraPanelPreiview.ClientArea.Controls.Add(Me.UltraPictureBoxPreview)
        Me.UltraPanelPreiview.Location = New System.Drawing.Point(284, 30)
        Me.UltraPanelPreiview.Name = "UltraPanelPreiview"
        Me.UltraPanelPreiview.Size = New System.Drawing.Size(719, 448)
        Me.UltraPanelPreiview.TabIndex = 12
        Me.UltraPanelPreiview.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UlKeinDokument
        '
        Me.UlKeinDokument.Font = New System.Drawing.Font("Microsoft Sans Serif", 22.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UlKeinDokument.Location = New System.Drawing.Point(17, 133)
        Me.UlKeinDokument.Name = "UlKeinDokument"
        Me.UlKeinDokument.Size = New System.Drawing.Size(442, 139)
        Me.UlKeinDokument.TabIndex = 13
        Me.UlKeinDokument.Text = "Keine Vorschau möglich!"
        Me.UlKeinDokument.UseMnemonic = False
        Me.UlKeinDokument.Visible = False
        '
        'UltraPictureBoxPreview
        '
        Me.UltraPictureBoxPreview.AutoSize = True
        Me.UltraPictureBoxPreview.BorderShadowColor = System.Drawing.Color.Empty
        Me.UltraPictureBoxPreview.Location = New System.Drawing.Point(3, 3)
        Me.UltraPictureBoxPreview.Name = "UltraPictureBoxPreview"
        Me.UltraPictureBoxPreview.Size = New System.Drawing.Size(325, 395)
        Me.UltraPictureBoxPreview.TabIndex = 11
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.SystemColors.Control
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(108, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(25, 25)
        Me.Button1.TabIndex = 6
        Me.ToolTip2.SetToolTip(Me.Button1, "Anzeige aktualisieren")
        '
        'Cb1
        '
        Appearance22.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Cb1.Appearance = Appearance22
        Me.Cb1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Cb1.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.Cb1.LimitToList = True
        Me.Cb1.Location = New System.Drawing.Point(0, 3)
        Me.Cb1.MaxLength = 30
        Me.Cb1.Name = "Cb1"
        Me.Cb1.Size = New System.Drawing.Size(104, 19)
        Me.Cb1.TabIndex = 5
        Me.Cb1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Lv1
        '
        Me.Lv1.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.Lv1.AllowDrop = True
        Me.Lv1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Lv1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Lv1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName, Me.ColumnHeaderModifyDate, Me.ColumnHeaderSize, Me.ColumnHeaderType, Me.ColumnHeaderTitel})
        Me.Lv1.ContextMenuStrip = Me.CmnuDateien
        Me.Lv1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.Lv1.HideSelection = False
        Me.Lv1.Location = New System.Drawing.Point(0, 30)
        Me.Lv1.MinimumSize = New System.Drawing.Size(100, 402)
        Me.Lv1.MultiSelect = False
        Me.Lv1.Name = "Lv1"
        Me.Lv1.Size = New System.Drawing.Size(516, 451)
        Me.Lv1.Sorting = System.Windows.Forms.SortOrder.Descending
        Me.Lv1.TabIndex = 4
        Me.Lv1.UseCompatibleStateImageBehavior = False
        Me.Lv1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName
        '
        Me.ColumnHeaderName.Text = "Name"
        Me.ColumnHeaderName.Width = 301
        '
        'ColumnHeaderModifyDate
        '
        Me.ColumnHeaderModifyDate.Text = "Geändert am"
        Me.ColumnHeaderModifyDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderModifyDate.Width = 139
        '
        'ColumnHeaderSize
        '
        Me.ColumnHeaderSize.DisplayIndex = 3
        Me.ColumnHeaderSize.Text = "Grösse"
        Me.ColumnHeaderSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderSize.Width = 101
        '
        'ColumnHeaderType
        '
        Me.ColumnHeaderType.DisplayIndex = 2
        Me.ColumnHeaderType.Text = "Typ"
        Me.ColumnHeaderType.Width = 154
        '
        'ColumnHeaderTitel
        '
        Me.ColumnHeaderTitel.Text = "Titel"
        Me.ColumnHeaderTitel.Width = 300
        '
        'CmnuDateien
        '
        Me.CmnuDateien.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KopierenToolStripMenuItem, Me.EinfuegenToolStripMenuItem, Me.LoeschenToolStripMenuItem1})
        Me.CmnuDateien.Name = "cmnuDateien"
        Me.CmnuDateien.Size = New System.Drawing.Size(176, 70)
        '
        'KopierenToolStripMenuItem
        '
        Me.KopierenToolStripMenuItem.Name = "KopierenToolStripMenuItem"
        Me.KopierenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.KopierenToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.KopierenToolStripMenuItem.Text = "Kopieren"
        '
        'EinfuegenToolStripMenuItem
        '
        Me.EinfuegenToolStripMenuItem.Name = "EinfuegenToolStripMenuItem"
        Me.EinfuegenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.EinfuegenToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.EinfuegenToolStripMenuItem.Text = "Einfügen"
        '
        'LoeschenToolStripMenuItem1
        '
        Me.LoeschenToolStripMenuItem1.Name = "LoeschenToolStripMenuItem1"
        Me.LoeschenToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
        Me.LoeschenToolStripMenuItem1.Size = New System.Drawing.Size(175, 22)
        Me.LoeschenToolStripMenuItem1.Text = "Löschen"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(115, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(7, 481)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'ExpTree1
        '
        Me.ExpTree1.AllowDrop = True
        Me.ExpTree1.AllowFolderRename = False
        Me.ExpTree1.AutoScroll = True
        Me.ExpTree1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ExpTree1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExpTree1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ExpTree1.Location = New System.Drawing.Point(0, 0)
        Me.ExpTree1.MinimumSize = New System.Drawing.Size(115, 432)
        Me.ExpTree1.Name = "ExpTree1"
        Me.ExpTree1.ShowRootLines = False
        Me.ExpTree1.Size = New System.Drawing.Size(115, 481)
        Me.ExpTree1.StartUpDirectory = ExpTreeLib.ExpTree.StartDir.MyComputer
        Me.ExpTree1.TabIndex = 0
        '
        'LblSuchschluessel4
        '
        Me.LblSuchschluessel4.Location = New System.Drawing.Point(112, 72)
        Me.LblSuchschluessel4.Name = "LblSuchschluessel4"
        Me.LblSuchschluessel4.Size = New System.Drawing.Size(592, 20)
        Me.LblSuchschluessel4.TabIndex = 155
        Me.LblSuchschluessel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label59
        '
        Me.Label59.Location = New System.Drawing.Point(8, 72)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(78, 20)
        Me.Label59.TabIndex = 154
        Me.Label59.Text = "Suchschlüssel"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnText
        '
        Me.BtnText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnText.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnText.Image = CType(resources.GetObject("BtnText.Image"), System.Drawing.Image)
        Me.BtnText.Location = New System.Drawing.Point(82, 36)
        Me.BtnText.Name = "BtnText"
        Me.BtnText.Size = New System.Drawing.Size(25, 25)
        Me.BtnText.TabIndex = 13
        Me.ToolTip2.SetToolTip(Me.BtnText, "Textdokument erstellen")
        '
        'BtnExcel
        '
        Me.BtnExcel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnExcel.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnExcel.Image = CType(resources.GetObject("BtnExcel.Image"), System.Drawing.Image)
        Me.BtnExcel.Location = New System.Drawing.Point(56, 36)
        Me.BtnExcel.Name = "BtnExcel"
        Me.BtnExcel.Size = New System.Drawing.Size(25, 25)
        Me.BtnExcel.TabIndex = 12
        Me.ToolTip2.SetToolTip(Me.BtnExcel, "Exceldokument erstellen")
        '
        'BtnWord
        '
        Me.BtnWord.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnWord.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnWord.Image = CType(resources.GetObject("BtnWord.Image"), System.Drawing.Image)
        Me.BtnWord.Location = New System.Drawing.Point(30, 36)
        Me.BtnWord.Name = "BtnWord"
        Me.BtnWord.Size = New System.Drawing.Size(25, 25)
        Me.BtnWord.TabIndex = 11
        Me.ToolTip2.SetToolTip(Me.BtnWord, "Worddokument erstellen")
        '
        'BtnLast4
        '
        Me.BtnLast4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLast4.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnLast4.Image = CType(resources.GetObject("BtnLast4.Image"), System.Drawing.Image)
        Me.BtnLast4.Location = New System.Drawing.Point(82, 4)
        Me.BtnLast4.Name = "BtnLast4"
        Me.BtnLast4.Size = New System.Drawing.Size(25, 25)
        Me.BtnLast4.TabIndex = 9
        Me.ToolTip2.SetToolTip(Me.BtnLast4, "letzte Adresse")
        '
        'BtnFirst4
        '
        Me.BtnFirst4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFirst4.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnFirst4.Image = CType(resources.GetObject("BtnFirst4.Image"), System.Drawing.Image)
        Me.BtnFirst4.Location = New System.Drawing.Point(4, 4)
        Me.BtnFirst4.Name = "BtnFirst4"
        Me.BtnFirst4.Size = New System.Drawing.Size(25, 25)
        Me.BtnFirst4.TabIndex = 6
        Me.ToolTip2.SetToolTip(Me.BtnFirst4, "erste Adresse")
        '
        'BtnPrev4
        '
        Me.BtnPrev4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPrev4.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnPrev4.Image = CType(resources.GetObject("BtnPrev4.Image"), System.Drawing.Image)
        Me.BtnPrev4.Location = New System.Drawing.Point(30, 4)
        Me.BtnPrev4.Name = "BtnPrev4"
        Me.BtnPrev4.Size = New System.Drawing.Size(25, 25)
        Me.BtnPrev4.TabIndex = 7
        Me.ToolTip2.SetToolTip(Me.BtnPrev4, "vorherige Adresse")
        '
        'BtnNext4
        '
        Me.BtnNext4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNext4.ForeColor = System.Drawing.SystemColors.Control
        Me.BtnNext4.Image = CType(resources.GetObject("BtnNext4.Image"), System.Drawing.Image)
        Me.BtnNext4.Location = New System.Drawing.Point(56, 4)
        Me.BtnNext4.Name = "BtnNext4"
        Me.BtnNext4.Size = New System.Drawing.Size(25, 25)
        Me.BtnNext4.TabIndex = 8
        Me.ToolTip2.SetToolTip(Me.BtnNext4, "nächste Adresse")
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.CmbCode5)
        Me.TabPage6.Controls.Add(Me.BtnClose5)
        Me.TabPage6.Controls.Add(Me.BtnDelete5)
        Me.TabPage6.Controls.Add(Me.BtnNeu5)
        Me.TabPage6.Controls.Add(Me.BtnChange5)
        Me.TabPage6.Controls.Add(Me.Panel3UAdr)
        Me.TabPage6.Controls.Add(Me.LblCode5)
        Me.TabPage6.Controls.Add(Me.Label34)
        Me.TabPage6.Controls.Add(Me.LblSuchschluessel5)
        Me.TabPage6.Controls.Add(Me.LblSuch5)
        Me.TabPage6.Controls.Add(Me.BtnAdresse5)
        Me.TabPage6.Controls.Add(Me.BtnLast5)
        Me.TabPage6.Controls.Add(Me.BtnFirst5)
        Me.TabPage6.Controls.Add(Me.BtnPrev5)
        Me.TabPage6.Controls.Add(Me.BtnNext5)
        Me.TabPage6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(1142, 582)
        Me.TabPage6.TabIndex = 7
        Me.TabPage6.Text = " Unteradressen "
        '
        'CmbCode5
        '
        Appearance18.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbCode5.Appearance = Appearance18
        Me.CmbCode5.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest
        Me.CmbCode5.AutoSuggestFilterMode = Infragistics.Win.AutoSuggestFilterMode.Contains
        Me.CmbCode5.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmbCode5.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.CmbCode5.Enabled = False
        Me.CmbCode5.LimitToList = True
        Me.CmbCode5.Location = New System.Drawing.Point(112, 193)
        Me.CmbCode5.MaxLength = 30
        Me.CmbCode5.Name = "CmbCode5"
        Me.CmbCode5.Size = New System.Drawing.Size(288, 19)
        Me.CmbCode5.TabIndex = 10
        Me.CmbCode5.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        '
        'BtnClose5
        '
        Me.BtnClose5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnClose5.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose5.Location = New System.Drawing.Point(358, 7)
        Me.BtnClose5.Name = "BtnClose5"
        Me.BtnClose5.Size = New System.Drawing.Size(75, 23)
        Me.BtnClose5.TabIndex = 4
        Me.BtnClose5.Text = "&Schliessen"
        Me.BtnClose5.UseAppStyling = False
        Me.BtnClose5.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnDelete5
        '
        Me.BtnDelete5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnDelete5.Location = New System.Drawing.Point(277, 7)
        Me.BtnDelete5.Name = "BtnDelete5"
        Me.BtnDelete5.Size = New System.Drawing.Size(75, 23)
        Me.BtnDelete5.TabIndex = 3
        Me.BtnDelete5.Text = "&Löschen"
        Me.BtnDelete5.UseAppStyling = False
        Me.BtnDelete5.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnNeu5
        '
        Me.BtnNeu5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnNeu5.Location = New System.Drawing.Point(115, 7)
        Me.BtnNeu5.Name = "BtnNeu5"
        Me.BtnNeu5.Size = New System.Drawing.Size(75, 23)
        Me.BtnNeu5.TabIndex = 1
        Me.BtnNeu5.Text = "&Neu"
        Me.BtnNeu5.UseAppStyling = False
        Me.BtnNeu5.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'BtnChange5
        '
        Me.BtnChange5.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button
        Me.BtnChange5.Location = New System.Drawing.Point(196, 7)
        Me.BtnChange5.Name = "BtnChange5"
        Me.BtnChange5.Size = New System.Drawing.Size(75, 23)
        Me.BtnChange5.TabIndex = 2
        Me.BtnChange5.Text = "&Ändern"
        Me.BtnChange5.UseAppStyling = False
        Me.BtnChange5.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Panel3UAdr
        '
        Me.Panel3UAdr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3UAdr.Controls.Add(Me.LbAdresse)
        Me.Panel3UAdr.Location = New System.Drawing.Point(112, 72)
        Me.Panel3UAdr.Name = "Panel3UAdr"
        Me.Panel3UAdr.Size = New System.Drawing.Size(288, 115)
        Me.Panel3UAdr.TabIndex = 179
        '
        'LbAdresse
        '
        Me.LbAdresse.Location = New System.Drawing.Point(8, 8)
        Me.LbAdresse.Name = "LbAdresse"
        Me.LbAdresse.Size = New System.Drawing.Size(275, 105)
        Me.LbAdresse.TabIndex = 0
        '
        'LblCode5
        '
        Me.LblCode5.Location = New System.Drawing.Point(8, 192)
        Me.LblCode5.Name = "LblCode5"
        Me.LblCode5.Size = New System.Drawing.Size(72, 20)
        Me.LblCode5.TabIndex = 178
        Me.LblCode5.Text = "Code"
        '
    End Sub
End Class
