' Stand-in for the host's business layers (not the real host): each member does plain work on the
' host's tables and on the stand-in tables of ../db.
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL
    Public Class TORTERIOHelpProvider
        Inherits HelpProvider
    End Class

    Public Class FMCommon
        Public Shared Sub AddCheckboxColumnToDG(ByVal dg As DataGridView, ByVal name As String, ByVal header As String, ByVal dataPropertyName As String, ByVal width As Integer, ByVal sizeMode As DataGridViewAutoSizeColumnsMode, ByVal [readOnly] As Boolean, ByVal visible As Boolean, ByVal threeState As Boolean)
            Dim col As New DataGridViewCheckBoxColumn With {.ThreeState = threeState, .CellTemplate = New TickCell}
            Setup(dg, col, name, header, dataPropertyName, 100, width, sizeMode, [readOnly], visible)
        End Sub

        Public Shared Sub AddTextboxColumnToDG(ByVal dg As DataGridView, ByVal name As String, ByVal header As String, ByVal dataPropertyName As String, ByVal fillWeight As Integer, ByVal width As Integer, ByVal sizeMode As DataGridViewAutoSizeColumnsMode, ByVal [readOnly] As Boolean, ByVal visible As Boolean, ByVal format As String, ByVal alignment As DataGridViewContentAlignment, ByVal nullValue As Object)
            Dim col As New DataGridViewTextBoxColumn
            col.DefaultCellStyle.Format = format
            col.DefaultCellStyle.Alignment = alignment
            If nullValue IsNot Nothing Then col.DefaultCellStyle.NullValue = nullValue
            Setup(dg, col, name, header, dataPropertyName, fillWeight, width, sizeMode, [readOnly], visible)
        End Sub

        Public Shared Sub AddCmbBoxColumnToDG(ByVal dg As DataGridView, ByVal name As String, ByVal header As String, ByVal dataPropertyName As String, ByVal width As Integer, ByVal dataSource As Object, ByVal displayMember As String, ByVal valueMember As String, ByVal sizeMode As DataGridViewAutoSizeColumnsMode, ByVal [readOnly] As Boolean, ByVal visible As Boolean, ByVal format As String, ByVal alignment As DataGridViewContentAlignment)
            Dim col As New DataGridViewComboBoxColumn With {.CellTemplate = New ComboCell}
            If dataSource IsNot Nothing Then
                col.DisplayMember = displayMember
                col.ValueMember = valueMember
                col.DataSource = dataSource
            End If
            col.DefaultCellStyle.Format = format
            col.DefaultCellStyle.Alignment = alignment
            Setup(dg, col, name, header, dataPropertyName, 100, width, sizeMode, [readOnly], visible)
        End Sub

        Public Shared Sub AddDeleteColumnToDG(ByVal dg As DataGridView)
            Dim col As New DataGridViewButtonColumn With {.Text = "Löschen", .UseColumnTextForButtonValue = True}
            Setup(dg, col, "colDelete", "", "", 100, 60, DataGridViewAutoSizeColumnsMode.None, False, True)
        End Sub

        Private Shared Sub Setup(ByVal dg As DataGridView, ByVal col As DataGridViewColumn, ByVal name As String, ByVal header As String, ByVal dataPropertyName As String, ByVal fillWeight As Integer, ByVal width As Integer, ByVal sizeMode As DataGridViewAutoSizeColumnsMode, ByVal [readOnly] As Boolean, ByVal visible As Boolean)
            col.Name = name
            col.HeaderText = header
            col.DataPropertyName = dataPropertyName
            col.FillWeight = fillWeight
            col.Width = width
            col.AutoSizeMode = CType(CInt(sizeMode), DataGridViewAutoSizeColumnMode)
            col.ReadOnly = [readOnly]
            col.Visible = visible
            dg.Columns.Add(col)
        End Sub

        ''' <summary>Puts a first row with the value -1 and the given text into the table.</summary>
        Public Shared Sub InsertLeerzeileToDatatable(ByVal dt As DataTable, ByVal valueColumn As String, ByVal textColumn As String, ByVal text As String)
            Dim row As DataRow = dt.NewRow
            row(valueColumn) = -1
            row(textColumn) = text
            dt.Rows.InsertAt(row, 0)
        End Sub

        Public Shared Function ToX14DateNulled(ByVal value As Date) As String
            Return value.ToString("yyyyMMdd") & "000000"
        End Function

        Public Shared Function minToTime(ByVal minutes As Single, ByVal withHours As Boolean) As String
            Dim total As Integer = CInt(Math.Round(minutes))
            Return (total \ 60).ToString & ":" & (total Mod 60).ToString("00")
        End Function

        Public Shared Function GetMitarbeiterDaten(ByVal ds As TORTERIODataSource, ByVal pnr As String) As DataTable
            Return ds.Query("select klappe, hauptnrbez, email from t_fms_person where pnr = @p0", pnr)
        End Function

        Public Shared Function GetIdentFromPNR(ByVal ds As TORTERIODataSource, ByVal pnr As String) As String
            Dim dt As DataTable = ds.Query("select rtrim(ident) from t_fms_person where pnr = @p0", pnr)
            Return If(dt.Rows.Count = 0, "", dt.Rows(0)(0).ToString)
        End Function
    End Class

    ''' <summary>A tick cell that shows the texts "True"/"False" of an untyped column as ticks.</summary>
    Friend Class TickCell
        Inherits DataGridViewCheckBoxCell
        Protected Overrides Function GetValue(ByVal rowIndex As Integer) As Object
            Dim value As Object = MyBase.GetValue(rowIndex)
            Dim tick As Boolean
            If TypeOf value Is String AndAlso Boolean.TryParse(CStr(value), tick) Then Return tick
            Return value
        End Function
    End Class

    ''' <summary>
    ''' A combo cell that shows the entry of its value and stores the value of a picked entry, through
    ''' the cell's list (else the column's) and its DisplayMember and ValueMember; Mono's own cell shows
    ''' the value and stores the shown text.
    ''' </summary>
    Friend Class ComboCell
        Inherits DataGridViewComboBoxCell

        ''' <summary>For a value its shown text (toDisplay), for a shown text its value; Nothing when no entry holds it.</summary>
        Private Function Lookup(ByVal text As Object, ByVal toDisplay As Boolean) As Object
            Dim column As DataGridViewComboBoxColumn = TryCast(OwningColumn, DataGridViewComboBoxColumn)
            Dim own As Boolean = DataSource IsNot Nothing OrElse column Is Nothing
            Dim list As DataTable = TryCast(If(own, DataSource, column.DataSource), DataTable)
            If list Is Nothing Then Return Nothing
            Dim valueName As String = If(own, ValueMember, column.ValueMember)
            Dim displayName As String = If(own, DisplayMember, column.DisplayMember)
            Dim row As DataRow = list.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) Convert.ToString(r(If(toDisplay, valueName, displayName))) = Convert.ToString(text))
            Return row?(If(toDisplay, displayName, valueName))
        End Function

        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            Return If(Lookup(value, True), MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context))
        End Function

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As ComponentModel.TypeConverter, ByVal valueTypeConverter As ComponentModel.TypeConverter) As Object
            Return If(Lookup(formattedValue, False), MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter))
        End Function

        ''' <summary>The editing list opens on the cell's entry (Mono's opens on the first).</summary>
        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim combo As ComboBox = CType(DataGridView.EditingControl, ComboBox)
            combo.SelectedIndex = combo.FindStringExact(Convert.ToString(initialFormattedValue))
        End Sub
    End Class

    Public Class FMPerson
        ''' <summary>Each number of the list replaced by the person's name, joined by the separator.</summary>
        Public Shared Function PNRs2Names(ByVal ds As TORTERIODataSource, ByVal pnrs As String, ByVal separator As String) As String
            Dim names As New List(Of String)
            For Each pnr As String In pnrs.Split(New String() {separator}, StringSplitOptions.RemoveEmptyEntries)
                Dim name As String = FMCommon.GetIdentFromPNR(ds, pnr.Trim())
                names.Add(If(name = "", pnr, name))
            Next
            Return String.Join(separator, names)
        End Function

        Public Shared Function GetZuweisungenPers(ByVal ds As TORTERIODataSource, ByVal pnrs As List(Of String)) As DataTable
            Return ds.Query("select pnr, cast(null as text) as ident, modulname as ""Modulname"", rkv_id from t_stub_zuweisung_pers where pnr = any(@p0) order by pnr, modulname", CObj(pnrs.ToArray()))
        End Function
    End Class

    Public Class FMLiegenschaftsLayer
        Public Shared Function GetAlleLiegenschaften(ByVal ds As TORTERIODataSource, ByVal orderColumn As String) As DataTable
            Return ds.Query("select *, trim(coalesce(strasse,'') || ' ' || coalesce(hausnr,'') || ', ' || coalesce(plz,'') || ' ' || coalesce(ort,'')) as adresse from t_liegenschaft order by """ & orderColumn.ToLowerInvariant().Replace("""", "") & """")
        End Function
    End Class

    Public Class FMVersionLayer
        Public Shared Function GetVersionsByBerIdAndRKVId(ByVal ds As TORTERIODataSource, ByVal berId As Integer, ByVal rkvId As String, ByVal onlyCurrent As Boolean) As DataTable
            Return ds.Query("select id, version as ""Version"", versionstext from t_fm_version where berid = @p0 and rkv_id = @p1 and (aktuell or not @p2) order by version", berId, rkvId, onlyCurrent)
        End Function

        ''' <summary>The text of the norm.</summary>
        Public Shared Function GetVersionsVersionID(ByVal ds As TORTERIODataSource, ByVal normId As String) As String
            Dim dt As DataTable = ds.Query("select flnorm_text from t_flnorm where cast(flnorm_id as text) = @p0", normId)
            Return If(dt.Rows.Count = 0, "", dt.Rows(0)(0).ToString)
        End Function

        ''' <summary>The id of that area's current version for the property.</summary>
        Public Shared Function GetRelatedVersionsOrActual(ByVal ds As TORTERIODataSource, ByVal versionId As String, ByVal berId As Integer, ByVal liegId As String) As String
            Dim dt As DataTable = ds.Query("select id from t_fm_version where berid = @p0 and rkv_id = @p1 order by aktuell desc, version desc limit 1", berId, liegId)
            Return If(dt.Rows.Count = 0, "", dt.Rows(0)(0).ToString)
        End Function
    End Class

    Public Class BelegungRow
        Public Property RKVId As String
    End Class

    Public Class FMBelegungLayer
        ''' <summary>The person's Belegung valid today, or Nothing.</summary>
        Public Shared Function GetCurrentUserBelegung(ByVal ds As TORTERIODataSource, ByVal pnr As String) As BelegungRow
            Dim dt As DataTable = ds.Query("select rkvid from t_stub_belegung where pnr = @p0 and (von is null or von <= now()) and (bis is null or bis >= now()) order by von desc limit 1", pnr)
            If dt.Rows.Count = 0 Then Return Nothing
            Return New BelegungRow With {.RKVId = dt.Rows(0)(0).ToString}
        End Function
    End Class

    ''' <summary>Saved list views (filters), per module key and user.</summary>
    Public Class FMWPFLayer
        Public Shared Function LoadSavedFilters(ByVal ds As TORTERIODataSource, ByVal modul As String, ByVal userId As String, ByVal withFilterOnly As Boolean) As List(Of String)
            Dim list As New List(Of String)
            For Each row As DataRow In ds.Query("select distinct name from t_stub_listenansicht where modul = @p0 and cast(userid as text) = @p1 order by name", modul, userId).Rows
                list.Add(row(0).ToString)
            Next
            Return list
        End Function

        Public Shared Function LoadListenansicht(ByVal ds As TORTERIODataSource, ByVal modul As String, ByVal name As String, ByVal userId As Integer) As DataTable
            Return ds.Query("select spaltenname as ""Spaltenname"", wert as ""Value"" from t_stub_listenansicht where modul = @p0 and name = @p1 and userid = @p2 order by spaltenname", modul, name, userId)
        End Function

        Public Shared Sub InsertListenansichtFilter(ByVal ds As TORTERIODataSource, ByVal modul As String, ByVal name As String, ByVal userId As Integer, ByVal spaltenname As String, ByVal typ As String, ByVal value As String)
            ds.Execute("insert into t_stub_listenansicht (modul, name, userid, spaltenname, typ, wert) values (@p0, @p1, @p2, @p3, @p4, @p5)", modul, name, userId, spaltenname, typ, value)
        End Sub

        Public Shared Sub DeleteListenAnsicht(ByVal ds As TORTERIODataSource, ByVal modul As String, ByVal name As String, ByVal userId As Integer)
            ds.Execute("delete from t_stub_listenansicht where modul = @p0 and name = @p1 and userid = @p2", modul, name, userId)
        End Sub
    End Class

    ''' <summary>The host's Belegung rework is not part of the stand-in: the data stays as delivered.</summary>
    Public Class BelegDetail
        Public Shared Sub UpdateReportDataSet(ByVal sender As Object, ByVal e As DRARALIO.UpdateReportDataSetEventArgs)
        End Sub
    End Class
End Namespace
