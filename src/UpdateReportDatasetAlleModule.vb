' Rewrites the data behind named reports before they are shown, in three entry points:
' fire-protection reports, object-management reports and personnel reports. Each entry point picks
' a branch by `e.ReportName`, and for one report also by `e.DataSetName`. It then edits
' `e.UpdatedData`, or replaces it with a newly built table, and returns it. Where the code needs
' more data it builds SQL for `m_ds.RunQuery`, with text values escaped by `SqlWert`.
' `FMPerson.PNRs2Names` turns semicolon-separated PNR lists into names. Any exception is logged
' and the entry point returns Nothing instead of a table.
Imports TORTERIO
Imports TORTERIO.BLL.DRARALIO
Imports TORTERIO.XMLStructure
Imports System.Data.DataTable

''' <summary>
''' Has no fields and keeps no state between calls; each member is Shared, so callers use the class
''' without an instance.
''' </summary>
Public Class UpdateReportDatasetAlleModule

    ''' <summary>
    ''' Makes a value ready to sit between single quotes in the SQL strings built below. Nothing and
    ''' DBNull become an empty string, and each quote is doubled, so O'Brien becomes O''Brien.
    ''' </summary>
    Private Shared Function SqlWert(ByVal wert As Object) As String
        If wert Is Nothing OrElse IsDBNull(wert) Then Return ""
        Return wert.ToString.Replace("'", "''")
    End Function

