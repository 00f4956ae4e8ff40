' Shows the current user's saved "Berichtsmanagement" filters as an editable list of names and
' writes each edit back through FMWPFLayer. On load, the grid column is built first and then a
' one-column DataTable is filled and bound to the grid. The table's RowChanged event turns a
' rename into delete-and-reinsert, and RowDeleted removes the stored filter. A shared flag stops
' both handlers from reacting to their own AcceptChanges calls.
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports TORTERIO


Public Class FFilterVerwalten

    Private m_ds As TORTERIODataSource
    Private m_dt As DataTable
    ''' <summary>
    ''' Set while a handler persists a change, so that events raised by its own AcceptChanges are
    ''' skipped.
    ''' </summary>
    Private m_IgnoreEvents As Boolean = False

    Public Sub New(ByVal ds As TORTERIODataSource)
        InitializeComponent()
        m_ds = ds
        ' Columns are not generated from the bound table, so only the column added in LoadStruktur
        ' appears.
        dgFilter.AutoGenerateColumns = False
    End Sub

    Private Sub FFilterVerwalten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadStruktur()
            LoadDaten()
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FFilterVerwalten), "Fehler beim Laden der Filter.", ex)
        End Try
    End Sub

    Private Sub LoadStruktur()
        Try
            FMCommon.AddTextboxColumnToDG(dgFilter, "colName", "Name", "Name", 100, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FFilterVerwalten), "Fehler beim Laden der Struktur.", ex)
        End Try
    End Sub

    Private Sub LoadDaten()
        Try

            ' Detaching the handlers before disposing keeps an old table's events from reaching
            ' them when the data is reloaded.
            If m_dt IsNot Nothing Then
                RemoveHandler m_dt.RowChanged, AddressOf m_dt_RowChanged
                RemoveHandler m_dt.RowDeleted, AddressOf m_dt_RowDeleted
                m_dt.Dispose()
                m_dt = Nothing
            End If


            m_dt = New DataTable
            m_dt.Columns.Add("Name")
            Dim lst As List(Of String) = FMWPFLayer.LoadSavedFilters(m_ds, "Berichtsmanagement", DRARALIOSecurityProvider.CurrentUser.ID, False)
            For Each s As String In lst
                m_dt.Rows.Add(s)
            Next
            ' The rows are accepted before the handlers are attached, so the initial fill is not
            ' treated as renames. This also gives every row an Original version for the handlers
            ' to read.
            m_dt.AcceptChanges()
            dgFilter.DataSource = m_dt
            AddHandler m_dt.RowChanged, AddressOf m_dt_RowChanged
            AddHandler m_dt.RowDeleted, AddressOf m_dt_RowDeleted


        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FFilterVerwalten), "Fehler beim Laden der Daten.", ex)
        End Try
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub


    Private Sub m_dt_RowChanged(sender As Object, e As DataRowChangeEventArgs)
        If Not m_IgnoreEvents Then
            Try
                m_IgnoreEvents = True
                ' The Original version holds the name before the edit, which identifies the stored
                ' filter. For example, renaming "A" to "B" loads A's rows, deletes A, then inserts
                ' each row under "B".
                Dim name As Object = e.Row.Item("Name", DataRowVersion.Original)
                Dim dt As DataTable
                dt = FMWPFLayer.LoadListenansicht(m_ds, "Berichtsmanagement", name, DRARALIOSecurityProvider.CurrentUser.ID)
                FMWPFLayer.DeleteListenAnsicht(m_ds, "Berichtsmanagement", name, DRARALIOSecurityProvider.CurrentUser.ID)

                'Parameter Auflösen
                For Each row As DataRow In dt.Rows
                    ' Each stored row is re-inserted under the new current name, keeping its
                    ' Spaltenname and Value.
                    FMWPFLayer.InsertListenansichtFilter(m_ds, "Berichtsmanagement", e.Row.Item("Name"), DRARALIOSecurityProvider.CurrentUser.ID, row.Item("Spaltenname"), "Filter", row.Item("Value"))
                Next

                ' Makes the new name the row's Original, so a later rename starts from it. If an
                ' exception occurs before this, the flag is still cleared below.
                e.Row.AcceptChanges()
            Catch ex As Exception
                TORTERIO.LogHandler.ShowError(GetType(FFilterVerwalten), "Fehler beim Umbenennen des Filters.", ex)
            End Try
            m_IgnoreEvents = False
        End If
    End Sub
    Private Sub m_dt_RowDeleted(sender As Object, e As DataRowChangeEventArgs)
        If Not m_IgnoreEvents Then
            Try
                ' AcceptChanges below raises RowChanged for the deleted row; the flag keeps that from
                ' starting a rename.
                m_IgnoreEvents = True
                ' A deleted row only exposes its Original version; reading the current version
                ' would throw.
                Dim name As Object = e.Row.Item("Name", DataRowVersion.Original)
                FMWPFLayer.DeleteListenAnsicht(m_ds, "Berichtsmanagement", name, DRARALIOSecurityProvider.CurrentUser.ID)

                ' Commits the deletion so that the row leaves the table.
                m_dt.AcceptChanges()
            Catch ex As Exception
                TORTERIO.LogHandler.ShowError(GetType(FFilterVerwalten), "Fehler beim Löschen des Filters.", ex)
            End Try
            m_IgnoreEvents = False
        End If
    End Sub
End Class
