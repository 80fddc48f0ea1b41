<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmViewControlLL2
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmViewControlLL2))
        Me.ListLabelPreviewControl1 = New combit.Reporting.ListLabelPreviewControl(Me.components)
        Me.statusBar = New System.Windows.Forms.StatusBar()
        Me.statusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.statusBarPanel2 = New System.Windows.Forms.StatusBarPanel()
        CType(Me.statusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.statusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListLabelPreviewControl1
        '
        Me.ListLabelPreviewControl1.AllowRbuttonUsage = True
        Me.ListLabelPreviewControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListLabelPreviewControl1.BackColor = System.Drawing.SystemColors.Control
        Me.ListLabelPreviewControl1.CloseMode = CType(0, combit.Reporting.LlPreviewControlCloseMode)
        Me.ListLabelPreviewControl1.CurrentPage = 0
        Me.ListLabelPreviewControl1.ForceReadOnly = False
        Me.ListLabelPreviewControl1.Location = New System.Drawing.Point(0, 0)
        Me.ListLabelPreviewControl1.Name = "ListLabelPreviewControl1"
        Me.ListLabelPreviewControl1.Size = New System.Drawing.Size(908, 694)
        Me.ListLabelPreviewControl1.SlideshowMode = False
        Me.ListLabelPreviewControl1.TabIndex = 0
        Me.ListLabelPreviewControl1.Text = "ListLabelPreviewControl1"
        Me.ListLabelPreviewControl1.ToolbarButtons.Exit = CType(0, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.GotoFirst = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.GotoLast = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.GotoNext = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.GotoPrev = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.MouseModeMove = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.MouseModeZoom = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.NextFile = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.PageRange = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.PreviousFile = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.PrintAllPages = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.PrintCurrentPage = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.PrintToFax = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.SaveAs = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.SearchNext = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.SearchOptions = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.SearchStart = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.SearchText = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.SendTo = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.SlideshowMode = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.ZoomCombo = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.ZoomReset = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.ZoomRevert = CType(1, combit.Reporting.LlButtonState)
        Me.ListLabelPreviewControl1.ToolbarButtons.ZoomTimes2 = CType(1, combit.Reporting.LlButtonState)
        '
        'statusBar
        '
        Me.statusBar.Location = New System.Drawing.Point(0, 690)
        Me.statusBar.Name = "statusBar"
        Me.statusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.statusBarPanel1, Me.statusBarPanel2})
        Me.statusBar.ShowPanels = True
        Me.statusBar.Size = New System.Drawing.Size(908, 16)
        Me.statusBar.TabIndex = 2
        '
        'statusBarPanel1
        '
        Me.statusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.statusBarPanel1.Name = "statusBarPanel1"
        Me.statusBarPanel1.ToolTipText = "Displayed File"
        Me.statusBarPanel1.Width = 791
        '
        'statusBarPanel2
        '
        Me.statusBarPanel2.Name = "statusBarPanel2"
        Me.statusBarPanel2.ToolTipText = "Page index"
        '
        'FrmViewControlLL2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 706)
        Me.Controls.Add(Me.statusBar)
        Me.Controls.Add(Me.ListLabelPreviewControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmViewControlLL2"
        Me.Text = "Report"
        CType(Me.statusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.statusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListLabelPreviewControl1 As combit.Reporting.ListLabelPreviewControl
    Private WithEvents statusBar As System.Windows.Forms.StatusBar
    Private WithEvents statusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Private WithEvents statusBarPanel2 As System.Windows.Forms.StatusBarPanel
End Class
