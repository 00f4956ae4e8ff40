Imports TORTERIO.BLL.DRARALIO

''' <summary>Job 8, part 1: "Bericht ausführen" per module, from the rows ticked in the output panel.</summary>
<Collection("UI")>
Public Class ReportRunTests
    ''' <summary>
    ''' Set by Open, and read by Run and by the tests that change the panel's date or year controls
    ''' before a run.
    ''' </summary>
    Private m_Main As GarlaRen.BerichtMain
    Private m_Grid As DataGridView

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so every test starts from the state Reset leaves.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>Logs in with the module's right, opens the plug-in and clicks the report node.</summary>
    Private Sub Open(ByVal right As String, ByVal moduleName As String, ByVal reportName As String)
        Login(100, right)
        m_Main = OpenPlugIn()
        m_Grid = OpenReport(m_Main, moduleName, reportName)
    End Sub

    ''' <summary>Ticks the rows whose field holds these keys, presses "Bericht ausführen" and returns the one report window.</summary>
    Private Function Run(ByVal field As String, ParamArray keys() As String) As FReports
        For Each key As String In keys
            ' Finds the first grid row whose bound field, as text, equals the key and clicks its
            ' tick box. First throws when no row matches, so a wrong key fails the test at once.
            ClickCell(m_Grid, m_Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, DataRowView)(field).ToString = key).Index, "colCHK")
        Next
        Click(m_Main, "cmdStartReport")
        ' Single throws unless exactly one report window is open, so each run must open one window
        ' and no more.
        Return ReportWindows().Single()
    End Function

    ''' <summary>The report's rows (first data set), each as its columns' values joined by "|".</summary>
    Private Shared Function Values(ByVal report As FReports, ParamArray columns() As String) As String()
        ' DBNull.ToString gives an empty string, so a null value shows as nothing between two
        ' bars.
        Return ReportData(report).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", columns.Select(Function(c) r(c).ToString))).ToArray()
    End Function

    Private Shared Function Params(ByVal report As FReports) As String
        ' Writes each SQL parameter as "key=value" and joins them with "; ", in the order the
        ' collection yields them.
        Return String.Join("; ", report.SQLParameters.Select(Function(p) p.Key & "=" & p.Value))
    End Function

    Private Shared Sub Lieg(ParamArray ids() As String)
        For Each id As String In ids
            ' Every property gets the Wirtschaftskörper "WK " followed by its id, which the Alarm
            ' test reads back.
            Sql($"insert into t_liegenschaft (liegid, wirtschaftskoerper, objekttyp, strasse, hausnr, plz, ort) values ('{id}', 'WK {id}', 'Amt', 'Ring', '1', '1010', 'Wien')")
        Next
    End Sub

    ''' <summary>Persons as "pnr name".</summary>
    Private Shared Sub Persons(ParamArray persons() As String)
        For Each p As String In persons
            ' Splits on spaces: the first part becomes pnr and the second the ident. Any text
            ' after a second space is dropped.
            Sql($"insert into t_fms_person (pnr, ident) values ('{p.Split(" "c)(0)}', '{p.Split(" "c)(1)}')")
        Next
    End Sub

    ''' <summary>A report of a module that passes the ticked rows' ids as one quoted list.</summary>
    Private Function IdListReport(ByVal right As String, ByVal moduleName As String, ByVal reportName As String, ByVal rows As String, ByVal field As String) As FReports
        ' The statements run before the panel opens, so the grid loads these rows.
        Sql(rows)
        Open(right, moduleName, reportName)
        ' Ticks the rows whose key is "1" and "3". With the data fresh from Reset, these are the
        ' first and third inserted rows, and the tests expect the second to be left out.
        Dim report As FReports = Run(field, "1", "3")
        ' The window title must equal the report name.
        Assert.Equal(reportName, report.Text)
        Return report
    End Function

    <Fact>
    Public Sub AfbRunsWithoutASelection()
        Lieg("100001", "200002")
        Sql("insert into t_objekt (liegid, objid, bez) values ('100001', '001', 'Amtshaus')")
        Open("AFBManagement", "AFBManagement", "Übersicht")
        ' No key is passed, so nothing is ticked, yet this report still opens one window.
        Dim report As FReports = Run("liegid")
        Assert.Equal("Übersicht", report.Text)
        ' objekte counts the objects of each property: one for 100001 and zero for 200002, which
        ' still appears.
        Assert.Equal({"100001|1", "200002|0"}, Values(report, "liegid", "objekte"))
    End Sub

    <Fact>
    Public Sub AlarmRunsForTheTickedFiles()
        Lieg("100001")
        Dim report As FReports = IdListReport("Alarmierungsmanagement", "Alarmierungsmanagement", "Alarmierungstexte",
            "insert into t_alarman_text (filename, bezeichnung) values ('100001-001-a', 'Feuer'), ('100001-002-b', 'Wasser'), ('100001-003-c', 'Gas')", "autoid")
        ' Each file row carries the Wirtschaftskörper of its property, here the "WK 100001" that
        ' Lieg inserted.
        Assert.Equal({"100001-001-a|Feuer|WK 100001", "100001-003-c|Gas|WK 100001"}, Values(report, "filename", "bezeichnung", "wirtschaftskoerper"))
        ' The parameter lists the ticked files by file name, quoted and comma-separated, not by
        ' their ids.
        Assert.Equal("@files='100001-001-a','100001-003-c'", Params(report))
    End Sub

    <Fact>
    Public Sub LiftRunsForTheTickedLifts()
        ' No property rows are inserted for the lifts, yet L3 still shows in the result.
        Dim report As FReports = IdListReport("Aufzugsmanagement", "Aufzugsmanagement", "Aufzugsliste",
            "insert into t_aufzug (lift_id, lieg_id, objekt_id, art) values ('L1', '100001', '001', 'Personen'), ('L2', '100001', '001', 'Lasten'), ('L3', '200002', '001', 'Personen')", "auto_id")
        Assert.Equal({"L1", "L3"}, Values(report, "lift_id"))
        ' Besides the quoted ids, the report gets a fixed source table parameter.
        Assert.Equal("@autoids='1','3'; SourceFilterTable=T_ITEMS_POINT", Params(report))
    End Sub

    <Fact>
    Public Sub BuecherRunsForTheTickedBooks()
        Dim report As FReports = IdListReport("Buechermanagement", "Büchermanagement", "Bücherliste",
            "insert into t_bu_inventar (invnr, titel, standort) values ('B1', 'Alpha', '100001'), ('B2', 'Beta', '100001'), ('B3', 'Gamma', '100001')", "id")
        Assert.Equal({"B1|Alpha", "B3|Gamma"}, Values(report, "invnr", "titel"))
        ' The ids are quoted even though they are numbers.
        Assert.Equal("@ids='1','3'", Params(report))
    End Sub

    <Fact>
    Public Sub FirmenRunsForTheTickedCompanies()
        Dim report As FReports = IdListReport("Firmenverwaltung", "Firmenverwaltung", "Firmenliste",
            "insert into t_firmenverwaltung (gewerk, liegid, firma) values ('Bau', '100001', 'Adler'), ('Bau', '100001', 'Biber'), ('Elektro', '100001', 'Condor')", "autoid")
        Assert.Equal({"Adler", "Condor"}, Values(report, "firma"))
        ' The parameter name differs per module, but the quoted list format is the same.
        Assert.Equal("@firmenids='1','3'", Params(report))
    End Sub

    <Fact>
    Public Sub KunstRunsForTheTickedWorks()
        Dim report As FReports = IdListReport("Kunstgutermanagement", "Kunstmanagement", "Kunstinventar",
            "insert into t_ku_inventar (inventarnr, bezeichnung, rkv_id) values ('K1', 'Akt', '100001'), ('K2', 'Baum', '100001'), ('K3', 'Chor', '100001')", "id")
        Assert.Equal({"K1|Akt", "K3|Chor"}, Values(report, "inventarnr", "bezeichnung"))
    End Sub

    <Fact>
    Public Sub ProzessdokumenteRunsForTheTickedContracts()
        Dim report As FReports = IdListReport("ProzessDokumente", "Prozessdokumente", "Vertragsliste",
            "insert into t_pm_doc (typ, bezeichnung) values ('Vertrag', 'Reinigung'), ('Vertrag', 'Wartung'), ('Angebot', 'Dach'); insert into t_pm_vertrag (vertragsid, rkvid) values (1, '100001'), (2, '100001'), (3, '100001')", "vertragsid")
        ' Ticked contracts 1 and 3 show, even though the third document is of type Angebot. The
        ' expected order puts 3 before 1, which is not the tick order.
        Assert.Equal({"3|Dach", "1|Reinigung"}, Values(report, "vertragsid", "bezeichnung"))
    End Sub

    <Fact>
    Public Sub DokumenteWerHatHochgeladenRunsForTheTickedDocuments()
        ' The documents get ids 1 to 3 in insert order, so the ticked docids 1 and 3 pick files a
        ' and c.
        Dim report As FReports = IdListReport("Dokumentenmanagement", "Dokumentenmanagement", "Wer hat die Dokumente hochgeladen",
            "insert into ixdoc (path, name, ext, cruid, crdat) values ('p', 'a', 'pdf', 1, '2024-01-01'), ('p', 'b', 'pdf', 1, '2024-02-01'), ('p', 'c', 'pdf', 1, '2024-03-01'); " &
            "insert into t_doc_ext (docid, bezeichnung, rkv_id) values (1, 'Plan', '100001'), (2, 'Vertrag', '100001'), (3, 'Foto', '100001')", "docid")
        ' datei joins name and extension with a dot. No ixuser row is inserted in this test, yet
        ' uploader 1 still resolves to a name.
        Assert.Equal({"a.pdf|Muster Max", "c.pdf|Muster Max"}, Values(report, "datei", "hochgeladen_von"))
    End Sub

    <Fact>
    Public Sub DokumenteWelcheHatDiePersonHochgeladenRunsForTheTickedPersons()
        ' Users 2 and 3 are inserted; ticking ids 1 and 3 picks user 1 and user 3.
        Dim report As FReports = IdListReport("Dokumentenmanagement", "Dokumentenmanagement", "Welche Dokumente hat die Person hochgeladen",
            "insert into ixuser (id, name, pnr, ""user"") values (2, 'Berger Bea', '1002', 'bberger'), (3, 'Czerny Cem', '1003', 'cczerny'); " &
            "insert into ixdoc (path, name, ext, cruid, crdat) values ('p', 'a', 'pdf', 1, '2024-01-01'), ('p', 'b', 'pdf', 2, '2024-02-01'), ('p', 'c', 'pdf', 3, '2024-03-01')", "id")
        ' Each ticked user brings their own upload: file c for user 3 and file a for user 1. User
        ' 2's file b is left out.
        Assert.Equal({"c.pdf|Czerny Cem", "a.pdf|Muster Max"}, Values(report, "datei", "hochgeladen_von"))
        ' The list has 3 before 1, although 1 was ticked first.
        Assert.Equal("@id='3','1'", Params(report))
    End Sub

    <Fact>
    Public Sub DokumenteZeitraumRunsForTheChosenPeriodWithoutASelection()
        ' Four uploads lie around the period: the evening before the start day, the morning of the
        ' start day, the evening of the end day and the morning after it.
        Sql("insert into ixdoc (path, name, ext, cruid, crdat) values ('p', 'a', 'pdf', 1, '2023-12-31 18:00'), ('p', 'b', 'pdf', 1, '2024-01-01 08:00'), ('p', 'c', 'pdf', 1, '2024-06-30 18:00'), ('p', 'd', 'pdf', 1, '2024-07-01 09:00')",
            "insert into t_doc_ext (docid, bezeichnung) values (1, 'A'), (2, 'B'), (3, 'C'), (4, 'D')")
        Open("Dokumentenmanagement", "Dokumentenmanagement", "Zeitraum des Dokumentenuploads")
        Find(Of DateTimePicker)(m_Main, "dtpVon").Value = New Date(2024, 1, 1, 12, 0, 0)
        ' Both pickers are set to noon of their days.
        Find(Of DateTimePicker)(m_Main, "dtpBis").Value = New Date(2024, 6, 30, 12, 0, 0)
        Dim report As FReports = Run("docid")
        Assert.Equal("Zeitraum des Dokumentenuploads", report.Text)
        ' b, uploaded at 08:00 before the start picker's noon, and c, uploaded at 18:00 after the
        ' end picker's noon, are both included, while a and d are not. The period is therefore
        ' compared by whole days.
        Assert.Equal({"b.pdf", "c.pdf"}, Values(report, "datei"))
    End Sub

    <Fact>
    Public Sub ImmoReportsRunsForTheTickedPropertiesWithTheirInventories()
        Lieg("100001", "200002")
        ' Inventories are keyed by the property id followed by "-000-000".
        Sql("insert into t_objekt (liegid, objid, bez) values ('100001', '001', 'Amtshaus')",
            "insert into t_liegenschaft_inventarisierung (liegid, jahr, bezeichnung) values ('100001-000-000', 2020, 'Dach'), ('200002-000-000', 2021, 'Keller')")
        Open("ImmoReports", "Immobilien Reports", "Immobilienübersicht")
        ' The grid holds both properties and objects; one property row and one of its objects are
        ' ticked.
        Dim report As FReports = Run("liegid", "100001", "100001-001")
        Assert.Equal("Immobilienübersicht", report.Text)
        ' The property row finds its inventory; the object row has none, so that column stays
        ' empty.
        Assert.Equal({"100001|Dach", "100001-001|"}, Values(report, "rkv_id", "inventarisierung"))
        ' The ticked ids go in as a quoted list. @inventarids holds the id of the one inventory
        ' that belongs to a ticked property.
        Assert.Equal("@rkvids='100001','100001-001'; @inventarids=1; @startyear=2000", Params(report))
    End Sub

    <Fact>
    Public Sub LiegenschaftenRunsForTheTickedProperties()
        Lieg("100001", "200002", "300003")
        Open("Liegenschaftsmanagement", "Liegenschaftsmanagement", "Liegenschaftsliste")
        Dim report As FReports = Run("liegid", "100001", "300003")
        Assert.Equal("Liegenschaftsliste", report.Text)
        ' Every row repeats the whole ticked list, unquoted, in auswahl.
        Assert.Equal({"100001|100001,300003", "300003|100001,300003"}, Values(report, "liegid", "auswahl"))
        ' The same ids arrive twice: quoted in @ids and plain in @idOhne.
        Assert.Equal("@ids='100001','300003'; @idOhne=100001,300003", Params(report))
    End Sub

    <Fact>
    Public Sub MietflaechenRunsAsOfTheChosenDate()
        Lieg("100001")
        ' Usage 7 is Balkon. Areal 1 has two tenancies, one ending before the other begins, and
        ' areal 2 has none.
        Sql("insert into t_flnutz (flnutz_id, flnutz_text) values (7, 'Balkon'), (8, 'Lager')",
            "insert into t_miet_areal (rkv_id, name, flnutz_id) values ('100001-001-000', 'Büro', 7), ('100001-002-000', 'Keller', 8), ('100001-003-000', 'Halle', 8)",
            "insert into t_miet_mieter (name) values ('Alt GmbH'), ('Neu KG')",
            "insert into t_miet_mieter_zuw (areal_id, mieter_id, date_from, date_to) values (1, 1, '20200101000000', '20221231000000'), (1, 2, '20230101000000', '20991231000000')")
        Open("Mietflmgmt", "Mietflächenmanagement", "Mietflächen")
        ' The chosen date falls within areal 1's first tenancy.
        Find(Of DateTimePicker)(m_Main, "dtpVon").Value = New Date(2021, 6, 15)
        Dim report As FReports = Run("areal_id", "1", "2")
        Assert.Equal("Mietflächen", report.Text)
        ' Areal 1 shows the tenant of that first tenancy and areal 2 has no tenant. balkon is 1
        ' for the areal with usage 7 and 0 for the other.
        Assert.Equal({"Büro|Alt GmbH|1", "Keller||0"}, Values(report, "name", "mieter", "balkon"))
        ' @cutime writes the chosen date as yyyyMMddHHmmss digits, the same form in which the
        ' tenancy dates are stored.
        Assert.Equal("@cutime=20210615000000; @ArealIDs='1','2'; @belegid=7", Params(report))
        ' The parameter text shows the date through Date.ToString, so it follows the current
        ' culture.
        Assert.Equal({"Vertragszeitpunkt = " & New Date(2021, 6, 15).ToString}, ReportParameterTexts(report))
    End Sub

    <Fact>
    Public Sub BrandschutzPlanBeauftragterNamesThePersonsOfTheTickedRows()
        Lieg("100001", "200002")
        Persons("1001 Muster", "2001 Anna", "2002 Bert", "2003 Carl", "2004 Dora")
        ' Person 1001 gets an extension, a main number and an e-mail address, the contact data
        ' that the report parameters read below.
        Sql("update t_fms_person set klappe = '12', hauptnrbez = '+43 1 234', email = 'mm@amt.at' where pnr = '1001'",
            "insert into t_objekt (liegid, objid, bez, brand_beauf, brand_vertret) values ('100001', '001', 'Amtshaus', '2001', '2002'), ('100001', '002', 'Garage', '2001', null)",
            "insert into t_brandschutz (liegid, objekt_id, bs_beauf, bs_bsb_gesondert, bs_bswart) values ('100001', '000', '2004', '2003;2003', '2004'), ('100001', '001', '2002', null, null), ('100001', '002', '2003', null, null), ('200002', '000', '2001', null, null)")
        Open("Brandschutz", "Brandschutzmanagement", "Brandschutz Plan Beauftragter")
        ' Ticks the first two fire-safety rows: the general row 000 and object 001 of 100001.
        Dim report As FReports = Run("auto_id", "1", "2")
        Assert.Equal("Brandschutz Plan Beauftragter", report.Text)
        ' For row 000, the Beauftragter and deputy come from the objects' brand_beauf and
        ' brand_vertret (2001 on both objects, shown once), not from the row's own 2004. Its
        ' doubled 2003 shows once, and its Brandschutzwart 2004 stays. Row 001 names only its own
        ' 2002.
        Assert.Equal({"100001|000|Anna|Bert|Carl|Dora", "100001|001|Bert|||"}, Values(report, "liegid", "objekt_id", "bs_beauf", "bs_beauf_stv", "bs_bsb_gesondert", "bs_bswart"))
        ' @ids is a plain list, while @lieg quotes the property of each ticked row, repeated once
        ' per row.
        Assert.Equal("@ids=1,2; @lieg='100001','100001'", Params(report))
        ' Telnr joins the main number and the extension with a space. Both flags are True because
        ' both values are set.
        Assert.Equal({"Telnr = +43 1 234 12", "TelnrVisible = True", "Email = mm@amt.at", "EmailVisible = True"}, ReportParameterTexts(report))
    End Sub

    <Fact>
    Public Sub BrandschutzbuchRundgangMangelSummeCountsTheChosenYear()
        ' Uses the year before the current one, so the data does not depend on the day the test
        ' runs.
        Dim year As Integer = Now.Year - 1
        Lieg("100001")
        Sql("insert into t_brandschutz (liegid, objekt_id) values ('100001', '000')",
            $"insert into t_brandschutzbuch_rundgang (liegid, objekt_id, jahr, rundgangwann, abgeschlossen) values ('100001', '000', {year}, '{year}-03-02', 1), ('100001', '000', {year}, '{year}-03-20', 0), ('100001', '000', {year}, '{year}-05-04', 0), ('100001', '000', {year - 1}, '{year - 1}-03-02', 0)",
            "insert into t_brandschutzbuch_rundgangmangel (refidrundgang, art, klassifizierung) values (1, 'Technisch', 'A'), (2, 'Technisch', 'A'), (4, 'Baulich', 'B')")
        Open("Brandschutz", "Brandschutzmanagement", "Brandschutzbuch - Rundgang Mangel (Summe)")
        ' The year control limits the report to that year, so the earlier tour and its defect drop
        ' out.
        Find(Of NumericUpDown)(m_Main, "tbJahr").Value = year
        Dim report As FReports = Run("auto_id", "1")
        Assert.Equal("Brandschutzbuch - Rundgang Mangel (Summe)", report.Text)
        ' March has two tours, one of them closed. gesamtrundgaenge gives 1 for March and 2 for
        ' May, which matches a running count of open tours. The defect sums are written one per
        ' line with CrLf, and May has none.
        Assert.Equal({$"{year}|März|2|1|1|Technisch: 2{vbCrLf}|A: 2{vbCrLf}", $"{year}|Mai|1|0|2||"}, Values(report, "jahr", "monatsanzeige", "allerundgaenge", "abgrundgaenge", "gesamtrundgaenge", "summeart", "summeklassifizierung"))
        ' The year is the only parameter.
        Assert.Equal($"@jahr={year}", Params(report))

        ' Gesamtübersicht Brandschutzbuch for a year without tours opens with an empty tour time.
        report.Close()
        ' The same panel stays open; only the report node changes.
        OpenReport(m_Main, "Brandschutzmanagement", "Gesamtübersicht Brandschutzbuch")
        ' Two years back has no tours at all.
        Find(Of NumericUpDown)(m_Main, "tbJahr").Value = year - 2
        ' Nothing is ticked after switching reports, and the run still opens a window.
        Click(m_Main, "cmdStartReport")
        ' Single works again because the earlier window was closed.
        Dim texts As List(Of String) = ReportParameterTexts(ReportWindows().Single())
        ' The tour time parameter is present but empty.
        Assert.Contains("RundgangZeitInStunden = ", texts)
        Assert.Contains($"Jahr = {year - 2}", texts)
    End Sub

    <Fact>
    Public Sub ObjektVerantwortlichePersonenAddsThePropertysPersonsToTheTickedObjects()
        Lieg("100001", "200002")
        Persons("2001 Anna", "2002 Bert", "2003 Carl")
        ' Objects 001 and 002 belong to 100001 and 003 to 200002. Only 001 has its own
        ' Beauftragter, 2001, and each property has a general row 000.
        Sql("insert into t_objekt (liegid, objid, bez, brand_beauf) values ('100001', '001', 'Amtshaus', '2001'), ('100001', '002', 'Garage', null), ('200002', '003', 'Halle', '2002')",
            "insert into t_brandschutz (liegid, objekt_id, bs_beauf) values ('100001', '000', '2003'), ('200002', '000', '2002')")
        ' A second general row with the same entry counts once.
        Sql("insert into t_brandschutz (liegid, objekt_id, bs_beauf) values ('100001', '000', '2003')")
        Open("Objektmanagement", "Objektmanagement", "Verantwortliche Personen")
        ' Ticks objects 001 and 002 of 100001; 003, on the other property, stays unticked.
        Dim report As FReports = Run("objid", "001", "002")
        Assert.Equal("Verantwortliche Personen", report.Text)
        ' 002 gets only the general 2003 of its property, while 001 gets the general 2003 plus its
        ' own 2001. The doubled general row adds no second 2003.
        Assert.Equal({"100001-002|Brandschutzbeauftragter|Carl", "100001-001|Brandschutzbeauftragter|Carl", "100001-001|Brandschutzbeauftragter|Anna"}, Values(report, "rkvid", "beschreibung", "person"))
        ' Each ticked object sends its property id and its object id, as separate quoted lists in
        ' the same order.
        Assert.Equal("@lids='100001','100001'; @oids='001','002'", Params(report))
    End Sub

    <Fact>
    Public Sub PersonenSindWoZugewiesenListsTheTickedPersons()
        Persons("3001 Anna", "3002 Bert", "3003 Carl")
        ' 3001 and 3003 have one assignment each; 3002 has none.
        Sql("insert into t_stub_zuweisung_pers (pnr, modulname, rkv_id) values ('3001', 'Brandschutz', '100001'), ('3003', 'Objektmanagement', '100001')")
        Open("Personaldatenverwaltung", "Personendatenverwaltung", "Personen sind wo zugewiesen")
        Dim report As FReports = Run("pnr", "3001", "3002")
        Assert.Equal("Personen sind wo zugewiesen", report.Text)
        ' 3002 still gets a row despite having no assignment, with a placeholder module text. 3003
        ' is not ticked and does not appear.
        Assert.Equal({"3001|Anna|Brandschutz", "3002|Bert|Keinem Modul zugewiesen"}, Values(report, "pnr", "ident", "Modulname"))
    End Sub

    <Fact>
    Public Sub NothingTickedShowsTheMessageAndNoReport()
        Sql("insert into t_bu_inventar (invnr, titel) values ('B1', 'Alpha')")
        ' One login with two rights, so both modules show in the same panel.
        Login(100, "Buechermanagement", "Dokumentenmanagement")
        m_Main = OpenPlugIn()
        ' Each report is opened with nothing ticked.
        For Each entry As String() In {New String() {"Büchermanagement", "Bücherliste"}, New String() {"Dokumentenmanagement", "Welche Dokumente hat die Person hochgeladen"}}
            OpenReport(m_Main, entry(0), entry(1))
            ' The only dialog is the selection message, which is answered with OK.
            Assert.Equal({"Bitte wählen Sie in der Tabelle einen oder mehrere Einträge aus"}, WithDialogs(Sub() Click(m_Main, "cmdStartReport"), Press(DialogResult.OK)))
        Next
        ' Neither click opened a report window.
        Assert.Empty(ReportWindows())
    End Sub
End Class
