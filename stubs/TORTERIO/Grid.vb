' Stand-in for the host's grid controls (not the real host): the host's grid, a grid with a column
' filter and a search box that filters the grid's rows.
Namespace TORTERIO.ADGV
    <Flags>
    Public Enum ADGVColumnHeaderCellBehavior
        EnableFilteringControl = 1
        FilterPrompt = 2
        SortEnhanced = 4
        ShowUnfilterButton = 8
        MenuStripNotAvailable = 16
    End Enum

    <Flags>
    Public Enum ADGVFilterMenuDateTimeGrouping
        None = 0
        Days = 2
        Months = 4
        Years = 8
    End Enum

    ''' <summary>
    ''' A grid whose column filter keeps the rows whose value in each filtered column equals the
    ''' filter value. A double-click on a header filters that column to the current row's value, or
    ''' lifts the filter of a filtered column.
    ''' </summary>
    Public Class AdvancedDataGridView
        Inherits TORTERIO_DataGridView

        Private ReadOnly m_Filter As New Dictionary(Of String, String)
        Friend Property SearchFilter As String = ""

        Public Property DefaultCellBehavior As ADGVColumnHeaderCellBehavior
        Public Property DefaultDateTimeGrouping As ADGVFilterMenuDateTimeGrouping
        Public Property SortDescription As New Dictionary(Of String, String)

        ''' <summary>One row (Spaltenname, Value) per filtered column, or Nothing without a filter.</summary>
        Public Function GetFilter() As DataTable
            If m_Filter.Count = 0 Then Return Nothing
            Dim dt As New DataTable
            dt.Columns.Add("Spaltenname")
            dt.Columns.Add("Value")
            For Each pair As KeyValuePair(Of String, String) In m_Filter
                dt.Rows.Add(pair.Key, pair.Value)
            Next
            Return dt
        End Function

        Public Sub SetFilter(ByVal filter As DataTable)
            m_Filter.Clear()
            If filter IsNot Nothing Then
                For Each row As DataRow In filter.Rows
                    m_Filter(row("Spaltenname").ToString) = row("Value").ToString
                Next
            End If
            ApplyFilter()
        End Sub

        ''' <summary>The grid's own double-click (Mono's grid raises no header double-click): on a header it sets or lifts that column's filter.</summary>
        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            If hit.Type <> DataGridViewHitTestType.ColumnHeader Then Return
            Dim column As String = Columns(hit.ColumnIndex).DataPropertyName
            If column = "" Then Return
            If m_Filter.ContainsKey(column) Then
                m_Filter.Remove(column)
            ElseIf CurrentRow IsNot Nothing Then
                m_Filter(column) = Convert.ToString(CurrentRow.Cells(hit.ColumnIndex).Value)
            End If
            ApplyFilter()
        End Sub

        ''' <summary>Mono's grid sorts by the exact spelling of DataPropertyName: the column takes its table's spelling first.</summary>
        Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            Dim table As DataTable = TryCast(DataSource, DataTable)
            Dim column As DataGridViewColumn = Columns(e.ColumnIndex)
            If table IsNot Nothing AndAlso table.Columns.Contains(column.DataPropertyName) Then column.DataPropertyName = table.Columns(column.DataPropertyName).ColumnName
            MyBase.OnColumnHeaderMouseClick(e)
        End Sub

        ''' <summary>A new data source starts without a column filter.</summary>
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            m_Filter.Clear()
            MyBase.OnDataSourceChanged(e)
        End Sub

        Friend Sub ApplyFilter()
            Dim table As DataTable = TryCast(DataSource, DataTable)
            If table Is Nothing Then Return
            Dim parts As New List(Of String)
            For Each pair As KeyValuePair(Of String, String) In m_Filter
                If table.Columns.Contains(pair.Key) Then parts.Add("Convert([" & pair.Key & "], 'System.String') = '" & pair.Value.Replace("'", "''") & "'")
            Next
            If SearchFilter <> "" Then parts.Add(SearchFilter)
            table.DefaultView.RowFilter = String.Join(" AND ", parts.Select(Function(p) "(" & p & ")"))
            ' Mono's grid reports no binding change for a new row filter; the search box counts the rows on this.
            OnDataBindingComplete(New DataGridViewBindingCompleteEventArgs(ComponentModel.ListChangedType.Reset))
        End Sub
    End Class
End Namespace

Namespace TORTERIO
    ''' <summary>
    ''' The host's grid. Mono's grid writes an edited value to its row while the cell is still being
    ''' edited, and takes the cell it goes to before it ends the edit. Where the value moves the row
    ''' in a sorted view, it would go on with rows that are gone and write the value again to the row
    ''' then in that place. Here the edit ends before the grid takes the cell it goes to, and the row
    ''' takes the value once the cell's edit has ended.
    ''' </summary>
    Public Class TORTERIO_DataGridView
        Inherits DataGridView

        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            If rowIndex >= 0 AndAlso New Point(columnIndex, rowIndex) <> CurrentCellAddress AndAlso Not EndEdit() Then Return False
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

        Protected Overrides Sub OnCellValidated(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValidated(e)
            TryCast(Rows(e.RowIndex).DataBoundItem, ComponentModel.IEditableObject)?.BeginEdit()
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            TryCast(Rows(e.RowIndex).DataBoundItem, ComponentModel.IEditableObject)?.EndEdit()
        End Sub
    End Class

    ''' <summary>
    ''' Search box: typed text keeps the grid's rows in which a shown column contains it, together
    ''' with the grid's column filter; FilterLabel shows how many rows are shown.
    ''' </summary>
    Public Class DataGridFilterBox
        Inherits UserControl

        Private ReadOnly m_Text As New TextBox With {.Dock = DockStyle.Fill}
        Private WithEvents m_Timer As New Timer With {.Interval = 250}
        Private m_Grid As DataGridView

        Public Sub New()
            Controls.Add(m_Text)
            AddHandler m_Text.TextChanged, Sub()
                                               m_Timer.Stop()
                                               m_Timer.Start()
                                           End Sub
        End Sub

        Public Property Datagrid As DataGridView
            Get
                Return m_Grid
            End Get
            Set(ByVal value As DataGridView)
                m_Grid = value
                If value IsNot Nothing Then AddHandler value.DataBindingComplete, Sub() ShowCount()
            End Set
        End Property
        Public Property ExcludeColumns As String() = New String() {}
        Public Property FilterDelay As Integer
            Get
                Return m_Timer.Interval
            End Get
            Set(ByVal value As Integer)
                m_Timer.Interval = Math.Max(1, value)
            End Set
        End Property
        Public Property FilterLabel As Label
        Public Property FilterPrefix As String
        Public Property FilterPrefixOr As Boolean
        Public Property ManualFilter As String
        Public Property ManualFilterOr As Boolean
        Public Property SetFiltertext As String

        Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_Timer.Tick
            m_Timer.Stop()
            Dim table As DataTable = TryCast(m_Grid?.DataSource, DataTable)
            If table Is Nothing Then Return
            Dim parts As New List(Of String)
            If m_Text.Text <> "" Then
                For Each column As DataGridViewColumn In m_Grid.Columns
                    If column.Visible AndAlso table.Columns.Contains(column.DataPropertyName) AndAlso Not ExcludeColumns.Contains(column.Name) Then
                        parts.Add("Convert([" & column.DataPropertyName & "], 'System.String') LIKE '%" & m_Text.Text.Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]") & "%'")
                    End If
                Next
                If parts.Count = 0 Then parts.Add("1 = 0")
            End If
            Dim search As String = String.Join(" OR ", parts)
            Dim advanced As ADGV.AdvancedDataGridView = TryCast(m_Grid, ADGV.AdvancedDataGridView)
            If advanced IsNot Nothing Then
                advanced.SearchFilter = search
                advanced.ApplyFilter()
            Else
                table.DefaultView.RowFilter = search
                ShowCount()
            End If
        End Sub

        Private Sub ShowCount()
            If FilterLabel IsNot Nothing AndAlso m_Grid IsNot Nothing Then
                FilterLabel.Text = If(m_Grid.Rows.Count = 0, "keine Daten gefunden!", m_Grid.Rows.Count & " Datensätze")
            End If
        End Sub
    End Class
End Namespace
