' Lets a user tick records of one module in a grid and start a report for the ticked ones. The
' report row passed in sets the module. LoadStruktur builds the grid columns for that module.
' LoadDaten fetches the rows, applies template ticks through LoadZuweisungen and drops rows the
' user may not read in Berechtigung, and LoadReporteinstellungen shows the date or year inputs the
' report needs. Nearly every method branches on m_EnumModulname and, for some modules, on the
' report name shared through BerichtMain.Berichtsname, so both must be current before loading;
' SetBerichtname refreshes them when the caller switches reports. cmdStartReport_Click turns the
' ticked rows into id lists or per-row parameters and runs FReports instances, while saved grid
' filters and templates are handled through the combo boxes and context menu items.
Imports TORTERIO.BLL
Imports System.IO
Imports TORTERIO.BLL.DRARALIO
Imports TORTERIO.BLL.FMCommon
Imports TORTERIO.XMLStructure
Imports Microsoft.Reporting.WinForms
Imports TORTERIO.PlugInLib

Public Class ucAusgabe
    ''' <summary>
    ''' Used by every query and layer call, and its Connection is handed to every FReports instance
    ''' the start click creates.
    ''' </summary>
    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' The module that every loading and report method branches on; set from the "Enum" column in
    ''' New and replaced in SetBerichtname only when the new row's module differs.
    ''' </summary>
    Private m_EnumModulname As EnumModulname
    ''' <summary>
    ''' The selected report's row; "Modulname" fills the header label and "ReportPrefix" chooses the
    ''' report set in cmdStartReport_Click unless a fixed prefix overrides it.
    ''' </summary>
    Private m_drBerichtsInfo As DataRow
    ''' <summary>
    ''' PNRs of the ticked rows, cleared and refilled on each start click and handed to
    ''' UpdateReportDataset for Personendatenverwaltung, so it has to be filled before RunReport
    ''' raises the data event.
    ''' </summary>
    Private m_listPnr As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Module-wide policy fetched in Berechtigung; its GroupLevel decides whether rows are filtered
    ''' at all and, for Alarmierung, Brandschutz and Schluessel, which per-row rule applies.
    ''' </summary>
    Private m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Set only for Brandschutzmanagement and read only when the Brandschutz policy is at level
    ''' 9999 or above.
    ''' </summary>
    Private m_secPolicyBrandschutzbuch As DRARALIOSecurityPolicy

    ''' <summary>
    ''' These names are the keys passed to DRARALIOSecurityProvider for the module and per-row
    ''' rights.
    ''' </summary>
    Public Const ProvidedNameLiegenschaft As String = "Liegenschaftsmanagement"
    Public Const ProvidedNameBrandschutz As String = "Brandschutz"
    Public Const ProvidedNameBrandschutzbuch As String = "BrandschutzBuch"
    Public Const ProvidedNameAlarm As String = "Alarmierungsmanagement"
    Public Const ProvidedNameBelegung As String = "Belegungsmanagement"
    Public Const ProvidedNameBuch As String = "Buechermanagement"
    Public Const ProvidedNameFirmenverwaltung As String = "Firmenverwaltung"
    Public Const ProvidedNameFlaechenmanagement As String = "Flaechenmanagement"
    Public Const ProvidedNameImmoReports As String = "ImmoReports"
    Public Const ProvidedNameKostenstellen As String = "Kostenstellen"
    Public Const ProvidedNameKunst As String = "Kunstgutermanagement"
    Public Const ProvidedNameAufzug As String = "Aufzugsmanagement"
    Public Const ProvidedNameMiete As String = "Mietflmgmt"
    Public Const ProvidedNameObjekt As String = "Objektmanagement"
    Public Const ProvidedNameParkplatz As String = "Parkplatzmanagement"
    Public Const ProvidedNamePerson As String = "Personaldatenverwaltung"
    Public Const ProvidedNameProzessDokumente As String = "ProzessDokumente"
    Public Const ProvidedNameReinigung As String = "Reinigungsmanagement"
    Public Const ProvidedNameSchluessel As String = "Schluessel"
    Public Const ProvidedNameAFB As String = "AFBManagement"
    Public Const ProvidedNameDokumente As String = "Dokumentenmanagement"

    ''' <summary>
    ''' Binds the templates combo before Load runs, so LoadDaten can already read its SelectedValue;
    ''' the grid has no DataSource yet, so the combo's change handler does nothing during this
    ''' binding.
    ''' </summary>
    Sub New(ByVal ds As TORTERIODataSource, ByVal dr As DataRow)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_ds = ds
        m_drBerichtsInfo = dr
        ' The "Enum" column must hold a value convertible to EnumModulname; a bad value throws out
        ' of the constructor, which catches nothing.
        m_EnumModulname = CType(dr("Enum"), EnumModulname)
        Me.dgAusgabe.AutoGenerateColumns = False 'nur definierte Columns hinzufügen

        LoadBerichtsvorlagen()
    End Sub

    ''' <summary>
    ''' Reads all report templates and puts a placeholder row "Bitte Wählen" before them; LoadDaten
    ''' compares the selected value with its sentinel to decide whether template ticks are applied.
    ''' </summary>
    Private Sub LoadBerichtsvorlagen()
        Try
            Dim dt As DataTable = DBLayer.GetBerichtsvorlagen(m_ds)
            InsertLeerzeileToDatatable(dt, "autoid", "vorlagenname", "Bitte Wählen")

            ' ValueMember and DisplayMember are set before DataSource so the combo binds with the
            ' right columns at once and SelectedValue yields the template's autoid.
            Me.cbBerichtsvorlage.ValueMember = "autoid"
            Me.cbBerichtsvorlage.DisplayMember = "vorlagenname"
            Me.cbBerichtsvorlage.DataSource = dt
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Befüllen der Vorlagen " & ControlChars.NewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the columns exist before the data is bound so bound columns find their
    ''' fields, the report inputs follow, and the saved filter list comes last.
    ''' </summary>
    Private Sub ucAusgabe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The report name comes from BerichtMain, not from the row; LoadStruktur, LoadDaten,
            ' LoadReporteinstellungen and the start click all read this shared value, so it must
            ' be set before the control loads.
            Me.lbBericht.Text = "Berichtname: " & BerichtMain.Berichtsname
            Me.lbUeberschrift.Text = "Modul: " & m_drBerichtsInfo("Modulname")

            LoadStruktur()
            LoadDaten()
            LoadReporteinstellungen()

            LoadSavedFilter()

            ' tbJahr accepts the years from 2005 up to the current one.
            Me.tbJahr.Maximum = Now.Year
            ' Starts on the current year, which the two year-based Brandschutz reports pass on
            ' unless the user moves it.
            Me.tbJahr.Value = Now.Year
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called when the user picks another report, possibly of another module. Columns and data are
    ''' rebuilt only when the module changes, or always for Dokumentenmanagement, whose columns and
    ''' data source depend on the report name; the input panel is refreshed on every call.
    ''' </summary>
    Public Sub SetBerichtname(ByVal dr As DataRow)
        Try
            m_drBerichtsInfo = dr
            Me.lbBericht.Text = "Berichtname: " & BerichtMain.Berichtsname
            Me.lbUeberschrift.Text = "Modul: " & m_drBerichtsInfo("Modulname")
            ' Late-bound comparison of the stored enum with the raw column value; the columns are
            ' cleared first so LoadStruktur does not append to the previous module's set.
            If m_EnumModulname <> dr("enum") Then
                'Modul hat sich geändert
                m_EnumModulname = CType(dr("enum"), EnumModulname)
                Me.dgAusgabe.Columns.Clear()
                LoadStruktur()
                LoadDaten()
                LoadSavedFilter()
            End If

            ' Dokumentenmanagement is rebuilt even with an unchanged module, because switching
            ' between its report names swaps both the column set and the query.
            If m_EnumModulname = EnumModulname.Dokumentenmanagement Then
                Me.dgAusgabe.Columns.Clear()
                LoadStruktur()
                LoadDaten()
                LoadSavedFilter()
            End If
            ' Runs on every call because the visible date and year inputs depend on the report
            ' name as well as the module.
            LoadReporteinstellungen()
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), " " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the grid columns for the current module and, for Dokumentenmanagement, for the current
    ''' report name. Callers clear the columns first when rebuilding. A module without a branch gets
    ''' only the checkbox column, and AFBManagement gets no column at all.
    ''' </summary>
    Private Sub LoadStruktur()
        Try
            If m_EnumModulname <> EnumModulname.AFBManagement Then
                ' The checkbox column is tied to "chk", the column LoadDaten appends to every
                ' loaded table; the start click and the context menu items find it by the name
                ' colCHK.
                AddCheckboxColumnToDG(Me.dgAusgabe, "colCHK", "", "chk", 25, DataGridViewAutoSizeColumnsMode.None, False, True, False)
            End If

            If m_EnumModulname = EnumModulname.Liegenschaftsmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colWirtschaftskoerper", "Wirtschafskörper", "adresse", 150, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colWirtschaftskoerper", "Wirtschafskörper", "wirtschaftskoerper", 150, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colLiegID", "LIEG-ID", "liegid", 150, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjID", "OBJ-ID", "objekt_id", 150, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Alarmierungsmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colFilename", "Filename", "filename", 150, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colWirtschaftskoerper", "Wirtschafskörper", "wirtschaftskoerper", 150, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Belegungsmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colWirtschaftskoerper", "Wirtschafskörper", "wirtschaftskoerper", 150, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjektbez", "Objektbezeichnung", "bez", 150, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colLiegID", "RKV_ID", "rkv_id", 150, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                ' Version combos start without a list; dgAusgabe_CellMouseClick fills them per row
                ' through SetComboBestand when the version cell or the row's checkbox is clicked.
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colGrob", "Version Grobbelegung", "grob", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colDetail", "Version Detailbelegung", "detail", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colFlaeche", "Version Flächenm.", "fl", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)

            ElseIf m_EnumModulname = EnumModulname.Buechermanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colInvNr", "InvNr.", "invnr", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colKBez", "Kurzbez.", "kbez", 10, 110, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colTitel", "Titel", "titel", 10, 180, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colBeschlagwortung", "Beschlagwortung", "beschlagwortung", 10, 180, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Firmenverwaltung Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colFirma", "Firma", "firma", 10, 120, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colUID", "UID Nr.", "uidnummer", 10, 120, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colOrt", "Ort", "ort", 10, 120, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colPLZ", "PLZ", "plz", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colPLZ", "Adresse", "Adresse", 10, 180, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Flaechenmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColLiegenschaft", "Liegenschaft", "Wirtschaftskoerper", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColRKVID", "Lieg-ID", "liegid", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colGrob", "Version Grobbelegung", "grob", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colDetail", "Version Detailbelegung", "detail", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colFlaeche", "Version Flächenm.", "fl", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colKosten", "Version Kostenm.", "kosten", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)
                ' Unlike the version combos, the norm combo gets one list shared by all rows; its
                ' value member is flnorm_id converted to nvarchar, so the selected norm is text,
                ' which the start click reads back with CStr from the "norm" field.
                Dim sql As String = "select *,convert(nvarchar,flnorm_id) as convFlnormID from t_flnorm order by flnorm_id"
                Dim datasource As DataTable = m_ds.RunQuery(sql)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colNorm", "Norm", "norm", 120, datasource, "flnorm_text", "convFlnormID", DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)

            ElseIf m_EnumModulname = EnumModulname.ImmoReports Then
                AddTextboxColumnToDG(Me.dgAusgabe, "Colobjekttyp", "Objekttyp", "objekttyp", 10, 80, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColStandort", "Standort", "standort", 10, 80, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColRKVID", "Lieg-ID", "liegid", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Kostenmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColLiegenschaft", "Liegenschaft", "Wirtschaftskoerper", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColRKVID", "Lieg-ID", "liegid", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colKosten", "Version Kostenm.", "kosten", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)

            ElseIf m_EnumModulname = EnumModulname.Kunstmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colInventarnr", "Inventarnr.", "inventarnr", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colBezeichnung", "Bezeichnung", "Bezeichnung", 10, 180, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colKuenstler", "Künstler", "Kuenstler", 10, 120, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colArt", "Art", "art", 10, 120, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Aufzugsmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColLiegenschaft", "Liegenschaft", "Wirtschaftskoerper", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColObjekt", "Objektbezeichnung", "Objektbezeichnung", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColLift_ID", "AufzugsID", "lift_id", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Mietflaechenmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColLiegenschaft", "Liegenschaft", "Wirtschaftskoerper", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColAdresse", "Adresse", "Adresse", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colArealname", "Arealname", "name", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Objektmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colLiegID", "Lieg-ID", "liegid", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjID", "Obj-ID", "objid", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColLiegenschaft", "Liegenschaft", "Wirtschaftskoerper", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColObjekt", "Objektbezeichnung", "Objektbez", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Parkplatzmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colLiegID", "Lieg-ID", "liegid", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColLiegenschaft", "Liegenschaft", "Wirtschaftskoerper", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colPMVersion", "Version Parkplatzm", "parkplatzversion", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)

            ElseIf m_EnumModulname = EnumModulname.Personendatenverwaltung Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colPNR", "PNR", "pnr", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colIdent", "Name", "ident", 10, 180, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colDstnrzk", "DSTNRZK", "DSTNRZK", 10, 150, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colOrgbez", "Orgbez.", "orgbez", 10, 250, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.ProzessDokumente Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colTyp", "Typ", "typ", 10, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colBezeichnung", "Bezeichnung", "Bezeichnung", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colLaufzeitVon", "Laufzeit Von", "laufzeitvon", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colLaufzeitBis", "Laufzeit Bis", "laufzeitbis", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colBemerkung", "Bemerkung", "Bemerkung", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Reinigungsmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "ColLiegenschaft", "Liegenschaft", "Wirtschaftskoerper", 10, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colLiegID", "Lieg-ID", "liegid", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddCmbBoxColumnToDG(Me.dgAusgabe, "colReinVersion", "Version Reinigungsm.", "reinversion", 120, Nothing, Nothing, Nothing, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.NotSet)

            ElseIf m_EnumModulname = EnumModulname.Schluesselmanagement Then
                AddTextboxColumnToDG(Me.dgAusgabe, "colSMNr", "SA-Nr.", "nr", 10, 60, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                AddTextboxColumnToDG(Me.dgAusgabe, "colSMNr", "Schließanlage", "name", 10, 260, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

            ElseIf m_EnumModulname = EnumModulname.Dokumentenmanagement Then
                ' Column sets differ by report name: the two upload reports list documents, the
                ' per-person report lists people, and any other report name gets only the checkbox
                ' column.
                If BerichtMain.Berichtsname = "Wer hat die Dokumente hochgeladen" OrElse BerichtMain.Berichtsname = "Zeitraum des Dokumentenuploads" Then
                    AddTextboxColumnToDG(Me.dgAusgabe, "colCat", "Kategorie", "category", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                    AddTextboxColumnToDG(Me.dgAusgabe, "colBez", "Bezeichnung", "bezeichnung", 10, 260, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                    AddTextboxColumnToDG(Me.dgAusgabe, "colaz", "AZ", "az", 10, 80, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

                    AddTextboxColumnToDG(Me.dgAusgabe, "colObjekttyp", "Objekttyp", "objekttyp", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                    AddTextboxColumnToDG(Me.dgAusgabe, "colLiegenschaft", "Wirtschaftskoerper", "wirtschaftskoerper", 10, 100, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                ElseIf BerichtMain.Berichtsname = "Welche Dokumente hat die Person hochgeladen" Then
                    AddTextboxColumnToDG(Me.dgAusgabe, "colname", "Name", "name", 10, 180, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                    AddTextboxColumnToDG(Me.dgAusgabe, "colPnr", "PNR", "pnr", 10, 80, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                    AddTextboxColumnToDG(Me.dgAusgabe, "colUser", "Loginname", "username", 10, 120, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
                End If
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Laden der Struktur " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the rows for the current module, appends the "chk" column, applies template ticks,
    ''' removes rows the user may not read and then binds the table. A module or
    ''' Dokumentenmanagement report name without a branch leaves dt as an empty table, which still
    ''' gets the "chk" column.
    ''' </summary>
    Private Sub LoadDaten()
        Try
            Dim dt As New DataTable
            If m_EnumModulname = EnumModulname.Liegenschaftsmanagement Then
                dt = FMLiegenschaftsLayer.GetAlleLiegenschaften(m_ds, "Wirtschaftskoerper")
            ElseIf m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                dt = DBLayer.GetBrandschutzDaten(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Alarmierungsmanagement Then
                dt = DBLayer.GetAlarmeintraege(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Belegungsmanagement Then
                dt = DBLayer.GetBelegungsliegenschaften(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Buechermanagement Then
                dt = DBLayer.GetBuecher(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Firmenverwaltung Then
                dt = DBLayer.GetFirmen(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Flaechenmanagement Then
                dt = DBLayer.GetLiegenschaften(m_ds)
            ElseIf m_EnumModulname = EnumModulname.ImmoReports Then
                dt = DBLayer.GetImmoReports(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Kostenmanagement Then
                dt = DBLayer.GetLiegFuerKostenstellenmanagment(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Kunstmanagement Then
                dt = DBLayer.GetKunstdaten(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Aufzugsmanagement Then
                dt = DBLayer.GetAufzugsdaten(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Mietflaechenmanagement Then
                ' The Mietflaechen data depends on the date dtpVon holds at load time; the date
                ' goes through its text form and back via CDate.
                dt = DBLayer.GetMietflaechenmanagement(m_ds, CDate(dtpVon.Value.ToString))
            ElseIf m_EnumModulname = EnumModulname.Objektmanagement Then
                dt = DBLayer.GetObjektmanagement(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Parkplatzmanagement Then
                ' Parkplatz, Reinigung and Flaechen share the same property list; what sets them
                ' apart are their version columns filled on click.
                dt = DBLayer.GetLiegenschaften(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Personendatenverwaltung Then
                dt = DBLayer.GetPersDaten(m_ds)
            ElseIf m_EnumModulname = EnumModulname.ProzessDokumente Then
                dt = DBLayer.GetVertraege(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Reinigungsmanagement Then
                dt = DBLayer.GetLiegenschaften(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Schluesselmanagement Then
                dt = DBLayer.GetSchluesselDaten(m_ds)
            ElseIf m_EnumModulname = EnumModulname.Dokumentenmanagement Then
                If BerichtMain.Berichtsname = "Wer hat die Dokumente hochgeladen" OrElse BerichtMain.Berichtsname = "Zeitraum des Dokumentenuploads" Then
                    dt = DBLayer.GetDokumenteDaten(m_ds)

                ElseIf BerichtMain.Berichtsname = "Welche Dokumente hat die Person hochgeladen" Then
                    dt = DBLayer.GetDokumentePersDaten(m_ds)
                End If
            End If
            ' Added without a type, so it is a String column: True written by LoadZuweisungen is
            ' stored as the text "True", which is the form cmnuUmkehr_Click compares against.
            dt.Columns.Add("chk")
            If Me.cbBerichtsvorlage.SelectedValue <> "-1" Then    'Wenn -1 wird die Vorlage nicht verwendet
                LoadZuweisungen(dt)
            End If

            ' Filtering runs after the ticks are set, so ticks on rows removed here never reach
            ' the grid.
            Berechtigung(dt)

            ' The grid is bound to the already filtered table; the template change handler later
            ' reuses this same table through DataSource.
            Me.dgAusgabe.DataSource = dt
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Laden der Daten " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides every optional input first and then shows only those the current module and report
    ''' need, so switching reports through SetBerichtname never leaves inputs of the previous report
    ''' visible.
    ''' </summary>
    Private Sub LoadReporteinstellungen()
        Try
            Me.lbMiete.Visible = False
            Me.dtpVon.Visible = False
            Me.dtpBis.Visible = False
            Me.lbEinstellungen.Visible = False
            Me.lbBis.Visible = False
            Me.lbJahr.Visible = False
            Me.tbJahr.Visible = False

            ' Mietflaechenmanagement uses only the start date, which the start click passes as the
            ' contract time point.
            If m_EnumModulname = EnumModulname.Mietflaechenmanagement Then
                Me.lbMiete.Visible = True
                Me.dtpVon.Visible = True
                Me.lbEinstellungen.Visible = True

            ElseIf m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                ' Only these two Brandschutz reports take a year; the start click also switches
                ' both to the BRANDDirekt prefix.
                If BerichtMain.Berichtsname = "Gesamtübersicht Brandschutzbuch" OrElse BerichtMain.Berichtsname = "Brandschutzbuch - Rundgang Mangel (Summe)" Then
                    Me.lbEinstellungen.Visible = True
                    Me.lbJahr.Visible = True
                    Me.tbJahr.Visible = True
                End If

            ElseIf m_EnumModulname = EnumModulname.Dokumentenmanagement AndAlso BerichtMain.Berichtsname = "Zeitraum des Dokumentenuploads" Then
                ' The upload period report needs both dates, passed as @vonDate and @bisDate, and
                ' it is the one Dokumentenmanagement report that starts without ticked rows.
                Me.lbEinstellungen.Visible = True
                Me.dtpVon.Visible = True
                Me.lbBis.Visible = True
                Me.dtpBis.Visible = True

            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler " & ControlChars.NewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes from dt the rows the current user may not read. The module-wide inherited policy is
    ''' fetched first; only when its GroupLevel exceeds 100 is every row checked against a
    ''' project-dependent policy keyed by one of its id fields, with rules that differ by module.
    ''' AFBManagement is never filtered.
    ''' </summary>
    Private Sub Berechtigung(ByRef dt As DataTable)
        Dim secPolicy As DRARALIOSecurityPolicy
        Try
            If m_EnumModulname <> EnumModulname.AFBManagement Then
                If m_EnumModulname = EnumModulname.Liegenschaftsmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameLiegenschaft)

                ElseIf m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameBrandschutz)
                    m_secPolicyBrandschutzbuch = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameBrandschutzbuch)

                ElseIf m_EnumModulname = EnumModulname.Alarmierungsmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameAlarm)

                ElseIf m_EnumModulname = EnumModulname.Belegungsmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameBelegung)

                ElseIf m_EnumModulname = EnumModulname.Buechermanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameBuch)

                ElseIf m_EnumModulname = EnumModulname.Firmenverwaltung Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameFirmenverwaltung)

                ElseIf m_EnumModulname = EnumModulname.Flaechenmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameFlaechenmanagement)

                ElseIf m_EnumModulname = EnumModulname.ImmoReports Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameImmoReports)

                ElseIf m_EnumModulname = EnumModulname.Kostenmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameKostenstellen)

                ElseIf m_EnumModulname = EnumModulname.Kunstmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameKunst)

                ElseIf m_EnumModulname = EnumModulname.Aufzugsmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameAufzug)

                ElseIf m_EnumModulname = EnumModulname.Mietflaechenmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameMiete)

                ElseIf m_EnumModulname = EnumModulname.Objektmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameObjekt)

                ElseIf m_EnumModulname = EnumModulname.Parkplatzmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameParkplatz)

                ElseIf m_EnumModulname = EnumModulname.Personendatenverwaltung Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNamePerson)

                ElseIf m_EnumModulname = EnumModulname.ProzessDokumente Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameProzessDokumente)

                ElseIf m_EnumModulname = EnumModulname.Reinigungsmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameReinigung)

                ElseIf m_EnumModulname = EnumModulname.Schluesselmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameSchluessel)

                ElseIf m_EnumModulname = EnumModulname.Dokumentenmanagement Then
                    m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedNameDokumente)

                End If

                ' A module level of 100 or less keeps all rows; above it, each row is checked by
                ' the branch of its module.
                If m_secPolicy.GroupLevel > 100 Then
                    'Die Liegenschaften anzeigen, auf die der Benutzer Zugriff hat
                    Dim toRemove As New ArrayList
                    ' Holds only the first per-row exception, so a table with many failing rows
                    ' produces a single message instead of one per row.
                    Dim rowError As Exception = Nothing
                    For Each dr As DataRow In dt.Rows
                        Try
                        If m_EnumModulname = EnumModulname.Liegenschaftsmanagement Then
                            ' The row's LIEGID is the key for the per-row policy; rows whose
                            ' policy denies read are dropped.
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameLiegenschaft, dr("LIEGID"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Belegungsmanagement Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameBelegung, dr("LIEGID"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Flaechenmanagement Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameFlaechenmanagement, dr("LIEGID"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Kostenmanagement Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameKostenstellen, dr("LIEGID"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                            ' Three cases: below 9999 on the module policy the Brandschutz rights
                            ' decide per row; at 9999 or above the BrandschutzBuch policy decides
                            ' if it is below 9999; with both at 9999 or above every row stays.
                            ' Example: module level 9999 and book level 300 checks each LIEGID
                            ' against the BrandschutzBuch key.
                            If m_secPolicy.GroupLevel < 9999 Then
                                secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameBrandschutz, dr("LIEGID").ToString)
                                If Not secPolicy.AllowRead Then toRemove.Add(dr)
                            ElseIf m_secPolicyBrandschutzbuch.GroupLevel < 9999 Then
                                'nur bei 9999 die Brandschutzbuch-Rechte berücksichtigen
                                secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameBrandschutzbuch, dr("LIEGID").ToString)
                                If Not secPolicy.AllowRead Then toRemove.Add(dr)
                            End If

                        ElseIf m_EnumModulname = EnumModulname.Alarmierungsmanagement Then
                            ' The project key is the first six characters of the file name, e.g.
                            ' "123456_a.xml" gives "123456"; a name shorter than six characters
                            ' throws, and the row catch then removes the row.
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameAlarm, dr("filename").ToString.Substring(0, 6))
                            ' The PNR plus ";" is searched in the row's EDITORS text, which is
                            ' therefore read as a list of PNRs each followed by ";".
                            Dim aktuellerBenutzer As String = DRARALIOSecurityProvider.CurrentUser.PNR & ";"
                            ' With a module level of 600 or more and read rights, only rows naming
                            ' the user in EDITORS stay, whatever the per-row policy says; rows
                            ' with an empty EDITORS always go.
                            If m_secPolicy.GroupLevel >= 600 AndAlso m_secPolicy.AllowRead Then
                                If dr("EDITORS").ToString.Length = 0 OrElse Not dr("EDITORS").ToString().Contains(aktuellerBenutzer) Then
                                    toRemove.Add(dr)
                                End If
                            Else
                                ' Otherwise the per-row policy decides: a row denied read is
                                ' removed when its own level is at most 500 or at least 600.
                                If Not secPolicy.AllowRead AndAlso secPolicy.GroupLevel <= 500 Then
                                    'Wenn OnlyVeranstaltungserstellung dann nur seine Nicht-Privaten anzeigen
                                    toRemove.Add(dr)
                                ElseIf Not secPolicy.AllowRead AndAlso secPolicy.GroupLevel >= 600 Then
                                    'Wenn Editor dann nur Eigene anzeigen
                                    toRemove.Add(dr)
                                End If
                            End If

                        ElseIf m_EnumModulname = EnumModulname.Buechermanagement Then
                            ' The row's Standort is the key; appending "" turns a DBNull Standort
                            ' into an empty string.
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameBuch, dr("Standort") & "")
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Firmenverwaltung Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameFirmenverwaltung, dr("liegid") & "")
                            ' Rows with liegid -2 are dropped even when read is allowed.
                            If Not secPolicy.AllowRead OrElse dr("liegid") = -2 Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.ImmoReports Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameImmoReports, dr("liegid"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Kunstmanagement Then
                            ' Kunst rows are keyed by RKV_ID instead of a property id column.
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameKunst, dr("RKV_ID"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Aufzugsmanagement Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameAufzug, dr("LIEG_ID").ToString)
                            ' A row without LIEG_ID stays even when the policy, asked with an
                            ' empty key, denies read.
                            If Not secPolicy.AllowRead AndAlso Not IsDBNull(dr("LIEG_ID")) Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Mietflaechenmanagement Then
                            ' Trailing hyphens are cut from rkv_id before the lookup, e.g.
                            ' "123456-" becomes "123456"; inner hyphens stay.
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameMiete, dr("rkv_id").ToString.TrimEnd("-"c))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Objektmanagement Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameObjekt, dr("LIEGID"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Parkplatzmanagement Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameParkplatz, dr("LIEGID"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Personendatenverwaltung Then
                            Dim denied As Boolean = True
                            ' liegids is a comma list that may end in a comma, and the row stays
                            ' if any one id grants read. Example: "111111,222222," trims to
                            ' "111111,222222"; if 222222 grants read the loop stops and the row
                            ' stays. An empty value splits into one empty id, which is checked
                            ' like any other.
                            Dim arrLiegids() As String = dr("liegids").ToString().TrimEnd(","c).Split(","c)
                            For Each s As String In arrLiegids
                                secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNamePerson, s)
                                If secPolicy.AllowRead Then
                                    denied = False
                                    Exit For
                                End If
                            Next
                            ' denied is still True only when no id in the list granted read, and
                            ' then the row is removed.
                            If denied Then
                                toRemove.Add(dr)
                            End If

                        ElseIf m_EnumModulname = EnumModulname.ProzessDokumente Then
                            ' Rows without rkvid are dropped before any policy lookup.
                            If IsDBNull(dr("rkvid")) Then
                                toRemove.Add(dr)
                            Else
                                secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameProzessDokumente, dr("rkvid"))
                                If Not secPolicy.AllowRead Then toRemove.Add(dr)
                            End If
                        ElseIf m_EnumModulname = EnumModulname.Reinigungsmanagement Then
                            secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameLiegenschaft, dr("LIEGID"))
                            If Not secPolicy.AllowRead Then toRemove.Add(dr)

                        ElseIf m_EnumModulname = EnumModulname.Schluesselmanagement Then
                            Dim userbelegRKV As String = String.Empty
                            ' Above level 500 the user's own Belegung is looked up, once for each
                            ' row, and only its RKVId is kept.
                            If m_secPolicy.GroupLevel > 500 Then
                                Dim entity As BelegungRow = FMBelegungLayer.GetCurrentUserBelegung(m_ds, DRARALIOSecurityProvider.CurrentUser.PNR)
                                If Not entity Is Nothing Then
                                    userbelegRKV = entity.RKVId
                                End If
                            End If
                            ' At level 500 or less only the per-row Schluessel policy decides.
                            If m_secPolicy.GroupLevel <= 500 Then
                                secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameSchluessel, dr("LIEG_ID").ToString)
                                If Not (m_secPolicy.GroupLevel <= 500 And secPolicy.AllowRead) Then toRemove.Add(dr)
                            ElseIf m_secPolicy.GroupLevel > 500 Then
                                ' Above 500 a row stays only if its LIEG_ID equals the first six
                                ' characters of the user's Belegung RKVId and the per-row policy
                                ' grants read; e.g. RKVId "123456-001-002" keeps only rows with
                                ' LIEG_ID "123456". Without a Belegung every row is removed.
                                If userbelegRKV = String.Empty OrElse dr("LIEG_ID").ToString <> userbelegRKV.Substring(0, 6) Then
                                    'Wenn eine Belegung besteht, auf denen die Liegenschaft ist entfernen
                                    toRemove.Add(dr)
                                Else
                                    secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend(ProvidedNameSchluessel, dr("LIEG_ID").ToString)
                                    If Not secPolicy.AllowRead Then toRemove.Add(dr)
                                End If
                            End If
                        End If
                        Catch exRow As Exception
                            'Zeilen, deren Rechte nicht ermittelt werden können, nicht anzeigen
                            If Not toRemove.Contains(dr) Then toRemove.Add(dr)
                            If rowError Is Nothing Then rowError = exRow
                        End Try
                    Next
                    ' Rows are removed only after the loop, because removing them while
                    ' enumerating dt.Rows would change the collection being enumerated; dt is the
                    ' table the caller binds, so the removal shows in the grid.
                    For Each dr As DataRow In toRemove
                        dt.Rows.Remove(dr)
                    Next
                    ' Reported once, after the removal, so the grid still loads with the rows
                    ' left.
                    If rowError IsNot Nothing Then
                        TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler " & ControlChars.NewLine & rowError.Message, rowError)
                    End If
                End If
            End If
        Catch ex As Exception
            ' A failure outside the row loop leaves dt as it was at that point, and LoadDaten
            ' still binds it.
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler " & ControlChars.NewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ticks the rows whose liegid appears in the selected template's stored list and unticks all
    ''' others. Only tables with a liegid column take part, and when the template query returns no
    ''' row the ticks stay as they were.
    ''' </summary>
    Private Sub LoadZuweisungen(ByVal dt As DataTable)
        Try
            If dt.Columns.Contains("liegid") Then
                ' The selected value is the template's autoid; a value CInt cannot convert throws
                ' and the catch reports it.
                Dim dtZU As DataTable = DBLayer.GetBerichtsvorlageZuweisungByVorlagenID(m_ds, CInt(Me.cbBerichtsvorlage.SelectedValue))

                Dim list As New List(Of String)
                If dtZU.Rows.Count > 0 Then
                    ' Only the first template row is used; its rkvids is a ";"-separated list,
                    ' copied without duplicates. Example: "123456;234567;123456" yields 123456 and
                    ' 234567, so rows with those liegids are ticked and all others unticked.
                    Dim arrLiegid() As String = dtZU.Rows(0)("rkvids").ToString.Split(";"c)
                    For Each s As String In arrLiegid
                        If Not list.Contains(s) Then
                            list.Add(s)
                        End If
                    Next


                    For Each dr As DataRow In dt.Rows
                        ' The comparison is on text, so liegid must format exactly as the ids
                        ' stored in the template.
                        If list.Contains(CStr(dr("liegid"))) Then
                            dr("chk") = True
                        Else
                            dr("chk") = False
                        End If
                    Next
                End If

            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Setzen der Zuweisung " & ControlChars.NewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the current user's saved filters for Berichtsmanagement with "Bitte wählen..." first;
    ''' cmdSaveFilter_Click and cmbFilter_SelectedValueChanged both treat that exact text as no
    ''' filter.
    ''' </summary>
    Private Sub LoadSavedFilter()
        Try
            Dim li As List(Of String) = FMWPFLayer.LoadSavedFilters(m_ds, "Berichtsmanagement", CStr(DRARALIOSecurityProvider.CurrentUser.ID), True)

            li.Insert(0, "Bitte wählen...")
            ' Setting the data source selects the placeholder and fires SelectedValueChanged,
            ' which the handler ignores.
            Me.cmbFilter.DataSource = li
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Laden der gespeicherten Filter.", "Berichtsmanagement...", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the newly chosen template's ticks to the table already bound; before LoadDaten
    ''' binds a table, DataSource is Nothing and nothing happens.
    ''' </summary>
    Private Sub cbBerichtsvorlage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBerichtsvorlage.SelectedIndexChanged
        If Not Me.dgAusgabe.DataSource Is Nothing Then
            LoadZuweisungen(CType(Me.dgAusgabe.DataSource, DataTable))
        End If
    End Sub

    ''' <summary>
    ''' Fills version combos for the clicked row. Clicking a version cell fills only that combo;
    ''' clicking the checkbox cell fills every version combo the module shows, so a row ticked by
    ''' mouse has its versions preset. Each column passes a fixed berid (colGrob 1, colDetail 2,
    ''' colFlaeche 3, colKosten 4, colReinVersion 5, colPMVersion 6), and the last argument names
    ''' the row field used as key.
    ''' </summary>
    Private Sub dgAusgabe_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgAusgabe.CellMouseClick
        Try
            Dim sSpalte As String = Me.dgAusgabe.Columns(e.ColumnIndex).Name
            Select Case sSpalte
                Case "colGrob"
                    SetComboBestand(e, "colGrob", 1, "liegid")
                Case "colDetail"
                    SetComboBestand(e, "colDetail", 2, "rkv_id")
                Case "colFlaeche"
                    SetComboBestand(e, "colFlaeche", 3, "liegid")
                Case "colKosten"
                    SetComboBestand(e, "colKosten", 4, "rkv_id")
                Case "colPMVersion"
                    SetComboBestand(e, "colPMVersion", 6, "liegid")
                Case "colReinVersion"
                    SetComboBestand(e, "colReinVersion", 5, "liegid")
                Case "colCHK"
                    If m_EnumModulname = EnumModulname.Belegungsmanagement Then
                        SetComboBestand(e, "colGrob", 1, "liegid")
                        SetComboBestand(e, "ColDetail", 2, "rkv_id")
                        SetComboBestand(e, "colFlaeche", 3, "liegid")
                    ElseIf m_EnumModulname = EnumModulname.Flaechenmanagement Then
                        SetComboBestand(e, "colGrob", 1, "liegid")
                        SetComboBestand(e, "colDetail", 2, "liegid")
                        SetComboBestand(e, "colFlaeche", 3, "liegid")
                        SetComboBestand(e, "colKosten", 4, "rkv_id")
                    ElseIf m_EnumModulname = EnumModulname.Kostenmanagement Then
                        SetComboBestand(e, "colKosten", 4, "liegid")
                    ElseIf m_EnumModulname = EnumModulname.Parkplatzmanagement Then
                        SetComboBestand(e, "colPMVersion", 6, "liegid")
                    ElseIf m_EnumModulname = EnumModulname.Reinigungsmanagement Then
                        SetComboBestand(e, "colReinVersion", 5, "liegid")
                    End If
            End Select
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an ID/Name table of the versions for one berid and key; any version text containing
    ''' "Bestand" is shown as just "Bestand", so SetComboBestand can find it by exact name. Returns
    ''' Nothing after reporting an error.
    ''' </summary>
    Private Function SetComboDatatable(ByVal berid As Integer, ByVal rkv_id As String) As DataTable
        Try
            Dim dt As New DataTable
            dt.Columns.Add("ID")
            dt.Columns.Add("Name")

            Dim dtVers As DataTable = FMVersionLayer.GetVersionsByBerIdAndRKVId(m_ds, berid, rkv_id, False)

            For Each drVers As DataRow In dtVers.Rows
                Dim drComb As DataRow = dt.NewRow

                drComb("ID") = drVers("id")
                If drVers("versionstext").ToString.Contains("Bestand") Then
                    drComb("name") = "Bestand"
                Else
                    drComb("name") = drVers("versionstext")
                End If
                dt.Rows.Add(drComb)
            Next

            Return dt
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), " " & ControlChars.NewLine & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills the combo cell Spalte of the clicked row with the versions for BerID and the row's
    ''' SpalteLieg value, then preselects the first "Bestand" entry or else the first entry.
    ''' Example: "Plan" with ID 7 and "Bestand" with ID 3 select index 1 and set the value "3". An
    ''' empty list leaves the cell without a value.
    ''' </summary>
    Private Function SetComboBestand(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs, ByVal Spalte As String, ByVal BerID As Integer, ByVal SpalteLieg As String)
        Try
            ' The row's bound DataRowView supplies the key field, which need not be a visible
            ' column.
            Dim view As System.Data.DataRowView = CType(Me.dgAusgabe.Rows(e.RowIndex).DataBoundItem, System.Data.DataRowView)
            Dim cbCell As DataGridViewComboBoxCell = CType(Me.dgAusgabe.Rows(e.RowIndex).Cells(Spalte), DataGridViewComboBoxCell)
            Dim dt As DataTable = SetComboDatatable(BerID, CStr(view(SpalteLieg)))

            cbCell.DisplayMember = "Name"
            cbCell.ValueMember = "ID"
            cbCell.DataSource = dt
            If dt.Rows.Count > 0 Then
                Dim index As Integer = 0
                For i As Integer = 0 To dt.Rows.Count - 1
                    If dt.Rows(i)("Name") = "Bestand" Then
                        index = i
                        Exit For
                    End If
                Next
                ' The items are DataRowView rows of dt and Item(0) is its ID column, so the cell
                ' value is the version id as text.
                cbCell.Value = cbCell.Items(index).Item(0).ToString()
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler " & ControlChars.NewLine & ex.Message, ex)
        End Try
    End Function

    'Reports starten
    Private Sub cmdStartReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartReport.Click
        ' Collects the ticked rows into comma lists: liegs holds quoted property ids, liegids the
        ' same ids unquoted, and auto_id record keys that depend on the module. Example: ticked
        ' liegids 123456 and 234567 give liegs "'123456','234567'" and liegids "123456,234567"
        ' once the trailing comma is trimmed. Modules with version parameters then open one report
        ' per ticked row, and all others run one report fed with these lists.
        Try
            Dim liegs As String = ""
            Dim liegids As String = ""
            Dim auto_id As String = ""

            ' Cleared on each click so UpdateReportDataset sees only this run's PNRs.
            m_listPnr.Clear()
            For Each zeile As DataGridViewRow In Me.dgAusgabe.Rows
                ' The cell may hold DBNull, True or the text "True" from the string "chk" column;
                ' the late-bound comparison with True accepts both ticked forms.
                If Not IsDBNull(zeile.Cells("colCHK").Value) AndAlso zeile.Cells("colCHK").Value = True Then
                    Dim view As System.Data.DataRowView = CType(zeile.DataBoundItem, System.Data.DataRowView)
                    If m_EnumModulname = EnumModulname.Alarmierungsmanagement Then
                        auto_id = auto_id & "'" & view("filename").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Buechermanagement Then
                        auto_id = auto_id & "'" & view("id").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                        liegs &= "'" & view("liegid") & "',"
                        liegids &= view("liegid") & ","
                        ' Brandschutz fills all three lists, and its auto_id entries are not
                        ' quoted.
                        auto_id &= view("auto_id") & ","
                    ElseIf m_EnumModulname = EnumModulname.Firmenverwaltung Then
                        auto_id = auto_id & "'" & view("autoid").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Kunstmanagement Then
                        auto_id = auto_id & "'" & view("id").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Aufzugsmanagement Then
                        auto_id = auto_id & "'" & view("auto_id").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Mietflaechenmanagement Then
                        auto_id = auto_id & "'" & view("areal_id").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Objektmanagement Then
                        liegs = liegs & "'" & view("liegid").ToString & "',"
                        auto_id = auto_id & "'" & view("objid").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Personendatenverwaltung Then
                        auto_id = auto_id & "'" & view("pnr").ToString & "',"
                        m_listPnr.Add(view("pnr").ToString)
                    ElseIf m_EnumModulname = EnumModulname.ProzessDokumente Then
                        auto_id = auto_id & "'" & view("Vertragsid").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Schluesselmanagement Then
                        auto_id = auto_id & "'" & view("id").ToString & "',"
                    ElseIf m_EnumModulname = EnumModulname.Dokumentenmanagement Then
                        If BerichtMain.Berichtsname = "Wer hat die Dokumente hochgeladen" OrElse BerichtMain.Berichtsname = "Zeitraum des Dokumentenuploads" Then
                            auto_id = auto_id & "'" & view("docid").ToString & "',"
                        ElseIf BerichtMain.Berichtsname = "Welche Dokumente hat die Person hochgeladen" Then
                            auto_id = auto_id & "'" & view("id").ToString & "',"
                        End If
                    Else
                        ' Modules without their own branch, among them Belegung, Flaechen, Kosten,
                        ' Parkplatz, Reinigung, Liegenschaften and ImmoReports, collect liegid
                        ' into liegs and liegids.
                        liegs &= "'" & view("liegid") & "',"
                        liegids &= view("liegid") & ","
                    End If

                End If
            Next
            liegs = liegs.TrimEnd(","c)
            liegids = liegids.TrimEnd(","c)
            auto_id = auto_id.TrimEnd(","c)

            ' A report starts when something was ticked, or for AFBManagement and the upload
            ' period report, which need no selection; liegids is not checked because it is empty
            ' exactly when liegs is.
            If liegs <> String.Empty Or auto_id <> String.Empty Or m_EnumModulname = EnumModulname.AFBManagement OrElse (m_EnumModulname = EnumModulname.Dokumentenmanagement AndAlso BerichtMain.Berichtsname = "Zeitraum des Dokumentenuploads") Then
                ' Default project id for reports built without a row; per-row modules replace it
                ' with the row's liegid plus a "-000" suffix.
                Dim ids() As String = {"000000-000-000"}
                Dim fpath As String = Path.Combine(PlugInManager.AppDataPath, "Reports")
                ' ReportPrefix picks the report set under AppDataPath\Reports; two Brandschutz and
                ' two Dokumentenmanagement reports use a fixed prefix instead.
                Dim FPrefix As String = CStr(m_drBerichtsInfo("ReportPrefix"))
                Dim report As FReports

                If m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                    If BerichtMain.Berichtsname = "Brandschutzbuch - Rundgang Mangel (Summe)" OrElse BerichtMain.Berichtsname = "Gesamtübersicht Brandschutzbuch" Then
                        FPrefix = "BRANDDirekt"
                    End If
                End If
                If m_EnumModulname = EnumModulname.Dokumentenmanagement Then
                    If BerichtMain.Berichtsname = "Welche Dokumente hat die Person hochgeladen" OrElse BerichtMain.Berichtsname = "Zeitraum des Dokumentenuploads" Then
                        FPrefix = "DokManagementDirekt"
                    End If
                End If


                ' This instance serves the modules run at the end; per-row modules and
                ' Objektmanagement create their own instances below.
                report = New FReports(fpath, FPrefix, ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                report.Filter = FReports.FilterScope.None


                ' @ids gets the quoted list and @idOhne the same ids without quotes.
                If m_EnumModulname = EnumModulname.Liegenschaftsmanagement Then
                    report.SQLParameters.Add("@ids", liegs)
                    report.SQLParameters.Add("@idOhne", liegids)
                ElseIf m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                    ' DBLayer adds its parameters to the report first, for every Brandschutz
                    ' report, before the report-specific ones.
                    DBLayer.LoadParameterReportEmailTel(m_ds, report)
                    If BerichtMain.Berichtsname = "Brandschutzbuch - Rundgang Mangel (Summe)" Then
                        report.SQLParameters.Add("@jahr", Me.tbJahr.Value.ToString)
                    ElseIf BerichtMain.Berichtsname = "Gesamtübersicht Brandschutzbuch" Then
                        Dim minToTimeString As String = ""
                        ' Sums each tour's duration as dauer*60+dauermin over the chosen year;
                        ' e.g. tours of 1 h 30 and 0 h 45 give 90+45 = 135 minutes, which
                        ' minToTime turns into the text passed as RundgangZeitInStunden.
                        Dim sql As String = "select sum(dauer*60+dauermin) as gesmin from t_brandschutzbuch_rundgang where jahr='" & Me.tbJahr.Value.ToString & "'"
                        Dim dtMinToTime As DataTable = m_ds.RunQuery(sql)
                        ' A year without tours sums to NULL and keeps the empty text.
                        If dtMinToTime.Rows.Count > 0 AndAlso Not IsDBNull(dtMinToTime.Rows(0)("gesmin")) Then
                            minToTimeString = minToTime(CSng(dtMinToTime.Rows(0)("gesmin")), True)
                        End If
                        report.ReportParameters.Add(New ReportParameter("RundgangZeitInStunden", minToTimeString))
                        report.ReportParameters.Add(New ReportParameter("Jahr", Me.tbJahr.Value.ToString))
                    Else
                        report.SQLParameters.Add("@ids", auto_id)
                        report.SQLParameters.Add("@lieg", liegs)
                    End If
                ElseIf m_EnumModulname = EnumModulname.Alarmierungsmanagement Then
                    report.SQLParameters.Add("@files", auto_id)
                ElseIf m_EnumModulname = EnumModulname.Belegungsmanagement Then
                    ' Belegung runs one report per ticked row, each with that row's version ids
                    ' and the "Version" of its grob version; BelegDetail.UpdateReportDataSet
                    ' supplies its data instead of UpdateReportDataset.
                    For Each zeile As DataGridViewRow In Me.dgAusgabe.Rows
                        If Not IsDBNull(zeile.Cells("colCHK").Value) AndAlso zeile.Cells("colCHK").Value = True Then
                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            Dim view As System.Data.DataRowView = CType(zeile.DataBoundItem, System.Data.DataRowView)
                            Dim dtVers As DataTable = FMVersionLayer.GetVersionsByBerIdAndRKVId(m_ds, 1, CStr(view("liegid")), False)
                            ' Narrows the property's grob versions to the row's selected grob id;
                            ' drvVersionGrob(0) below needs at least one match, otherwise the
                            ' catch ends the whole run.
                            Dim drvVersionGrob As DataView = New DataView(dtVers, "id='" & view("grob") & "'", "", DataViewRowState.CurrentRows)

                            ' The project id is the row's liegid plus "-000-000", e.g.
                            ' "123456-000-000".
                            ids = {view("liegid") & "-000-000"}
                            fpath = Path.Combine(PlugInManager.AppDataPath, "Reports")

                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            report.SQLParameters.Add("@dversid", CStr(view("detail")))
                            report.SQLParameters.Add("@gversid", CStr(view("grob")))
                            report.SQLParameters.Add("@flversid", CStr(view("fl")))
                            report.SQLParameters.Add("@gvers", CStr(drvVersionGrob(0).Item("Version")))
                            AddHandler report.UpdateReportDataSetEvent, AddressOf TORTERIO.BLL.BelegDetail.UpdateReportDataSet
                            report.SelectedReport = BerichtMain.Berichtsname 'Name des Berichts
                            report.SelectReportEnabled = False
                            report.Show()
                            report.RunReport()
                        End If
                    Next
                ElseIf m_EnumModulname = EnumModulname.Buechermanagement Then
                    report.SQLParameters.Add("@ids", auto_id)
                ElseIf m_EnumModulname = EnumModulname.Firmenverwaltung Then
                    report.SQLParameters.Add("@firmenids", auto_id)
                ElseIf m_EnumModulname = EnumModulname.Flaechenmanagement Then
                    For Each zeile As DataGridViewRow In Me.dgAusgabe.Rows
                        If Not IsDBNull(zeile.Cells("colCHK").Value) AndAlso zeile.Cells("colCHK").Value = True Then
                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            Dim view As System.Data.DataRowView = CType(zeile.DataBoundItem, System.Data.DataRowView)
                            Dim dtVers As DataTable = FMVersionLayer.GetVersionsByBerIdAndRKVId(m_ds, 1, CStr(view("liegid")), False)
                            Dim drvVersionGrob As DataView = New DataView(dtVers, "id='" & view("grob") & "'", "", DataViewRowState.CurrentRows)
                            ' A ticked row without a norm stops the whole run with a message;
                            ' reports opened for earlier rows stay open and later rows are not
                            ' run.
                            If IsDBNull(view("norm")) OrElse CStr(view("norm")) = "" Then
                                MsgBox("Bitte wählen sie bei den ausgewählten Liegenschaften eine Norm aus!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler!")
                                Exit Sub
                            End If
                            Dim normname As String = FMVersionLayer.GetVersionsVersionID(m_ds, CStr(view("norm")))
                            ids = {view("liegid") & "-000-000"}
                            fpath = Path.Combine(PlugInManager.AppDataPath, "Reports")


                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            report.SQLParameters.Add("@dversid", CStr(view("detail")))
                            report.SQLParameters.Add("@gversid", CStr(view("grob")))
                            report.SQLParameters.Add("@flversid", CStr(view("fl")))
                            report.SQLParameters.Add("@kversid", CStr(view("kosten")))
                            report.SQLParameters.Add("@flnormid", CStr(view("norm")))
                            report.SQLParameters.Add("@TempPfad", PlugInManager.AppDataPath)
                            report.ReportParameters.Add(New ReportParameter("Normname", normname))
                            report.SelectedReport = BerichtMain.Berichtsname 'Name des Berichts
                            report.SelectReportEnabled = False
                            report.Show()
                            report.RunReport()
                        End If
                    Next
                ElseIf m_EnumModulname = EnumModulname.ImmoReports Then
                    ' Without ticked properties, or when none of them has inventory entries, "-1"
                    ' is passed as the inventory list.
                    Dim inventarids As String = "-1"
                    If liegs <> String.Empty Then
                        ' LIEGID with every "-000" removed is matched against the quoted ids, so
                        ' "123456-000" matches '123456'; the found IDs are joined with commas.
                        inventarids = Join((From row In m_ds.RunQuery("SELECT ID FROM T_LIEGENSCHAFT_INVENTARISIERUNG WHERE Replace(LIEGID,'-000','') in (" & liegs & ")").Rows
                                           Select row("ID")).ToArray(), ",") & ""
                        If (inventarids = String.Empty) Then
                            inventarids = "-1"
                        End If
                    End If
                    report.SQLParameters.Add("@rkvids", liegs)
                    report.SQLParameters.Add("@inventarids", inventarids)
                    ' The start year is the same fixed value for every ImmoReports run.
                    report.SQLParameters.Add("@startyear", "2000")
                ElseIf m_EnumModulname = EnumModulname.Kostenmanagement Then
                    For Each zeile As DataGridViewRow In Me.dgAusgabe.Rows
                        If Not IsDBNull(zeile.Cells("colCHK").Value) AndAlso zeile.Cells("colCHK").Value = True Then
                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            Dim view As System.Data.DataRowView = CType(zeile.DataBoundItem, System.Data.DataRowView)
                            ids = {view("liegid") & "-000-000"}
                            fpath = Path.Combine(PlugInManager.AppDataPath, "Reports")


                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            ' The grob version comes from the session and falls back to 9999 when
                            ' missing; 9999 with ShowReportWarnings on shows a warning, but the
                            ' report still runs.
                            Dim vers As Object = TORTERIO.SessionService.Get("GVERS", 9999)
                            If IsDBNull(vers) OrElse vers Is Nothing Then
                                vers = 9999
                            End If
                            If TORTERIO.PropertyService.Get(Of Boolean)("RKVView.Kostmanagement.ShowReportWarnings", False) AndAlso vers = 9999 Then
                                MsgBox("Achtung es wurde keine Grobbelegungsversion eingestellt, oder Sie haben nicht die nötigen Rechte!" & vbNewLine & "Eventuell werden einige Berichte nicht richtig dargestellt!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Berichte...")
                            End If
                            ' The related grob (1) and detail (2) versions are derived from the
                            ' chosen cost version and the first six characters of the project id,
                            ' which is the row's liegid.
                            Dim versText_grob As String = FMVersionLayer.GetRelatedVersionsOrActual(m_ds, CStr(view("kosten")), 1, ids(0).Substring(0, 6))
                            Dim versText_det As String = FMVersionLayer.GetRelatedVersionsOrActual(m_ds, CStr(view("kosten")), 2, ids(0).Substring(0, 6))
                            ' A user without organisation passes an empty string.
                            report.SQLParameters.Add("@ogroup", If(DRARALIOSecurityProvider.CurrentUser.Organisation, ""))
                            report.SQLParameters.Add("@gversid", versText_grob)
                            report.SQLParameters.Add("@dversid", versText_det)
                            report.SQLParameters.Add("@kversid", CStr(view("kosten")))
                            report.SQLParameters.Add("@gvers", CStr(vers))
                            report.SelectedReport = BerichtMain.Berichtsname 'Name des Berichts
                            report.SelectReportEnabled = False
                            report.Show()
                            report.RunReport()
                        End If
                    Next
                ElseIf m_EnumModulname = EnumModulname.Kunstmanagement Then
                    report.SQLParameters.Add("@ids", auto_id)
                ElseIf m_EnumModulname = EnumModulname.Aufzugsmanagement Then
                    report.SQLParameters.Add("@autoids", auto_id)
                    report.SQLParameters.Add("SourceFilterTable", "T_ITEMS_POINT")
                ElseIf m_EnumModulname = EnumModulname.Mietflaechenmanagement Then
                    ' Collects the ids of all usage types named Balkon as a comma list for
                    ' @belegid; with none it stays empty.
                    Dim sql As String = "select distinct flnutz_id from t_flnutz where flnutz_text='Balkon'"
                    Dim ret As DataTable = m_ds.RunQuery(sql)

                    Dim belegID As String = ""
                    For Each dr As DataRow In ret.Rows
                        belegID &= dr("flnutz_id") & ","
                    Next
                    belegID = belegID.TrimEnd(","c)

                    ' The same dtpVon date is passed converted as @cutime and as plain text in the
                    ' Vertragszeitpunkt report parameter.
                    report.SQLParameters.Add("@cutime", ToX14DateNulled(CDate(dtpVon.Value.ToString)))
                    report.SQLParameters.Add("@ArealIDs", auto_id)
                    report.SQLParameters.Add("@belegid", belegID)
                    report.ReportParameters.Add(New ReportParameter("Vertragszeitpunkt", dtpVon.Value.ToString))
                ElseIf m_EnumModulname = EnumModulname.Objektmanagement Then
                    ' Objektmanagement replaces the top instance with a fresh one that receives
                    ' the property and object lists.
                    report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                    report.Filter = FReports.FilterScope.None
                    report.SQLParameters.Add("@lids", liegs)
                    report.SQLParameters.Add("@oids", auto_id)

                    ' ComboObjEnabled is turned on only when no property was ticked.
                    If liegs.Replace("'", "") = String.Empty Then
                        report.ComboObjEnabled = True
                    Else
                        report.ComboObjEnabled = False
                    End If
                ElseIf m_EnumModulname = EnumModulname.Parkplatzmanagement Then
                    ' Parkplatz runs one report per ticked row with that row's Parkplatz version
                    ' id.
                    For Each zeile As DataGridViewRow In Me.dgAusgabe.Rows
                        If Not IsDBNull(zeile.Cells("colCHK").Value) AndAlso zeile.Cells("colCHK").Value = True Then
                            Dim view As System.Data.DataRowView = CType(zeile.DataBoundItem, System.Data.DataRowView)
                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            report.SQLParameters.Add("@pversid", CStr(view("parkplatzversion")))
                            report.SelectedReport = BerichtMain.Berichtsname 'Name des Berichts
                            report.SelectReportEnabled = False
                            report.Show()
                            report.RunReport()
                        End If
                    Next
                    ' Applied to the last report created in the loop, after it has already been
                    ' shown and run.
                    If liegs.Replace("'", "") = String.Empty Then
                        report.ComboObjEnabled = True
                    Else
                        report.ComboObjEnabled = False
                    End If
                ElseIf m_EnumModulname = EnumModulname.Personendatenverwaltung Then
                ElseIf m_EnumModulname = EnumModulname.ProzessDokumente Then
                    report.SQLParameters.Add("@ids", auto_id)
                ElseIf m_EnumModulname = EnumModulname.Reinigungsmanagement Then
                    For Each zeile As DataGridViewRow In Me.dgAusgabe.Rows
                        If Not IsDBNull(zeile.Cells("colCHK").Value) AndAlso zeile.Cells("colCHK").Value = True Then
                            Dim view As System.Data.DataRowView = CType(zeile.DataBoundItem, System.Data.DataRowView)
                            ' Writes into the shared ids array; here the project id is liegid plus
                            ' "-000", e.g. "123456-000", not the "-000-000" form of the other
                            ' per-row modules.
                            ids(0) = view("liegid") & "-000"
                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            report.SQLParameters.Add("@rversid", CStr(view("ReinVersion")))
                            report.SQLParameters.Add("@liegExcelId", CStr(view("liegid")))
                            report.SQLParameters.Add("@TempPfad", PlugInManager.AppDataPath)
                            report.SelectedReport = BerichtMain.Berichtsname 'Name des Berichts
                            report.SelectReportEnabled = False
                            report.Show()
                            report.RunReport()
                        End If
                    Next
                ElseIf m_EnumModulname = EnumModulname.Schluesselmanagement Then
                    ' Schluessel runs one report per ticked row, passing the row's id as
                    ' @AnlagenID.
                    For Each zeile As DataGridViewRow In Me.dgAusgabe.Rows
                        If Not IsDBNull(zeile.Cells("colCHK").Value) AndAlso zeile.Cells("colCHK").Value = True Then
                            Dim view As System.Data.DataRowView = CType(zeile.DataBoundItem, System.Data.DataRowView)
                            report = New FReports(fpath, CStr(m_drBerichtsInfo("ReportPrefix")), ids, m_ds.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Normal, EnumReportAusgabe.Bericht)
                            report.Filter = FReports.FilterScope.None
                            report.SQLParameters.Add("@AnlagenID", CStr(view("id")))
                            report.SelectedReport = BerichtMain.Berichtsname 'Name des Berichts
                            report.SelectReportEnabled = False
                            report.Show()
                            report.RunReport()
                        End If
                    Next
                ElseIf m_EnumModulname = EnumModulname.Dokumentenmanagement Then
                    ' Only the upload period report takes dates; the two others pass the ticked
                    ' document or person ids from auto_id.
                    If BerichtMain.Berichtsname = "Wer hat die Dokumente hochgeladen" Then
                        report.SQLParameters.Add("@docids", auto_id)

                    ElseIf BerichtMain.Berichtsname = "Welche Dokumente hat die Person hochgeladen" Then
                        report.SQLParameters.Add("@id", auto_id)

                    ElseIf BerichtMain.Berichtsname = "Zeitraum des Dokumentenuploads" Then
                        ' The dates go as DateTimePicker text, formatted by the current culture.
                        report.SQLParameters.Add("@vonDate", Me.dtpVon.Value.ToString)
                        report.SQLParameters.Add("@bisDate", Me.dtpBis.Value.ToString)
                    End If
                End If

                ' Per-row modules have already shown their reports; every other module runs the
                ' single report here, with UpdateReportDataset attached before RunReport so it can
                ' supply the data when the report asks for it.
                If m_EnumModulname <> EnumModulname.Belegungsmanagement AndAlso m_EnumModulname <> EnumModulname.Flaechenmanagement AndAlso m_EnumModulname <> EnumModulname.Kostenmanagement AndAlso m_EnumModulname <> EnumModulname.Parkplatzmanagement AndAlso m_EnumModulname <> EnumModulname.Reinigungsmanagement AndAlso m_EnumModulname <> EnumModulname.Schluesselmanagement Then
                    AddHandler report.UpdateReportDataSetEvent, AddressOf UpdateReportDataset
                    report.SelectedReport = BerichtMain.Berichtsname 'Name des Berichts
                    report.SelectReportEnabled = False
                    report.Show()
                    report.RunReport()
                End If
            Else
                ' Reached when nothing was ticked for a module that needs a selection.
                MsgBox("Bitte wählen Sie in der Tabelle einen oder mehrere Einträge aus", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Ausführen der Berichtes " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Modulunterscheidung der Funktionen zum updaten der Datasets für die Berichte
    ''' </summary>
    Private Sub UpdateReportDataset(ByVal sender As Object, ByVal e As UpdateReportDataSetEventArgs)
        ' Only Brandschutz, Objektmanagement and Personendatenverwaltung set e.UpdatedData; for
        ' every other module the event leaves it unchanged. Personendatenverwaltung relies on
        ' m_listPnr from the same start click.
        Try
            If m_EnumModulname = EnumModulname.Brandschutzmanagement Then
                e.UpdatedData = UpdateReportDatasetAlleModule.UpdateReportBrandschutz(m_ds, e)
            ElseIf m_EnumModulname = EnumModulname.Objektmanagement Then
                e.UpdatedData = UpdateReportDatasetAlleModule.UpdateReportObjektmanagement(m_ds, e)
            ElseIf m_EnumModulname = EnumModulname.Personendatenverwaltung Then
                e.UpdatedData = UpdateReportDatasetAlleModule.UpdateReportPersonaldaten(m_ds, e, m_listPnr)
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler  " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handling the event with an empty body keeps the grid from showing its default error dialog,
    ''' for example when a combo cell holds a value missing from its list.
    ''' </summary>
    Private Sub dgAusgabe_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgAusgabe.DataError
        'Unterdrücken von Standard-Fehlermeldung
    End Sub

    ''' <summary>
    ''' Every row in dgAusgabe.Rows is set, invisible ones included.
    ''' </summary>
    Private Sub cmnuAlle_Click(sender As Object, e As EventArgs) Handles cmnuAlle.Click
        Try
            For Each row As DataGridViewRow In dgAusgabe.Rows
                row.Cells("colCHK").Value = True
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The counterpart of cmnuAlle_Click; the start click treats False like an untouched DBNull
    ''' cell.
    ''' </summary>
    Private Sub cmnuKeine_Click(sender As Object, e As EventArgs) Handles cmnuKeine.Click
        Try
            For Each row As DataGridViewRow In dgAusgabe.Rows
                row.Cells("colCHK").Value = False
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inverts each tick by text: anything whose text is not "True" becomes ticked, so DBNull and
    ''' False both turn to True.
    ''' </summary>
    Private Sub cmnuUmkehr_Click(sender As Object, e As EventArgs) Handles cmnuUmkehr.Click
        Try
            For Each row As DataGridViewRow In dgAusgabe.Rows
                ' An untouched row holds DBNull, a ticked one True or the text "True".
                row.Cells("colCHK").Value = Convert.ToString(row.Cells("colCHK").Value) <> "True"
            Next
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the template editor modally and disposes it once closed; the template list is then
    ''' read again so changed templates show in the combo.
    ''' </summary>
    Private Sub cmnuVorlagenverwalten_Click(sender As Object, e As EventArgs) Handles cmnuVorlagenverwalten.Click
        Try
            Dim Form As New FVorlagenVerwalten(m_ds)
            Form.StartPosition = FormStartPosition.CenterParent
            Form.Icon = Icon.FromHandle(My.Resources.PlugInIcon.GetHicon)
            Form.ShowDialog()
            Form.Dispose()
            ' Reloading rebinds the combo. It selects the "-1" entry again, so the current ticks
            ' stay.
            LoadBerichtsvorlagen()
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), " " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid's current filter under the name typed or chosen in cmbFilter. Entries stored
    ''' under that name for this user are deleted first and each filter row is inserted again, so
    ''' saving under an existing name replaces it; when GetFilter returns Nothing, nothing is
    ''' deleted or stored.
    ''' </summary>
    Private Sub cmdSaveFilter_Click(sender As Object, e As EventArgs) Handles cmdSaveFilter.Click
        Try
            ' An empty name or the placeholder text is refused with a warning.
            If cmbFilter.Text = String.Empty OrElse cmbFilter.Text = "Bitte wählen..." Then
                TORTERIO.LogHandler.ShowWarn(GetType(ucAusgabe), "Geben Sie bitte einen Namen für den Filter ein.", "Berichtsmanagment...", Nothing)
                Exit Sub
            End If

            ' The name is kept before LoadSavedFilter rebinds the combo and selects the
            ' placeholder, which changes its text.
            Dim strName As String = cmbFilter.Text
            Dim dtFilter As DataTable = dgAusgabe.GetFilter
            If Not dtFilter Is Nothing Then
                FMWPFLayer.DeleteListenAnsicht(m_ds, "Berichtsmanagement", cmbFilter.Text, DRARALIOSecurityProvider.CurrentUser.ID)
                For Each dr As DataRow In dtFilter.Rows
                    FMWPFLayer.InsertListenansichtFilter(m_ds, "Berichtsmanagement", cmbFilter.Text, DRARALIOSecurityProvider.CurrentUser.ID, CStr(dr("Spaltenname")), "Filter", CStr(dr("Value")))
                Next
            End If

            LoadSavedFilter()
            ' Reselecting by name fires SelectedValueChanged, which loads the filter just saved
            ' back into the grid.
            cmbFilter.SelectedItem = strName
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Speichern des Filters.", "Berichtsmanagment...", ex)
        End Try
    End Sub

    ''' <summary>
    ''' cmbFilter is bound to a list of strings, so SelectedValue is the filter name itself; the
    ''' placeholder and empty values are skipped, and any other name loads its stored entries and
    ''' applies them to the grid.
    ''' </summary>
    Private Sub cmbFilter_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbFilter.SelectedValueChanged
        Try
            If cmbFilter.SelectedValue <> String.Empty AndAlso cmbFilter.Text <> "Bitte wählen..." Then
                Dim dt As DataTable = FMWPFLayer.LoadListenansicht(m_ds, "Berichtsmanagement", cmbFilter.Text, DRARALIOSecurityProvider.CurrentUser.ID)
                dgAusgabe.SetFilter(dt)
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), "Fehler beim Laden des Filters.", "Berichtsmanagment...", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the template editor: modal dialog, dispose, then reload the filter names so
    ''' changes made in the dialog show in the combo.
    ''' </summary>
    Private Sub cmnuFilterVerwalten_Click(sender As Object, e As EventArgs) Handles cmnuFilterVerwalten.Click
        Try
            Dim Form As New FFilterVerwalten(m_ds)
            Form.StartPosition = FormStartPosition.CenterParent
            Form.Icon = Icon.FromHandle(My.Resources.PlugInIcon.GetHicon)
            Form.ShowDialog()
            Form.Dispose()
            LoadSavedFilter()
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucAusgabe), " " & vbNewLine & ex.Message, ex)
        End Try
    End Sub
End Class
