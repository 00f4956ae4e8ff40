' Form for picking which Liegenschaften belong to a report template. On load it builds the grid
' columns, then fills the template combo box, and each template selection reloads all
' Liegenschaften and ticks those whose LiegID appears in the template's stored,
' semicolon-separated "rkvids" list. Any edited cell enables Save. Saving joins the ticked LiegIDs
' of modified rows with ";" and either inserts or updates the single assignment row for that
' template.
Imports TORTERIO

Public Class FVorlagenVerwalten
    ''' <summary>
    ''' Data source handed in by the caller; every query on this form runs through it, and it is
    ''' passed on to the add-template dialog.
    ''' </summary>
    Private m_ds As TORTERIO.XMLStructure.TORTERIODataSource
    ''' <summary>
    ''' Table currently bound to the grid, with the extra "CHK" column; Speichern reads the tick
    ''' state from it.
    ''' </summary>
    Dim m_dt As DataTable

    Public Sub New(ds As TORTERIO.XMLStructure.TORTERIODataSource)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        ' Keeps the grid to the columns built in LoadStruktur rather than one column per table
        ' field.
        dgAusgabe.AutoGenerateColumns = False
    End Sub
    Private Sub fVorlagenVerwalten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Columns are built first because filling the combo box can trigger LoadDaten, which
            ' binds data to the grid.
            Call LoadStruktur()
            Call LoadBerichtsVorlagen()

        Catch ex As Exception
            LogHandler.ShowError(GetType(FVorlagenVerwalten), "Fehler beim Laden " & ex.Message, ex)
        End Try


    End Sub
    Private Sub LoadStruktur()
        Try
            TORTERIO.BLL.FMCommon.AddCheckboxColumnToDG(dgAusgabe, "colChk", "", "chk", 25, DataGridViewAutoSizeColumnsMode.None, False, True, False)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgAusgabe, "colLIEGID", "LIEGID", "LiegID", 100, 80, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 100, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgAusgabe, "colLiegenschaft", "Liegenschaft", "wirtschaftskoerper", 100, 100, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVorlagenVerwalten), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub
    Private Sub LoadDaten()
        Try
            ' DataTable column lookups ignore case, so the "CHK" added here is the same column
            ' that the grid's "chk" binding and the row("chk") accesses below refer to.
            Dim dt As DataTable = BLL.FMLiegenschaftsLayer.GetAlleLiegenschaften(m_ds, "objekttyp")

            dt.Columns.Add("CHK")
            m_dt = dt
            dgAusgabe.DataSource = m_dt

            ' Any selected value other than "-1" is treated as a real template id.
            If cmbVorlage.SelectedValue <> "-1" Then
                Dim dtzuw As DataTable = DBLayer.GetBerichtsvorlageZuweisungByVorlagenID(m_ds, CInt(cmbVorlage.SelectedValue))

                Dim rkvIDs As New List(Of String)
                If dtzuw.Rows.Count > 0 Then
                    ' Example: a stored value of "12;7;12" yields 12 and 7 once each; LiegIDs are
                    ' compared as text.
                    Dim ids As String() = dtzuw.Rows(0)("rkvids").ToString.Split(";")
                    For Each id In ids
                        If Not rkvIDs.Contains(id) Then
                            rkvIDs.Add(id)
                        End If
                    Next
                    For Each row As DataRow In m_dt.Rows
                        If rkvIDs.Contains(row("liegid")) Then
                            row("chk") = True
                        End If
                    Next
                End If
            Else
                ' Unbinds the grid so no Liegenschaften show while no template is chosen.
                dgAusgabe.DataSource = Nothing
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVorlagenVerwalten), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try

    End Sub
    Private Sub LoadBerichtsVorlagen()
        Try
            Dim dtVorlage As DataTable = DBLayer.GetBerichtsvorlagen(m_ds)
            ' Adds a "Bitte Wählen" entry to the template list before it is bound.
            BLL.FMCommon.InsertLeerzeileToDatatable(dtVorlage, "autoid", "vorlagenname", "Bitte Wählen")
            cmbVorlage.DisplayMember = "vorlagenname"
            ' DisplayMember and ValueMember are set before DataSource so that SelectedValue yields
            ' the autoid from the first binding.
            cmbVorlage.ValueMember = "autoid"
            cmbVorlage.DataSource = dtVorlage
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVorlagenVerwalten), " " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    Private Sub dgAusgabe_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAusgabe.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgAusgabe.Columns(e.ColumnIndex).Name = "colDelete" Then
                    MsgBox("Wollen Sie die Einheit wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVorlagenVerwalten), "Fehler" & ex.Message, ex)
        End Try

    End Sub

    Private Sub dgAusgabe_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgAusgabe.CellValueChanged
        ' Also fires for ticks set through the Alle/Keine menu, since those write cell values.
        cmdSave.Enabled = True
    End Sub
    Private Sub Speichern()
        Try
            ' Ends the pending edit of the grid's current row, so its tick is Modified too.
            dgAusgabe.BindingContext(m_dt).EndCurrentEdit()
            Dim rkvIDs As String = ""
            For Each row As DataRow In m_dt.Rows
                ' Only rows whose state is Modified add their LiegID to the saved list.
                If row.RowState = DataRowState.Modified Then
                    If Not IsDBNull(row("chk")) Then
                        If row("chk") = True Then
                            ' Example: ticked LiegIDs 12 and 7 build "12;7;", which the TrimEnd
                            ' below turns into "12;7".
                            rkvIDs = rkvIDs & row("liegid") & ";"
                        End If
                    End If
                End If
            Next
            rkvIDs = rkvIDs.TrimEnd(";")
            Dim commandQuery As String = "select * from t_fm_berichte_zuw where vorlagenrefid=" & CInt(cmbVorlage.SelectedValue)


            ' Each template keeps at most one row here: the first save inserts it, later saves
            ' overwrite its rkvids.
            If m_ds.RunQuery(commandQuery).Rows.Count = 0 Then
                ' Single quotes are doubled so the id list stays a valid SQL string literal.
                Dim saveQuery As String = "insert into T_FM_BERICHTE_ZUW (rkvids,vorlagenrefid) values('" & rkvIDs.Replace("'", "''") & "'," & CInt(cmbVorlage.SelectedValue) & ")"
                m_ds.ExcecuteNonQuery(saveQuery)
            Else
                Dim saveQuery As String = "update T_FM_BERICHTE_ZUW set rkvids='" & rkvIDs.Replace("'", "''") & "' where vorlagenrefid=" & CInt(cmbVorlage.SelectedValue)
                m_ds.ExcecuteNonQuery(saveQuery)
            End If
            MsgBox("Speichern erfolgreich", MsgBoxStyle.Information)
            cmdSave.Enabled = False
        Catch ex As Exception
            LogHandler.ShowError(GetType(FVorlagenVerwalten), "Fehler beim Speichern " & ex.Message, ex)
        End Try

    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Speichern()
    End Sub

    Private Sub cmbVorlage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVorlage.SelectedIndexChanged
        LoadDaten()
    End Sub

    Private Sub cmdAddVorlage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddVorlage.Click
        Dim _FVorlageAdd As New FVorlageAdd(m_ds)
        _FVorlageAdd.StartPosition = FormStartPosition.CenterParent
        ' Gives the dialog the plug-in icon taken from the project resources.
        _FVorlageAdd.Icon = Icon.FromHandle(My.Resources.PlugInIcon.GetHicon)
        _FVorlageAdd.ShowDialog()
        _FVorlageAdd.Dispose()
        ' Refills the combo box so a template created in the dialog can be selected.
        LoadBerichtsVorlagen()
    End Sub

    Private Sub cmnuAlle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuAlle.Click
        For Each dr As DataGridViewRow In dgAusgabe.Rows
            ' The cell is found by its grid column name "colChk", not by the bound field.
            dr.Cells("colchk").Value = True
        Next
    End Sub

    Private Sub cmnuKeine_Click(sender As Object, e As EventArgs) Handles cmnuKeine.Click
        For Each dr As DataGridViewRow In dgAusgabe.Rows
            ' Sets every row's tick to False; as with Alle, each change enables Save.
            dr.Cells("colchk").Value = False
        Next
    End Sub
End Class
