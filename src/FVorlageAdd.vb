' Lists report templates from the given data source in a grid, where the user can add a template
' by name, rename templates in place and delete them through a delete column. The constructor
' keeps the data source, and the Load handler builds the grid columns before binding the table.
' Each insert or delete goes straight to DBLayer and then reloads the table into m_dt. Renames
' stay in m_dt until Save sends each modified row. Any cell change enables the save button, and a
' successful save disables it again.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Public Class FVorlageAdd
  Private m_ds As TORTERIO.XMLStructure.TORTERIODataSource
  Private m_dt As DataTable
  Sub New(ByVal ds As TORTERIODataSource)

    ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
    InitializeComponent()

    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    m_ds = ds
    ' With auto-generation off, the grid shows only the columns added in LoadStruktur, even though
    ' the bound table may hold more fields such as autoid.
    dgVorlagen.AutoGenerateColumns = False
  End Sub

  Private Sub FVorlageAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    Try
      ' The structure is built first so the template column, bound to vorlagenname, exists before
      ' the table is attached.
      LoadStruktur()
      LoadDaten()
    Catch ex As Exception
      LogHandler.ShowError(GetType(FVorlageAdd), "Fehler beim Laden " & ex.Message, ex)
    End Try
  End Sub

  Private Sub LoadStruktur()
    Try
      TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dgVorlagen, "colVorlage", "Vorlagen", "vorlagenname", 150, 100, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
      TORTERIO.BLL.FMCommon.AddDeleteColumnToDG(dgVorlagen)
    Catch ex As Exception
      LogHandler.ShowError(GetType(FVorlageAdd), "Fehler beim Laden der Struktur " & ex.Message, ex)
    End Try
  End Sub

  Private Sub LoadDaten()
    Try
      m_dt = DBLayer.GetBerichtsvorlagen(m_ds)
      dgVorlagen.DataSource = m_dt
    Catch ex As Exception
      LogHandler.ShowError(GetType(FVorlageAdd), "Fehler beim Laden der Daten " & ex.Message, ex)
    End Try
  End Sub

  Private Sub dgVorlagen_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgVorlagen.CellContentClick
    Try
      ' A header click gives RowIndex -1, so only clicks on data rows are handled.
      If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
        If dgVorlagen.Columns(e.ColumnIndex).Name = "colDelete" Then
          If MsgBox("Wollen Sie die Vorlage wirklich löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' The grid is bound to a DataTable, so each row's bound item is a DataRowView, and its
            ' autoid value is the key passed to the delete call.
            Dim drv As DataRowView = CType(dgVorlagen.Rows(e.RowIndex).DataBoundItem, DataRowView)
            DBLayer.DeleteBerichtsvorlage(m_ds, CInt(drv("autoid")))
            LoadDaten()
          End If
        End If
      End If
    Catch ex As Exception
      LogHandler.ShowError(GetType(FVorlageAdd), "Fehler" & ex.Message, ex)
    End Try
  End Sub

  Private Sub dgVorlagen_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgVorlagen.CellValueChanged
    cmdSave.Enabled = True
  End Sub

  Private Sub Speichern()
    Try
      ' Ends the pending edit of the grid's current row, so a rename typed there is Modified too.
      dgVorlagen.BindingContext(m_dt).EndCurrentEdit()
      ' Only rows in the Modified state are sent, since inserts and deletes have already reached
      ' the database directly.
      For Each dr As DataRow In m_dt.Rows
        If dr.RowState = DataRowState.Modified Then
          DBLayer.UpdateBerichtsvorlage(m_ds, dr, DRARALIOSecurityProvider.CurrentUser.ID)
        End If
      Next
      MsgBox("Speichern erfolgreich", MsgBoxStyle.Information)
      cmdSave.Enabled = False
    Catch ex As Exception
      LogHandler.ShowError(GetType(FVorlageAdd), "Fehler beim Speichern " & ex.Message, ex)
    End Try
  End Sub

  Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
    Try
      ' Only a fully empty text is skipped, so a name made only of spaces is still passed to the
      ' insert.
      If tbVorlage.Text <> String.Empty Then
        If DBLayer.InsertBerichtsvorlage(m_ds, tbVorlage.Text, DRARALIOSecurityProvider.CurrentUser.ID) Then
          LoadDaten()
          tbVorlage.Text = ""
        Else
          MsgBox("Vorlage muss ausgefüllt werden. ", MsgBoxStyle.Information)
        End If
      End If
    Catch ex As Exception
      LogHandler.ShowError(GetType(FVorlageAdd), "Fehler beim Hinzüfgen einer Norm " & ex.Message, ex)
    End Try
  End Sub

  Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
    Me.Close()
  End Sub

  Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
    Speichern()
  End Sub

  Private Sub cmdAbschliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbschliessen.Click

  End Sub

  Private Sub tbVorlage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbVorlage.KeyDown
    If e.KeyCode = Keys.Enter Then
      ' Enter in the text box runs the same add path as the button.
      cmdAdd.PerformClick()
    End If
  End Sub
End Class
