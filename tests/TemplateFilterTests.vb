''' <summary>Jobs 6, 7, 9, 10 and 11: report templates and saved filters, from the plug-in window.</summary>
<Collection("UI")>
Public Class TemplateFilterTests
    ''' <summary>
    ''' xUnit builds a new instance for every fact, so Reset runs before each one, and the shared
    ''' "UI" collection keeps these facts from running in parallel with the other UI classes.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>Properties L1..L3 (objekttyp A..C, so every list is in that order), templates (autoid = position), the Liegenschaft panel open.</summary>
    Private Function OpenPanel(ByRef main As GarlaRen.BerichtMain, ParamArray templates() As String) As DataGridView
        ' User 100 is granted Dokumentenmanagement as well, because the filter test switches to
        ' that module's report and back.
        Login(100, "Liegenschaftsmanagement", "Dokumentenmanagement")
        ' As in the tree test, a LIEG_ file named Liste gives the "Liste" report that the last
        ' line opens.
        ReportFiles("LIEG_Liste.rdlc")
        Sql("insert into t_liegenschaft (liegid, wirtschaftskoerper, objekttyp) values ('L1', 'Haus 1', 'A'), ('L2', 'Haus 2', 'B'), ('L3', 'Haus 3', 'C')")
        For Each name As String In templates
            ' Templates are inserted one by one in parameter order, so "A" gets autoid 1 and "B"
            ' gets 2, the vorlagenrefid values the tests use. The name is pasted into the SQL
            ' text, so it must not contain a single quote.
            Sql("insert into t_fm_berichte_vorlagen (vorlagenname, cruid) values ('" & name & "', 1)")
        Next
        ' The window goes back through ByRef because the return value is already the panel's grid,
        ' and callers need both.
        main = OpenPlugIn()
        Return OpenReport(main, "Liegenschaftsmanagement", "Liste")
    End Function

    ''' <summary>The liegids of the ticked rows (tick column colCHK in the panel, colChk in the dialog).</summary>
    Private Function TickedIds(ByVal grid As DataGridView, Optional ByVal tickColumn As String = "colCHK") As String
        ' An unticked cell whose value is Nothing converts to "", so only cells holding True
        ' count. The rows must be bound to DataRowView items. Ids come in grid order, so ticks on
        ' L1 and L3 give "L1;L3", and no ticks give "".
        Return String.Join(";", grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Convert.ToString(r.Cells(tickColumn).Value) = "True").Select(Function(r) Convert.ToString(CType(r.DataBoundItem, DataRowView)("liegid"))))
    End Function

    ''' <summary>A click on the dialog's tick cell of these rows (its column is colChk: Harness.Tick looks up "colCHK", which Mono's Columns() does not match).</summary>
    Private Sub TickInDialog(ByVal grid As DataGridView, ParamArray liegids() As String)
        For Each id As String In liegids
            ' RowOf finds the row by its LIEGID cell, so the ids can be given in any order.
            Dim cell As DataGridViewCell = grid.Rows(RowOf(grid, "colLIEGID", id)).Cells("colChk")
            ' The cell is made current before its value flips, as a click would do.
            grid.CurrentCell = cell
            ' The value is a toggle: "True" becomes False, and anything else becomes True. Passing
            ' an already ticked id unticks it, which the second dialog session relies on.
            cell.Value = Convert.ToString(cell.Value) <> "True"
        Next
        ' DoEvents lets the queued grid handlers run before the test reads the ticks.
        Application.DoEvents()
    End Sub

    Private Sub Choose(ByVal combo As ComboBox, ByVal text As String)
        ' FindStringExact returns -1 for an unknown text, and setting SelectedIndex to -1 clears
        ' the selection instead of failing.
        combo.SelectedIndex = combo.FindStringExact(text)
        Application.DoEvents()
    End Sub

    Private Function Items(ByVal combo As ComboBox) As String
        ' GetItemText gives the shown text whether the items are strings or bound rows, for
        ' example "Bitte Wählen;Bestand;Knopf;Taste".
        Return String.Join(";", combo.Items.Cast(Of Object).Select(Function(i) combo.GetItemText(i)))
    End Function

    Private Function Assignments() As String
        ' Each assignment row reads "vorlagenrefid|rkvids" in insertion order, so an update shows
        ' as a changed entry, not a second one, for example "1|L1;L3".
        Return String.Join(" ", Rows("select vorlagenrefid || '|' || rkvids from t_fm_berichte_zuw order by autoid").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Function

    ''' <summary>A dialog answer that runs the steps and closes the dialog; an exception is kept for the test to throw.</summary>
    Private Function Drive(ByVal errors As List(Of Exception), ByVal steps As Action(Of Form)) As Action(Of Form)
        ' The steps run inside the dialog's handler, where an assertion failure would not reach
        ' the test.
        Return Sub(f)
                   Try
                       steps(f)
                   Catch ex As Exception
                       ' The failure is kept, and each test ends with Assert.Empty(errors).
                       errors.Add(ex)
                   End Try
                   ' Close runs even after a failed step, so the dialog never stays open and holds
                   ' up the test.
                   f.Close()
               End Sub
    End Function

    <Fact>
    Public Sub ChoosingATemplateTicksExactlyItsRows()
        Dim main As GarlaRen.BerichtMain = Nothing
        ' Template A (autoid 1) is assigned L1 and L3, and template B is assigned L2.
        Sql("insert into t_fm_berichte_zuw (vorlagenrefid, rkvids) values (1, 'L1;L3'), (2, 'L2')")
        Dim grid As DataGridView = OpenPanel(main, "A", "B")
        Dim combo As ComboBox = Find(Of ComboBox)(main, "cbBerichtsvorlage")

        ' The panel opens on the entry that uses no template; choosing it keeps the ticks.
        Assert.Equal("Bitte Wählen", combo.Text)
        Assert.Equal("", TickedIds(grid))
        ' L1, the A row, is ticked by hand first, so the next step shows that choosing a template
        ' replaces the ticks rather than adding to them.
        Tick(grid, "colObjekttyp", "A")
        Choose(combo, "B")
        Assert.Equal("L2", TickedIds(grid))
        Choose(combo, "Bitte Wählen")
        Assert.Equal("L2", TickedIds(grid))
        ' Choosing A unticks L2 and ticks L1 and L3.
        Choose(combo, "A")
        Assert.Equal("L1;L3", TickedIds(grid))
    End Sub

    ''' <summary>Save in the dialog: the message, then the assignment rows.</summary>
    Private Sub SaveIn(ByVal dialog As Form, ByVal seen As List(Of String))
        ' Pressing OK answers the message box. Its text, "Speichern erfolgreich", is recorded
        ' before the table state.
        seen.AddRange(WithDialogs(Sub() Click(dialog, "cmdSave"), Press(DialogResult.OK)))
        seen.Add(Assignments())
    End Sub

    <Fact>
    Public Sub VorlagenVerwaltenInsertsTheAssignmentOnceThenUpdatesIt()
        Dim main As GarlaRen.BerichtMain = Nothing
        ' The panel grid is kept so the saved ticks can be checked back in the main window at the
        ' end.
        Dim panel As DataGridView = OpenPanel(main, "A", "B")
        Dim seen As New List(Of String), errors As New List(Of Exception)
        ' There is one session for each opening of the dialog, dequeued in the order of the loop
        ' below.
        Dim sessions As New Queue(Of Action(Of Form, DataGridView))({
            Sub(f, grid)
                ' "Alle" ticks all three rows, so the first save inserts 1|L1;L2;L3.
                MenuClick(grid.ContextMenuStrip, "cmnuAlle")
                seen.Add(TickedIds(grid, "colChk"))
                SaveIn(f, seen)
                ' "Keine" clears every tick, giving "". Ticking L1 and L3 and saving again changes
                ' that same row to 1|L1;L3.
                MenuClick(grid.ContextMenuStrip, "cmnuKeine")
                seen.Add(TickedIds(grid, "colChk"))
                TickInDialog(grid, "L1", "L3")
                SaveIn(f, seen)
            End Sub,
            Sub(f, grid)
                ' Reopening reloads A's saved "L1;L3". Toggling L1 and L2 leaves L2;L3, which the
                ' third save writes.
                seen.Add(TickedIds(grid, "colChk"))
                TickInDialog(grid, "L1", "L2")
                SaveIn(f, seen)
            End Sub})
        Dim session As Action(Of Form) = Drive(errors, Sub(f)
                                                           ' Template A is chosen first, so every save goes to
                                                           ' vorlagenrefid 1.
                                                           Choose(Find(Of ComboBox)(f, "cmbVorlage"), "A")
                                                           sessions.Dequeue()(f, Find(Of DataGridView)(f, "dgAusgabe"))
                                                       End Sub)

        For i As Integer = 1 To 2
            ' Each opening records exactly the dialog's title.
            Assert.Equal({"Berichtsvorlagen verwalten"}, WithDialogs(Sub() MenuClick(Menu(main, "cmdVerwaltung"), "cmnuVorlagenverwalten"), session))
        Next
        Assert.Empty(errors)
        Assert.Equal({"L1;L2;L3", "Speichern erfolgreich", "1|L1;L2;L3", "", "Speichern erfolgreich", "1|L1;L3",
                      "L1;L3", "Speichern erfolgreich", "1|L2;L3"}, seen)
        ' The main panel reads the updated row, so choosing A there ticks L2 and L3.
        Choose(Find(Of ComboBox)(main, "cbBerichtsvorlage"), "A")
        Assert.Equal("L2;L3", TickedIds(panel))
    End Sub

    <Fact>
    Public Sub TemplatesListAddsRenamesAndDeletes()
        Dim main As GarlaRen.BerichtMain = Nothing
        ' "Alt" gets autoid 1 and "Weg" gets 2, matching the assignments inserted next.
        OpenPanel(main, "Alt", "Weg")
        Sql("insert into t_fm_berichte_zuw (vorlagenrefid, rkvids) values (1, 'L1'), (2, 'L2')")
        Dim seen As New List(Of String), errors As New List(Of Exception)
        Dim templates As Action(Of Form) = Drive(errors, Sub(g)
                                                             Dim box As TextBox = Find(Of TextBox)(g, "tbVorlage")
                                                             Dim grid As DataGridView = Find(Of DataGridView)(g, "dgVorlagen")
                                                             box.Text = "Knopf"
                                                             ' "Knopf" is added by the button and "Taste" by
                                                             ' Enter in the box.
                                                             Click(g, "cmdAdd")
                                                             box.Text = "Taste"
                                                             Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                                             box.Text = ""
                                                             ' With an empty name the button adds nothing and
                                                             ' shows no message, which is why the first recorded
                                                             ' entry is the list itself.
                                                             seen.AddRange(WithDialogs(Sub() Click(g, "cmdAdd")))
                                                             ' The list is in alphabetical order:
                                                             ' Alt;Knopf;Taste;Weg.
                                                             seen.Add(String.Join(";", Column(grid, "colVorlage")))
                                                             EditCell(grid, RowOf(grid, "colVorlage", "Alt"), "colVorlage", "Bestand")
                                                             seen.AddRange(WithDialogs(Sub() Click(g, "cmdSave"), Press(DialogResult.OK)))
                                                             For Each answer As DialogResult In {DialogResult.No, DialogResult.Yes}
                                                                 ' The row index of Weg is looked up again on each
                                                                 ' pass. After the No answer it is still there, and
                                                                 ' only Yes removes it.
                                                                 Dim e As New DataGridViewCellEventArgs(grid.Columns("colDelete").Index, RowOf(grid, "colVorlage", "Weg"))
                                                                 seen.AddRange(WithDialogs(Sub() Raise(grid, "OnCellContentClick", e), Press(answer)))
                                                                 seen.Add(String.Join(";", Column(grid, "colVorlage")))
                                                             Next
                                                         End Sub)
        Dim verwalten As Action(Of Form) = Drive(errors, Sub(f)
                                                             ' AddRange runs after WithDialogs returns, so this
                                                             ' dialog's captured text follows everything the
                                                             ' inner steps recorded.
                                                             seen.AddRange(WithDialogs(Sub() Click(f, "cmdAddVorlage"), templates))
                                                             seen.Add(Items(Find(Of ComboBox)(f, "cmbVorlage")))
                                                         End Sub)

        WithDialogs(Sub() MenuClick(Menu(main, "cmdVerwaltung"), "cmnuVorlagenverwalten"), verwalten)
        Assert.Empty(errors)
        Assert.Equal({"Alt;Knopf;Taste;Weg", "Speichern erfolgreich",
                      "Wollen Sie die Vorlage wirklich löschen?", "Bestand;Knopf;Taste;Weg", "Wollen Sie die Vorlage wirklich löschen?", "Bestand;Knopf;Taste",
                      "Berichtsvorlagen verwalten", "Bitte Wählen;Bestand;Knopf;Taste"}, seen)
        Assert.Equal("Bitte Wählen;Bestand;Knopf;Taste", Items(Find(Of ComboBox)(main, "cbBerichtsvorlage")))
        ' Deleting Weg also removed its 2|L2 assignment, while the renamed Bestand keeps 1|L1.
        Assert.Equal("1|L1", Assignments())
    End Sub

    ''' <summary>Saved filters of the user: (name, userid, spaltenname, wert) each.</summary>
    Private Sub SavedFilters(ParamArray rows()() As Object)
        For Each r As Object() In rows
            ' The Object array fills the format's ParamArray: {0} name, {1} userid (unquoted, so
            ' numeric), {2} column and {3} value.
            Sql(String.Format("insert into t_stub_listenansicht (modul, name, userid, spaltenname, typ, wert) values ('Berichtsmanagement', '{0}', {1}, '{2}', 'Filter', '{3}')", r))
        Next
    End Sub

    Private Function Stored() As String
        ' Rows are ordered by userid first, so user 1's "Nur B" comes before user 2's "Fremd".
        Return String.Join(" ", Rows("select name || ':' || userid || ':' || spaltenname || '=' || wert from t_stub_listenansicht where modul = 'Berichtsmanagement' order by userid, name, spaltenname").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Function

    <Fact>
    Public Sub FilterSpeichernStoresTheGridFilterUnderTheTypedName()
        Dim main As GarlaRen.BerichtMain = Nothing
        Dim grid As DataGridView = OpenPanel(main)
        ' Another user's filter is stored but never offered. The combo lists only the placeholder
        ' and "Nur B", and the row survives every save.
        SavedFilters({"Fremd", 2, "objekttyp", "A"})
        Dim combo As ComboBox = Find(Of ComboBox)(main, "cmbFilter")
        Dim count As Label = Find(Of Label)(main, "lblFilterCount")
        grid.CurrentCell = grid.Rows(RowOf(grid, "colObjekttyp", "B")).Cells("colObjekttyp")
        ' With the current cell on the B row, the header click leaves only B, as the count label
        ' confirms.
        ClickHeader(grid, "colObjekttyp", 2)
        Assert.Equal({"B"}, Column(grid, "colObjekttyp"))
        Assert.Equal("1 Datensätze", count.Text)

        ' An empty name and the placeholder are both refused with a warning. Stored shows no row
        ' was written for them.
        For Each refused As String In {"", "Bitte wählen..."}
            combo.Text = refused
            Assert.Contains("WARN ucAusgabe: Geben Sie bitte einen Namen für den Filter ein.", Logged(Sub() Click(main, "cmdSaveFilter")))
        Next
        combo.Text = "Nur B"
        Click(main, "cmdSaveFilter")
        Assert.Equal("Nur B:1:objekttyp=B Fremd:2:objekttyp=A", Stored())
        Assert.Equal("Bitte wählen...;Nur B", Items(combo))

        ClickHeader(grid, "colObjekttyp", 2)
        Choose(combo, "Bitte wählen...")
        Assert.Equal({"A", "B", "C"}, Column(grid, "colObjekttyp"))
        Assert.Equal("3 Datensätze", count.Text)
        ' Choosing the saved name applies its stored value again: one row.
        Choose(combo, "Nur B")
        Assert.Equal({"B"}, Column(grid, "colObjekttyp"))
        Assert.Equal("1 Datensätze", count.Text)

        ' Another module's rows and then these again come without the filter, so saving stores none.
        OpenReport(main, "Dokumentenmanagement", "Zeitraum des Dokumentenuploads")
        OpenReport(main, "Liegenschaftsmanagement", "Liste")
        ' Reloading the report drops the active filter, so "Leer" has nothing to store, and Stored
        ' stays unchanged.
        Assert.Equal({"A", "B", "C"}, Column(grid, "colObjekttyp"))
        combo.Text = "Leer"
        Click(main, "cmdSaveFilter")
        Assert.Equal("Nur B:1:objekttyp=B Fremd:2:objekttyp=A", Stored())
    End Sub

    <Fact>
    Public Sub FilterVerwaltenRenamesAndDeletesWithTheSettings()
        Dim main As GarlaRen.BerichtMain = Nothing
        OpenPanel(main)
        ' User 1's "Eins" spans two columns, and user 2 also has an "Eins".
        SavedFilters({"Eins", 1, "objekttyp", "A"}, {"Eins", 1, "adresse", "X"}, {"Zwei", 1, "objekttyp", "B"}, {"Eins", 2, "objekttyp", "C"})
        Dim seen As New List(Of String), errors As New List(Of Exception)
        Dim verwalten As Action(Of Form) = Drive(errors, Sub(f)
                                                             Dim grid As DataGridView = Find(Of DataGridView)(f, "dgFilter")
                                                             ' Names are listed once per filter and only for user
                                                             ' 1.
                                                             seen.Add(String.Join(";", Column(grid, "colName")))
                                                             EditCell(grid, RowOf(grid, "colName", "Eins"), "colName", "Erster")
                                                             ' Enter renames both column rows of user 1's Eins
                                                             ' and leaves user 2's Eins untouched.
                                                             Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                                             seen.Add(Stored())
                                                             grid.Rows(RowOf(grid, "colName", "Zwei")).Selected = True
                                                             ' Delete removes the selected filter's rows, and the
                                                             ' main combo drops the name too.
                                                             Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                                                             seen.Add(String.Join(";", Column(grid, "colName")))
                                                         End Sub)

        Assert.Equal({"Filter verwalten"}, WithDialogs(Sub() MenuClick(Menu(main, "cmdVerwaltung"), "cmnuFilterVerwalten"), verwalten))
        Assert.Empty(errors)
        Assert.Equal({"Eins;Zwei",
                      "Erster:1:adresse=X Erster:1:objekttyp=A Zwei:1:objekttyp=B Eins:2:objekttyp=C",
                      "Erster"}, seen)
        Assert.Equal("Erster:1:adresse=X Erster:1:objekttyp=A Eins:2:objekttyp=C", Stored())
        Assert.Equal("Bitte wählen...;Erster", Items(Find(Of ComboBox)(main, "cmbFilter")))
    End Sub

    <Fact>
    Public Sub FilterVerwaltenRenamesOnlyTheEditedFilterOfASortedList()
        Dim main As GarlaRen.BerichtMain = Nothing
        OpenPanel(main)
        SavedFilters({"Zwei Spalten", 1, "objekttyp", "A"}, {"Zwei Spalten", 1, "adresse", "X"}, {"Schulfilter", 1, "objekttyp", "B"}, {"Nur Amtshaus", 1, "objekttyp", "C"})
        Dim seen As New List(Of String), errors As New List(Of Exception)
        Dim verwalten As Action(Of Form) = Drive(errors, Sub(f)
                                                             Dim grid As DataGridView = Find(Of DataGridView)(f, "dgFilter")
                                                             ClickHeader(grid, "colName")
                                                             ' Two header clicks sort the names descending, which
                                                             ' here matches the insertion order.
                                                             ClickHeader(grid, "colName")
                                                             seen.Add(String.Join(";", Column(grid, "colName")))
                                                             ' Return while the cell is still being edited.
                                                             grid.CurrentCell = grid.Rows(RowOf(grid, "colName", "Zwei Spalten")).Cells("colName")
                                                             ' The rename stays in the editing control,
                                                             ' uncommitted, until Enter.
                                                             grid.BeginEdit(True)
                                                             grid.EditingControl.Text = "Schule Nord"
                                                             Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                                             ' The list re-sorts to put Schulfilter before Schule
                                                             ' Nord. Stored shows that only the edited filter's
                                                             ' two rows were renamed, not whichever row lands at
                                                             ' the edited position.
                                                             seen.Add(String.Join(";", Column(grid, "colName")))
                                                         End Sub)

        WithDialogs(Sub() MenuClick(Menu(main, "cmdVerwaltung"), "cmnuFilterVerwalten"), verwalten)
        Assert.Empty(errors)
        Assert.Equal({"Zwei Spalten;Schulfilter;Nur Amtshaus", "Schulfilter;Schule Nord;Nur Amtshaus"}, seen)
        Assert.Equal("Nur Amtshaus:1:objekttyp=C Schule Nord:1:adresse=X Schule Nord:1:objekttyp=A Schulfilter:1:objekttyp=B", Stored())
        Assert.Equal("Bitte wählen...;Nur Amtshaus;Schule Nord;Schulfilter", Items(Find(Of ComboBox)(main, "cmbFilter")))
    End Sub
End Class
