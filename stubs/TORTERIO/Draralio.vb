' Stand-in for the host's security provider and report window (not the real host): rights come
' from the host's rights tables, a report is its RDLC data sets shown in grids.
Imports System.Data.Common
Imports System.IO
Imports System.Xml.Linq
Imports Microsoft.Reporting.WinForms
Imports Npgsql
Imports TORTERIO.XMLStructure

Namespace TORTERIO.BLL.DRARALIO
    Public Class DRARALIOUser
        Public Property ID As Integer
        Public Property PNR As String
        Public Property Name As String
        Public Property Organisation As String
    End Class

    Public Class DRARALIOSecurityPolicy
        Public Property GroupLevel As Integer
        Public Property AllowRead As Boolean
    End Class

    Public Class DRARALIOSecurityProvider
        Private Shared m_ds As TORTERIODataSource
        Public Shared Property CurrentUser As DRARALIOUser

        ''' <summary>The host's login: the user of that login name (ixUser) becomes the current user.</summary>
        Public Shared Function Login(ByVal ds As TORTERIODataSource, ByVal loginName As String) As Boolean
            Dim dt As DataTable = ds.Query("select id, pnr, name, organisation from ixuser where ""user"" = @p0", loginName)
            If dt.Rows.Count = 0 Then Return False
            m_ds = ds
            Dim row As DataRow = dt.Rows(0)
            CurrentUser = New DRARALIOUser With {.ID = CInt(row("id")), .PNR = row("pnr").ToString, .Name = row("name").ToString, .Organisation = If(IsDBNull(row("organisation")), Nothing, CStr(row("organisation")))}
            Return True
        End Function

        ''' <summary>The module's policy of the current user's groups; without one, no rights.</summary>
        Public Shared Function GetInheritedSecPolicy(ByVal providedName As String) As DRARALIOSecurityPolicy
            Return Policy(providedName, "p.rkv_id is null", Nothing)
        End Function

        ''' <summary>The policy of the longest RKV_ID that the key starts with, else the module's.</summary>
        Public Shared Function GetInheritedSecPolicyProjectDependend(ByVal providedName As String, ByVal key As String) As DRARALIOSecurityPolicy
            Return If(Policy(providedName, "p.rkv_id <> '' and left(@p2, length(p.rkv_id)) = p.rkv_id", key), GetInheritedSecPolicy(providedName))
        End Function

        Private Shared Function Policy(ByVal providedName As String, ByVal condition As String, ByVal key As String) As DRARALIOSecurityPolicy
            Dim sql As String = "select p.grouplevel, p.allowread from ixxtab x1 join ixxtab x2 on x2.xid = 9 and x2.id1 = x1.id2 join t_rkvvsecpolicy p on p.id = x2.id2 " &
                "where x1.xid = 1 and x1.id1 = @p0 and p.providedname = @p1 and " & condition & " order by length(coalesce(p.rkv_id, '')) desc, p.grouplevel limit 1"
            Dim dt As DataTable = m_ds.Query(sql, CurrentUser.ID, providedName, key)
            If dt.Rows.Count = 0 Then
                Return If(key Is Nothing, New DRARALIOSecurityPolicy With {.GroupLevel = 9999, .AllowRead = False}, Nothing)
            End If
            Return New DRARALIOSecurityPolicy With {.GroupLevel = CInt(dt.Rows(0)("grouplevel")), .AllowRead = CBool(dt.Rows(0)("allowread"))}
        End Function
    End Class

    Public Enum ReportWindowStyle
        Normal
    End Enum

    Public Enum EnumReportAusgabe
        Bericht
    End Enum

    Public Class UpdateReportDataSetEventArgs
        Inherits EventArgs
        Public Property ReportName As String
        Public Property DataSetName As String
        Public Property Data As DataTable
        Public Property UpdatedData As DataTable
    End Class

    ''' <summary>
    ''' The report window: runs each data set of the report file with the SQL parameters put in and
    ''' shows the (reworked) rows in a grid per data set, with the report parameters listed.
    ''' </summary>
    Public Class FReports
        Inherits Form

        Public Enum FilterScope
            None
        End Enum

        Private ReadOnly m_Path As String
        Private ReadOnly m_Prefix As String
        Private ReadOnly m_Connection As DbConnection
        Private ReadOnly m_Tabs As New TabControl With {.Dock = DockStyle.Fill}
        Private ReadOnly m_Parameters As New ListBox With {.Dock = DockStyle.Bottom, .Height = 80}

        Public Event UpdateReportDataSetEvent(ByVal sender As Object, ByVal e As UpdateReportDataSetEventArgs)

        Public Sub New(ByVal path As String, ByVal prefix As String, ByVal ids() As String, ByVal connection As DbConnection, ByVal filter As String, ByVal user As String, ByVal style As ReportWindowStyle, ByVal output As EnumReportAusgabe)
            m_Path = path
            m_Prefix = prefix
            m_Connection = connection
            Size = New Size(900, 500)
            Controls.Add(m_Tabs)
            Controls.Add(m_Parameters)
        End Sub

        Public ReadOnly Property SQLParameters As New Dictionary(Of String, String)
        Public ReadOnly Property ReportParameters As New List(Of ReportParameter)
        Public Property SelectedReport As String
        Public Property SelectReportEnabled As Boolean
        Public Property ComboObjEnabled As Boolean
        Public Property Filter As FilterScope

        Public Sub RunReport()
            Text = SelectedReport
            m_Parameters.Items.Clear()
            For Each parameter As ReportParameter In ReportParameters
                m_Parameters.Items.Add(parameter.Name & " = " & String.Join(", ", parameter.Values))
            Next
            Try
                Dim file As String = Path.Combine(m_Path, m_Prefix & "_" & SelectedReport & ".rdlc")
                For Each dataSet As XElement In XDocument.Load(file).Descendants().Where(Function(x) x.Name.LocalName = "DataSet")
                    Dim sql As String = dataSet.Descendants().First(Function(x) x.Name.LocalName = "CommandText").Value
                    For Each name As String In SQLParameters.Keys.OrderByDescending(Function(k) k.Length)
                        sql = sql.Replace(name, SQLParameters(name))
                    Next
                    Dim data As DataTable
                    Using con As New NpgsqlConnection(m_Connection.ConnectionString)
                        con.Open()
                        data = TORTERIODataSource.Fill(New NpgsqlCommand(TORTERIODataSource.Translate(sql), con))
                    End Using
                    Dim e As New UpdateReportDataSetEventArgs With {.ReportName = SelectedReport, .DataSetName = dataSet.Attribute("Name").Value, .Data = data, .UpdatedData = data}
                    RaiseEvent UpdateReportDataSetEvent(Me, e)
                    Dim page As New TabPage(e.DataSetName)
                    page.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = e.UpdatedData})
                    m_Tabs.TabPages.Add(page)
                Next
            Catch ex As Exception
                LogHandler.ShowError(GetType(FReports), "Bericht " & SelectedReport & ": " & ex.Message, ex)
            End Try
        End Sub
    End Class
End Namespace
