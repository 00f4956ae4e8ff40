Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.ExceptionHandling
Imports TORTERIO.CustomExceptions
Imports TORTERIO.Security
Imports TORTERIO.SharedBase
Imports TORTERIO.DebugDescription
Imports TORTERIO.Persistence
Imports System.ComponentModel

Imports TORTERIO.BLL
Public Class DBLayer
    Public Shared Function GetAlarmeintraege(ByVal ds As TORTERIODataSource) As DataTable
        Try

            Dim Abfrage As String = ""

            Abfrage &= "SELECT T_ALARMAN_TEXT.*, t_liegenschaft.wirtschaftskoerper, t_objekt.bez, t_liegenschaft.liegid,t_liegenschaft.objekttyp FROM T_ALARMAN_TEXT " & vbCrLf
            Abfrage &= vbTab & vbTab & vbTab & "left join t_liegenschaft on left(t_alarman_text.filename,6)= t_liegenschaft.liegid " & vbCrLf
            Abfrage &= vbTab & vbTab & vbTab & "left join t_objekt on left(t_alarman_text.filename,6)=t_objekt.liegid and substring(t_alarman_text.filename,8,3)=t_objekt.objid " & vbCrLf
            Abfrage &= vbTab & vbTab & vbTab & "order by T_ALARMAN_TEXT.FILENAME" & vbCrLf


            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen " & ex.Message, ex)
            Return Nothing
        End Try
    End Function


    Public Shared Function GetBelegungsliegenschaften(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "select distinct rkv_id ,lieg.liegid ,lieg.Wirtschaftskoerper,lieg.objekttyp,obj.BEZ,'' as grob,'' as detail, '' as fl,'' as Versionstext,'' as ID" & vbCrLf
            Abfrage &= " from T_FM_VERSION vers" & vbCrLf
            Abfrage &= "left join t_liegenschaft lieg on lieg.LIEGID = left(vers.RKV_ID,6)" & vbCrLf
            Abfrage &= "left join T_OBJEKT obj on obj.LIEGID = left(vers.rkv_id,6) and obj.OBJID = SUBSTRING(vers.rkv_id,8,3)" & vbCrLf


            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen " & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetBuecher(ByVal ds As TORTERIODataSource) As DataTable

        Try

            Dim Abfrage As String = ""

            Abfrage &= vbCrLf
            Abfrage &= "SELECT BU.*, isnull(lieg.wirtschaftskoerper,'') + ', ' + isnull(obj.bez,'') as Objekt_Bez, " & vbCrLf
            Abfrage &= "qrr_raum.tuersnr + " & vbCrLf
            Abfrage &= "case when len(qrr_raum.tuersnr)=0 then qrr_raum.raumbuchnummer else '' end + " & vbCrLf
            Abfrage &= "case when len(qrr_raum.tuersnr + qrr_raum.raumbuchnummer)=0 then qrr_raum.rkv_id else '' end as raum_bez," & vbCrLf
            Abfrage &= "lieg.wirtschaftskoerper + case when obj.bez is null then '' else ', ' + obj.bez end as StandortBez,lieg.objekttyp" & vbCrLf
            Abfrage &= "FROM T_BU_INVENTAR AS BU" & vbCrLf
            Abfrage &= "left join t_liegenschaft as lieg on left(bu.standort,6)=lieg.liegid" & vbCrLf
            Abfrage &= "left join t_objekt as obj on left(bu.standort,10)=obj.liegid + '-' + obj.objid" & vbCrLf
            Abfrage &= "left join qrr_raum on bu.rkv_id=qrr_raum.rkv_id" & vbCrLf
            Abfrage &= "order by BU.Titel, BU.InvNr"


            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Bücher " & ex.Message, ex)
            Return Nothing
        End Try

    End Function

    Public Shared Function GetFirmen(ByVal ds As TORTERIODataSource) As DataTable

        Try

            Dim Abfrage As String = ""
            Abfrage &= "select [AutoId],[Gewerk]," & vbCrLf
            Abfrage &= "t_firmenverwaltung.liegid," & vbCrLf
            Abfrage &= "[Firma], [UIDNummer], aranr, ankonr, firmenbuchnr, T_LIEGENSCHAFT.Wirtschaftskoerper,t_liegenschaft.objekttyp, " & vbCrLf
            Abfrage &= "t_firmenverwaltung.[PLZ],t_firmenverwaltung.[Ort],[Adresse],[Handy],[Tel],[Fax],t_firmenverwaltung.Email,[Ansp1],[Funktion1]," & vbCrLf
            Abfrage &= "[Tel1],[Handy1],[Email1],[Fax1],[Ansp2],[Funktion2],[Tel2],[Handy2],[Email2],[Fax2],[Zahlungsbedingungen],t_firmenverwaltung.Homepage," & vbCrLf
            Abfrage &= "[Bemerkung],[Kommentar],IsNull([Geloescht],0) as Geloescht,tel2firma,kundennr" & vbCrLf
            Abfrage &= ",ixuser.name as chuid,chdat,projekt " & vbCrLf
            Abfrage &= " from t_firmenverwaltung" & vbCrLf
            Abfrage &= "left join ixUser on T_FIRMENVERWALTUNG.CHUID = ixUser.id" & vbCrLf
            Abfrage &= "left join T_LIEGENSCHAFT on T_LIEGENSCHAFT.LIEGID = left(T_FIRMENVERWALTUNG.LiegID,6)" & vbCrLf
            Abfrage &= "order by gewerk,firma"

            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Firmen" & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function GetLiegenschaften(ByVal ds As TORTERIODataSource) As DataTable
        Try

            Dim Abfrage As String = ""
            Abfrage &= "select *,liegid as rkv_id,'' as grob,'' as detail, '' as fl,'' as kosten, '' as norm, '' as parkplatzversion,'' as ReinVersion" & vbCrLf
            Abfrage &= " from t_liegenschaft" & vbCrLf
            Abfrage &= "order by wirtschaftskoerper" & vbCrLf

            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Liegenschaften" & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function GetImmoReports(ByVal ds As TORTERIODataSource) As DataTable
        Try

            Dim Abfrage As String = ""
            Abfrage &= "SET CONCAT_NULL_YIELDS_NULL Off" & vbCrLf
            Abfrage &= "select uni.rkv_id as liegid,liegx.objekttyp, isnull(lieg.wirtschaftskoerper,'') + isnull(obj.bez,'') + ', ' + " & vbCrLf
            Abfrage &= "LTrim(RTrim(isnull(lieg.strasse,'')+ isnull(obj.strasse,'') + ' ' +" & vbCrLf
            Abfrage &= "isnull(lieg.hausnr,'') + isnull(obj.hausnr,'') + " & vbCrLf
            Abfrage &= "case when Len(lieg.ort)>0 then ', ' + lieg.plz + ' ' + lieg.ort else '' end)) as standort" & vbCrLf
            Abfrage &= "from " & vbCrLf
            Abfrage &= "(" & vbTab & "select liegid as rkv_id from t_liegenschaft" & vbCrLf
            Abfrage &= vbTab & vbTab & "union" & vbCrLf
            Abfrage &= vbTab & vbTab & "select liegid +'-' + [objid] as rkv_id from t_objekt" & vbCrLf
            Abfrage &= ") as uni" & vbCrLf
            Abfrage &= "left join t_liegenschaft as lieg on uni.rkv_id=lieg.liegid" & vbCrLf
            Abfrage &= "left join t_liegenschaft as liegX on left(uni.rkv_id,6)=liegx.liegid" & vbCrLf
            Abfrage &= "left join t_objekt as obj on uni.rkv_id=(obj.liegid + '-' + obj.objid)" & vbCrLf
            Abfrage &= "order by uni.rkv_id"

            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Liegenschaften" & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function GetLiegFuerKostenstellenmanagment(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "select *,liegid as rkv_id,''as kosten,'' as grob,'' as detail" & vbCrLf
            Abfrage &= " from t_liegenschaft" & vbCrLf
            Abfrage &= "order by wirtschaftskoerper" & vbCrLf

            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Kostenstellen" & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetKunstdaten(ByVal ds As TORTERIODataSource) As DataTable
        Try

            Dim Abfrage As String = ""
            Abfrage &= "SELECT KU.*,lieg.liegid,lieg.wirtschaftskoerper + ', ' + obj.bez as Objekt_Bez,lieg.objekttyp, " & vbCrLf
            Abfrage &= "qrr_raum.tuersnr + " & vbCrLf
            Abfrage &= "case when len(qrr_raum.tuersnr)=0 then qrr_raum.raumbuchnummer else '' end + " & vbCrLf
            Abfrage &= "case when len(qrr_raum.tuersnr + qrr_raum.raumbuchnummer)=0 then qrr_raum.rkv_id else '' end as raum_bez" & vbCrLf
            Abfrage &= "FROM T_KU_INVENTAR AS KU" & vbCrLf
            Abfrage &= "left join t_liegenschaft as lieg on left(ku.rkv_id,6)=lieg.liegid" & vbCrLf
            Abfrage &= "left join t_objekt as obj on ku.rkv_id=obj.liegid + '-' + obj.objid" & vbCrLf
            Abfrage &= "left join qrr_raum on ku.raum_id=qrr_raum.rkv_id"

            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Kunstdaten" & ex.Message, ex)
            Return Nothing
        End Try

    End Function

    Public Shared Function GetAufzugsdaten(ByVal ds As TORTERIODataSource) As DataTable
        Try

            'Berichtsliste Aufzuege
            Dim Abfrage As String = ""
            Abfrage &= "SELECT T_AUFZUG.LIFT_ID, T_AUFZUG.LIEG_ID," & vbCrLf
            Abfrage &= "CASE " & vbCrLf
            Abfrage &= vbTab & "WHEN T_OBJEKT.BEZ Is NULL THEN '**ND**'" & vbCrLf
            Abfrage &= vbTab & "ELSE T_OBJEKT.BEZ " & vbCrLf
            Abfrage &= "END AS OBJEKTBEZEICHNUNG," & vbCrLf
            Abfrage &= "T_LIEGENSCHAFT.WIRTSCHAFTSKOERPER, T_LIEGENSCHAFT.STRASSE, T_LIEGENSCHAFT.HAUSNR," & vbCrLf
            Abfrage &= "T_LIEGENSCHAFT.PLZ, T_LIEGENSCHAFT.ORT,t_liegenschaft.objekttyp," & vbCrLf
            Abfrage &= "T_AUFZUG.OBJEKT_ID, " & vbCrLf
            Abfrage &= "T_AUFZUG.ART, T_AUFZUG.FABRIKSNR, T_AUFZUG.AUTO_ID" & vbCrLf
            Abfrage &= "FROM " & vbCrLf
            Abfrage &= "T_AUFZUG" & vbCrLf
            Abfrage &= "LEFT JOIN T_LIEGENSCHAFT ON T_AUFZUG.LIEG_ID = T_LIEGENSCHAFT.LIEGID" & vbCrLf
            Abfrage &= "LEFT JOIN T_OBJEKT ON (T_AUFZUG.LIEG_ID = T_OBJEKT.LIEGID AND T_AUFZUG.OBJEKT_ID = T_OBJEKT.OBJID)" & vbCrLf
            Abfrage &= "ORDER BY T_AUFZUG.LIEG_ID, T_AUFZUG.OBJEKT_ID, T_AUFZUG.LIFT_ID" & vbCrLf

            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Aufzugsdaten" & ex.Message, ex)
            Return Nothing
        End Try

    End Function

    Public Shared Function GetMietflaechenmanagement(ByVal ds As TORTERIODataSource, ByVal CheckDate As Date) As DataTable
        Try
            Dim currDate As String = BLL.FMCommon.ToX14DateNulled(CheckDate)

            Dim Abfrage As String = "SELECT  T_MIET_AREAL.*,isnull(Wirtschaftskoerper,'Keine Liegenschaft zugewiesen') as wirtschaftskoerper,Objekttyp,T_LIEGENSCHAFT.PLZ + ' ' + T_LIEGENSCHAFT.Ort + ', ' + T_LIEGENSCHAFT.Strasse + ' ' + T_LIEGENSCHAFT.Hausnr as Adresse,T_LIEGENSCHAFT.liegid, " & vbCrLf
            Abfrage &= "t_objekt.BEZ as objektbez,t_objekt.STRASSE + ' ' + t_objekt.HAUSNR as Objektadresse" & vbCrLf
            Abfrage &= ",t_objekt.BEZ as objektbez,t_objekt.STRASSE + ' ' + t_objekt.HAUSNR +', ' + t_miet_areal.name as ObjektadresseName" & vbCrLf
            Abfrage &= ",miet.Name as mietername,zuw.DATE_FROM as datumFromMieter,zuw.DATE_TO as datumToMieter,miettyp.NAME as miettypname,T_MIET_AREAL.sonderkosten,T_MIET_AREAL.bemerkung" & vbCrLf
            Abfrage &= " FROM T_MIET_AREAL " & vbCrLf
            Abfrage &= " left join T_LIEGENSCHAFT on T_LIEGENSCHAFT.LIEGID = left(T_MIET_AREAL.RKV_ID,6)" & vbCrLf
            Abfrage &= " left join T_OBJEKT on T_OBJEKT.LIEGID = T_LIEGENSCHAFT.LIEGID and T_OBJEKT.OBJID = SUBSTRING(t_miet_areal.rkv_id,8,3)" & vbCrLf
            Abfrage &= "Left join (select * from T_MIET_MIETER_ZUW where DATE_FROM <=  '" & currDate & "' and DATE_TO >='" & currDate & "'  ) as zuw on zuw.AREAL_ID = T_MIET_AREAL.AREAL_ID " & vbCrLf
            Abfrage &= "left join T_MIET_MIETER miet on miet.MIETER_ID = zuw.MIETER_ID  and zuw.MIETER_ID = miet.mieter_id" & vbCrLf
            Abfrage &= "left join T_MIET_PREIS_TYP miettyp on miettyp.ID = T_MIET_AREAL.MIET_TYP" & vbCrLf
            Abfrage &= " WHERE status is null" & vbCrLf

            Return ds.RunQuery(Abfrage)

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Mietflächen" & ex.Message, ex)
            Return Nothing
        End Try

    End Function

    Public Shared Function GetObjektmanagement(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "select obj.LIEGID,obj.objid,lieg.Wirtschaftskoerper,lieg.objekttyp,obj.BEZ as objektbez" & vbCrLf
            Abfrage &= " from T_OBJEKT obj" & vbCrLf
            Abfrage &= " left join T_LIEGENSCHAFT lieg on obj.LIEGID = lieg.LIEGID" & vbCrLf
            Abfrage &= " order by lieg.LIEGID,obj.OBJID" & vbCrLf


            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Daten vom Objektmanagement" & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetPersDaten(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "select distinct pnr,rtrim(ident) as ident,dstnrzk,rtrim(orgbez) as orgbez,liegids" & vbCrLf
            Abfrage &= "from t_fms_person order by pnr" & vbCrLf


            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Daten für Personalverwaltung" & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetVertraege(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "select " & vbCrLf
            Abfrage &= "doc.autoid as Vertragsid,doc.Typ,doc.Bezeichnung,convert(nvarchar,doc.LaufzeitVon,104) as LaufzeitVon,convert(nvarchar,doc.LaufzeitBis,104) as LaufzeitBis,doc.Bemerkung,T_PM_VERTRAG.rkvid" & vbCrLf
            Abfrage &= "from t_pm_doc doc" & vbCrLf
            Abfrage &= "left join t_pm_vertrag on doc.AutoID = T_PM_VERTRAG.VertragsID" & vbCrLf

            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Daten für Prozessdokumente" & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function GetSchluesselDaten(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "select anl.*,pro.RKV_KEY from T_SCHLM_ANLAGE anl " & vbCrLf
            Abfrage &= "left join fmsProject pro on pro.Id = anl.LIEG_ID" & vbCrLf
            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Daten für Schlüssel" & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function GetBrandschutzDaten(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "SELECT T_BRANDSCHUTZ.LIEGID,T_BRANDSCHUTZ.Objekt_ID," & vbCrLf
            Abfrage &= "RTrim(T_LIEGENSCHAFT.Strasse + ' ' + T_LIEGENSCHAFT.Hausnr +' ' + T_LIEGENSCHAFT.PLZ + ' ' + T_LIEGENSCHAFT.ORT) AS ADR," & vbCrLf
            Abfrage &= "T_LIEGENSCHAFT.Wirtschaftskoerper," & vbCrLf
            Abfrage &= "T_LIEGENSCHAFT.Objekttyp,T_Liegenschaft.Eigentuemer," & vbCrLf
            Abfrage &= "CASE " & vbCrLf
            Abfrage &= "WHEN T_BRANDSCHUTZ.Objekt_ID='000' THEN 'Alle Objekte der Liegenschaft'" & vbCrLf
            Abfrage &= "ELSE" & vbCrLf
            Abfrage &= "T_OBJEKT.BEZ" & vbCrLf
            Abfrage &= "END AS OBJBEZ," & vbCrLf
            Abfrage &= "T_BRANDSCHUTZ.Auto_Id" & vbCrLf
            Abfrage &= "FROM T_Brandschutz " & vbCrLf
            Abfrage &= "LEFT JOIN T_LIEGENSCHAFT ON T_BRANDSCHUTZ.LIEGID = T_LIEGENSCHAFT.LIEGID" & vbCrLf
            Abfrage &= "LEFT JOIN T_OBJEKT ON (T_BRANDSCHUTZ.LIEGID = T_OBJEKT.LIEGID AND T_BRANDSCHUTZ.Objekt_ID=T_OBJEKT.OBJID)" & vbCrLf
            Abfrage &= "ORDER BY objekttyp,wirtschaftskoerper,objekt_id" & vbCrLf
            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Daten für das Brandschutzmangement" & ex.Message, ex)
            Return Nothing
        End Try
    End Function

    Public Shared Sub LoadParameterReportEmailTel(ByVal ds As TORTERIODataSource, ByVal tRepform As TORTERIO.BLL.DRARALIO.FReports)

        Try

            Dim MyTable As DataTable
            MyTable = BLL.FMCommon.GetMitarbeiterDaten(ds, DRARALIOSecurityProvider.CurrentUser.PNR)

            If MyTable.Rows.Count > 0 Then

                Dim mRow As DataRow = MyTable.Rows(0)
                If Not mRow("klappe").ToString = String.Empty Then
                    tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Telnr", MyTable.Rows(0)("hauptnrbez").ToString & " " & MyTable.Rows(0)("klappe").ToString))
                    tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("TelnrVisible", "True"))
                Else
                    tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Telnr", ""))
                    tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("TelnrVisible", "False"))
                End If

                If Not mRow("email").ToString = String.Empty Then
                    tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Email", MyTable.Rows(0)("email").ToString))
                    tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("EmailVisible", "True"))
                Else
                    tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Email", ""))
                    tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("EmailVisible", "False"))
                End If
            Else
                tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Telnr", ""))
                tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("Email", ""))
                tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("TelnrVisible", "False"))
                tRepform.ReportParameters.Add(New Microsoft.Reporting.WinForms.ReportParameter("EmailVisible", "False"))
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Setzen der Parameter " & ex.Message, ex)
            Return
        End Try
    End Sub
    Public Shared Function GetDokumenteDaten(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "SELECT ext.*,cat.Category,wcat.word,cat.CatDir,ix.[Path],ix.Name,ix.ext,ix.hid," & vbCrLf
            Abfrage &= "ix.[Path] + '.' + ix.Ext as pfadHID," & vbCrLf
            Abfrage &= "ix.[Path] + '\' + ix.Name + '.' + ix.Ext as pfad" & vbCrLf
            Abfrage &= ",fir.firma,left(ext.rkv_id,6) as liegid,ext.rkv_id as rkv_id" & vbCrLf
            Abfrage &= ", case when len(ix.hid) > 0 then    (Select TORTERIO_dox.GetFullElementName(ext.rkv_id,' - ',0)) else '' end as hidfullname" & vbCrLf
            Abfrage &= ",lieg.wirtschaftskoerper,lieg.objekttyp" & vbCrLf
            Abfrage &= "FROM T_DOC_EXT ext" & vbCrLf
            Abfrage &= "INNER JOIN ixDoc ix ON ext.DocID = ix.ID " & vbCrLf
            Abfrage &= "left join T_DOC_CAT cat on ext.CategoryID = cat.CategoryID" & vbCrLf
            Abfrage &= "left join t_doc_wordtocat wcat on wcat.categoryid=cat.categoryid  and ext.WID = wcat.WID" & vbCrLf
            Abfrage &= "left join T_FIRMENVERWALTUNG fir on fir.AutoId = ext.FirmenID" & vbCrLf
            Abfrage &= "left join t_liegenschaft lieg on lieg.liegid=left(ext.rkv_id,6)" & vbCrLf
            Abfrage &= "order by cat.category,wcat.word"
            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Daten für die Dokumente" & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function GetDokumentePersDaten(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = "select name,pnr,[user] as username,id from ixuser order by name"


            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Daten für die Dokumente/Personen" & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function GetModulRechteUser(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "select distinct ri.ProvidedName from ixXTab as Xtab" & vbCrLf
            Abfrage &= " left join ixXTab as xtab2 on xtab2.Id1=Xtab.Id2" & vbCrLf
            Abfrage &= " left join t_rkvvsecpolicy as ri on ri.id=xtab2.id2" & vbCrLf
            Abfrage &= "where xtab2.XId=9 and xtab.id1=" & DRARALIOSecurityProvider.CurrentUser.ID & vbCrLf
            Abfrage &= "and Xtab.XId=1  " & vbCrLf
            Abfrage &= " union " & vbCrLf
            Abfrage &= "   select distinct cat.providedname   from ixDoc " & vbCrLf
            Abfrage &= "   left join torterio_dox.PIDX as p on p.hid = left(ixdoc.hid,len(p.hid)) " & vbCrLf
            Abfrage &= "   left join t_doc_ext ext on ext.DocID = ixdoc.id" & vbCrLf
            Abfrage &= "   left join T_DOC_CAT cat on cat.CategoryID = ext.CategoryID" & vbCrLf
            Abfrage &= "   where ixDoc.RKV = 'HID' and not p.RKV_ID is null" & vbCrLf
            Abfrage &= vbTab & "  order by ri.ProvidedName" & vbCrLf
            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            MsgBox("Fehler beim Auslesen der Rechte. " & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function
    Public Shared Function GetBerichtsvorlagen(ByVal ds As TORTERIODataSource) As DataTable
        Try
            Dim Abfrage As String = ""
            Abfrage &= "select * from T_FM_BERICHTE_VORLAGEN order by vorlagenname" & vbCrLf

            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Daten(Vorlagen)" & ex.Message, ex)
            Return Nothing
        End Try
    End Function
    Public Shared Function DeleteBerichtsvorlage(ByVal ds As TORTERIODataSource, ByVal VorlagenID As Integer) As Boolean
        Try
            Dim Abfrage As String = ""
            'Zuweisung
            Abfrage = "delete from T_FM_BERICHTE_ZUW where vorlagenrefid=" & VorlagenID
            ds.ExcecuteNonQuery(Abfrage)
            'Vorlage
            Abfrage = "delete from T_FM_BERICHTE_VORLAGEN " & vbCrLf
            Abfrage &= "where autoid=" & VorlagenID
            ds.ExcecuteNonQuery(Abfrage)
            Return True
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Löschen der Berichtsvorlage" & ex.Message, ex)
            Return False
        End Try
    End Function


    Public Shared Function UpdateBerichtsvorlage(ByVal ds As TORTERIODataSource, ByVal dr As DataRow, ByVal UserID As Integer) As Boolean
        Try
            Dim Abfrage As String = ""
            Abfrage = "update T_FM_BERICHTE_VORLAGEN " & vbCrLf
            Abfrage &= "set vorlagenname='" & dr("vorlagenname").ToString().Replace("'", "''") & "'" & vbCrLf
            Abfrage &= ",chuid=" & UserID & " ,chdat=getdate()" & vbCrLf
            Abfrage &= "where autoid=" & dr("autoid") & vbCrLf
            ds.ExcecuteNonQuery(Abfrage)
            Return True
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Speichern der Änderung/Berichtsvorlage" & ex.Message, ex)
            Return False
        End Try
    End Function
    Public Shared Function InsertBerichtsvorlage(ByVal ds As TORTERIODataSource, ByVal Vorlagenname As String, ByVal UserID As Integer) As Boolean
        Try

            Dim um As New InsertUpateManager(ds, "T_FM_BERICHTE_VORLAGEN")
            um.AddDataParameter("vorlagenname", Vorlagenname)
            um.AddDataParameter("cruid", UserID)
            um.AddDataParameter("crdat", Now())
            um.PerformInsert()

            Return True
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Einfügen einer Berichtsvorlage" & ex.Message, ex)
            Return False
        End Try
    End Function

    Public Shared Function GetBerichtsvorlageZuweisungByVorlagenID(ByVal ds As TORTERIODataSource, ByVal VorlagenID As Integer) As DataTable
        Try

            Dim Abfrage As String = ""
            Abfrage = "select * From T_FM_BERICHTE_ZUW where vorlagenrefid=" & VorlagenID


            Return ds.RunQuery(Abfrage)
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(DBLayer), "Fehler beim Auslesen der Berichtsvorlagenzuweisungen" & ex.Message, ex)
            Return Nothing
        End Try
    End Function

End Class
