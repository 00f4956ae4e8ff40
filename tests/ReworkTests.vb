Imports TORTERIO.BLL.DRARALIO

''' <summary>The rework of report data (UpdateReportDatasetAlleModule), through report runs in the panel.</summary>
<Collection("UI")>
Public Class ReworkTests
    ''' <summary>
    ''' After Reset, eight persons are inserted: P1 to P7 and P9. P8 and PX are never inserted, so
    ''' those codes have no name.
    ''' </summary>
    Public Sub New()
        Reset()
        Sql("insert into t_fms_person (pnr, ident) values ('P1', 'Anna'), ('P2', 'Bernd'), ('P3', 'Carla'), ('P4', 'Dieter'), ('P5', 'Eva'), ('P6', 'Franz'), ('P7', 'Gustav'), ('P9', 'Ida')")
    End Sub

    ''' <summary>The plug-in with that report open and every row of the grid ticked.</summary>
    Private Function Panel(ByVal moduleName As String, ByVal report As String) As GarlaRen.BerichtMain
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()
        Dim grid As DataGridView = OpenReport(main, moduleName, report)
        ' Ticks every row the grid shows, so the report covers all the data the module lists.
        For i As Integer = 0 To grid.Rows.Count - 1
            ClickCell(grid, i, "colCHK")
        Next
        Return main
    End Function

    ''' <summary>Clicks the report node of the open module, presses "Bericht ausführen" and returns the new report window.</summary>
    Private Function Run(ByVal main As GarlaRen.BerichtMain, ByVal moduleName As String, ByVal report As String) As FReports
        ' The report node is clicked again, on the panel whose rows were ticked earlier.
        OpenReport(main, moduleName, report)
        Click(main, "cmdStartReport")
        ' Last picks the newest window, so several runs on one panel each return their own report.
        Return ReportWindows().Last()
    End Function

    ''' <summary>The rows as "a|b|..." of those columns; lists ("x;y" or lines) sorted, as their order is not kept.</summary>
    Private Shared Function Lines(ByVal data As DataTable, ParamArray columns() As String) As String()
        ' Each value is split on ";" and CrLf, empty parts are dropped, and the parts are sorted
        ' and rejoined with ";". A gap such as in "P6;;P6" vanishes, but duplicates stay, so the
        ' report itself must remove them for an assert to pass.
        Return data.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", columns.Select(Function(c) String.Join(";", Convert.ToString(r(c)).Split({";", vbCrLf}, StringSplitOptions.RemoveEmptyEntries).OrderBy(Function(s) s))))).ToArray()
    End Function

    ''' <summary>Property 200001 with objects 001 to 003 and their fire-safety persons.</summary>
    Private Sub FireSafetyProperty()
        Sql("insert into t_liegenschaft (liegid, wirtschaftskoerper, objekttyp) values ('200001', 'Wache', 'Amt')",
            "insert into t_objekt (liegid, objid, bez, brand_beauf, brand_vertret) values ('200001', '001', 'Halle', 'P1;P2', 'P3'), ('200001', '002', 'Turm', 'P2;P4;P1;', 'P3;P4'), ('200001', '003', 'Lager', null, null)")
    End Sub

    <Fact>
    Public Sub BrandschutzListsAreDeduplicatedAndNamed()
        Login(100, "Brandschutz")
        FireSafetyProperty()
        ' Row 000 has its own P9, a doubled P5 and an empty part between two P6; row 001 has P7
        ' and P1.
        Sql("insert into t_brandschutz (liegid, objekt_id, bs_beauf, bs_beauf_stv, bs_bsb_gesondert, bs_bswart) values ('200001', '000', 'P9', 'P9', 'P5;P5;P6', 'P6;;P6'), ('200001', '001', 'P7;P1', 'P3', 'P5', 'P6')",
            "insert into t_brandschutzbuch_rundgang (liegid, objekt_id, jahr, rundgangwann, abgeschlossen) values ('200001', '001', 2024, '2024-05-02', 1)",
            "insert into t_brandschutzbuch_rundgangmangel (refidrundgang, art, klassifizierung, perserinnerung) values (1, 'Bau', 'A', 'P1;P5')")
        Dim main As GarlaRen.BerichtMain = Panel("Brandschutzmanagement", "Brandschutz Plan Beauftragter")

        ' "000": the persons of all objects of the property, each once; an object row: its own columns as names.
        Dim plan As FReports = Run(main, "Brandschutzmanagement", "Brandschutz Plan Beauftragter")
        ' Row 000 takes Beauftragter P1, P2 and P4 and deputies P3 and P4 from objects 001 and
        ' 002, each once, ignoring its own P9. P5;P5;P6 becomes two names and P6;;P6 becomes one.
        ' Row 001 names its own P7 and P1.
        Assert.Equal({"000|Anna;Bernd;Dieter|Carla;Dieter|Eva;Franz|Franz", "001|Anna;Gustav|Carla|Eva|Franz"},
                     Lines(ReportData(plan), "objekt_id", "bs_beauf", "bs_beauf_stv", "bs_bsb_gesondert", "bs_bswart"))

        ' Gesamtübersicht: an object row reads only its own object; the _obj columns repeat the names.
        Dim total As FReports = Run(main, "Brandschutzmanagement", "Gesamtübersicht")
        ' The persons table is read by its name from the report's data set.
        Dim persons As DataTable = ReportData(total, "DRARALIO_QRR_Brandschutz")
        ' ident gives one row per person of the row's own Beauftragter: P9 for 000, and P1 and P7
        ' for 001. The 001 rows still show object 001's P1 and P2 as Beauftragter.
        Dim expected As String() = {"000|Ida|Anna;Bernd;Dieter|Carla;Dieter|Eva;Franz|Franz", "001|Anna|Anna;Bernd|Carla|Eva|Franz", "001|Gustav|Anna;Bernd|Carla|Eva|Franz"}
        Assert.Equal(expected, Lines(persons, "objekt_id", "ident", "bs_beauf", "bs_beauf_stv", "bs_bsb_gesondert", "bs_bswart"))
        ' Because the expectations are identical, the _obj columns must hold the same names.
        Assert.Equal(expected, Lines(persons, "objekt_id", "ident", "bs_beauf_obj", "bs_beauf_stv_obj", "bs_ident_ges", "bs_ident_bswart"))
        ' The defect's reminder codes are turned into names as well.
        Assert.Equal({"Anna;Eva"}, Lines(ReportData(total, "FM_Brandschutz_T_BrandschutzUebersicht_zweiterTeil"), "perserinnerung"))
    End Sub

    <Fact>
    Public Sub SchulungListsEachPersonPerRoleWithItsTrainings()
        Login(100, "Brandschutz")
        FireSafetyProperty()
        ' Object 002 gets BSB ges. P3 and Brandschutzwart P5 plus PX.
        Sql("insert into t_brandschutz (liegid, objekt_id, bs_bsb_gesondert, bs_bswart) values ('200001', '002', 'P3', 'P5;PX')",
            "insert into t_brandschutz_schulung (pnr, schulungsname, schulungsdt, objecttype) values ('P2', 'Grundkurs', '2023-01-10', 'Amt'), ('P2', 'Auffrischung', '2024-02-01', 'Amt'), ('P3', 'Grundkurs', '2023-01-10', 'Amt')")
        Dim report As FReports = Run(Panel("Brandschutzmanagement", "Brandschutz Schulung"), "Brandschutzmanagement", "Brandschutz Schulung")

        ' Object 002: Bsb P2, P4, P1; Bsbstv. P3, P4; BSB ges. P3; Bsw P5 (PX is nobody).
        Dim data As DataTable = ReportData(report)
        ' One row per person, role and training: P2 appears twice as Bsb, once for each training.
        ' Persons without training get a single row with an empty training name and "Nein".
        Assert.Equal({"BSB ges.|P3|Carla|Grundkurs|Ja", "Bsbstv.|P3|Carla|Grundkurs|Ja", "Bsbstv.|P4|Dieter||Nein", "Bsb|P1|Anna||Nein",
                      "Bsb|P2|Bernd|Auffrischung|Ja", "Bsb|P2|Bernd|Grundkurs|Ja", "Bsb|P4|Dieter||Nein", "Bsw|P5|Eva||Nein"},
                     Lines(data, "Organisation", "PNR", "Ident", "Schulungsname", "geschult").OrderBy(Function(s) s, StringComparer.Ordinal).ToArray())
        ' Every row carries the same property and object, so Distinct leaves one.
        Assert.Equal({"200001|Wache|002|Turm"}, Lines(data, "LiegID", "Wirtschaftskoerper", "Objekt_ID", "Objektbez").Distinct().ToArray())
    End Sub

    <Fact>
    Public Sub RundgangSummeHasRunningTotalsSumsPerMonthAndMonthNames()
        Login(100, "Brandschutz")
        FireSafetyProperty()
        ' The current year; the tour of the year before and its defect Z must not count.
        Dim y As Integer = Now.Year
        Sql("insert into t_brandschutz (liegid, objekt_id) values ('200001', '000')",
            String.Format("insert into t_brandschutzbuch_rundgang (liegid, objekt_id, jahr, rundgangwann, abgeschlossen) values ('200001', '001', {0}, '{0}-01-10', 1), ('200001', '001', {0}, '{0}-01-20', 0), ('200001', '002', {0}, '{0}-03-05', 0), ('200001', '001', {0}, '{0}-12-01', 1), ('200001', '001', {1}, '{1}-01-15', 1)", y, y - 1),
            "insert into t_brandschutzbuch_rundgangmangel (refidrundgang, art, klassifizierung) values (1, 'Bau', 'A'), (1, 'Technik', 'A'), (2, 'Bau', 'B'), (4, 'Bau', 'C'), (5, 'Alt', 'Z')")
        Dim report As FReports = Run(Panel("Brandschutzmanagement", "Brandschutzbuch - Rundgang Mangel (Summe)"), "Brandschutzmanagement", "Brandschutzbuch - Rundgang Mangel (Summe)")

        ' January has two tours, one of them open, so the running open count is 1, and it collects
        ' the defects of tours 1 and 2. March adds an open tour, bringing the count to 2.
        ' December's tour is closed, so the count stays at 2.
        Assert.Equal({"Jänner|1|A: 2;B: 1|Bau: 2;Technik: 1", "März|2||", "Dezember|2|C: 1|Bau: 1"},
                     Lines(ReportData(report), "monatsanzeige", "gesamtrundgaenge", "summeklassifizierung", "summeart"))
    End Sub

    <Fact>
    Public Sub ObjektmanagementExpandsGeneralEntriesAndNamesPersons()
        Login(100, "Objektmanagement")
        Sql("insert into t_liegenschaft (liegid, wirtschaftskoerper, objekttyp) values ('300001', 'Rathaus', 'Amt')",
            "insert into t_objekt (liegid, objid, bez, brand_beauf, management_int) values ('300001', '001', 'Nord', 'P3', 'P1;P2'), ('300001', '002', 'Süd', null, 'P4'), ('300001', '003', 'Ost', null, null)",
            "insert into t_brandschutz (liegid, objekt_id, bs_beauf, bs_beauf_stv) values ('300001', '000', 'P1', 'P2')")
        Dim main As GarlaRen.BerichtMain = Panel("Objektmanagement", "Verantwortliche Personen")

        ' Object 003 has no row of its own: it gets each entry of the property once; 001 and 002 keep their rows.
        Dim persons As String() = Lines(ReportData(Run(main, "Objektmanagement", "Verantwortliche Personen")), "rkvid", "beschreibung", "person")
        ' 003 has no persons of its own, so it receives each general entry once.
        Assert.Equal({"300001-003|Brandschutzbeauftragter|Anna", "300001-003|Stellvertreter|Bernd"}, persons.Where(Function(s) s.StartsWith("300001-003")).OrderBy(Function(s) s).ToArray())
        Assert.Contains("300001-001|Brandschutzbeauftragter|Carla", persons)
        ' Here the internal management names are joined with a comma and a space, which Lines does
        ' not split.
        Assert.Contains("300001-001|Management intern|Anna, Bernd", persons)
        Assert.Contains("300001-002|Management intern|Dieter", persons)

        ' Objekt Kurzinformation: the person columns as names, empty ones left empty.
        Dim info As DataTable = ReportData(Run(main, "Objektmanagement", "Objekt Kurzinformation"))
        ' In Kurzinformation the codes become names while the semicolon separator is kept. Empty
        ' person columns stay empty, and portier remains DBNull.
        Assert.Equal({"001|Anna;Bernd|Carla|True", "002|Dieter||True", "003|||True"},
                     info.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r("objid"), r("management_int"), r("brand_beauf"), IsDBNull(r("portier")))).ToArray())

        ' Data whose general row follows an object row: it is still expanded, and the data keeps its keys.
        Dim data As New DataTable
        data.Columns.AddRange({New DataColumn("rkvid"), New DataColumn("kategorie"), New DataColumn("beschreibung"), New DataColumn("person")})
        ' The object row comes first and the general row 000 second.
        data.Rows.Add("300001-001", "Brandschutz", "Brandschutzbeauftragter", "Carla")
        data.Rows.Add("300001-000", "Brandschutz", "Brandschutzbeauftragter", "Anna")
        ' Data and UpdatedData point to the same table.
        Dim e As New UpdateReportDataSetEventArgs With {.ReportName = "Verantwortliche Personen", .Data = data, .UpdatedData = data}
        ' Every object of property 300001 receives the general entry, 001 in addition to its own.
        ' The 000 row itself is gone from the result.
        Assert.Equal({"300001-001|Anna", "300001-001|Carla", "300001-002|Anna", "300001-003|Anna"}, Lines(GarlaRen.UpdateReportDatasetAlleModule.UpdateReportObjektmanagement(Ds, e), "rkvid", "person"))
        ' The input table still holds both rows in their original order, so the result is built
        ' apart from it.
        Assert.Equal({"300001-001|Carla", "300001-000|Anna"}, Lines(data, "rkvid", "person"))
    End Sub

    <Fact>
    Public Sub PersonenListsTheModulesOfTheTickedPersonsOrNone()
        Login(100, "Personaldatenverwaltung")
        Sql("insert into t_stub_zuweisung_pers (pnr, modulname, rkv_id) values ('P1', 'Brandschutz', '200001'), ('P1', 'Objektmanagement', '300001-001'), ('P3', 'Schlüssel', '100001')")
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()
        ' Only P1 and P2 are ticked, unlike Panel, which ticks every row.
        Tick(OpenReport(main, "Personendatenverwaltung", "Personen sind wo zugewiesen"), "colPNR", "P1", "P2")
        Dim report As FReports = Run(main, "Personendatenverwaltung", "Personen sind wo zugewiesen")

        ' P1 yields one row per module and P2 the placeholder row; P3 is not ticked, so it does
        ' not appear.
        Assert.Equal({"P1|Anna|Brandschutz", "P1|Anna|Objektmanagement", "P2|Bernd|Keinem Modul zugewiesen"}, Lines(ReportData(report), "pnr", "ident", "Modulname"))
    End Sub
End Class
