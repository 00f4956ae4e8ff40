Imports System.IO
Imports System.Reflection
Imports TORTERIO.BLL.DRARALIO
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure

''' <summary>
''' Test helpers: the rows a test makes, the plug-in opened in a host window as the example opens
''' it, the user's clicks, and the answers to the dialogs the plug-in opens.
''' </summary>
Public Module Harness
    Public ReadOnly Ds As TORTERIODataSource = XMLProject.ActiveProject.GetDataSource("FMS")
    Private ReadOnly m_Hosts As New List(Of Form)

    Public Sub Sql(ParamArray statements() As String)
        For Each statement As String In statements
            Ds.ExcecuteNonQuery(statement)
        Next
    End Sub

    Public Function Rows(ByVal query As String) As DataTable
        Return Ds.RunQuery(query)
    End Function

    ''' <summary>Empties every table and closes the windows of the last test.</summary>
    Public Sub Reset()
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
            form.Dispose()
        Next
        m_Hosts.Clear()
        Sql("do $$ declare t text; begin for t in select tablename from pg_tables where schemaname = 'public' loop execute 'truncate table ' || quote_ident(t) || ' restart identity'; end loop; end $$")
        PlugInManager.AppDataPath = AppDomain.CurrentDomain.BaseDirectory
        PlugInManager.ReportsPath = Nothing
    End Sub

    ''' <summary>User 1 (pnr 1001) in group 10, with a module policy of that level per module.</summary>
    Public Sub Login(ByVal level As Integer, ParamArray providedNames() As String)
        Sql("insert into ixuser values (1, 'Muster Max', '1001', 'mmuster', 'FM')", "insert into ixxtab values (1, 1, 10)")
        For Each name As String In providedNames
            Grant(name, Nothing, level, True)
        Next
        DRARALIOSecurityProvider.Login(Ds, "mmuster")
    End Sub

    ''' <summary>A policy of group 10 for the module, or for a key of it.</summary>
    Public Sub Grant(ByVal providedName As String, ByVal key As String, ByVal level As Integer, ByVal allowRead As Boolean)
        Dim id As Integer = CInt(Rows("select count(*) + 100 from t_rkvvsecpolicy").Rows(0)(0))
        Sql(String.Format("insert into t_rkvvsecpolicy values ({0}, '{1}', {2}, {3}, {4})", id, providedName, level, allowRead, If(key Is Nothing, "null", "'" & key & "'")),
            String.Format("insert into ixxtab values (9, 10, {0})", id))
    End Sub

    ''' <summary>Properties with these liegids, each named "W" and its liegid.</summary>
    Public Sub Lieg(ParamArray ids() As String)
        Sql(ids.Select(Function(id) "insert into t_liegenschaft (liegid, wirtschaftskoerper) values ('" & id & "', 'W" & id & "')").ToArray())
    End Sub

    ''' <summary>The plug-in in a host window, as the example shows it.</summary>
    Public Function OpenPlugIn() As GarlaRen.BerichtMain
        Dim host As New Form With {.Width = 1300, .Height = 700}
        Dim main As New GarlaRen.BerichtMain With {.Dock = DockStyle.Fill}
        host.Controls.Add(main)
        host.Show()
        Application.DoEvents()
        m_Hosts.Add(host)
        Return main
    End Function

    Public Function Find(Of T As Class)(ByVal parent As Control, ByVal name As String) As T
        Return TryCast(parent.Controls.Find(name, True).FirstOrDefault(), T)
    End Function

    Public Function Tree(ByVal main As Control) As TreeView
        Return Find(Of TreeView)(main, "trvReport")
    End Function

    Public Function Node(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
        Return nodes.Cast(Of TreeNode).First(Function(n) n.Text = text)
    End Function

    ''' <summary>A click on the report node of that module.</summary>
    Public Function OpenReport(ByVal main As Control, ByVal moduleName As String, ByVal reportName As String) As DataGridView
        Tree(main).SelectedNode = Node(Node(Tree(main).Nodes(0).Nodes, moduleName).Nodes, reportName)
        Application.DoEvents()
        Return Find(Of DataGridView)(main, "dgAusgabe")
    End Function

    ''' <summary>The grid's rows as the values of one column.</summary>
    Public Function Column(ByVal grid As DataGridView, ByVal name As String) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToList()
    End Function

    ''' <summary>The grid's rows as the values of one field of their data rows (shown or not).</summary>
    Public Function Field(ByVal grid As DataGridView, ByVal name As String) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(CType(r.DataBoundItem, DataRowView)(name))).ToList()
    End Function

    Public Function RowOf(ByVal grid As DataGridView, ByVal columnName As String, ByVal value As String) As Integer
        Return Column(grid, columnName).IndexOf(value)
    End Function

    ''' <summary>A click on a cell; on the tick column it ticks or unticks the row.</summary>
    Public Sub ClickCell(ByVal grid As DataGridView, ByVal row As Integer, ByVal columnName As String)
        Dim col As Integer = grid.Columns(columnName).Index
        If columnName = "colCHK" Then
            Dim cell As DataGridViewCell = grid.Rows(row).Cells(col)
            cell.Value = Not (Not IsDBNull(cell.Value) AndAlso cell.Value IsNot Nothing AndAlso CBool(cell.Value))
        End If
        Raise(grid, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(col, row, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
        Application.DoEvents()
    End Sub

    ''' <summary>Types the text into the cell's editing control (a combo: picks the entry shown so) and ends the cell's edit.</summary>
    Public Sub EditCell(ByVal grid As DataGridView, ByVal row As Integer, ByVal columnName As String, ByVal text As String)
        grid.CurrentCell = grid.Rows(row).Cells(columnName)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>A click (clicks = 2: a double-click) on the middle of the column's header, through the grid's own mouse handling.</summary>
    Public Sub ClickHeader(ByVal grid As DataGridView, ByVal columnName As String, Optional ByVal clicks As Integer = 1)
        Dim header As Drawing.Rectangle = grid.GetCellDisplayRectangle(grid.Columns(columnName).Index, -1, False)
        Raise(grid, If(clicks = 2, "OnMouseDoubleClick", "OnMouseClick"), New MouseEventArgs(MouseButtons.Left, clicks, header.X + header.Width \ 2, header.Y + header.Height \ 2, 0))
        Application.DoEvents()
    End Sub

    Public Sub Tick(ByVal grid As DataGridView, ByVal columnName As String, ParamArray values() As String)
        For Each value As String In values
            ClickCell(grid, RowOf(grid, columnName, value), "colCHK")
        Next
    End Sub

    Public Function Ticked(ByVal grid As DataGridView, ByVal columnName As String) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not IsDBNull(r.Cells("colCHK").Value) AndAlso r.Cells("colCHK").Value IsNot Nothing AndAlso CBool(r.Cells("colCHK").Value)).Select(Function(r) Convert.ToString(r.Cells(columnName).Value)).ToList()
    End Function

    ''' <summary>Calls a control's protected event method, as the user's input would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        Dim m As MethodInfo = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(Function(x) x.Name = method AndAlso x.GetParameters().Length = 1 AndAlso x.GetParameters()(0).ParameterType.IsAssignableFrom(e.GetType()))
        m.Invoke(target, New Object() {e})
    End Sub

    Public Sub Click(ByVal parent As Control, ByVal buttonName As String)
        Find(Of Button)(parent, buttonName).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>A click on an entry of a context menu.</summary>
    Public Sub MenuClick(ByVal menu As ContextMenuStrip, ByVal itemName As String)
        menu.Items(itemName).PerformClick()
        Application.DoEvents()
    End Sub

    Public Function Menu(ByVal parent As Control, ByVal controlName As String) As ContextMenuStrip
        Return Find(Of Control)(parent, controlName).ContextMenuStrip
    End Function

    ''' <summary>Runs the action; each dialog it opens goes to the next answer (else it is closed). Returns the dialogs' texts.</summary>
    Public Function WithDialogs(ByVal action As Action, ParamArray answers() As Action(Of Form)) As List(Of String)
        Dim texts As New List(Of String)
        Dim queue As New Queue(Of Action(Of Form))(answers)
        Dim known As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each form As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not known.Contains(form) AndAlso form.Modal AndAlso form.Visible Then
                                           known.Add(form)
                                           texts.Add(DialogText(form))
                                           If queue.Count > 0 Then queue.Dequeue()(form) Else form.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>The text a message box shows, else the dialog's title.</summary>
    Public Function DialogText(ByVal form As Form) As String
        Dim field As FieldInfo = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return If(field Is Nothing, form.Text, CStr(field.GetValue(form)))
    End Function

    ''' <summary>Answers a message box with that button (Yes, No, OK).</summary>
    Public Function Press(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(form)
                   form.DialogResult = result
                   form.Close()
               End Sub
    End Function

    Public Function ReportWindows() As List(Of FReports)
        Return Application.OpenForms.OfType(Of FReports).ToList()
    End Function

    ''' <summary>The rows a report window shows for a data set (the first by default).</summary>
    Public Function ReportData(ByVal report As FReports, Optional ByVal dataSet As String = Nothing) As DataTable
        Dim pages As TabControl.TabPageCollection = report.Controls.OfType(Of TabControl).First().TabPages
        Dim page As TabPage = If(dataSet Is Nothing, pages(0), pages.Cast(Of TabPage).First(Function(p) p.Text = dataSet))
        Return CType(page.Controls.OfType(Of DataGridView).First().DataSource, DataTable)
    End Function

    Public Function ReportParameterTexts(ByVal report As FReports) As List(Of String)
        Return report.Controls.OfType(Of ListBox).First().Items.Cast(Of String).ToList()
    End Function

    ''' <summary>What the plug-in logs (LogHandler) while the action runs.</summary>
    Public Function Logged(ByVal action As Action) As String
        Dim before As TextWriter = Console.Error
        Dim writer As New StringWriter
        Console.SetError(writer)
        Try
            action()
        Finally
            Console.SetError(before)
        End Try
        Return writer.ToString
    End Function

    ''' <summary>A folder of report files with these names (no content), as the host's Reports path.</summary>
    Public Sub ReportFiles(ParamArray names() As String)
        Dim folder As String = Path.Combine(Path.GetTempPath(), "garlaren-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "Reports"))
        For Each name As String In names
            File.WriteAllText(Path.Combine(folder, "Reports", name), "<Report />")
        Next
        PlugInManager.AppDataPath = folder
    End Sub
End Module
