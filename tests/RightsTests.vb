''' <summary>Job 3: the rows the panel lists under the user's rights (ucAusgabe.Berechtigung), rule by rule.</summary>
<Collection("UI")>
Public Class RightsTests
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>The user anew with these policies, each "ProvidedName[/key] level +|-" (+ = read allowed).</summary>
    Private Sub User(ParamArray policies() As String)
        Sql("truncate ixuser, ixxtab, t_rkvvsecpolicy")
        Login(0)
        For Each policy As String In policies
            Dim f() As String = policy.Split(" "c)
            Dim name() As String = f(0).Split("/"c)
            Grant(name(0), If(name.Length > 1, name(1), Nothing), CInt(f(1)), f(2) = "+")
        Next
    End Sub

    ''' <summary>A field of the rows the module's first report lists in a newly opened plug-in, sorted.</summary>
    Private Function Shown(ByVal moduleName As String, ByVal fieldName As String) As String()
        Dim main As GarlaRen.BerichtMain = OpenPlugIn()
        Tree(main).SelectedNode = Node(Tree(main).Nodes(0).Nodes, moduleName).Nodes(0)
        Application.DoEvents()
        Return Field(Find(Of DataGridView)(main, "dgAusgabe"), fieldName).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub KeyRightsDecideAboveGroupLevel100()
        Lieg("100001", "100002", "200001")
        Sql("insert into t_objekt (liegid, objid, bez) values ('100001', '001', 'Haus')",
            "insert into t_ku_inventar (inventarnr, rkv_id) values ('K1', '100001-001'), ('K2', null), ('K3', null)")

        ' Level 100 keeps every row; from 101 on the right of the row's key decides.
        User("Liegenschaftsmanagement 100 +", "Liegenschaftsmanagement/1000 100 -")
        Assert.Equal({"100001", "100002", "200001"}, Shown("Liegenschaftsmanagement", "liegid"))
        User("Liegenschaftsmanagement 101 +", "Liegenschaftsmanagement/1000 101 -")
        Assert.Equal({"200001"}, Shown("Liegenschaftsmanagement", "liegid"))

        ' Reinigung rows go by the Liegenschaft rights, not the Reinigung ones.
        User("Reinigungsmanagement 200 +", "Reinigungsmanagement/100002 200 -", "Liegenschaftsmanagement 200 +", "Liegenschaftsmanagement/100001 200 -")
        Assert.Equal({"100002", "200001"}, Shown("Reinigungsmanagement", "liegid"))

        ' ImmoReports: properties and objects, each by its own liegid.
        User("ImmoReports 200 +", "ImmoReports/100001-001 200 -")
        Assert.Equal({"100001", "100002", "200001"}, Shown("Immobilien Reports", "liegid"))

        ' Rows whose right cannot be read (NULL key) are dropped, with one message for all of them.
        User("Kunstgutermanagement 200 +")
        Dim rows() As String = Nothing
        Dim log As String = Logged(Sub() rows = Shown("Kunstmanagement", "inventarnr"))
        Assert.Equal({"K1"}, rows)
        Assert.Single(log.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.StartsWith("ERROR")))

        ' Dokumentenmanagement, opened first, takes its own module policy.
        User("Dokumentenmanagement 200 +")
        Assert.DoesNotContain("ERROR", Logged(Sub() Shown("Dokumentenmanagement", "docid")))
    End Sub

    <Fact>
    Public Sub BrandschutzAt9999FallsBackToBrandschutzbuchRights()
        Lieg("100001", "100002")
        Sql("insert into t_brandschutz (liegid, objekt_id) values ('100001', '000'), ('100002', '000')")

        User("Brandschutz 200 +", "Brandschutz/100002 200 -", "BrandschutzBuch 200 +", "BrandschutzBuch/100001 200 -")
        Assert.Equal({"100001"}, Shown("Brandschutzmanagement", "liegid"))
        User("Brandschutz 9999 +", "Brandschutz/100002 9999 -", "BrandschutzBuch 200 +", "BrandschutzBuch/100001 200 -")
        Assert.Equal({"100002"}, Shown("Brandschutzmanagement", "liegid"))
        User("Brandschutz 9999 +", "Brandschutz/100002 9999 -", "BrandschutzBuch 9999 +", "BrandschutzBuch/100001 9999 -")
        Assert.Equal({"100001", "100002"}, Shown("Brandschutzmanagement", "liegid"))
    End Sub

    <Fact>
    Public Sub AlarmierungShowsOwnEntriesFromLevel600ElseByProjectLevel()
        Sql("insert into t_alarman_text (filename, editors) values ('100001-001.txt', '2002;1001;'), ('100002-001.txt', '10011;'), ('100003-001.txt', ''), ('100004-001.txt', null)")

        ' Level 600 with module read: only the entries the user (pnr 1001) edits.
        User("Alarmierungsmanagement 600 +")
        Assert.Equal({"100001-001.txt"}, Shown("Alarmierungsmanagement", "filename"))
        ' Otherwise a denied project drops its rows at project level 500 or lower and from 600, not between.
        User("Alarmierungsmanagement 599 +", "Alarmierungsmanagement/100001 500 -", "Alarmierungsmanagement/100002 550 -", "Alarmierungsmanagement/100003 600 -")
        Assert.Equal({"100002-001.txt", "100004-001.txt"}, Shown("Alarmierungsmanagement", "filename"))
        User("Alarmierungsmanagement 600 -", "Alarmierungsmanagement/100003 550 -")
        Assert.Equal({"100003-001.txt"}, Shown("Alarmierungsmanagement", "filename"))
    End Sub

    <Fact>
    Public Sub ModuleRulesOnTheRowKeys()
        Sql("insert into t_aufzug (lift_id, lieg_id) values ('L1', '100001'), ('L2', null)",
            "insert into t_firmenverwaltung (firma, liegid) values ('F1', '100001'), ('F2', '-2')",
            "insert into t_miet_areal (rkv_id, name) values ('100002--', 'A1'), ('100002-001', 'A2')",
            "insert into t_fms_person (pnr, ident, liegids) values ('1', 'P1', '100001,100002,'), ('2', 'P2', '100001,')",
            "insert into t_pm_doc (bezeichnung) values ('D1'), ('D2')", "insert into t_pm_vertrag (vertragsid, rkvid) values (1, '100001')",
            "insert into t_schlm_anlage (nr, name, lieg_id) values ('1', 'S1', '100001'), ('2', 'S2', '100002')",
            "insert into t_stub_belegung (pnr, rkvid) values ('1001', '100002-001-001')")

        ' Aufzug keeps rows without LIEG_ID even when read is denied.
        User("Aufzugsmanagement 200 -")
        Assert.Equal({"L2"}, Shown("Aufzugsmanagement", "lift_id"))
        ' Firmen never shows liegid -2.
        User("Firmenverwaltung 200 +")
        Assert.Equal({"F1"}, Shown("Firmenverwaltung", "firma"))
        ' Mietflächen cut the key's trailing dashes: "100002--" is "100002", outside the denied "100002-".
        User("Mietflmgmt 200 +", "Mietflmgmt/100002- 200 -")
        Assert.Equal({"A1"}, Shown("Mietflächenmanagement", "name"))
        ' Personen stay when any of their liegids grants read.
        User("Personaldatenverwaltung 200 +", "Personaldatenverwaltung/100001 200 -")
        Assert.Equal({"P1"}, Shown("Personendatenverwaltung", "ident"))
        ' Prozessdokumente without a contract's rkvid never show.
        User("ProzessDokumente 200 +")
        Assert.Equal({"D1"}, Shown("Prozessdokumente", "bezeichnung"))
        ' Schlüssel above level 500: only the property of the user's current Belegung; up to 500 the key rights.
        User("Schluessel 501 +")
        Assert.Equal({"S2"}, Shown("Schlüsselmanagement", "name"))
        User("Schluessel 500 +", "Schluessel/100002 500 -")
        Assert.Equal({"S1"}, Shown("Schlüsselmanagement", "name"))
    End Sub
End Class
