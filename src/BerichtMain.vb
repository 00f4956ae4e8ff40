' A plug-in user control that lists the reports a user can open, grouped by module, and shows the
' selected report in an output control. On load it adds a header, reads the user's module rights
' from the database, and fills the shared m_DicModule with one row per permitted module. Each row
' holds a display name, a file prefix and an enum value. The tree is then built from m_DicModule
' and from the report files found under PlugInManager.ReportsPath, so LoadModule must run before
' LoadTreeBericht. Selecting a report node writes its text to the shared Berichtsname and passes
' the module row to a single reused ucAusgabe. A text search highlights matching nodes without
' opening reports.
Imports TORTERIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL.DRARALIO


<PlugInInfo("Berichtsmanagement", True, "Berichtsmanagement", False, "", True)> _
<SecurityInfo( _
    New String() {BerichtMain.ProvidedName, BerichtMain.ProvidedName})> _
Public Class BerichtMain
    Inherits AbstractPlugInUC
    Private m_ReportWindows As New Dictionary(Of Guid, FReports)
    Private m_SecPolicy As DRARALIOSecurityPolicy

    Private m_ds As TORTERIODataSource
    Private m_dt As DataTable
    Public Const ProvidedName As String = "Berichtsmanagement"
    Public Shared Property Berichtsname As String = ""
    Private m_uc As ucAusgabe
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_SecPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedName)
        m_ds = XMLStructure.XMLProject.ActiveProject.GetDataSource(My.Settings.DataSource)

    End Sub

    ''' <summary>
    ''' Shared across all instances and keyed by display name, not by the rights name. Each load
    ''' clears and refills it, so a second instance loading replaces the entries the first one built
    ''' its tree from.
    ''' </summary>
    Public Shared m_DicModule As New Dictionary(Of String, DataRow)
    ''' <summary>
    ''' The order matters: LoadTreeBericht only reads m_DicModule, so it shows nothing unless
    ''' LoadModule has filled it first.
    ''' </summary>
    Private Sub BerichtMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadHeader()
        LoadBerechtigung()
        LoadModule()
        LoadTreeBericht()
    End Sub
    Private Sub LoadHeader()
        ' The shared header control fills panTop and shows only the plug-in title, because its
        ' report and help buttons are switched off.
        Dim headerC As New PlugInLib.ucHeader
        panTop.Controls.Add(headerC)
        headerC.Title = ProvidedName
        headerC.ShowReports = False
        headerC.ShowHelp = False
        headerC.Dock = DockStyle.Fill

    End Sub
    Private Sub LoadBerechtigung()

    End Sub
    Private Sub LoadModule()
        Try
            ' Every returned row must have a ProvidedName column. These are the module rights
            ' names, and several differ from the display names used below, e.g.
            ' "Buechermanagement" becomes "Büchermanagement" and "Kostenstellen" becomes
            ' "Kostenmanagement".
            Dim dt As DataTable = DBLayer.GetModulRechteUser(m_ds)
            '' User –modulrecht auslesen
            Dim verfuegbareModule As New List(Of String)

            For Each dataRowModul As DataRow In dt.Rows
                verfuegbareModule.Add(dataRowModul("ProvidedName"))
            Next
            '' Module in Dictionary aufnehmen
            m_DicModule.Clear()
            ' This table only supplies the schema for the rows. The rows are never added to its
            ' Rows collection; they live only as values in m_DicModule.
            Dim dtModulliste As New DataTable
            dtModulliste.Columns.Add("Modulname")
            dtModulliste.Columns.Add("ReportPrefix")
            dtModulliste.Columns.Add("Enum", GetType(EnumModulname))
            Dim rowModulname As DataRow
            ' Every block follows the same pattern: if the rights name is present, add a row with
            ' display name, file prefix and enum value. A module with no matching block here never
            ' appears in the tree, even if the user has the right.
            If verfuegbareModule.Contains("AFBManagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "AFBManagement"
                rowModulname("ReportPrefix") = "AFB"
                rowModulname("Enum") = EnumModulname.AFBManagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Alarmierungsmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Alarmierungsmanagement"
                rowModulname("ReportPrefix") = "ALARM"
                rowModulname("Enum") = EnumModulname.Alarmierungsmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Aufzugsmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Aufzugsmanagement"
                rowModulname("ReportPrefix") = "LIFT"
                rowModulname("Enum") = EnumModulname.Aufzugsmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Brandschutz") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Brandschutzmanagement"
                rowModulname("ReportPrefix") = "BRAND"
                rowModulname("Enum") = EnumModulname.Brandschutzmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Belegungsmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Belegungsmanagement"
                rowModulname("ReportPrefix") = "BELEG"
                rowModulname("Enum") = EnumModulname.Belegungsmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Buechermanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Büchermanagement"
                rowModulname("ReportPrefix") = "BU"
                rowModulname("Enum") = EnumModulname.Buechermanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Firmenverwaltung") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Firmenverwaltung"
                rowModulname("ReportPrefix") = "FIRMA"
                rowModulname("Enum") = EnumModulname.Firmenverwaltung
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Flaechenmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Flächenmanagement"
                rowModulname("ReportPrefix") = "FM"
                rowModulname("Enum") = EnumModulname.Flaechenmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("ImmoReports") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Immobilien Reports"
                rowModulname("ReportPrefix") = "IMOREP"
                rowModulname("Enum") = EnumModulname.ImmoReports
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Kostenstellen") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Kostenmanagement"
                rowModulname("ReportPrefix") = "KOSTEN"
                rowModulname("Enum") = EnumModulname.Kostenmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Kunstgutermanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Kunstmanagement"
                rowModulname("ReportPrefix") = "KUNST"
                rowModulname("Enum") = EnumModulname.Kunstmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Liegenschaftsmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Liegenschaftsmanagement"
                rowModulname("ReportPrefix") = "LIEG"
                rowModulname("Enum") = EnumModulname.Liegenschaftsmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Mietflmgmt") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Mietflächenmanagement"
                rowModulname("ReportPrefix") = "MIETE"
                rowModulname("Enum") = EnumModulname.Mietflaechenmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Objektmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Objektmanagement"
                rowModulname("ReportPrefix") = "OBJ"
                rowModulname("Enum") = EnumModulname.Objektmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Parkplatzmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Parkplatzmanagement"
                rowModulname("ReportPrefix") = "PM"
                rowModulname("Enum") = EnumModulname.Parkplatzmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Personaldatenverwaltung") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Personendatenverwaltung"
                rowModulname("ReportPrefix") = "PERS"
                rowModulname("Enum") = EnumModulname.Personendatenverwaltung
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("ProzessDokumente") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Prozessdokumente"
                rowModulname("ReportPrefix") = "PMDOC"
                rowModulname("Enum") = EnumModulname.ProzessDokumente
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Reinigungsmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Reinigungsmanagement"
                rowModulname("ReportPrefix") = "REIN"
                rowModulname("Enum") = EnumModulname.Reinigungsmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Schluessel") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Schlüsselmanagement"
                rowModulname("ReportPrefix") = "SM"
                rowModulname("Enum") = EnumModulname.Schluesselmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If
            If verfuegbareModule.Contains("Dokumentenmanagement") Then
                rowModulname = dtModulliste.NewRow
                rowModulname("Modulname") = "Dokumentenmanagement"
                rowModulname("ReportPrefix") = "DokManagement"
                rowModulname("Enum") = EnumModulname.Dokumentenmanagement
                m_DicModule.Add(rowModulname("Modulname"), rowModulname)
            End If

        Catch ex As Exception
            ' If an error occurs partway through, m_DicModule keeps the modules already added, and
            ' the tree is then built from that partial set.
            LogHandler.ShowError(GetType(BerichtMain), "Fehler " & ex.Message, ex)
        End Try

    End Sub

    Private Sub LoadTreeBericht()
        Try
            Dim strReportpath As String = TORTERIO.PlugInLib.PlugInManager.ReportsPath

            '' Durch alle Module durch
            For Each rowModulname As DataRow In m_DicModule.Values
                Dim ModulNode As New TreeNode(rowModulname.Item("Modulname"), 32, 32)
                ModulNode.Tag = rowModulname
                ' Worked example: the prefix "AFB" becomes "AFB_", GetFiles searches for "AFB_*",
                ' and a file "AFB_Monatsliste.rpt" is shown as "Monatsliste" after the extension
                ' and the prefix are removed.
                Dim Reportcode As String = rowModulname.Item("ReportPrefix") & "_"
                ' Throws if the reports folder is missing. The Catch then leaves the modules added
                ' so far in the tree, and the root node is not expanded.
                Dim Files() As String = System.IO.Directory.GetFiles(strReportpath, Reportcode & "*")
                For i As Integer = 0 To Files.Length - 1
                    Dim FileName As String = System.IO.Path.GetFileNameWithoutExtension(Files(i))
                    FileName = FileName.Replace(Reportcode, "")
                    Dim reportNode As New TreeNode(FileName, 33, 33)
                    ModulNode.Nodes.Add(reportNode)
                Next
                ' Enum.ToString returns the member name, so this matches the display name
                ' "Brandschutzmanagement" set in LoadModule. These fixed entries are added after
                ' the file-based reports and have no report file behind them.
                If rowModulname.Item("Modulname") = EnumModulname.Brandschutzmanagement.ToString Then
                    Dim BMNode As New TreeNode("Brandschutzbuch - Rundgang Mangel (Summe)", 33, 33)
                    ModulNode.Nodes.Add(BMNode)
                    BMNode = New TreeNode("Gesamtübersicht Brandschutzbuch", 33, 33)
                    ModulNode.Nodes.Add(BMNode)
                ElseIf rowModulname.Item("Modulname") = EnumModulname.Dokumentenmanagement.ToString Then
                    Dim BMNode As New TreeNode("Welche Dokumente hat die Person hochgeladen", 33, 33)
                    ModulNode.Nodes.Add(BMNode)
                    BMNode = New TreeNode("Zeitraum des Dokumentenuploads", 33, 33)
                    ModulNode.Nodes.Add(BMNode)
                End If

                ' The designer-built tree must already contain a root node at index 0. Module
                ' nodes become its children at level 1, and report nodes sit at level 2.
                trvReport.Nodes(0).Nodes.Add(ModulNode)

            Next
            trvReport.Nodes(0).Expand()

        Catch ex As Exception
            LogHandler.ShowError(GetType(BerichtMain), "Fehler " & ex.Message, ex)

        End Try

    End Sub

    Private Sub trvReport_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvReport.AfterSelect

        Try
            ' Only report nodes react; clicking the root or a module node does nothing. The module
            ' row comes from the parent's Tag, set in LoadTreeBericht.
            If e.Node.Level = 2 Then
                ' Only the module row is passed on to the output control; the chosen report's text
                ' is handed over through this shared property, which must be set before the
                ' control is created or updated.
                Berichtsname = e.Node.Text
                Dim rowModulname As DataRow = e.Node.Parent.Tag

                ' A single ucAusgabe is created on the first report selection and then reused for
                ' later selections.
                If Not m_uc Is Nothing Then
                    m_uc.SetBerichtname(rowModulname)
                Else
                    m_uc = New ucAusgabe(m_ds, rowModulname)
                End If
                m_uc.Dock = DockStyle.Fill
                SplitContainer1.Panel2.Controls.Add(m_uc)
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(BerichtMain), "Fehler " & ex.Message, ex)

        End Try

    End Sub


    Private Sub SucheStartenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SucheStartenToolStripMenuItem.Click
        ' Setting SelectedNode during the search raises AfterSelect. Detaching the handler keeps
        ' each match from loading its report into the output panel, and the handler is attached
        ' again afterwards.
        RemoveHandler Me.trvReport.AfterSelect, AddressOf Me.trvReport_AfterSelect
        ' Contains with an empty string is true for every node, so without this check an empty
        ' search would highlight and select the whole tree.
        If tbNodeSearch.Text <> String.Empty Then
            FindKnotenRekursion(trvReport.Nodes)
        End If
        AddHandler Me.trvReport.AfterSelect, AddressOf Me.trvReport_AfterSelect

    End Sub


    ''' <summary>
    ''' Walks the tree depth-first and compares case-insensitively by lowering both strings. Each
    ''' match is expanded, coloured and selected in turn, so the last match found stays selected.
    ''' For example, searching "brand" matches the module node "Brandschutzmanagement" and both of
    ''' its fixed report nodes.
    ''' </summary>
    Private Sub FindKnotenRekursion(ByVal trv As TreeNodeCollection)
        Try
            Dim nodeEnum As TreeNode

            For Each nodeEnum In trv
                ' BACKGROUND
                If nodeEnum.Text.ToLower.Contains(tbNodeSearch.Text.ToLower) = True Then
                    nodeEnum.Expand()
                    nodeEnum.BackColor = Color.LightBlue
                    Me.trvReport.SelectedNode = nodeEnum
                Else
                    ' Assigning Nothing to a Color gives Color.Empty, which puts the node back to
                    ' the tree's own background colour. Earlier highlights are therefore cleared
                    ' by every new search.
                    nodeEnum.BackColor = Nothing
                End If

                ' IF NODE HAS CHILDREN, CALL THIS SUB AGAIN
                If (nodeEnum.Nodes.Count > 0) Then
                    FindKnotenRekursion(nodeEnum.Nodes)
                End If
            Next
        Catch ex As Exception
            MsgBox("Fehler " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#Region "TreeSuche"

    ''' <summary>
    ''' Pressing Enter runs the same search as the menu entry, with the AfterSelect handler detached
    ''' in the same way.
    ''' </summary>
    Private Sub tbNodeSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbNodeSearch.KeyDown
        If e.KeyValue = Keys.Enter Then
            If tbNodeSearch.Text <> String.Empty Then
                RemoveHandler Me.trvReport.AfterSelect, AddressOf Me.trvReport_AfterSelect
                FindKnotenRekursion(trvReport.Nodes)
                AddHandler Me.trvReport.AfterSelect, AddressOf Me.trvReport_AfterSelect
            End If
        End If
    End Sub

    Private Sub cmnuNodesAufklappen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuNodesAufklappen.Click
        trvReport.ExpandAll()
    End Sub
    Private Sub cmnuNodesZuklappen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuNodesZuklappen.Click
        trvReport.CollapseAll()
    End Sub
    Private Sub cmnuMarkierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnuMarkierung.Click
        ' Removes all search highlighting but leaves expansion and the current selection
        ' unchanged.
        FindKnotenRekursionBackcolorLoeschen(trvReport.Nodes)
    End Sub
    Private Sub FindKnotenRekursionBackcolorLoeschen(ByVal trv As TreeNodeCollection)
        Try
            Dim nodeEnum As TreeNode

            For Each nodeEnum In trv
                ' BACKGROUND
                nodeEnum.BackColor = Nothing
                ' IF NODE HAS CHILDREN, CALL THIS SUB AGAIN
                If (nodeEnum.Nodes.Count > 0) Then
                    FindKnotenRekursionBackcolorLoeschen(nodeEnum.Nodes)
                End If
            Next
        Catch ex As Exception
            MsgBox("Fehler " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

#End Region
    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Opens a topic of the compiled help file through the plug-in manager, with this control
        ' as the owner.
        PlugInManager.ShowHelp(Me, "ms-its:hilfesystem.chm::/Brandschutzmanagement.chm::/Brandschutz.htm#BrandUeberschrift")

    End Sub

End Class
