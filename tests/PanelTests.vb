Imports System.Drawing

''' <summary>Jobs 2 to 5: the tree's tools, the panel's settings row and columns, the grid's tick menu, the version lists.</summary>
<Collection("UI")>
Public Class PanelTests
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>Per version column of the row with that rkv_id: "its list=the entry it shows", "" while it has no list.</summary>
    Private Function Lists(ByVal grid As DataGridView, ByVal rkvId As String, ByVal columns() As String) As String()
        Dim row As DataGridViewRow = grid.Rows(Field(grid, "rkv_id").IndexOf(rkvId))
        Return columns.Select(Function(c)
                                  Dim cell As DataGridViewComboBoxCell = CType(row.Cells(c), DataGridViewComboBoxCell)
                                  Dim dt As DataTable = TryCast(cell.DataSource, DataTable)
                                  If dt Is Nothing Then Return ""
                                  Return String.Join(",", dt.Rows.Cast(Of DataRow).Select(Function(r) r("Name"))) & "=" & Convert.ToString(cell.FormattedValue)
                              End Function).ToArray()
    End Function

    <Fact>
    Public Sub TickingARowOrClickingACellFillsTheVersionLists()
        Login(100, "Belegungsmanagement", "Flaechenmanagement", "Kostenstellen", "Parkplatzmanagement", "Reinigungsmanagement")
        Lieg("100001", "100002")
        ' Both properties have the versions "Plan <BerID>" and "Bestand <BerID>" of every area, the object 100001-001 one detail version.
        Sql("insert into t_fm_version (berid, rkv_id, version, versionstext, aktuell) select b, r, v, case v when 1 then 'Plan ' || b else 'Bestand ' || b end, v = 2 from (values ('100001'), ('100002')) p(r), generate_series(1, 6) b, generate_series(1, 2) v",
            "insert into t_fm_version (berid, rkv_id, version, versionstext, aktuell) values (2, '100001-001', 1, 'Objekt', true)")
        Dim berIds() As String = {"", "colGrob", "colDetail", "colFlaeche", "colKosten", "colReinVersion", "colPMVersion"}
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()
        For Each m As String In {"Belegungsmanagement|Belegungsübersicht|colGrob,colDetail,colFlaeche", "Flächenmanagement|Flächenübersicht|colGrob,colDetail,colFlaeche,colKosten",
                                 "Kostenmanagement|Kostenübersicht|colKosten", "Parkplatzmanagement|Parkplatzübersicht|colPMVersion", "Reinigungsmanagement|Reinigungsübersicht|colReinVersion"}
            Dim f() As String = m.Split("|"c)
            Dim columns() As String = f(2).Split(","c)
            Dim own() As String = columns.Select(Function(c) "Plan " & Array.IndexOf(berIds, c) & ",Bestand=Bestand").ToArray()
            Dim grid As DataGridView = OpenReport(main, f(0), f(1))

            ' Ticking fills every version list of the row, "Bestand" chosen (Belegung: Grob and Fläche of the
            ' property, Detail of the row's own object, whose only version is chosen); clicking its cells keeps them.
            Dim ticked As String = If(columns.Length = 3, "100001-001", "100001")
            Dim tickedLists() As String = If(columns.Length = 3, {own(0), "Objekt=Objekt", own(2)}, own)
            ClickCell(grid, Field(grid, "rkv_id").IndexOf(ticked), "colCHK")
            Assert.Equal(tickedLists, Lists(grid, ticked, columns))
            For Each c As String In columns
                ClickCell(grid, Field(grid, "rkv_id").IndexOf(ticked), c)
            Next
            Assert.Equal(tickedLists, Lists(grid, ticked, columns))

            ' A click on a version cell fills that cell's own list only.
            For i As Integer = 0 To columns.Length - 1
                ClickCell(grid, Field(grid, "rkv_id").IndexOf("100002"), columns(i))
                Assert.Equal(own.Select(Function(s, j) If(j <= i, s, "")).ToArray(), Lists(grid, "100002", columns))
            Next
        Next
    End Sub

    <Fact>
    Public Sub SettingsRowAndColumnsFollowTheChosenReport()
        Login(100, "Liegenschaftsmanagement", "Mietflmgmt", "Brandschutz", "Dokumentenmanagement")
        Lieg("100001")
        Sql("insert into t_miet_areal (rkv_id, name) values ('100001', 'Laden')", "insert into t_miet_mieter (name) values ('Alt'), ('Neu')",
            "insert into t_miet_mieter_zuw (areal_id, mieter_id, date_from, date_to) values (1, 1, '20200101000000', '20201231000000'), (1, 2, '" & Now.Year & "0101000000', '20991231000000')")
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()
        Dim settings As Func(Of String()) = Function() {"dtpVon", "dtpBis", "tbJahr"}.Where(Function(n) Find(Of Control)(main, n).Visible).ToArray()
        Dim columns As Func(Of DataGridView, String()) = Function(g) g.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name).ToArray()

        ' Mietflächen: the date, and the areas as of the date chosen when the module is loaded.
        Dim grid As DataGridView = OpenReport(main, "Mietflächenmanagement", "Mietflächen")
        Assert.Equal({"dtpVon"}, settings())
        Assert.Equal({"Neu"}, Field(grid, "mietername"))
        Find(Of DateTimePicker)(main, "dtpVon").Value = New Date(2020, 6, 1)
        OpenReport(main, "Liegenschaftsmanagement", "Liegenschaftsliste")
        Assert.Empty(settings())
        Assert.Equal({"colCHK", "colObjekttyp", "colWirtschaftskoerper"}, columns(grid))
        OpenReport(main, "Mietflächenmanagement", "Mietflächen")
        Assert.Equal({"Alt"}, Field(grid, "mietername"))
        Assert.Equal({"colCHK", "colObjekttyp", "ColLiegenschaft", "ColAdresse", "colArealname"}, columns(grid))

        ' The two Brandschutzbuch reports: the year, up to the current one; the other Brandschutz reports: nothing.
        For Each report As String In {"Brandschutzbuch - Rundgang Mangel (Summe)", "Gesamtübersicht Brandschutzbuch"}
            OpenReport(main, "Brandschutzmanagement", report)
            Assert.Equal({"tbJahr"}, settings())
            Assert.Equal(CDec(Now.Year), Find(Of NumericUpDown)(main, "tbJahr").Value)
        Next
        OpenReport(main, "Brandschutzmanagement", "Gesamtübersicht")
        Assert.Empty(settings())

        ' Dokumentenmanagement rebuilds its columns per report; the upload period shows the date range.
        OpenReport(main, "Dokumentenmanagement", "Zeitraum des Dokumentenuploads")
        Assert.Equal({"dtpVon", "dtpBis"}, settings())
        Assert.Equal({"colCHK", "colCat", "colBez", "colaz", "colObjekttyp", "colLiegenschaft"}, columns(grid))
        OpenReport(main, "Dokumentenmanagement", "Welche Dokumente hat die Person hochgeladen")
        Assert.Empty(settings())
        Assert.Equal({"colCHK", "colname", "colPnr", "colUser"}, columns(grid))
    End Sub

    <Fact>
    Public Sub GridMenuTicksAllNoneOrInverts()
        Login(100, "Kostenstellen")
        Lieg("100001", "100002", "100003")
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()
        Dim grid As DataGridView = OpenReport(main, "Kostenmanagement", "Kostenübersicht")
        Dim cmenu As ContextMenuStrip = Harness.Menu(main, "dgAusgabe")

        Tick(grid, "ColRKVID", "100001")
        MenuClick(cmenu, "cmnuUmkehr")
        Assert.Equal({"100002", "100003"}, Ticked(grid, "ColRKVID"))
        MenuClick(cmenu, "cmnuAlle")
        Assert.Equal({"100001", "100002", "100003"}, Ticked(grid, "ColRKVID"))
        MenuClick(cmenu, "cmnuKeine")
        Assert.Empty(Ticked(grid, "ColRKVID"))
        MenuClick(cmenu, "cmnuUmkehr")
        Assert.Equal({"100001", "100002", "100003"}, Ticked(grid, "ColRKVID"))
    End Sub

    Private Iterator Function AllNodes(ByVal nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each n As TreeNode In nodes
            Yield n
            For Each child As TreeNode In AllNodes(n.Nodes)
                Yield child
            Next
        Next
    End Function

    Private Function Marked(ByVal tree As TreeView) As String()
        Return AllNodes(tree.Nodes).Where(Function(n) n.BackColor = Color.LightBlue).Select(Function(n) n.Text).ToArray()
    End Function

    <Fact>
    Public Sub TreeMenuSearchesExpandsCollapsesAndClearsMarks()
        Login(100, "Kostenstellen", "Liegenschaftsmanagement")
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()
        Dim trv As TreeView = Tree(main)
        Dim cmenu As ContextMenuStrip = Harness.Menu(main, "trvReport")
        Dim search As ToolStripTextBox = CType(cmenu.Items("tbNodeSearch"), ToolStripTextBox)
        Dim enter As Action = Sub() Raise(search.TextBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))

        ' "Suche starten" marks the matches at every level and selects the last one, without opening it.
        trv.CollapseAll()
        search.Text = "LIEGENSCHAFT"
        MenuClick(cmenu, "SucheStartenToolStripMenuItem")
        Assert.Equal({"Liegenschaftsmanagement", "Liegenschaftsliste"}, Marked(trv))
        Assert.Equal("Liegenschaftsliste", trv.SelectedNode.Text)
        Assert.Null(Find(Of DataGridView)(main, "dgAusgabe"))

        ' "Markierungen löschen"; then an empty text marks nothing, by menu or Enter.
        MenuClick(cmenu, "cmnuMarkierung")
        Assert.Empty(Marked(trv))
        search.Text = ""
        MenuClick(cmenu, "SucheStartenToolStripMenuItem")
        enter()
        Assert.Empty(Marked(trv))
        Assert.Equal("Liegenschaftsliste", trv.SelectedNode.Text)

        ' Enter searches as the menu does.
        search.Text = "kosten"
        enter()
        Assert.Equal({"Kostenmanagement", "Kostenübersicht"}, Marked(trv))
        Assert.Equal("Kostenübersicht", trv.SelectedNode.Text)

        MenuClick(cmenu, "cmnuNodesZuklappen")
        Assert.DoesNotContain(AllNodes(trv.Nodes), Function(n) n.IsExpanded AndAlso n.Nodes.Count > 0)
        MenuClick(cmenu, "cmnuNodesAufklappen")
        Assert.All(AllNodes(trv.Nodes).Where(Function(n) n.Nodes.Count > 0), Sub(n) Assert.True(n.IsExpanded))
    End Sub
End Class
