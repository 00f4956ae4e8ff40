<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FFilterVerwalten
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FFilterVerwalten))
        Me.DataGridFilterBox1 = New TORTERIO.DataGridFilterBox
        Me.dgFilter = New TORTERIO.ADGV.AdvancedDataGridView
        Me.cmdClose = New System.Windows.Forms.Button
        CType(Me.dgFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridFilterBox1
        '
        Me.DataGridFilterBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridFilterBox1.Datagrid = Me.dgFilter
        Me.DataGridFilterBox1.ExcludeColumns = New String(-1) {}
        Me.DataGridFilterBox1.FilterDelay = 500
        Me.DataGridFilterBox1.FilterLabel = Nothing
        Me.DataGridFilterBox1.FilterPrefix = Nothing
        Me.DataGridFilterBox1.FilterPrefixOr = False
        Me.DataGridFilterBox1.Location = New System.Drawing.Point(184, 12)
        Me.DataGridFilterBox1.ManualFilter = Nothing
        Me.DataGridFilterBox1.ManualFilterOr = False
        Me.DataGridFilterBox1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.DataGridFilterBox1.Name = "DataGridFilterBox1"
        Me.DataGridFilterBox1.SetFiltertext = ""
        Me.DataGridFilterBox1.Size = New System.Drawing.Size(197, 22)
        Me.DataGridFilterBox1.TabIndex = 0
        '
        'dgFilter
        '
        Me.dgFilter.AllowUserToAddRows = False
        Me.dgFilter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgFilter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFilter.DefaultCellBehavior = CType((((TORTERIO.ADGV.ADGVColumnHeaderCellBehavior.EnableFilteringControl Or TORTERIO.ADGV.ADGVColumnHeaderCellBehavior.FilterPrompt) _
                    Or TORTERIO.ADGV.ADGVColumnHeaderCellBehavior.SortEnhanced) _
                    Or TORTERIO.ADGV.ADGVColumnHeaderCellBehavior.ShowUnfilterButton), TORTERIO.ADGV.ADGVColumnHeaderCellBehavior)
        Me.dgFilter.DefaultDateTimeGrouping = CType(((TORTERIO.ADGV.ADGVFilterMenuDateTimeGrouping.Days Or TORTERIO.ADGV.ADGVFilterMenuDateTimeGrouping.Months) _
                    Or TORTERIO.ADGV.ADGVFilterMenuDateTimeGrouping.Years), TORTERIO.ADGV.ADGVFilterMenuDateTimeGrouping)
        Me.dgFilter.Location = New System.Drawing.Point(12, 40)
        Me.dgFilter.Name = "dgFilter"
        Me.dgFilter.Size = New System.Drawing.Size(369, 571)
        Me.dgFilter.SortDescription = CType(resources.GetObject("dgFilter.SortDescription"), System.Collections.Generic.Dictionary(Of String, String))
        Me.dgFilter.TabIndex = 3
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.Location = New System.Drawing.Point(306, 617)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Schließen"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'FFilterVerwalten
        '
        Me.ClientSize = New System.Drawing.Size(393, 652)
        Me.Controls.Add(Me.dgFilter)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.DataGridFilterBox1)
        Me.Name = "FFilterVerwalten"
        Me.Text = "Filter verwalten"
        CType(Me.dgFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridFilterBox1 As TORTERIO.DataGridFilterBox
    Friend WithEvents dgFilter As TORTERIO.ADGV.AdvancedDataGridView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
