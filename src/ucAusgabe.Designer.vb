<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucAusgabe
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucAusgabe))
        Me.lbUeberschrift = New System.Windows.Forms.Label()
        Me.lbBericht = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.DataGridFilterBox1 = New TORTERIO.DataGridFilterBox()
        Me.dgAusgabe = New TORTERIO.ADGV.AdvancedDataGridView()
        Me.cmnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAlle = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuKeine = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuUmkehr = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblFilterCount = New System.Windows.Forms.Label()
        Me.cmdVerwaltung = New System.Windows.Forms.Button()
        Me.cmnuVerwaltung = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuVorlagenverwalten = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFilterVerwalten = New System.Windows.Forms.ToolStripMenuItem()
        Me.cbBerichtsvorlage = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdSaveFilter = New System.Windows.Forms.Button()
        Me.cmbFilter = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdStartReport = New System.Windows.Forms.Button()
        Me.cmdSaveReport = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.lbEinstellungen = New System.Windows.Forms.Label()
        Me.lbMiete = New System.Windows.Forms.Label()
        Me.dtpVon = New System.Windows.Forms.DateTimePicker()
        Me.lbJahr = New System.Windows.Forms.Label()
        Me.tbJahr = New System.Windows.Forms.NumericUpDown()
        Me.lbBis = New System.Windows.Forms.Label()
        Me.dtpBis = New System.Windows.Forms.DateTimePicker()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn2 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn3 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        CType(Me.dgAusgabe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnu.SuspendLayout()
        Me.cmnuVerwaltung.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        CType(Me.tbJahr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbUeberschrift
        '
        Me.lbUeberschrift.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbUeberschrift, 2)
        Me.lbUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbUeberschrift.Location = New System.Drawing.Point(3, 3)
        Me.lbUeberschrift.Margin = New System.Windows.Forms.Padding(3)
        Me.lbUeberschrift.Name = "lbUeberschrift"
        Me.lbUeberschrift.Size = New System.Drawing.Size(145, 25)
        Me.lbUeberschrift.TabIndex = 0
        Me.lbUeberschrift.Text = "lbUeberschrift"
        '
        'lbBericht
        '
        Me.lbBericht.AutoSize = True
        Me.lbBericht.Location = New System.Drawing.Point(3, 40)
        Me.lbBericht.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.lbBericht.Name = "lbBericht"
        Me.lbBericht.Size = New System.Drawing.Size(48, 13)
        Me.lbBericht.TabIndex = 1
        Me.lbBericht.Text = "lbBericht"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 280.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbUeberschrift, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lbBericht, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.dgAusgabe, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel3, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1595, 494)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel2.Controls.Add(Me.DataGridFilterBox1)
        Me.FlowLayoutPanel2.Controls.Add(Me.lblFilterCount)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdVerwaltung)
        Me.FlowLayoutPanel2.Controls.Add(Me.cbBerichtsvorlage)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label1)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmdSaveFilter)
        Me.FlowLayoutPanel2.Controls.Add(Me.cmbFilter)
        Me.FlowLayoutPanel2.Controls.Add(Me.Label2)
        Me.FlowLayoutPanel2.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(283, 38)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(1309, 29)
        Me.FlowLayoutPanel2.TabIndex = 67
        '
        'DataGridFilterBox1
        '
        Me.DataGridFilterBox1.Datagrid = Me.dgAusgabe
        Me.DataGridFilterBox1.ExcludeColumns = New String(-1) {}
        Me.DataGridFilterBox1.FilterDelay = 250
        Me.DataGridFilterBox1.FilterLabel = Me.lblFilterCount
        Me.DataGridFilterBox1.FilterPrefix = Nothing
        Me.DataGridFilterBox1.FilterPrefixOr = False
        Me.DataGridFilterBox1.Location = New System.Drawing.Point(1109, 3)
        Me.DataGridFilterBox1.ManualFilter = Nothing
        Me.DataGridFilterBox1.ManualFilterOr = False
        Me.DataGridFilterBox1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.DataGridFilterBox1.Name = "DataGridFilterBox1"
        Me.DataGridFilterBox1.SetFiltertext = ""
        Me.DataGridFilterBox1.Size = New System.Drawing.Size(197, 22)
        Me.DataGridFilterBox1.TabIndex = 41
        '
        'dgAusgabe
        '
        Me.dgAusgabe.AllowUserToAddRows = False
        Me.dgAusgabe.AllowUserToDeleteRows = False
        Me.dgAusgabe.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Cornsilk
        Me.dgAusgabe.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgAusgabe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgAusgabe.BackgroundColor = System.Drawing.Color.White
        Me.dgAusgabe.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(185, Byte), Integer), CType(CType(151, Byte), Integer))
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgAusgabe.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgAusgabe.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TableLayoutPanel1.SetColumnSpan(Me.dgAusgabe, 2)
        Me.dgAusgabe.ContextMenuStrip = Me.cmnu
        Me.dgAusgabe.DefaultCellBehavior = CType(4, TORTERIO.ADGV.ADGVColumnHeaderCellBehavior)
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgAusgabe.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgAusgabe.DefaultDateTimeGrouping = CType(6, TORTERIO.ADGV.ADGVFilterMenuDateTimeGrouping)
        Me.dgAusgabe.EnableHeadersVisualStyles = False
        Me.dgAusgabe.Location = New System.Drawing.Point(0, 105)
        Me.dgAusgabe.Margin = New System.Windows.Forms.Padding(0)
        Me.dgAusgabe.MultiSelect = False
        Me.dgAusgabe.Name = "dgAusgabe"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgAusgabe.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgAusgabe.RowHeadersWidth = 25
        Me.dgAusgabe.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgAusgabe.ShowEditingIcon = False
        Me.dgAusgabe.Size = New System.Drawing.Size(1595, 354)
        Me.dgAusgabe.SortDescription = CType(resources.GetObject("dgAusgabe.SortDescription"), System.Collections.Generic.Dictionary(Of String, String))
        Me.dgAusgabe.TabIndex = 3
        '
        'cmnu
        '
        Me.cmnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAlle, Me.cmnuKeine, Me.cmnuUmkehr})
        Me.cmnu.Name = "ContextMenuStrip1"
        Me.cmnu.Size = New System.Drawing.Size(177, 70)
        '
        'cmnuAlle
        '
        Me.cmnuAlle.Name = "cmnuAlle"
        Me.cmnuAlle.Size = New System.Drawing.Size(176, 22)
        Me.cmnuAlle.Text = "Alle Auswählen"
        '
        'cmnuKeine
        '
        Me.cmnuKeine.Name = "cmnuKeine"
        Me.cmnuKeine.Size = New System.Drawing.Size(176, 22)
        Me.cmnuKeine.Text = "Keine Auswählen"
        '
        'cmnuUmkehr
        '
        Me.cmnuUmkehr.Name = "cmnuUmkehr"
        Me.cmnuUmkehr.Size = New System.Drawing.Size(176, 22)
        Me.cmnuUmkehr.Text = "Auswahl umkehren"
        '
        'lblFilterCount
        '
        Me.lblFilterCount.AutoSize = True
        Me.lblFilterCount.BackColor = System.Drawing.Color.Transparent
        Me.lblFilterCount.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilterCount.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblFilterCount.Location = New System.Drawing.Point(968, 8)
        Me.lblFilterCount.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.lblFilterCount.Name = "lblFilterCount"
        Me.lblFilterCount.Size = New System.Drawing.Size(135, 15)
        Me.lblFilterCount.TabIndex = 40
        Me.lblFilterCount.Text = "keine Daten gefunden!"
        '
        'cmdVerwaltung
        '
        Me.cmdVerwaltung.ContextMenuStrip = Me.cmnuVerwaltung
        Me.cmdVerwaltung.Image = CType(resources.GetObject("cmdVerwaltung.Image"), System.Drawing.Image)
        Me.cmdVerwaltung.Location = New System.Drawing.Point(926, 3)
        Me.cmdVerwaltung.Name = "cmdVerwaltung"
        Me.cmdVerwaltung.Size = New System.Drawing.Size(36, 23)
        Me.cmdVerwaltung.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.cmdVerwaltung, "Verwaltung")
        Me.cmdVerwaltung.UseVisualStyleBackColor = True
        '
        'cmnuVerwaltung
        '
        Me.cmnuVerwaltung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuVorlagenverwalten, Me.cmnuFilterVerwalten})
        Me.cmnuVerwaltung.Name = "cmnuVerwaltung"
        Me.cmnuVerwaltung.Size = New System.Drawing.Size(175, 48)
        '
        'cmnuVorlagenverwalten
        '
        Me.cmnuVorlagenverwalten.Name = "cmnuVorlagenverwalten"
        Me.cmnuVorlagenverwalten.Size = New System.Drawing.Size(174, 22)
        Me.cmnuVorlagenverwalten.Text = "Vorlagen verwalten"
        '
        'cmnuFilterVerwalten
        '
        Me.cmnuFilterVerwalten.Name = "cmnuFilterVerwalten"
        Me.cmnuFilterVerwalten.Size = New System.Drawing.Size(174, 22)
        Me.cmnuFilterVerwalten.Text = "Filter verwalten"
        '
        'cbBerichtsvorlage
        '
        Me.cbBerichtsvorlage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBerichtsvorlage.FormattingEnabled = True
        Me.cbBerichtsvorlage.Location = New System.Drawing.Point(740, 3)
        Me.cbBerichtsvorlage.Name = "cbBerichtsvorlage"
        Me.cbBerichtsvorlage.Size = New System.Drawing.Size(180, 21)
        Me.cbBerichtsvorlage.TabIndex = 43
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(654, 7)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Berichtsvorlage"
        '
        'cmdSaveFilter
        '
        Me.cmdSaveFilter.Image = My.Resources.Resources.icon_save
        Me.cmdSaveFilter.Location = New System.Drawing.Point(625, 3)
        Me.cmdSaveFilter.Name = "cmdSaveFilter"
        Me.cmdSaveFilter.Size = New System.Drawing.Size(23, 23)
        Me.cmdSaveFilter.TabIndex = 45
        Me.cmdSaveFilter.UseVisualStyleBackColor = True
        '
        'cmbFilter
        '
        Me.cmbFilter.FormattingEnabled = True
        Me.cmbFilter.Location = New System.Drawing.Point(452, 3)
        Me.cmbFilter.Name = "cmbFilter"
        Me.cmbFilter.Size = New System.Drawing.Size(167, 21)
        Me.cmbFilter.TabIndex = 46
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(417, 7)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "Filter"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel1, 2)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdStartReport)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdSaveReport)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 462)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1589, 26)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'cmdStartReport
        '
        Me.cmdStartReport.Location = New System.Drawing.Point(1478, 0)
        Me.cmdStartReport.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdStartReport.Name = "cmdStartReport"
        Me.cmdStartReport.Size = New System.Drawing.Size(111, 23)
        Me.cmdStartReport.TabIndex = 0
        Me.cmdStartReport.Text = "Bericht ausführen"
        Me.cmdStartReport.UseVisualStyleBackColor = True
        '
        'cmdSaveReport
        '
        Me.cmdSaveReport.Enabled = False
        Me.cmdSaveReport.Image = My.Resources.Resources.icon_save
        Me.cmdSaveReport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSaveReport.Location = New System.Drawing.Point(1355, 0)
        Me.cmdSaveReport.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.cmdSaveReport.Name = "cmdSaveReport"
        Me.cmdSaveReport.Size = New System.Drawing.Size(118, 23)
        Me.cmdSaveReport.TabIndex = 1
        Me.cmdSaveReport.Text = "Bericht speichern"
        Me.cmdSaveReport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveReport.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = Global.TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.AccentColor
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Location = New System.Drawing.Point(3, 98)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1589, 3)
        Me.Panel1.TabIndex = 4
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.FlowLayoutPanel3, 2)
        Me.FlowLayoutPanel3.Controls.Add(Me.lbEinstellungen)
        Me.FlowLayoutPanel3.Controls.Add(Me.lbMiete)
        Me.FlowLayoutPanel3.Controls.Add(Me.dtpVon)
        Me.FlowLayoutPanel3.Controls.Add(Me.lbJahr)
        Me.FlowLayoutPanel3.Controls.Add(Me.tbJahr)
        Me.FlowLayoutPanel3.Controls.Add(Me.lbBis)
        Me.FlowLayoutPanel3.Controls.Add(Me.dtpBis)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(0, 70)
        Me.FlowLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(1595, 25)
        Me.FlowLayoutPanel3.TabIndex = 69
        '
        'lbEinstellungen
        '
        Me.lbEinstellungen.AutoSize = True
        Me.lbEinstellungen.Location = New System.Drawing.Point(3, 7)
        Me.lbEinstellungen.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbEinstellungen.Name = "lbEinstellungen"
        Me.lbEinstellungen.Size = New System.Drawing.Size(76, 13)
        Me.lbEinstellungen.TabIndex = 68
        Me.lbEinstellungen.Text = "Einstellungen :"
        '
        'lbMiete
        '
        Me.lbMiete.AutoSize = True
        Me.lbMiete.Location = New System.Drawing.Point(85, 7)
        Me.lbMiete.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbMiete.Name = "lbMiete"
        Me.lbMiete.Size = New System.Drawing.Size(124, 13)
        Me.lbMiete.TabIndex = 70
        Me.lbMiete.Text = "Mietflm. Gültigkeitsdatum"
        '
        'dtpVon
        '
        Me.dtpVon.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpVon.Location = New System.Drawing.Point(215, 3)
        Me.dtpVon.Name = "dtpVon"
        Me.dtpVon.Size = New System.Drawing.Size(99, 20)
        Me.dtpVon.TabIndex = 69
        '
        'lbJahr
        '
        Me.lbJahr.AutoSize = True
        Me.lbJahr.Location = New System.Drawing.Point(320, 7)
        Me.lbJahr.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbJahr.Name = "lbJahr"
        Me.lbJahr.Size = New System.Drawing.Size(27, 13)
        Me.lbJahr.TabIndex = 71
        Me.lbJahr.Text = "Jahr"
        Me.lbJahr.Visible = False
        '
        'tbJahr
        '
        Me.tbJahr.Location = New System.Drawing.Point(353, 3)
        Me.tbJahr.Maximum = New Decimal(New Integer() {2025, 0, 0, 0})
        Me.tbJahr.Minimum = New Decimal(New Integer() {2005, 0, 0, 0})
        Me.tbJahr.Name = "tbJahr"
        Me.tbJahr.Size = New System.Drawing.Size(56, 20)
        Me.tbJahr.TabIndex = 72
        Me.tbJahr.Value = New Decimal(New Integer() {2005, 0, 0, 0})
        Me.tbJahr.Visible = False
        '
        'lbBis
        '
        Me.lbBis.AutoSize = True
        Me.lbBis.Location = New System.Drawing.Point(415, 7)
        Me.lbBis.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.lbBis.Name = "lbBis"
        Me.lbBis.Size = New System.Drawing.Size(20, 13)
        Me.lbBis.TabIndex = 73
        Me.lbBis.Text = "bis"
        '
        'dtpBis
        '
        Me.dtpBis.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBis.Location = New System.Drawing.Point(441, 3)
        Me.dtpBis.Name = "dtpBis"
        Me.dtpBis.Size = New System.Drawing.Size(94, 20)
        Me.dtpBis.TabIndex = 74
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.HeaderText = ""
        Me.DataGridViewImageColumn1.Image = My.Resources.Resources.buch
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn1.Width = 25
        '
        'DataGridViewImageColumn2
        '
        Me.DataGridViewImageColumn2.HeaderText = ""
        Me.DataGridViewImageColumn2.Image = CType(resources.GetObject("DataGridViewImageColumn2.Image"), System.Drawing.Image)
        Me.DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
        Me.DataGridViewImageColumn2.Width = 25
        '
        'DataGridViewImageColumn3
        '
        Me.DataGridViewImageColumn3.FillWeight = 25.0!
        Me.DataGridViewImageColumn3.HeaderText = ""
        Me.DataGridViewImageColumn3.Image = CType(resources.GetObject("DataGridViewImageColumn3.Image"), System.Drawing.Image)
        Me.DataGridViewImageColumn3.Name = "DataGridViewImageColumn3"
        Me.DataGridViewImageColumn3.Width = 25
        '
        'ucAusgabe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ucAusgabe"
        Me.Size = New System.Drawing.Size(1595, 494)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        CType(Me.dgAusgabe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnu.ResumeLayout(False)
        Me.cmnuVerwaltung.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        CType(Me.tbJahr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbUeberschrift As System.Windows.Forms.Label
    Friend WithEvents lbBericht As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdStartReport As System.Windows.Forms.Button
    Friend WithEvents dgAusgabe As TORTERIO.ADGV.AdvancedDataGridView
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn2 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn3 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents DataGridFilterBox1 As TORTERIO.DataGridFilterBox
    Friend WithEvents lblFilterCount As System.Windows.Forms.Label
    Friend WithEvents cmdSaveReport As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lbEinstellungen As System.Windows.Forms.Label
    Friend WithEvents lbMiete As System.Windows.Forms.Label
    Friend WithEvents dtpVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuAlle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuKeine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuUmkehr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lbJahr As System.Windows.Forms.Label
    Friend WithEvents tbJahr As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbBis As System.Windows.Forms.Label
    Friend WithEvents dtpBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdVerwaltung As System.Windows.Forms.Button
    Friend WithEvents cmnuVerwaltung As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuVorlagenverwalten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cbBerichtsvorlage As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdSaveFilter As System.Windows.Forms.Button
    Friend WithEvents cmbFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmnuFilterVerwalten As System.Windows.Forms.ToolStripMenuItem
End Class
