' Stand-in for the host's data layer over SQL Server (not the real host): runs the plug-in's
' T-SQL on PostgreSQL after a small translation (see ../../README.md).
Imports System.Configuration
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace TORTERIO.XMLStructure
    Public Class XMLProject
        Public Shared ReadOnly Property ActiveProject As New XMLProject

        ''' <summary>The data source of the host's connection string of that name.</summary>
        Public Function GetDataSource(ByVal name As String) As TORTERIODataSource
            Dim setting As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(name)
            If setting Is Nothing Then Throw New ConfigurationErrorsException("Keine Verbindung '" & name & "' in der Konfiguration.")
            Return New TORTERIODataSource(setting.ConnectionString)
        End Function
    End Class

    Public Class TORTERIODataSource
        Private ReadOnly m_ConnectionString As String

        Public Sub New(ByVal connectionString As String)
            m_ConnectionString = connectionString
        End Sub

        ''' <summary>A new, closed connection of the same database.</summary>
        Public ReadOnly Property Connection As DbConnection
            Get
                Return New NpgsqlConnection(m_ConnectionString)
            End Get
        End Property

        Public Function RunQuery(ByVal sql As String) As DataTable
            Return Query(Translate(sql))
        End Function

        Public Function ExcecuteNonQuery(ByVal sql As String) As Integer
            Return Execute(Translate(sql))
        End Function

        ''' <summary>Runs the stand-in's own SQL, its values as parameters @p0, @p1, ...</summary>
        Friend Function Query(ByVal sql As String, ParamArray values() As Object) As DataTable
            Using con As New NpgsqlConnection(m_ConnectionString)
                con.Open()
                Return Fill(Command(con, sql, values))
            End Using
        End Function

        Friend Function Execute(ByVal sql As String, ParamArray values() As Object) As Integer
            Using con As New NpgsqlConnection(m_ConnectionString)
                con.Open()
                Return Command(con, sql, values).ExecuteNonQuery()
            End Using
        End Function

        Friend Shared Function Fill(ByVal cmd As NpgsqlCommand) As DataTable
            Dim dt As New DataTable
            Using da As New NpgsqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
            Return dt
        End Function

        Private Shared Function Command(ByVal con As NpgsqlConnection, ByVal sql As String, ByVal values() As Object) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' The T-SQL translation: [name] to "name" in lower case, convert(nvarchar, X[, 104]),
        ''' SET CONCAT_NULL_YIELDS_NULL, and the final ORDER BY alias.column of a UNION.
        ''' </summary>
        Friend Shared Function Translate(ByVal sql As String) As String
            sql = Regex.Replace(sql, "\[([^\]\r\n]+)\]", Function(m) """" & m.Groups(1).Value.ToLowerInvariant() & """")
            Dim convert As New Regex("convert\s*\(\s*nvarchar\s*(\(\s*\w+\s*\))?\s*,", RegexOptions.IgnoreCase)
            Dim found As Match = convert.Match(sql)
            While found.Success
                Dim args As New List(Of String)
                Dim start As Integer = found.Index + found.Length
                Dim i As Integer = start
                Dim depth As Integer = 0
                While i < sql.Length AndAlso Not (sql(i) = ")"c AndAlso depth = 0)
                    If sql(i) = "("c Then depth += 1
                    If sql(i) = ")"c Then depth -= 1
                    If sql(i) = ","c AndAlso depth = 0 Then
                        args.Add(sql.Substring(start, i - start).Trim())
                        start = i + 1
                    End If
                    i += 1
                End While
                args.Add(sql.Substring(start, i - start).Trim())
                Dim text As String = If(args.Count > 1 AndAlso args(1) = "104", "to_char(" & args(0) & ",'DD.MM.YYYY')", "cast(" & args(0) & " as text)")
                sql = sql.Substring(0, found.Index) & text & sql.Substring(Math.Min(i + 1, sql.Length))
                found = convert.Match(sql, found.Index)
            End While
            sql = Regex.Replace(sql, "SET\s+CONCAT_NULL_YIELDS_NULL\s+(ON|OFF)\b", Function(m) "SET torterio.concat_null_yields_null = '" & m.Groups(1).Value.ToLowerInvariant() & "';", RegexOptions.IgnoreCase)
            Dim union As Match = Regex.Match(sql, "\bunion\b", RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
            If union.Success Then
                Dim orderBy As Match = Regex.Match(sql.Substring(union.Index), "\border\s+by\b", RegexOptions.IgnoreCase Or RegexOptions.RightToLeft)
                If orderBy.Success Then
                    Dim at As Integer = union.Index + orderBy.Index
                    sql = sql.Substring(0, at) & Regex.Replace(sql.Substring(at), "\b\w+\.(\w+)\b", "$1")
                End If
            End If
            Return sql
        End Function
    End Class
End Namespace

Namespace TORTERIO.Persistence
    ''' <summary>Collects column values and writes them as one parameterised INSERT.</summary>
    Public Class InsertUpateManager
        Private ReadOnly m_ds As XMLStructure.TORTERIODataSource
        Private ReadOnly m_Table As String
        Private ReadOnly m_Columns As New List(Of String)
        Private ReadOnly m_Values As New List(Of Object)

        Public Sub New(ByVal ds As XMLStructure.TORTERIODataSource, ByVal table As String)
            m_ds = ds
            m_Table = table
        End Sub

        Public Sub AddDataParameter(ByVal column As String, ByVal value As Object)
            m_Columns.Add(column)
            m_Values.Add(value)
        End Sub

        Public Function PerformInsert() As Integer
            Dim names As New List(Of String)
            For i As Integer = 0 To m_Columns.Count - 1
                names.Add("@p" & i)
            Next
            Return m_ds.Execute("insert into " & m_Table & " (" & String.Join(",", m_Columns) & ") values (" & String.Join(",", names) & ")", m_Values.ToArray())
        End Function
    End Class
End Namespace

Namespace Microsoft.Reporting.WinForms
    ''' <summary>Stand-in for the ReportViewer package's report parameter (no registry serves it).</summary>
    Public Class ReportParameter
        Public Sub New(ByVal name As String, ByVal value As String)
            Me.Name = name
            Values.Add(value)
        End Sub
        Public Property Name As String
        ''' <summary>
        ''' Values is a List(Of String) in this stub, whereas the ReportViewer package's
        ''' ReportParameter keeps its values in a StringCollection. This stub also has no Visible
        ''' property, which the ReportViewer class has.
        ''' </summary>
        Public ReadOnly Property Values As New List(Of String)
    End Class
End Namespace
