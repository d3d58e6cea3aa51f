<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMSWebPlaene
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMSWebPlaene))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgWebPlaene = New TORTERIO.TORTERIO_DataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuWebplaeneEntfernen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlanOeffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWebplanOeffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.lbAnzahl = New System.Windows.Forms.Label()
        Me.chkInaktiveWebplaene = New System.Windows.Forms.CheckBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cbOutofDate = New System.Windows.Forms.CheckBox()
        Me.btnReload = New System.Windows.Forms.Button()
        Me.dgvAdditional = New TORTERIO.TORTERIO_DataGridView()
        Me.cmsOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiBaseMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBaseMapSatellit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiOpenStreetMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgfbWebPlaene = New TORTERIO.DataGridFilterBox()
        Me.btnSpeichern = New System.Windows.Forms.Button()
        Me.btnAddAdditional = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        CType(Me.dgWebPlaene, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.dgvAdditional, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsOptions.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgWebPlaene
        '
        Me.dgWebPlaene.AllowUserToAddRows = False
        Me.dgWebPlaene.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Cornsilk
        Me.dgWebPlaene.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgWebPlaene.BackgroundColor = System.Drawing.Color.White
        Me.dgWebPlaene.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgWebPlaene.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgWebPlaene.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgWebPlaene.EnableHeadersVisualStyles = False
        Me.dgWebPlaene.Location = New System.Drawing.Point(0, 0)
        Me.dgWebPlaene.Margin = New System.Windows.Forms.Padding(0)
        Me.dgWebPlaene.Name = "dgWebPlaene"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgWebPlaene.RowHeadersWidth = 25
        Me.dgWebPlaene.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgWebPlaene.ShowEditingIcon = False
        Me.dgWebPlaene.Size = New System.Drawing.Size(1021, 300)
        Me.dgWebPlaene.TabIndex = 18
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWebplaeneEntfernen, Me.mnuPlanOeffnen, Me.mnuWebplanOeffnen})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(172, 70)
        '
        'mnuWebplaeneEntfernen
        '
        Me.mnuWebplaeneEntfernen.Name = "mnuWebplaeneEntfernen"
        Me.mnuWebplaeneEntfernen.Size = New System.Drawing.Size(171, 22)
        Me.mnuWebplaeneEntfernen.Text = "Webpläne löschen"
        '
        'mnuPlanOeffnen
        '
        Me.mnuPlanOeffnen.Name = "mnuPlanOeffnen"
        Me.mnuPlanOeffnen.Size = New System.Drawing.Size(171, 22)
        Me.mnuPlanOeffnen.Text = "Plan öffnen"
        '
        'mnuWebplanOeffnen
        '
        Me.mnuWebplanOeffnen.Name = "mnuWebplanOeffnen"
        Me.mnuWebplanOeffnen.Size = New System.Drawing.Size(171, 22)
        Me.mnuWebplanOeffnen.Text = "Webplan öffnen"
        '
        'lbAnzahl
        '
        Me.lbAnzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbAnzahl.AutoSize = True
        Me.lbAnzahl.Location = New System.Drawing.Point(759, 16)
        Me.lbAnzahl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbAnzahl.Name = "lbAnzahl"
        Me.lbAnzahl.Size = New System.Drawing.Size(116, 13)
        Me.lbAnzahl.TabIndex = 59
        Me.lbAnzahl.Text = "keine Daten gefunden!"
        Me.lbAnzahl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkInaktiveWebplaene
        '
        Me.chkInaktiveWebplaene.AutoSize = True
        Me.chkInaktiveWebplaene.Location = New System.Drawing.Point(56, 15)
        Me.chkInaktiveWebplaene.Name = "chkInaktiveWebplaene"
        Me.chkInaktiveWebplaene.Size = New System.Drawing.Size(161, 17)
        Me.chkInaktiveWebplaene.TabIndex = 58
        Me.chkInaktiveWebplaene.Text = "inaktive Webpläne anzeigen"
        Me.chkInaktiveWebplaene.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Image = CType(resources.GetObject("cmdClose.Image"), System.Drawing.Image)
        Me.cmdClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdClose.Location = New System.Drawing.Point(955, 616)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 60
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cbOutofDate
        '
        Me.cbOutofDate.AutoSize = True
        Me.cbOutofDate.Location = New System.Drawing.Point(238, 15)
        Me.cbOutofDate.Name = "cbOutofDate"
        Me.cbOutofDate.Size = New System.Drawing.Size(165, 17)
        Me.cbOutofDate.TabIndex = 61
        Me.cbOutofDate.Text = "veraltete Webpläne anzeigen"
        Me.cbOutofDate.UseVisualStyleBackColor = True
        '
        'btnReload
        '
        Me.btnReload.Image = CType(resources.GetObject("btnReload.Image"), System.Drawing.Image)
        Me.btnReload.Location = New System.Drawing.Point(9, 12)
        Me.btnReload.Name = "btnReload"
        Me.btnReload.Size = New System.Drawing.Size(31, 23)
        Me.btnReload.TabIndex = 2
        Me.btnReload.UseVisualStyleBackColor = True
        '
        'dgvAdditional
        '
        Me.dgvAdditional.AllowUserToAddRows = False
        Me.dgvAdditional.AllowUserToDeleteRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Cornsilk
        Me.dgvAdditional.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvAdditional.BackgroundColor = System.Drawing.Color.White
        Me.dgvAdditional.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvAdditional.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAdditional.ContextMenuStrip = Me.cmsOptions
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvAdditional.EnableHeadersVisualStyles = False
        Me.dgvAdditional.Location = New System.Drawing.Point(0, 27)
        Me.dgvAdditional.Margin = New System.Windows.Forms.Padding(0)
        Me.dgvAdditional.Name = "dgvAdditional"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvAdditional.RowHeadersWidth = 25
        Me.dgvAdditional.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgvAdditional.ShowEditingIcon = False
        Me.dgvAdditional.Size = New System.Drawing.Size(1021, 238)
        Me.dgvAdditional.TabIndex = 62
        '
        'cmsOptions
        '
        Me.cmsOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiBaseMap, Me.tsmiBaseMapSatellit, Me.tsmiOpenStreetMap})
        Me.cmsOptions.Name = "ContextMenuStrip2"
        Me.cmsOptions.Size = New System.Drawing.Size(181, 92)
        '
        'tsmiBaseMap
        '
        Me.tsmiBaseMap.Name = "tsmiBaseMap"
        Me.tsmiBaseMap.Size = New System.Drawing.Size(180, 22)
        Me.tsmiBaseMap.Text = "BaseMap"
        '
        'tsmiBaseMapSatellit
        '
        Me.tsmiBaseMapSatellit.Name = "tsmiBaseMapSatellit"
        Me.tsmiBaseMapSatellit.Size = New System.Drawing.Size(180, 22)
        Me.tsmiBaseMapSatellit.Text = "BaseMap Satellit"
        '
        'tsmiOpenStreetMap
        '
        Me.tsmiOpenStreetMap.Name = "tsmiOpenStreetMap"
        Me.tsmiOpenStreetMap.Size = New System.Drawing.Size(180, 22)
        Me.tsmiOpenStreetMap.Text = "Open Street Map"
        '
        'dgfbWebPlaene
        '
        Me.dgfbWebPlaene.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgfbWebPlaene.Datagrid = Me.dgWebPlaene
        Me.dgfbWebPlaene.ExcludeColumns = New String(-1) {}
        Me.dgfbWebPlaene.FilterDelay = 250
        Me.dgfbWebPlaene.FilterLabel = Me.lbAnzahl
        Me.dgfbWebPlaene.FilterPrefix = Nothing
        Me.dgfbWebPlaene.FilterPrefixOr = False
        Me.dgfbWebPlaene.Location = New System.Drawing.Point(830, 12)
        Me.dgfbWebPlaene.ManualFilter = Nothing
        Me.dgfbWebPlaene.ManualFilterOr = False
        Me.dgfbWebPlaene.MinimumSize = New System.Drawing.Size(0, 22)
        Me.dgfbWebPlaene.Name = "dgfbWebPlaene"
        Me.dgfbWebPlaene.SetFiltertext = ""
        Me.dgfbWebPlaene.Size = New System.Drawing.Size(197, 22)
        Me.dgfbWebPlaene.TabIndex = 57
        '
        'btnSpeichern
        '
        Me.btnSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSpeichern.Location = New System.Drawing.Point(874, 616)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(75, 23)
        Me.btnSpeichern.TabIndex = 63
        Me.btnSpeichern.Text = "Speichern"
        Me.btnSpeichern.UseVisualStyleBackColor = True
        '
        'btnAddAdditional
        '
        Me.btnAddAdditional.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddAdditional.Image = CType(resources.GetObject("btnAddAdditional.Image"), System.Drawing.Image)
        Me.btnAddAdditional.Location = New System.Drawing.Point(987, 3)
        Me.btnAddAdditional.Name = "btnAddAdditional"
        Me.btnAddAdditional.Size = New System.Drawing.Size(31, 23)
        Me.btnAddAdditional.TabIndex = 64
        Me.btnAddAdditional.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(9, 41)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgWebPlaene)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvAdditional)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnAddAdditional)
        Me.SplitContainer1.Size = New System.Drawing.Size(1021, 569)
        Me.SplitContainer1.SplitterDistance = 300
        Me.SplitContainer1.TabIndex = 66
        '
        'FMSWebPlaene
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(1039, 642)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btnSpeichern)
        Me.Controls.Add(Me.btnReload)
        Me.Controls.Add(Me.cbOutofDate)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lbAnzahl)
        Me.Controls.Add(Me.chkInaktiveWebplaene)
        Me.Controls.Add(Me.dgfbWebPlaene)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FMSWebPlaene"
        Me.Text = "Webpläne verwalten"
        CType(Me.dgWebPlaene, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.dgvAdditional, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsOptions.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgWebPlaene As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuWebplaeneEntfernen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dgfbWebPlaene As TORTERIO.DataGridFilterBox
    Friend WithEvents chkInaktiveWebplaene As System.Windows.Forms.CheckBox
    Friend WithEvents lbAnzahl As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cbOutofDate As System.Windows.Forms.CheckBox
    Friend WithEvents mnuPlanOeffnen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnReload As Button
    Friend WithEvents mnuWebplanOeffnen As ToolStripMenuItem
    Friend WithEvents dgvAdditional As TORTERIO.TORTERIO_DataGridView
    Friend WithEvents btnSpeichern As Button
    Friend WithEvents btnAddAdditional As Button
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents cmsOptions As ContextMenuStrip
    Friend WithEvents tsmiBaseMap As ToolStripMenuItem
    Friend WithEvents tsmiBaseMapSatellit As ToolStripMenuItem
    Friend WithEvents tsmiOpenStreetMap As ToolStripMenuItem
End Class
