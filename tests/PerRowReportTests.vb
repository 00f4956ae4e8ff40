''' <summary>Job 8 for the modules that open one report per ticked row: Belegung, Flächen, Kosten, Parkplatz, Reinigung, Schlüssel.</summary>
<Collection("UI")>
Public Class PerRowReportTests
    ''' <summary>
    ''' The three property ids that every test uses. Props inserts them in this order, and index i
    ''' also picks the name (Alpha, Beta, Gamma) and house number i + 1, so 100003 belongs to Gamma.
    ''' </summary>
    Private Shared ReadOnly Lieg() As String = {"100001", "100002", "100003"}

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so Reset runs before every test in this class.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>Three properties; per area (berid) of each a "Planung" version 1 before a "Bestand" version 2.</summary>
    Private Sub Props(ParamArray berids() As Integer)
        For i As Integer = 0 To 2
            ' The name comes from an inline array indexed by i, so the three properties must stay
            ' in step with the order of Lieg.
            Sql(String.Format("insert into t_liegenschaft (liegid, wirtschaftskoerper, objekttyp, strasse, hausnr) values ('{0}', '{1}', 'Büro', 'Gasse', '{2}')", Lieg(i), {"Alpha", "Beta", "Gamma"}(i), i + 1))
            For Each b As Integer In berids
                ' Each area gets two rows: version 1 "Planung", which is not current, and version
                ' 2 "Bestand liegid/berid", which is current. Props(1, 2, 3) therefore gives
                ' 100003 the text "Bestand 100003/2" for area 2, and the asserts below read the
                ' area number off such texts.
                Sql(String.Format("insert into t_fm_version (berid, rkv_id, version, versionstext, aktuell) values ({0}, '{1}', 1, 'Planung', false), ({0}, '{1}', 2, 'Bestand {1}/{0}', true)", b, Lieg(i)))
            Next
        Next
    End Sub

    ''' <summary>Opens the report, ticks the rows whose column holds the keys and presses "Bericht ausführen"; returns the report windows.</summary>
    Private Function Run(ByVal moduleName As String, ByVal report As String, ByVal column As String, ByVal keys() As String, Optional ByVal beforeStart As Action(Of DataGridView) = Nothing) As List(Of String)
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()
        Dim grid As DataGridView = OpenReport(main, moduleName, report)
        Tick(grid, column, keys)
        ' The hook runs after the ticks and before the start click, so any cell edits made there
        ' are what the run reads.
        If beforeStart IsNot Nothing Then beforeStart(grid)
        ' Any message box raised by the start click is answered with OK, and the returned list
        ' holds the message texts. An empty list means the run went through without a message.
        Return WithDialogs(Sub() Click(main, "cmdStartReport"), Press(DialogResult.OK))
    End Function

    ''' <summary>Per report window (in the order opened, else sorted), the values of a column of its data, joined by "|".</summary>
    Private Function Shown(ByVal column As String, Optional ByVal sorted As Boolean = False) As String()
        ' Gives one string per open report window. Convert.ToString turns DBNull into an empty
        ' string, so a null value still holds its place between the bars.
        Dim texts = ReportWindows().Select(Function(r) String.Join("|", ReportData(r).Rows.Cast(Of DataRow).Select(Function(x) Convert.ToString(x(column)))))
        Return If(sorted, texts.OrderBy(Function(t) t), texts).ToArray()
    End Function

    <Fact>
    Public Sub BelegungOpensOneReportPerRowWithItsBestandVersions()
        Login(100, "Belegungsmanagement")
        Props(1, 2, 3)
        ' Only the 100003 row has its Grob version switched to "Planung"; 100001 keeps the current
        ' Bestand.
        Assert.Empty(Run("Belegungsmanagement", "Belegungsübersicht", "colLiegID", {"100001", "100003"},
                         Sub(grid) EditCell(grid, RowOf(grid, "colLiegID", "100003"), "colGrob", "Planung")))

        ' The module's rows come without an order, so the windows are compared sorted.
        Assert.Equal({"100001|100001|100001", "100003|100003|100003"}, Shown("liegid", True))
        ' Each window has three rows, one per area 1 to 3. The switched row shows "Planung" for
        ' area 1, while its areas 2 and 3 stay at Bestand.
        Assert.Equal({"Bestand 100001/1|Bestand 100001/2|Bestand 100001/3", "Planung|Bestand 100003/2|Bestand 100003/3"}, Shown("versionstext", True))
        ' The chosen Grob version number fills every row of its window: 1 for the row set to
        ' Planung, and 2, the current Bestand, for the other.
        Assert.Equal({"1|1|1", "2|2|2"}, Shown("grobversion", True))
        Assert.All(ReportWindows(), Sub(r) Assert.Equal("Belegungsübersicht", r.Text))
    End Sub

    <Fact>
    Public Sub FlaechenOpensOneReportPerRowWithItsVersionsAndNorm()
        Login(100, "Flaechenmanagement")
        Props(1, 2, 3, 4)
        Sql("insert into t_flnorm (flnorm_id, flnorm_text) values (1, 'DIN 277'), (2, 'ÖNORM B 1800')")
        Assert.Empty(Run("Flächenmanagement", "Flächenübersicht", "ColRKVID", {"100001", "100002"},
                         Sub(grid)
                             ' Row indexes 0 and 1 are the two ticked properties; the unsorted
                             ' asserts below show 100001 with the first norm and 100002 with the
                             ' second.
                             EditCell(grid, 0, "colNorm", "DIN 277")
                             EditCell(grid, 1, "colNorm", "ÖNORM B 1800")
                             ' Only the area version of 100002 moves to Planung; 100001 keeps
                             ' Bestand.
                             EditCell(grid, 1, "colFlaeche", "Planung")
                         End Sub))

        ' Without sorting, the windows come in the order they were opened, which here follows the
        ' grid rows.
        Assert.Equal({"100001", "100002"}, Shown("liegid"))
        ' Each window receives the chosen norm as its id, not as its text.
        Assert.Equal({"1", "2"}, ReportWindows().Select(Function(r) r.SQLParameters("@flnormid")).ToArray())
        ' The area version comes from area 3, and for 100002 the edited Planung text replaces it.
        Assert.Equal({"Bestand 100001/3", "Planung"}, Shown("flaechenversionstext"))
        ' Areas 1, 2 and 4 come along as the Grob, Detail and Kosten versions, each at its current
        ' Bestand.
        Assert.Equal({"Bestand 100001/1", "Bestand 100002/1"}, Shown("grobversion"))
        Assert.Equal({"Bestand 100001/2", "Bestand 100002/2"}, Shown("detailversion"))
        Assert.Equal({"Bestand 100001/4", "Bestand 100002/4"}, Shown("kostenversion"))
        Assert.Equal({"DIN 277", "ÖNORM B 1800"}, Shown("norm"))
        ' Each window carries exactly one report parameter text, naming its own norm.
        Assert.Equal({"Normname = DIN 277", "Normname = ÖNORM B 1800"}, ReportWindows().Select(Function(r) String.Join(";", ReportParameterTexts(r))).ToArray())
    End Sub

    <Fact>
    Public Sub FlaechenStopsAtTheFirstTickedRowWithoutNorm()
        Login(100, "Flaechenmanagement")
        Props(1, 2, 3, 4)
        Sql("insert into t_flnorm (flnorm_id, flnorm_text) values (1, 'DIN 277')")
        ' All three properties are ticked, so only the hook decides which rows get a norm.
        Dim messages As List(Of String) = Run("Flächenmanagement", "Flächenübersicht", "ColRKVID", Lieg,
                                              Sub(grid)
                                                  ' Two clicks on the header sort the rows by Liegenschaft, descending.
                                                  ClickHeader(grid, "ColLiegenschaft")
                                                  ClickHeader(grid, "ColLiegenschaft")
                                                  ' After the second click, row 0 is 100003, row 1 is
                                                  ' 100002 and row 2 is 100001.
                                                  Assert.Equal({"Gamma", "Beta", "Alpha"}, Column(grid, "ColLiegenschaft"))
                                                  ' The norm is written as its id straight into the
                                                  ' cell, and only on rows 0 and 2, so the middle row
                                                  ' 100002 has none.
                                                  grid.Rows(0).Cells("colNorm").Value = "1"
                                                  grid.Rows(2).Cells("colNorm").Value = "1"
                                              End Sub)

        ' A single message is shown and returned.
        Assert.Equal({"Bitte wählen sie bei den ausgewählten Liegenschaften eine Norm aus!"}, messages)
        ' Rows are handled in the grid's shown order. 100003 opens its window, 100002 has no norm
        ' and ends the run, so 100001 gets no report even though it has a norm.
        Assert.Equal({"100003"}, Shown("liegid"))
    End Sub

    <Fact>
    Public Sub KostenOpensOneReportPerRowWithItsVersionsAndUserGroup()
        Login(100, "Kostenstellen")
        ' There is no area 3 here; the Kosten report needs only areas 1, 2 and 4.
        Props(1, 2, 4)
        Assert.Empty(Run("Kostenmanagement", "Kostenübersicht", "ColRKVID", {"100002", "100003"}))

        Assert.Equal({"100002", "100003"}, Shown("liegid"))
        ' The Kosten version text comes from area 4, and the Grob and Detail versions from areas 1
        ' and 2.
        Assert.Equal({"Bestand 100002/4", "Bestand 100003/4"}, Shown("kostenversionstext"))
        Assert.Equal({"Bestand 100002/1", "Bestand 100003/1"}, Shown("grobversion"))
        Assert.Equal({"Bestand 100002/2", "Bestand 100003/2"}, Shown("detailversion"))
        ' gvers and organisation hold the same values in both windows, whichever property is
        ' shown.
        Assert.Equal({"9999", "9999"}, Shown("gvers"))
        Assert.Equal({"FM", "FM"}, Shown("organisation"))
    End Sub

    <Fact>
    Public Sub ParkplatzOpensOneReportPerRowWithItsVersion()
        Login(100, "Parkplatzmanagement")
        ' Only area 6 is inserted, and that single area gives the Parkplatz version.
        Props(6)
        Assert.Empty(Run("Parkplatzmanagement", "Parkplatzübersicht", "colLiegID", {"100001", "100003"}))

        Assert.Equal({"100001", "100003"}, Shown("liegid"))
        Assert.Equal({"Bestand 100001/6", "Bestand 100003/6"}, Shown("versionstext"))
    End Sub

    <Fact>
    Public Sub ReinigungOpensOneReportPerRowWithItsVersionAndFirm()
        Login(100, "Reinigungsmanagement")
        Props(5)
        ' The firms are inserted in the opposite order to the ticks; each one is tied to its
        ' property by liegid.
        Sql("insert into t_firmenverwaltung (gewerk, liegid, firma) values ('Reinigung', '100002', 'Blitzblank'), ('Reinigung', '100001', 'Sauber GmbH')")
        Assert.Empty(Run("Reinigungsmanagement", "Reinigungsübersicht", "colLiegID", {"100001", "100002"}))

        Assert.Equal({"100001", "100002"}, Shown("liegid"))
        Assert.Equal({"Bestand 100001/5", "Bestand 100002/5"}, Shown("versionstext"))
        ' Each window shows the firm of its own property, not the firm in insert order.
        Assert.Equal({"Sauber GmbH", "Blitzblank"}, Shown("reinigungsfirma"))
    End Sub

    <Fact>
    Public Sub SchluesselOpensOneReportPerTickedLockingSystem()
        Login(100, "Schluessel")
        ' No versions are inserted; the properties are needed only for the Wirtschaftskörper
        ' names.
        Props()
        Sql("insert into t_schlm_anlage (nr, name, lieg_id, hersteller) values ('SA1', 'Hauptanlage', '100001', 'EVVA'), ('SA2', 'Nebenanlage', '100002', 'BKS'), ('SA3', 'Garage', '100003', 'Abus')")
        ' Rows are picked by locking system number, not by property.
        Assert.Empty(Run("Schlüsselmanagement", "Schlüsselanlage", "colSMNr", {"SA1", "SA3"}))

        Assert.Equal({"Hauptanlage", "Garage"}, Shown("name"))
        ' The name comes from the property of each system: SA1 sits on 100001 (Alpha) and SA3 on
        ' 100003 (Gamma).
        Assert.Equal({"Alpha", "Gamma"}, Shown("wirtschaftskoerper"))
    End Sub
End Class