#Region "Brandschutzbuch"

    ''' <summary>
    ''' Serves the fire-protection reports. Most branches work on a copy of `e.Data`. They replace
    ''' PNR lists with names, or merge PNRs collected from `T_OBJEKT`, or build a new table. The
    ''' caller gets whatever ends up in `e.UpdatedData`.
    ''' </summary>
    Public Shared Function UpdateReportBrandschutz(ByVal m_ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal e As UpdateReportDataSetEventArgs) As System.Data.DataTable
        Try
            ' Both report names share one layout. Each row carries four PNR-list columns:
            ' `BS_Beauf`, `BS_Beauf_STV`, `BS_BSB_gesondert` and `BS_BSWart`.
            If e.ReportName = "Brandschutz Plan Beauftragter" Or e.ReportName = "Periodische Überprüfungen" Then
                ' `Copy` takes schema and rows, so the name substitutions below leave `e.Data`
                ' itself unchanged.
                e.UpdatedData = e.Data.Copy
                For Each row As DataRow In e.UpdatedData.Rows

                    ' These accumulators are declared inside the loop, so each row starts from
                    ' empty strings and no PNRs carry over from the previous row.
                    Dim BrandVertret As String = ""
                    Dim BrandBeauf As String = ""
                    Dim Brandvertret_normal As String = ""
                    Dim Brandbeauf_normal As String = ""
                    Dim Brandbeauf_gesondert As String = ""
                    Dim Brandbeauf_bswart As String = ""

                    ' Rows whose `Objekt_ID` is not "000" already hold their own lists, and only
                    ' need names. Rows with "000" stand for the whole `LIEGID`. For them the lists
                    ' are rebuilt from every `T_OBJEKT` record with that `LIEGID`.
                    If row("Objekt_ID") <> "000" Then
                        ' DataRow column lookup by name falls back to a case-insensitive match, so
                        ' `BS_BEAUF` and `BS_Beauf` refer to the same column here.
                        row("BS_BEAUF") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BS_Beauf").ToString, ";")
                        row("BS_Beauf_STV") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BS_Beauf_STV").ToString, ";")
                        row("BS_BSB_gesondert") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BS_BSB_gesondert").ToString, ";")
                        row("BS_BSWart") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BS_BSWart").ToString, ";")
                    Else
                        ' The query has no `objid` filter, so it returns one row per object of the
                        ' `LIEGID`, and an unknown `LIEGID` returns no rows.
                        Dim dt As DataTable = m_ds.RunQuery("SELECT BRAND_BEAUF,BRAND_VERTRET FROM T_OBJEKT WHERE LIEGID='" & SqlWert(row("LIEGID")) & "'")
                        For Each r As DataRow In dt.Rows
                            ' Each object's list is appended with a trailing separator. For
                            ' example, objects holding "P1;P2" and "P2;P3" give "P1;P2;P2;P3;",
                            ' and the split and deduplication below reduce this to P1, P2 and P3.
                            Brandbeauf_normal = Brandbeauf_normal & r("BRAND_BEAUF") & ";"
                            Brandvertret_normal = Brandvertret_normal & r("BRAND_vertret") & ";"
                        Next

                        ' Unlike the two `T_OBJEKT` columns, these come from the current row alone
                        ' and are appended without an extra separator.
                        Brandbeauf_gesondert = Brandbeauf_gesondert & row("bs_bsb_gesondert")
                        Brandbeauf_bswart = Brandbeauf_bswart & row("bs_bswart")


                        ' RemoveEmptyEntries drops the blanks left by trailing or doubled
                        ' separators, so "P1;;P2;" gives P1 and P2.
                        Dim ArrBrBeauf_normal() As String = Brandbeauf_normal.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                        Dim ArrBrVertret_normal() As String = Brandvertret_normal.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)

                        ' StringDictionary stores its keys in lower case. That makes the duplicate
                        ' checks below case-insensitive, while the stored value keeps the first
                        ' spelling seen.
                        Dim dctBeauf_normal = New System.Collections.Specialized.StringDictionary
                        Dim dctVertret_normal = New System.Collections.Specialized.StringDictionary

                        Dim ArrBrBeauf_gesondert As String() = Brandbeauf_gesondert.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                        Dim Arrbswart As String() = Brandbeauf_bswart.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)

                        Dim dctBeauf_gesondert = New System.Collections.Specialized.StringDictionary
                        Dim dctBswart = New System.Collections.Specialized.StringDictionary


                        ' A PNR listed under several objects is kept once: "P1", "P2", "P1" leaves
                        ' two entries.
                        For Each beauf As String In ArrBrBeauf_normal
                            If dctBeauf_normal.ContainsKey(beauf) = False Then
                                dctBeauf_normal.Add(beauf, beauf)
                            End If
                        Next
                        For Each vertret As String In ArrBrVertret_normal
                            If dctVertret_normal.ContainsKey(vertret) = False Then
                                dctVertret_normal.Add(vertret, vertret)
                            End If
                        Next

                        For Each beauftr As String In ArrBrBeauf_gesondert
                            If dctBeauf_gesondert.ContainsKey(beauftr) = False Then dctBeauf_gesondert.Add(beauftr, beauftr)
                        Next

                        For Each bsWart As String In Arrbswart
                            If dctBswart.ContainsKey(bsWart) = False Then dctBswart.Add(bsWart, bsWart)
                        Next

                        ' The accumulators are emptied here so the deduplicated values can be
                        ' written back into the same variables.
                        Brandbeauf_normal = ""
                        Brandvertret_normal = ""
                        Brandbeauf_gesondert = ""
                        Brandbeauf_bswart = ""

                        ' StringDictionary enumerates in hash order, so the rebuilt list, and the
                        ' names made from it, need not follow the order in which PNRs first
                        ' appeared.
                        For Each beauf As String In dctBeauf_normal.Values
                            Brandbeauf_normal = Brandbeauf_normal & beauf & ";"
                        Next
                        For Each vertret As String In dctVertret_normal.Values
                            Brandvertret_normal = Brandvertret_normal & vertret & ";"
                        Next

                        For Each beauf_ges As String In dctBeauf_gesondert.Values
                            Brandbeauf_gesondert = Brandbeauf_gesondert & beauf_ges & ";"
                        Next

                        For Each swart As String In dctBswart.Values
                            Brandbeauf_bswart = Brandbeauf_bswart & swart & ";"
                        Next



                        ' Each rebuilt list ends in ";", the same separator passed to
                        ' `PNRs2Names`. An empty list comes through as an empty string.
                        BrandBeauf = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, Brandbeauf_normal, ";")
                        BrandVertret = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, Brandvertret_normal, ";")


                        Brandbeauf_gesondert = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, Brandbeauf_gesondert, ";")
                        Brandbeauf_bswart = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, Brandbeauf_bswart, ";")


                        ' All four columns are overwritten, including `BS_BSB_gesondert` and
                        ' `BS_BSWart`, which already held this row's values but now hold them
                        ' deduplicated and as names.
                        row("BS_Beauf") = BrandBeauf
                        row("BS_Beauf_STV") = BrandVertret
                        row("BS_BSB_gesondert") = Brandbeauf_gesondert
                        row("bs_BSWArt") = Brandbeauf_bswart

                    End If
                Next


            ElseIf e.ReportName = "Gesamtübersicht" Then
                ' This report fills several datasets; only the two dataset names tested below are
                ' changed. Any other dataset is returned as an unchanged copy.
                e.UpdatedData = e.Data.Copy
                ' Here every row gets its lists rebuilt, not only "000" rows; the `Objekt_ID` test
                ' further down only narrows the `T_OBJEKT` query.
                If e.DataSetName = "DRARALIO_QRR_Brandschutz" Then
                    For Each row As DataRow In e.UpdatedData.Rows
                        Dim Brandvertret_norm As String = ""
                        Dim Brandbeauf_norm As String = ""
                        Dim Brandbeauf_gesondert As String = ""
                        Dim Brandbeauf_bswart As String = ""
                        ' Appending ";" turns the single PNR into a one-element list, so the
                        ' list-based `PNRs2Names` can resolve it.
                        row("ident") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, (row("pnr") & ";"), ";")

                        Dim dt As DataTable
                        ' Object rows read only their own object's record, filtered by `LIEGID`
                        ' and `objid`. "000" rows read all records of the `LIEGID`, as in the
                        ' branch above.
                        If row("Objekt_ID") <> "000" Then
                            dt = m_ds.RunQuery("SELECT BRAND_BEAUF,BRAND_VERTRET FROM T_OBJEKT WHERE LIEGID='" & SqlWert(row("LIEGID")) & "' and objid='" & SqlWert(row("objekt_id")) & "'")
                        Else
                            dt = m_ds.RunQuery("SELECT BRAND_BEAUF,BRAND_VERTRET FROM T_OBJEKT WHERE LIEGID='" & SqlWert(row("LIEGID")) & "'")
                        End If
                        For Each r As DataRow In dt.Rows
                            Brandbeauf_norm = Brandbeauf_norm & r("BRAND_BEAUF") & ";"
                            Brandvertret_norm = Brandvertret_norm & r("BRAND_vertret") & ";"
                        Next

                        ' These two lists come from the current row and are only deduplicated and
                        ' converted, never merged with other objects.
                        Brandbeauf_gesondert = Brandbeauf_gesondert & row("bs_bsb_gesondert")
                        Brandbeauf_bswart = Brandbeauf_bswart & row("bs_bswart")


                        Dim ArrBrVertret() As String = Brandvertret_norm.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                        Dim ArrBrBeauf() As String = Brandbeauf_norm.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)

                        ' The same case-insensitive StringDictionary deduplication as above, with
                        ' the same unordered output.
                        Dim dctVertret = New System.Collections.Specialized.StringDictionary
                        Dim dctBeauf = New System.Collections.Specialized.StringDictionary


                        Dim ArrBrBeauf_gesondert As String() = Brandbeauf_gesondert.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                        Dim Arrbswart As String() = Brandbeauf_bswart.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)

                        Dim dctBeauf_gesondert = New System.Collections.Specialized.StringDictionary
                        Dim dctBswart = New System.Collections.Specialized.StringDictionary

                        For Each Vertret As String In ArrBrVertret
                            If dctVertret.ContainsKey(Vertret) = False Then
                                dctVertret.Add(Vertret, Vertret)
                            End If
                        Next
                        For Each beauf As String In ArrBrBeauf
                            If dctBeauf.ContainsKey(beauf) = False Then
                                dctBeauf.Add(beauf, beauf)
                            End If
                        Next

                        For Each beauftr As String In ArrBrBeauf_gesondert
                            If dctBeauf_gesondert.ContainsKey(beauftr) = False Then dctBeauf_gesondert.Add(beauftr, beauftr)
                        Next

                        For Each bsWart As String In Arrbswart
                            If dctBswart.ContainsKey(bsWart) = False Then dctBswart.Add(bsWart, bsWart)
                        Next

                        Brandbeauf_norm = ""
                        Brandvertret_norm = ""
                        Brandbeauf_gesondert = ""
                        Brandbeauf_bswart = ""

                        For Each vertreter As String In dctVertret.Values
                            Brandvertret_norm = Brandvertret_norm & vertreter & ";"
                        Next
                        For Each beauf As String In dctBeauf.Values
                            Brandbeauf_norm = Brandbeauf_norm & beauf & ";"
                        Next

                        For Each beauf_ges As String In dctBeauf_gesondert.Values
                            Brandbeauf_gesondert = Brandbeauf_gesondert & beauf_ges & ";"
                        Next

                        For Each swart As String In dctBswart.Values
                            Brandbeauf_bswart = Brandbeauf_bswart & swart & ";"
                        Next


                        ' From here on the four variables hold names rather than PNRs.
                        Brandvertret_norm = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, Brandvertret_norm, ";")
                        Brandbeauf_norm = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, Brandbeauf_norm, ";")
                        Brandbeauf_gesondert = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, Brandbeauf_gesondert, ";")
                        Brandbeauf_bswart = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, Brandbeauf_bswart, ";")

                        row("BS_Beauf") = Brandbeauf_norm
                        row("BS_Beauf_STV") = Brandvertret_norm
                        row("BS_BSB_gesondert") = Brandbeauf_gesondert
                        row("bs_BSWArt") = Brandbeauf_bswart

                        ' The same four results also go into the `_obj` and `BS_IDENT_` columns,
                        ' so the report can read them under either set of names.
                        row("BS_Beauf_obj") = Brandbeauf_norm
                        row("BS_Beauf_STV_obj") = Brandvertret_norm
                        row("BS_IDENT_Ges") = Brandbeauf_gesondert
                        row("BS_IDENT_bswart") = Brandbeauf_bswart

                    Next
                ElseIf e.DataSetName = "FM_Brandschutz_T_BrandschutzUebersicht_zweiterTeil" Then
                    ' Only `persErinnerung` is converted in this dataset; its other columns pass
                    ' through as copied.
                    For Each row As DataRow In e.UpdatedData.Rows
                        row("persErinnerung") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("persErinnerung").ToString, ";")
                    Next
                End If
            ElseIf e.ReportName = "Brandschutz Schulung" Then
                ' This report gets a new table, not an edited copy. It has one row for each person
                ' in each of the four role columns, and for each training record that person has.
                Dim Table As New System.Data.DataTable
                Table.Columns.Add("PNR", GetType(String))
                Table.Columns.Add("Schulungsname", GetType(String))
                Table.Columns.Add("SchulungsDT", GetType(String))
                Table.Columns.Add("Ident", GetType(String))
                Table.Columns.Add("geschult", GetType(String))
                Table.Columns.Add("LiegID", GetType(String))
                Table.Columns.Add("Wirtschaftskoerper", GetType(String))
                Table.Columns.Add("ObjecttypeSchulung", GetType(String))

                Table.Columns.Add("Organisation", GetType(String))
                Table.Columns.Add("Objekt_ID", GetType(String))
                Table.Columns.Add("Objektbez", GetType(String))

                e.UpdatedData = e.Data.Clone
                ' Each input row fans out into several output rows. For example, two PNRs in
                ' `Brand_beauf`, each with two training records, give four rows labelled "Bsb".
                For Each r As DataRow In e.Data.Rows

                    Dim row As DataRow

                    ' `r("Brand_beauf")` is an Object, so `Split` is called through late binding
                    ' on the stored string; the DBNull check comes first because DBNull has no
                    ' such method.
                    If Not IsDBNull(r("Brand_beauf")) Then
                        For Each bBeauf As String In r("Brand_beauf").Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                            ' Because of the left join, a person without any training record still
                            ' returns one row, with a null `schulungsname`. Only this query uses
                            ' DISTINCT, so identical result rows collapse for this role alone.
                            Dim dt As DataTable = m_ds.RunQuery("select distinct rtrim(ident) as ident,t_fms_person.pnr,schulungsname,schulungsdt,objecttype from t_fms_person left join t_brandschutz_schulung on t_fms_person.pnr = t_brandschutz_schulung.pnr where t_fms_person.pnr='" & SqlWert(bBeauf) & "'")

                            ' A PNR with no `t_fms_person` record returns no rows and so adds
                            ' nothing to the report.
                            If dt.Rows.Count > 0 Then
                                For Each row_ As DataRow In dt.Rows
                                    row = Table.NewRow
                                    row("PNR") = row_("pnr")
                                    row("Ident") = row_("ident")
                                    row("Schulungsname") = row_("Schulungsname")
                                    row("ObjecttypeSchulung") = row_("Objecttype")
                                    row("SchulungsDT") = row_("SchulungsDT")
                                    ' `DBNull.ToString` is an empty string, so both a null and an
                                    ' empty training name give "Nein" here. The other three roles
                                    ' test only for DBNull, so for them an empty name gives "Ja".
                                    If Len(row_("Schulungsname").ToString) > 0 Then
                                        row("geschult") = "Ja"
                                    Else
                                        row("geschult") = "Nein"
                                    End If
                                    row("Wirtschaftskoerper") = r("Wirtschaftskoerper")

                                    ' `Organisation` records which source column the person came
                                    ' from: "Bsb" for `Brand_beauf`, "Bsbstv." for
                                    ' `BRAND_VERTRET`, "BSB ges." for `BS_BSB_gesondert` and "Bsw"
                                    ' for `BS_BsWart`.
                                    row("Organisation") = "Bsb"
                                    row("Objekt_ID") = r("objekt_id")
                                    row("Objektbez") = r("objektbez")
                                    row("LiegID") = r("Liegid")

                                    Table.Rows.Add(row)
                                Next
                            End If

                        Next
                    End If
                    ' Same fan-out as above for `BRAND_VERTRET`, labelled "Bsbstv.", without
                    ' DISTINCT in the query.
                    If Not IsDBNull(r("BRAND_VERTRET")) Then
                        For Each bVertreter As String In r("BRAND_VERTRET").Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                            Dim dt As DataTable = m_ds.RunQuery("select rtrim(ident) as ident,t_fms_person.pnr,schulungsname,schulungsdt,objecttype from t_fms_person left join t_brandschutz_schulung on t_fms_person.pnr = t_brandschutz_schulung.pnr where t_fms_person.pnr='" & SqlWert(bVertreter) & "'")

                            If dt.Rows.Count > 0 Then
                                For Each row_ As DataRow In dt.Rows
                                    row = Table.NewRow
                                    row("PNR") = row_("pnr")
                                    row("Ident") = row_("ident")
                                    row("Schulungsname") = row_("Schulungsname")
                                    row("ObjecttypeSchulung") = row_("Objecttype")
                                    row("SchulungsDT") = row_("SchulungsDT")

                                    ' A person with no training has a null `schulungsname` from
                                    ' the left join, which this test maps to "Nein".
                                    If IsDBNull(row_("Schulungsname")) Then
                                        row("geschult") = "Nein"
                                    Else
                                        row("geschult") = "Ja"
                                    End If
                                    row("Wirtschaftskoerper") = r("Wirtschaftskoerper")


                                    row("Organisation") = "Bsbstv."
                                    row("Objekt_ID") = r("objekt_id")
                                    row("Objektbez") = r("objektbez")
                                    row("LiegID") = r("Liegid")

                                    Table.Rows.Add(row)
                                Next
                            End If

                        Next
                    End If

                    ' Same fan-out for `BS_BSB_gesondert`, labelled "BSB ges.".
                    If Not IsDBNull(r("BS_BSB_gesondert")) Then
                        For Each bGesondert As String In r("BS_BSB_gesondert").Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                            Dim dt As DataTable = m_ds.RunQuery("select rtrim(ident) as ident,t_fms_person.pnr,schulungsname,schulungsdt,objecttype from t_fms_person left join t_brandschutz_schulung on t_fms_person.pnr = t_brandschutz_schulung.pnr where t_fms_person.pnr='" & SqlWert(bGesondert) & "'")

                            If dt.Rows.Count > 0 Then
                                For Each row_ As DataRow In dt.Rows
                                    row = Table.NewRow
                                    row("PNR") = row_("pnr")
                                    row("Ident") = row_("ident")
                                    row("Schulungsname") = row_("Schulungsname")
                                    row("ObjecttypeSchulung") = row_("Objecttype")
                                    row("SchulungsDT") = row_("SchulungsDT")
                                    If IsDBNull(row_("Schulungsname")) Then
                                        row("geschult") = "Nein"
                                    Else
                                        row("geschult") = "Ja"
                                    End If

                                    row("Wirtschaftskoerper") = r("Wirtschaftskoerper")

                                    row("Organisation") = "BSB ges."
                                    row("Objekt_ID") = r("objekt_id")
                                    row("Objektbez") = r("objektbez")
                                    row("LiegID") = r("Liegid")

                                    Table.Rows.Add(row)
                                Next
                            End If

                        Next
                    End If

                    ' Same fan-out for `BS_BsWart`, labelled "Bsw".
                    If Not IsDBNull(r("BS_BsWart")) Then
                        For Each bWart As String In r("BS_BsWart").Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
                            Dim dt As DataTable = m_ds.RunQuery("select rtrim(ident) as ident,t_fms_person.pnr,schulungsname,schulungsdt,objecttype from t_fms_person left join t_brandschutz_schulung on t_fms_person.pnr = t_brandschutz_schulung.pnr where t_fms_person.pnr='" & SqlWert(bWart) & "'")

                            If dt.Rows.Count > 0 Then
                                For Each row_ As DataRow In dt.Rows
                                    row = Table.NewRow
                                    row("PNR") = row_("pnr")
                                    row("Ident") = row_("ident")
                                    row("Schulungsname") = row_("Schulungsname")
                                    row("ObjecttypeSchulung") = row_("Objecttype")
                                    row("SchulungsDT") = row_("SchulungsDT")
                                    If IsDBNull(row_("Schulungsname")) Then
                                        row("geschult") = "Nein"
                                    Else
                                        row("geschult") = "Ja"
                                    End If

                                    row("Wirtschaftskoerper") = r("Wirtschaftskoerper")

                                    row("Organisation") = "Bsw"
                                    row("Objekt_ID") = r("objekt_id")
                                    row("Objektbez") = r("objektbez")
                                    row("LiegID") = r("Liegid")
                                    Table.Rows.Add(row)
                                Next
                            End If

                        Next
                    End If

                Next
                ' The caller receives only the built table; the columns of `e.Data` that were not
                ' copied into it are not part of the result.
                e.UpdatedData = Table

            ElseIf e.ReportName = "Brandschutzbuch - Alle Mängel mit Erinnerungen" Then
                For Each row As DataRow In e.Data.Rows
                Next
            ElseIf e.ReportName = "Brandschutzbuch - Rundgang Mangel (Summe)" Then
                ' No copy is made here: `e.UpdatedData` and `e.Data` are the same table, so every
                ' change below also appears in `e.Data`.
                e.UpdatedData = e.Data
                Dim iSumRundGang As Integer = 0
                For Each row As DataRow In e.UpdatedData.Rows
                    ' The total runs across rows in their table order. Rows with (5 all, 2
                    ' finished) and (3 all, 1 finished) get `gesamtRundgaenge` 3 and then 5, so
                    ' sorting the rows differently changes the values.
                    iSumRundGang += row("allerundgaenge") - row("abgRundgaenge")
                    row("gesamtRundgaenge") = iSumRundGang

                    ' One query per row fetches every defect of the rounds in that row's year and
                    ' month. A round without defects still returns a row, with nulls, because of
                    ' the left join.
                    Dim summeSql As String = "select rmangel.art as mangelart,  rmangel.klassifizierung" & vbCrLf
                    summeSql &= "from " & vbCrLf
                    summeSql &= "T_Brandschutzbuch_Rundgang rund" & vbCrLf
                    summeSql &= "left join T_Brandschutzbuch_RundgangMangel RMangel on RMangel.RefIDRundgang = rund.AutoID" & vbCrLf
                    summeSql &= "where Year(rund.RundgangWann) =" & row("jahr") & " And Month(rund.RundgangWann) =" & row("monat") & vbCrLf
                    Dim summeDT As DataTable = m_ds.RunQuery(summeSql)

                    Dim dictMangelKlassifizierung As New Dictionary(Of String, Integer)
                    Dim dictMangelArt As New Dictionary(Of String, Integer)

                    ' Counts each classification and each defect type separately. Null values,
                    ' including those from rounds without defects, are skipped, so they add to
                    ' neither count.
                    For Each summeRow As DataRow In summeDT.Rows
                        If Not IsDBNull(summeRow("klassifizierung")) Then
                            ' A count is raised by removing the entry and adding it again with the
                            ' value plus one. For example, classifications A, B, A end as A: 2 and
                            ' B: 1.
                            If dictMangelKlassifizierung.ContainsKey(summeRow("klassifizierung")) Then
                                Dim summeKlassifizierung As Integer = dictMangelKlassifizierung(summeRow("klassifizierung"))
                                dictMangelKlassifizierung.Remove(summeRow("klassifizierung"))
                                dictMangelKlassifizierung.Add(summeRow("klassifizierung"), summeKlassifizierung + 1)
                            Else
                                dictMangelKlassifizierung.Add(summeRow("klassifizierung"), 1)
                            End If
                        End If
                        ' Counted the same way as the classification, but in its own dictionary.
                        If Not IsDBNull(summeRow("mangelart")) Then
                            If dictMangelArt.ContainsKey(summeRow("mangelart")) Then
                                Dim summeArt As Integer = dictMangelArt(summeRow("mangelart"))
                                dictMangelArt.Remove(summeRow("mangelart"))
                                dictMangelArt.Add(summeRow("mangelart"), summeArt + 1)
                            Else
                                dictMangelArt.Add(summeRow("mangelart"), 1)
                            End If
                        End If
                    Next

                    ' The text is appended to whatever the column already holds, as "A: 2" plus a
                    ' line break for each key; a month without counted values leaves the column
                    ' unchanged.
                    For Each art As String In dictMangelKlassifizierung.Keys
                        row("summeKlassifizierung") &= art & ": " & dictMangelKlassifizierung(art) & vbCrLf
                    Next
                    For Each art As String In dictMangelArt.Keys
                        row("summeArt") &= art & ": " & dictMangelArt(art) & vbCrLf
                    Next

                Next

                ' This second pass runs after the totals are complete and sets the German month
                ' name. A `monat` outside 1 to 12 leaves `monatsAnzeige` unchanged.
                For Each row As DataRow In e.UpdatedData.Rows
                    If row("monat") = 1 Then
                        row("monatsAnzeige") = "Jänner"
                    ElseIf row("monat") = 2 Then
                        row("monatsAnzeige") = "Februar"
                    ElseIf row("monat") = 3 Then
                        row("monatsAnzeige") = "März"
                    ElseIf row("monat") = 4 Then
                        row("monatsAnzeige") = "April"
                    ElseIf row("monat") = 5 Then
                        row("monatsAnzeige") = "Mai"
                    ElseIf row("monat") = 6 Then
                        row("monatsAnzeige") = "Juni"
                    ElseIf row("monat") = 7 Then
                        row("monatsAnzeige") = "Juli"
                    ElseIf row("monat") = 8 Then
                        row("monatsAnzeige") = "August"
                    ElseIf row("monat") = 9 Then
                        row("monatsAnzeige") = "September"
                    ElseIf row("monat") = 10 Then
                        row("monatsAnzeige") = "Oktober"
                    ElseIf row("monat") = 11 Then
                        row("monatsAnzeige") = "November"
                    ElseIf row("monat") = 12 Then
                        row("monatsAnzeige") = "Dezember"
                    End If
                Next
            ElseIf e.ReportName = "Brandschutzbuch - Alle Mängel" Then
                ' Passes the data through unchanged; the caller gets `e.Data` itself as the
                ' result.
                e.UpdatedData = e.Data
            ElseIf e.ReportName = "" Then

            End If


            ' For report names that no branch handles, or branches that never assign it, this
            ' returns `e.UpdatedData` as it stood when the method was called.
            Return e.UpdatedData

        Catch ex As Exception
            ' Any failure, such as a missing column or a failing query, is logged with the message
            ' and the exception, and the caller gets Nothing.
            LogHandler.ShowError(GetType(UpdateReportDatasetAlleModule), "Fehler beim Anpassen des Berichts (Brandschutzmanagement) " & vbNewLine & ex.Message, ex)
            Return Nothing
        End Try
    End Function

#End Region
#Region "Objektmanagement"
    ''' <summary>
    ''' Serves the object-management reports. It either expands general responsibility records onto
    ''' individual objects, or replaces the PNR lists in a fixed set of columns with names.
    ''' </summary>
    Public Shared Function UpdateReportObjektmanagement(ByVal m_ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal e As UpdateReportDataSetEventArgs) As System.Data.DataTable
        Try
            ' `rkvid` is read as a 6-character `LIEGID`, a separator and a 3-character object
            ' part, with "000" meaning general. A shorter `rkvid` makes `Substring` throw, and the
            ' method then returns Nothing.
            If e.ReportName = "Verantwortliche Personen" Then
                Dim originalTable As DataTable = e.Data
                Dim generalRKV As New Dictionary(Of String, DataRow)
                Dim generalRkvList As New List(Of String)
                Dim doneList As New List(Of String)
                ' Allgemeine Daten bleiben im Bericht
                For Each row As DataRow In originalTable.Rows
                    ' A general record is stored under its `LIEGID`, `kategorie` and
                    ' `beschreibung`, for example "123456-K-B". Object rows with the same three
                    ' parts are later matched against it.
                    If row("rkvid").ToString.Contains("-000") Then
                        ' allgemeine rkv in Liste aufnehmen für spätere ergänzung
                        ' Of several general rows with the same key, the last one is kept.
                        generalRKV(row("rkvid").ToString.Substring(0, 6) & "-" & row("kategorie").ToString & "-" & row("beschreibung").ToString) = row
                    End If
                    ' This collects every `rkvid` in the data, general or not, and so marks each
                    ' object that already has at least one row.
                    If Not generalRkvList.Contains(row("rkvid")) Then generalRkvList.Add(row("rkvid"))
                Next
                ' Gesamte Liste der Direktzuweisungen aufbauen
                Dim allRkvList As New List(Of String)
                ' Only the `LIEGID` part of each key is used here, taken as the text before the
                ' first "-".
                For Each allrkv As String In generalRKV.Keys
                    'ergänzen/erzeugen der allgemeinen RKV Datensätze auf Objektebenen
                    Dim RkV = allrkv.Split("-")
                    'auslesen der Objekte die Zuweisungen enthalten müssen
                    Dim sql As String = "select objid,liegid from t_objekt where liegid='" & SqlWert(RkV(0)) & "'"
                    ' Every object listed in `T_OBJEKT` for that `LIEGID` is expected to carry the
                    ' general records.
                    Dim tObjekte As DataTable = m_ds.RunQuery(sql)
                    For Each objekt As DataRow In tObjekte.Rows
                        ' Entries take the form LIEGID-objid so that they compare directly with
                        ' rkvid values.
                        ' A LIEGID with general rows in several categories lists its objects once.
                        If Not allRkvList.Contains(objekt("liegid") & "-" & objekt("objid")) Then allRkvList.Add(objekt("liegid") & "-" & objekt("objid"))
                    Next
                Next
                ' suchen der gesuchten Kombinationen
                Dim missingList As New List(Of String)
                ' Only objects with no row at all in the data count as missing. For example, with
                ' objects 001, 002 and 003 under 123456 and rows only for 123456-001, objects 002
                ' and 003 are missing.
                For Each key As String In allRkvList
                    If Not generalRkvList.Contains(key) Then missingList.Add(key)
                Next
                ' Import vorbereiten
                Dim newTable As DataTable = originalTable.Clone
                ' Records each general key once it has been expanded, so several general rows with
                ' the same key do not produce duplicate copies.
                Dim generalInsertedList As New List(Of String)
                For Each row As DataRow In e.Data.Rows

                    ' The general row itself is never imported into `newTable`; it reaches the
                    ' output only as copies assigned to missing objects.
                    If row("rkvid").ToString.Substring(7, 3) = "000" Then
                        ' allgemeine Datensätze importieren wenn keine Zuweisung vorhanden ist
                        Dim newRow As DataRow
                        ' For the first general row of a key, each missing object of the same
                        ' `LIEGID` gets a copy. For example, 123456-002 and 123456-003 receive
                        ' copies whose `rkvid` is set to their own key.
                        If Not generalInsertedList.Contains(row("rkvid").ToString.Substring(0, 6) & "-" & row("kategorie") & "-" & row("beschreibung").ToString) Then
                            'Neue Zuweisungen aus AllgemeinRKV erzeugen
                            For Each key As String In missingList
                                ' Missing objects are matched only by `LIEGID`. Each general key
                                ' of a `LIEGID` therefore produces a copy for every missing object
                                ' of that `LIEGID`.
                                If row("rkvid").ToString.Substring(0, 6) = key.Substring(0, 6) Then
                                    newRow = newTable.NewRow
                                    ' generalRKV holds the rows of e.Data themselves, so the new row
                                    ' takes a copy of their values and e.Data keeps its keys.
                                    newRow.ItemArray = generalRKV.Item(row("rkvid").ToString.Substring(0, 6) & "-" & row("kategorie") & "-" & row("beschreibung").ToString).ItemArray
                                    newRow("rkvid") = key
                                    newTable.Rows.Add(newRow)
                                End If
                            Next
                            generalInsertedList.Add(row("rkvid").ToString.Substring(0, 6) & "-" & row("kategorie") & "-" & row("beschreibung").ToString)
                        End If
                    ElseIf generalRKV.ContainsKey(row("rkvid").ToString.Substring(0, 6) & "-" & row("kategorie") & "-" & row("beschreibung").ToString) AndAlso Not doneList.Contains(row("rkvid")) Then
                        ' Gültige Zuweisungen importieren
                        Dim newRow As DataRow
                        ' An object row whose `LIEGID`, `kategorie` and `beschreibung` match a
                        ' general record gets a copy of that general record under its own `rkvid`,
                        ' placed in front of the row itself.
                        newRow = newTable.NewRow
                        newRow.ItemArray = generalRKV.Item(row("rkvid").ToString.Substring(0, 6) & "-" & row("kategorie") & "-" & row("beschreibung").ToString).ItemArray
                        newRow("rkvid") = row("rkvid")
                        newTable.Rows.Add(newRow)
                        ' `ImportRow` adds the object's own row after the copy, so both appear for
                        ' that object.
                        newTable.ImportRow(row)
                        ' `doneList` is keyed by `rkvid` alone. Only the first matching row of an
                        ' object gets a general copy; later rows of the same object fall to the
                        ' `Else` branch and are imported as they are.
                        doneList.Add(row("rkvid"))
                    Else
                        ' Rows without a matching general record are copied across unchanged.
                        newTable.ImportRow(row)
                    End If

                Next
                ' The result is the rebuilt table; `e.Data` itself is only read in this branch.
                e.UpdatedData = newTable
            ElseIf e.ReportName Like "Brandschutzbeauftragte" _
            OrElse e.ReportName Like "Objekt Kurzinformation" _
            OrElse e.ReportName Like "Energieausweis_Nicht_Wohngebaeude" _
            OrElse e.ReportName Like "Energieausweis_Wohngebaeude" _
            Then
                ' The four report names contain no `Like` wildcard characters, so only these exact
                ' names select this branch. The columns are edited in place on `e.Data`, since no
                ' copy is made.
                e.UpdatedData = e.Data
                For Each row As DataRow In e.UpdatedData.Rows
                    ' Each person column is converted only when it holds a value; null columns
                    ' stay null.
                    If Not IsDBNull(row("MANAGEMENT_INT")) Then
                        row("MANAGEMENT_INT") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("MANAGEMENT_INT"), ";")
                    End If
                    If Not IsDBNull(row("MANAGEMENT_EXT")) Then
                        row("MANAGEMENT_EXT") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("MANAGEMENT_EXT"), ";")
                    End If
                    If Not IsDBNull(row("BETREUUNG_INT")) Then
                        row("BETREUUNG_INT") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BETREUUNG_INT"), ";")
                    End If
                    If Not IsDBNull(row("BETREUUNG_EXT")) Then
                        row("BETREUUNG_EXT") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BETREUUNG_EXT"), ";")
                    End If
                    If Not IsDBNull(row("PORTIER")) Then
                        row("PORTIER") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("PORTIER"), ";")
                    End If

                    If Not IsDBNull(row("BETR_HOCHBAU")) Then
                        row("BETR_HOCHBAU") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BETR_HOCHBAU"), ";")
                    End If
                    If Not IsDBNull(row("BETR_HAUSTECH")) Then
                        row("BETR_HAUSTECH") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BETR_HAUSTECH"), ";")
                    End If
                    If Not IsDBNull(row("POLREFERENT")) Then
                        row("POLREFERENT") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("POLREFERENT"), ";")
                    End If

                    If Not IsDBNull(row("ALARM_AUFZUEGE")) Then
                        row("ALARM_AUFZUEGE") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("ALARM_AUFZUEGE"), ";")
                    End If

                    If Not IsDBNull(row("ALARM_HEIZUNG")) Then
                        row("ALARM_HEIZUNG") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("ALARM_HEIZUNG"), ";")
                    End If

                    If Not IsDBNull(row("ALARM_ZUTRITT")) Then
                        row("ALARM_ZUTRITT") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("ALARM_ZUTRITT"), ";")
                    End If

                    If Not IsDBNull(row("BRAND_BEAUF")) Then
                        row("BRAND_BEAUF") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BRAND_BEAUF"), ";")
                    End If

                    If Not IsDBNull(row("BRAND_VERTRET")) Then
                        row("BRAND_VERTRET") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("BRAND_VERTRET"), ";")
                    End If

                    If Not IsDBNull(row("Sicherheitsbeauftragter")) Then
                        row("Sicherheitsbeauftragter") = TORTERIO.BLL.FMPerson.PNRs2Names(m_ds, row("Sicherheitsbeauftragter"), ";")
                    End If
                Next
                ' Marks the name substitutions as the rows' current state, so the table does not
                ' report them as pending changes.
                e.UpdatedData.AcceptChanges()
            End If
            ' For any other report name, `e.UpdatedData` is returned as the caller passed it in.
            Return e.UpdatedData
        Catch ex As Exception
            ' Errors are logged under the object-management label, and the caller gets Nothing.
            LogHandler.ShowError(GetType(UpdateReportDatasetAlleModule), "Fehler beim Anpassen des Berichts (Objektmanagement) " & vbNewLine & ex.Message, ex)
            Return Nothing
        End Try
    End Function
#End Region
#Region "Personaldaten"
    ''' <summary>
    ''' Builds, for the PNRs in `ListPNR`, a table of their assignments, and adds a placeholder row
    ''' for each PNR that has none.
    ''' </summary>
    Public Shared Function UpdateReportPersonaldaten(ByVal m_ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal e As UpdateReportDataSetEventArgs, ByVal ListPNR As List(Of String)) As System.Data.DataTable
        Try
            If e.ReportName = "Personen sind wo zugewiesen" Then
                e.UpdatedData = e.Data.Copy()

                Dim generalRKVList As New List(Of String)
                Dim dictPNR2Ident As New Dictionary(Of String, String)
                ' Each distinct PNR is resolved to its ident once, so duplicates in `ListPNR` do
                ' not cause repeated lookups.
                For Each PNR In ListPNR
                    If Not dictPNR2Ident.ContainsKey(PNR) Then
                        dictPNR2Ident.Add(PNR, TORTERIO.BLL.FMCommon.GetIdentFromPNR(m_ds, PNR))
                    End If
                Next

                Dim t_AllePersonen As New DataTable
                ' Every pass hands the whole `ListPNR` to `GetZuweisungenPers`, and the table kept
                ' is the one from the last call. With an empty `ListPNR` it stays a new table
                ' without columns, and that empty table is returned.
                For Each Person In ListPNR
                    t_AllePersonen = TORTERIO.BLL.FMPerson.GetZuweisungenPers(m_ds, ListPNR)
                Next

                ' Each assignment row gets the ident resolved above. A returned `pnr` that is not
                ' in `ListPNR` has no dictionary entry, throws, and ends in the `Catch` with
                ' Nothing.
                For Each r As DataRow In t_AllePersonen.Rows
                    r("ident") = dictPNR2Ident(r("pnr"))
                    If Not generalRKVList.Contains(r("pnr")) Then generalRKVList.Add(r("pnr"))
                Next

                'Liste der PNR die nicht enthalten sind hinzufügen ohne Zuweisung
                For Each PNR In dictPNR2Ident.Keys
                    ' A PNR with no assignment row gets one row of its own, with only `pnr`,
                    ' `ident` and `Modulname` filled in, so every requested person appears in the
                    ' report.
                    If Not generalRKVList.Contains(PNR) Then
                        Dim row As DataRow = t_AllePersonen.NewRow
                        row("pnr") = PNR
                        row("ident") = dictPNR2Ident.Item(PNR)
                        row("Modulname") = "Keinem Modul zugewiesen"
                        t_AllePersonen.Rows.Add(row)
                    End If
                Next

                ' The caller receives the assignment table with these placeholder rows added, not
                ' the copy of `e.Data`.
                e.UpdatedData = t_AllePersonen
            End If
            ' Report names other than the one handled above return `e.UpdatedData` as passed in.
            Return e.UpdatedData
        Catch ex As Exception
            LogHandler.ShowError(GetType(UpdateReportDatasetAlleModule), "Fehler beim Update der Personaldaten", ex)
            Return Nothing
        End Try
    End Function
#End Region
End Class
