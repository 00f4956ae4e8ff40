Imports TORTERIO.TORTERIO_Theming

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BerichtMain
    Inherits TORTERIO.PlugInLib.AbstractPlugInUC

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim trnBericht As New System.Windows.Forms.TreeNode(ProvidedName)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BerichtMain))
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.panTop = New System.Windows.Forms.Panel
        Me.panMain = New System.Windows.Forms.Panel
        Me.panBrand = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabBerichte = New System.Windows.Forms.TabPage
        Me.trvReport = New TORTERIO.TORTERIO_TreeView
        Me.cmsTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuchtextEingebenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tbNodeSearch = New System.Windows.Forms.ToolStripTextBox
        Me.SucheStartenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuNodesAufklappen = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuNodesZuklappen = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuMarkierung = New System.Windows.Forms.ToolStripMenuItem
        Me.imgDataTree = New System.Windows.Forms.ImageList(Me.components)
        Me.hlp = New TORTERIO.BLL.TORTERIOHelpProvider
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.panMain.SuspendLayout()
        Me.panBrand.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabBerichte.SuspendLayout()
        Me.cmsTree.SuspendLayout()
        Me.SuspendLayout()
        '
        'panTop
        '
        Me.panTop.BackColor = System.Drawing.SystemColors.Window
        Me.panTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTop.Location = New System.Drawing.Point(0, 0)
        Me.panTop.Name = "panTop"
        Me.panTop.Size = New System.Drawing.Size(1064, 60)
        Me.panTop.TabIndex = 0
        '
        'panMain
        '
        Me.panMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panMain.Controls.Add(Me.panBrand)
        Me.panMain.Location = New System.Drawing.Point(3, 66)
        Me.panMain.Name = "panMain"
        Me.panMain.Size = New System.Drawing.Size(1058, 370)
        Me.panMain.TabIndex = 7
        '
        'panBrand
        '
        Me.panBrand.Controls.Add(Me.SplitContainer1)
        Me.panBrand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panBrand.Location = New System.Drawing.Point(0, 0)
        Me.panBrand.Name = "panBrand"
        Me.panBrand.Size = New System.Drawing.Size(1058, 370)
        Me.panBrand.TabIndex = 49
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1058, 370)
        Me.SplitContainer1.SplitterDistance = 352
        Me.SplitContainer1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabBerichte)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(352, 370)
        Me.TabControl1.TabIndex = 1
        '
        'TabBerichte
        '
        Me.TabBerichte.Controls.Add(Me.trvReport)
        Me.TabBerichte.Location = New System.Drawing.Point(4, 22)
        Me.TabBerichte.Name = "TabBerichte"
        Me.TabBerichte.Padding = New System.Windows.Forms.Padding(3)
        Me.TabBerichte.Size = New System.Drawing.Size(344, 344)
        Me.TabBerichte.TabIndex = 0
        Me.TabBerichte.Text = "Berichte"
        Me.TabBerichte.UseVisualStyleBackColor = True
        '
        'trvReport
        '
        Me.trvReport.BackColor = System.Drawing.Color.White
        Me.trvReport.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvReport.ContextMenuStrip = Me.cmsTree
        Me.trvReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvReport.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.trvReport.ForeColor = Theming.CurrentTheme.TextColor
        Me.trvReport.FullRowSelect = True
        Me.trvReport.HideSelection = False
        Me.trvReport.HotTracking = True
        Me.trvReport.ImageIndex = 32
        Me.trvReport.ImageList = Me.imgDataTree
        Me.trvReport.Location = New System.Drawing.Point(3, 3)
        Me.trvReport.Name = "trvReport"
        trnBericht.Name = "Berichte"
        trnBericht.Text = ProvidedName
        Me.trvReport.Nodes.AddRange(New System.Windows.Forms.TreeNode() {trnBericht})
        Me.trvReport.SelectedImageIndex = 32
        Me.trvReport.ShowLines = False
        Me.trvReport.Size = New System.Drawing.Size(338, 338)
        Me.trvReport.TabIndex = 0
        '
        'cmsTree
        '
        Me.cmsTree.BackColor = System.Drawing.Color.White
        Me.cmsTree.DropShadowEnabled = False
        Me.cmsTree.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cmsTree.ForeColor = Theming.CurrentTheme.TextColor
        Me.cmsTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SuchtextEingebenToolStripMenuItem, Me.tbNodeSearch, Me.SucheStartenToolStripMenuItem, Me.ToolStripSeparator1, Me.cmnuNodesAufklappen, Me.cmnuNodesZuklappen, Me.cmnuMarkierung})
        Me.cmsTree.Name = "cmsTree"
        Me.cmsTree.Size = New System.Drawing.Size(201, 145)
        '
        'SuchtextEingebenToolStripMenuItem
        '
        Me.SuchtextEingebenToolStripMenuItem.Name = "SuchtextEingebenToolStripMenuItem"
        Me.SuchtextEingebenToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SuchtextEingebenToolStripMenuItem.Text = "Suchtext eingeben"
        '
        'tbNodeSearch
        '
        Me.tbNodeSearch.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tbNodeSearch.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbNodeSearch.Name = "tbNodeSearch"
        Me.tbNodeSearch.Size = New System.Drawing.Size(100, 23)
        '
        'SucheStartenToolStripMenuItem
        '
        Me.SucheStartenToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SucheStartenToolStripMenuItem.Name = "SucheStartenToolStripMenuItem"
        Me.SucheStartenToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SucheStartenToolStripMenuItem.Text = "Suche starten"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(197, 6)
        '
        'cmnuNodesAufklappen
        '
        Me.cmnuNodesAufklappen.Name = "cmnuNodesAufklappen"
        Me.cmnuNodesAufklappen.Size = New System.Drawing.Size(200, 22)
        Me.cmnuNodesAufklappen.Text = "Alle Knoten aufklappen"
        '
        'cmnuNodesZuklappen
        '
        Me.cmnuNodesZuklappen.Name = "cmnuNodesZuklappen"
        Me.cmnuNodesZuklappen.Size = New System.Drawing.Size(200, 22)
        Me.cmnuNodesZuklappen.Text = "Alle Knoten zuklappen"
        '
        'cmnuMarkierung
        '
        Me.cmnuMarkierung.Name = "cmnuMarkierung"
        Me.cmnuMarkierung.Size = New System.Drawing.Size(200, 22)
        Me.cmnuMarkierung.Text = "Markierungen löschen"
        '
        'imgDataTree
        '
        Me.imgDataTree.ImageStream = CType(resources.GetObject("imgDataTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgDataTree.TransparentColor = System.Drawing.Color.White
        Me.imgDataTree.Images.SetKeyName(0, "ansicht")
        Me.imgDataTree.Images.SetKeyName(1, "aussenpl")
        Me.imgDataTree.Images.SetKeyName(2, "gesch")
        Me.imgDataTree.Images.SetKeyName(3, "objekt")
        Me.imgDataTree.Images.SetKeyName(4, "schnitt")
        Me.imgDataTree.Images.SetKeyName(5, "hollaus")
        Me.imgDataTree.Images.SetKeyName(6, "boxout")
        Me.imgDataTree.Images.SetKeyName(7, "box")
        Me.imgDataTree.Images.SetKeyName(8, "dwf_NotFound")
        Me.imgDataTree.Images.SetKeyName(9, "dir")
        Me.imgDataTree.Images.SetKeyName(10, "filedefault")
        Me.imgDataTree.Images.SetKeyName(11, "dwf")
        Me.imgDataTree.Images.SetKeyName(12, "mdb")
        Me.imgDataTree.Images.SetKeyName(13, "zip")
        Me.imgDataTree.Images.SetKeyName(14, "pic")
        Me.imgDataTree.Images.SetKeyName(15, "doc")
        Me.imgDataTree.Images.SetKeyName(16, "dwg")
        Me.imgDataTree.Images.SetKeyName(17, "pdf")
        Me.imgDataTree.Images.SetKeyName(18, "txt")
        Me.imgDataTree.Images.SetKeyName(19, "xls")
        Me.imgDataTree.Images.SetKeyName(20, "GBMP")
        Me.imgDataTree.Images.SetKeyName(21, "lieg")
        Me.imgDataTree.Images.SetKeyName(22, "land")
        Me.imgDataTree.Images.SetKeyName(23, "lieg_ix")
        Me.imgDataTree.Images.SetKeyName(24, "abort")
        Me.imgDataTree.Images.SetKeyName(25, "Refresh.bmp")
        Me.imgDataTree.Images.SetKeyName(26, "16_1.gif")
        Me.imgDataTree.Images.SetKeyName(27, "16_2.gif")
        Me.imgDataTree.Images.SetKeyName(28, "16_3.gif")
        Me.imgDataTree.Images.SetKeyName(29, "16_10.gif")
        Me.imgDataTree.Images.SetKeyName(30, "16_20.gif")
        Me.imgDataTree.Images.SetKeyName(31, "16_30.gif")
        Me.imgDataTree.Images.SetKeyName(32, "Report.png")
        Me.imgDataTree.Images.SetKeyName(33, "BerichtRDCL.png")
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ObjektTYP"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Objekttyp"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 150
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Wirtschaftskoerper"
        DataGridViewCellStyle30.NullValue = "**ND**"
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle30
        Me.DataGridViewTextBoxColumn2.HeaderText = "Wirtschaftseinheit"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "Objekt_ID"
        DataGridViewCellStyle31.NullValue = "**ND**"
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle31
        Me.DataGridViewTextBoxColumn3.HeaderText = "Objekt-ID"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn3.Width = 70
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "OBJBEZ"
        DataGridViewCellStyle32.NullValue = "**ND**"
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle32
        Me.DataGridViewTextBoxColumn4.HeaderText = "Obj. Bezeichnung"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "ADR"
        DataGridViewCellStyle33.NullValue = "**ND**"
        Me.DataGridViewTextBoxColumn5.DefaultCellStyle = DataGridViewCellStyle33
        Me.DataGridViewTextBoxColumn5.HeaderText = "Adresse"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "ADR"
        DataGridViewCellStyle34.NullValue = "**ND**"
        Me.DataGridViewTextBoxColumn6.DefaultCellStyle = DataGridViewCellStyle34
        Me.DataGridViewTextBoxColumn6.HeaderText = ""
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "auto_ID"
        Me.DataGridViewTextBoxColumn7.HeaderText = ""
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        Me.DataGridViewTextBoxColumn7.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn7.Visible = False
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "auto_ID"
        Me.DataGridViewTextBoxColumn8.HeaderText = ""
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Visible = False
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "auto_ID"
        Me.DataGridViewTextBoxColumn9.HeaderText = ""
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Visible = False
        '
        'BerichtMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.panTop)
        Me.Controls.Add(Me.panMain)
        Me.Name = "BerichtMain"
        Me.Size = New System.Drawing.Size(1064, 439)
        Me.panMain.ResumeLayout(False)
        Me.panBrand.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabBerichte.ResumeLayout(False)
        Me.cmsTree.ResumeLayout(False)
        Me.cmsTree.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panTop As System.Windows.Forms.Panel
    Friend WithEvents panMain As System.Windows.Forms.Panel
    Friend WithEvents panBrand As System.Windows.Forms.Panel
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents imgDataTree As System.Windows.Forms.ImageList
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabBerichte As System.Windows.Forms.TabPage
    Friend WithEvents cmsTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SuchtextEingebenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbNodeSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents SucheStartenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuNodesAufklappen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuNodesZuklappen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuMarkierung As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents hlp As TORTERIO.BLL.TORTERIOHelpProvider
    Friend WithEvents trvReport As TORTERIO.TORTERIO_TreeView
End Class
