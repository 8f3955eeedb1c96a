' Reads laboratory result files into three linked arrays (projects, samples, results), fetches
' such files from a lab server by FTP or SFTP, and can write one project's data back out as an XML
' result file. LeesAnalyseresultatenAll scans the project folder and passes each R_<project>_*.xml
' file to the XML reader and each *.anl file to the fixed-column reader. Both readers append to
' the same ByRef arrays, which are 1-based with slot 0 unused, and chain rows through Index
' fields: result to sample to project. LeesAnaInfoIn adds laboratory details to each project.
' HaalResultatenBestandenOp sets the class log folder that ToDumpLaboOntvangen writes to, and
' SchrijfXMLAnalyseresultaten works only after Activation has accepted a value.
Imports System.IO
Imports System.Xml


Public Class AnalyseResultaten


#Region "Variabelen"


    ''''' =====================================================================================================================================
    ''''' VARIABELEN
    ''''' =====================================================================================================================================


    Private lbToegangAkkoord As Boolean = False
    ''' <summary>
    ''' Folder of Log_LaboOntvangen.txt for ToDumpLaboOntvangen. Only HaalResultatenBestandenOp
    ''' assigns it, so a log call made before that concatenates an unset string and writes to the
    ''' bare file name. Several methods have a parameter with this same name, which hides the field
    ''' inside them.
    ''' </summary>
    Private lsDirConfigCentraal As String

#End Region


#Region "Lees opdrachten"

    ''''' =====================================================================================================================================
    ''''' Lees opdrachten
    ''''' =====================================================================================================================================

    Public WriteOnly Property Activation As String
        Set(value As String)
            ' Every assignment re-decides access: a matching string grants it, and any other
            ' value, Nothing included, revokes it again. The property is write-only, so callers
            ' cannot read the state back; only SchrijfXMLAnalyseresultaten checks it.
            If value = "ACTIVATION_KEY_PLACEHOLDER" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property


    ''' <summary>
    ''' Empties the three arrays, then fills them from every result file under the folder of
    ''' lsDirProjectAktueel: all XML files first, then all ANL files. The return value is always
    ''' "OK". The readers show their own message boxes for bad files, and their return values are
    ''' not used here. Inside this method lsDirConfigCentraal is the parameter, not the class field.
    ''' </summary>
    Public Function LeesAnalyseresultatenAll(lsSoftwareNaam As String, lsDirProjectAktueel As String, lsProjnaam As String, lsDirConfigCentraal As String, lsDirConfig As String, ByRef liNrAnalyseProjecten As Integer, ByRef lsAnalyseProjecten() As DefAnalyseprojecten, ByRef liNrAnalyseMonsters As Integer, ByRef lsAnalyseMonsters() As DefAnalysemonsters, ByRef liNrAnalyseResultaten As Integer, ByRef lsAnalyseResultaten() As DefAnalyseResultaten) As String
        LeesAnalyseresultatenAll = "OK"

        '''''''''''''''''''''''''''''''''''''''''''''
        '''''' Variable aanmaken
        '''''''''''''''''''''''''''''''''''''''''''''
        liNrAnalyseprojecten = 0
        ' ReDim to 0 leaves a single unused slot at index 0. From then on each count is also the
        ' highest used index, and the readers grow an array by adding 1 to the count and calling
        ' ReDim Preserve with it.
        ReDim lsAnalyseProjecten(liNrAnalyseProjecten)

        liNrAnalysemonsters = 0
        ReDim lsAnalyseMonsters(liNrAnalyseMonsters)

        liNrAnalyseResultaten = 0
        ReDim lsAnalyseResultaten(liNrAnalyseResultaten)


        '''''''''''''''''''''''''''''''''''''''''''''
        '''''' XML Bestanden inlezen en uitwerken
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim lsPath As String = Path.GetDirectoryName(lsDirProjectAktueel)
        ' GetDirectoryName drops the last path segment. So C:\p\proj\ gives C:\p\proj, while
        ' C:\p\proj without a trailing backslash gives C:\p and widens the search to the parent
        ' folder.
        Dim lsdir As New DirectoryInfo(lsPath)
        ' The search includes subfolders. With lsProjnaam = "P1" the pattern R_P1_*.xml matches
        ' R_P1_001.xml but not R_P10.xml. If the same file name appears in two folders, the second
        ' copy is skipped by the name check in LeesAnalyseresultatenXML.
        Dim aryFi As FileInfo() = lsDir.GetFiles("R_" & lsProjnaam & "_*.xml", SearchOption.AllDirectories)
        Dim fi As FileInfo

        If aryFi.Length > 0 Then
            Dim i As Integer
            For i = 0 To aryFi.Length - 1
                fi = aryFi(i)
                Dim lsfile As String = fi.FullName
                ' The counts and arrays are passed ByRef, so each call appends after the entries
                ' from earlier files and numbering continues across files.
                Dim lsResultaat As String = LeesAnalyseresultatenXML(lsfile, fi.Name, liNrAnalyseProjecten, lsAnalyseProjecten, liNrAnalyseMonsters, lsAnalyseMonsters, liNrAnalyseResultaten, lsAnalyseResultaten, lsSoftwareNaam, lsDirConfig, lsDirConfigCentraal)
                If Not lsResultaat = "OK" Then
                End If
            Next
        End If


        '''''''''''''''''''''''''''''''''''''''''''''
        '''''' Test op bestanden zonder .XML (ANL-format)
        '''''''''''''''''''''''''''''''''''''''''''''
        lsPath = Path.GetDirectoryName(lsDirProjectAktueel)
        lsdir = New DirectoryInfo(lsPath)
        ' This pattern does not include the project name, so every .anl file anywhere under the
        ' folder is read.
        aryFi = lsDir.GetFiles("*.anl", SearchOption.AllDirectories)

        If aryFi.Length > 0 Then
            Dim i As Integer
            For i = 0 To aryFi.Length - 1
                fi = aryFi(i)

                Dim lsfile As String = fi.FullName
                ' Unlike the XML reader, the ANL reader makes no Bestandsnaam check before
                ' appending, so each .anl file found adds a new project.
                Dim lsResultaat As String = LeesAnalyseresultatenANL(lsfile, fi.Name, liNrAnalyseProjecten, lsAnalyseProjecten, liNrAnalyseMonsters, lsAnalyseMonsters, liNrAnalyseResultaten, lsAnalyseResultaten, lsSoftwareNaam, lsDirConfig, lsDirConfigCentraal)
                If Not lsResultaat = "OK" Then
                End If
            Next
        End If


    End Function


    ''''' =====================================================================================================================================
    '''''  BESTAND (X)ML LEZEN
    ''''' =====================================================================================================================================
    Public Function LeesAnalyseresultatenXML(lsXMLBestand As String, lsXMLBestandNaam As String, ByRef liNrAnalyseProjecten As Integer, ByRef lsAnalyseProjecten() As DefAnalyseprojecten, ByRef liNrAnalyseMonsters As Integer, ByRef lsAnalyseMonsters() As DefAnalysemonsters, ByRef liNrAnalyseResultaten As Integer, ByRef lsAnalyseResultaten() As DefAnalyseResultaten, lsSoftwarenaam As String, lsDirConfig As String, lsDirConfigCentraal As String) As String
        ' Reads one ALXML result file and appends one project, its samples and their results.
        ' Order of steps: skip the file if its name is already loaded; read the raw text for the
        ' VersieXsd attribute; pick an XSD from the folder named in LaboratoriumAlgemeen.ini; load
        ' that schema into a DataSet; load the XML into it; then walk the tables ProjectGegevens,
        ' Analysemonster, Analyseresultaten and Analyseresultaat. Returns "OK" or "NOTOK", and
        ' each "NOTOK" path first shows a message box.
        LeesAnalyseresultatenXML = "OK"

        '''''''''''''''''''''''''''''''''''''''''''''
        '''''' Controleer eerst op eerder ingelezen project
        '''''''''''''''''''''''''''''''''''''''''''''
        For Each Project As DefAnalyseprojecten In lsAnalyseProjecten
            ' Only the file name is compared, not the path. A match returns "OK" without reading
            ' anything. Slot 0 holds Nothing and never equals a real name.
            If Project.Bestandsnaam = lsXMLBestandNaam Then
                LeesAnalyseresultatenXML = "OK"
                Exit Function
            End If
        Next

        '''''''''''''''''''''''''''''''''''''''''''''
        '''''' Inlezen bestand en controleren op geldigheid
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim lsFiles(0) As String
        ' The text is read here only to find the version. The file is opened again later for the
        ' DataSet, so this stream is closed before that second open.
        Try
            Dim file As Stream = New FileStream(lsXMLBestand, FileMode.Open)
            Dim reader As StreamReader
            ' The text is decoded with Encoding.Default, not with the encoding the XML declares.
            ' This read only has to find the ASCII attribute text.
            reader = New StreamReader(file, System.Text.Encoding.Default)
            Dim lsResultaatDoorverwoording As String = reader.ReadToEnd

            ' Splitting is on CRLF only. A file with LF line ends becomes one long element, which
            ' still works because the search below looks inside each element.
            lsFiles = Split(lsResultaatDoorverwoording, vbCrLf)

            reader.Close()
            file.Close()
        Catch ex As Exception
            MsgBox("Resultatenbestand " & lsXMLBestandNaam.ToString & " kan niet ingelezen worden. Resultaten worden niet meegenomen!", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenXML = "NOTOK"
            Exit Function
        End Try

        If lsFiles.Length = 0 Then
            MsgBox("Resultatenbestand " & lsXMLBestandNaam.ToString & " kan niet ingelezen worden. Resultaten worden niet meegenomen!", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenXML = "NOTOK"
            Exit Function
        End If

        Dim lsVersieXSD As String = ""
        Dim lsXSDBestand As String = ""

        Dim lsRegel As String
        For Each lsRegel In lsFiles
            ' The match is case-insensitive. The first line that contains the root element ends
            ' the loop at Exit For, whether or not the version attribute is on that line.
            If lsRegel.ToLower.IndexOf("<LabResultaat".ToLower) > -1 Then
                '<LabResultaat Aanleverpakket="False" Administratief="False" VersieXsd="1.14">
                If lsRegel.ToLower.IndexOf("VersieXSD=""".ToLower) > -1 Then
                    ' Worked example: for <LabResultaat VersieXsd="1.14"> the substring starts
                    ' just after VersieXSD=" and gives 1.14">. The next step cuts at the first
                    ' quote, leaving 1.14. The index search is lower-cased, so VersieXsd and
                    ' VersieXSD both match.
                    lsVersieXSD = lsRegel.Substring(lsRegel.ToLower.IndexOf("VersieXSD=""".ToLower) + ("VersieXSD=""".Length))
                    If lsVersieXSD.IndexOf("""") > -1 Then
                        lsVersieXSD = lsVersieXSD.Substring(0, lsVersieXSD.IndexOf(""""))
                    End If
                    lsVersieXSD = Trim(lsVersieXSD)
                End If

                Exit For
            End If
        Next


        ' Without a version attribute lsXSDBestand stays empty, and the file is rejected just
        ' below.
        If lsVersieXSD <> "" Then
            ' Read INI COntrole XSD-bestanden
            Dim lsDirConfigToUse As String = ""
            ' The local config folder wins, and the central folder is the fallback. Both are
            ' joined by plain concatenation, so each must end with a path separator. If neither
            ' holds the ini, no XSD is chosen.
            If File.Exists(lsDirConfig & "LaboratoriumAlgemeen.ini") Then
                lsDirConfigToUse = lsDirConfig & "LaboratoriumAlgemeen.ini"
            End If

            If lsDirConfigToUse = "" And File.Exists(lsDirConfigCentraal & "LaboratoriumAlgemeen.ini") Then
                lsDirConfigToUse = lsDirConfigCentraal & "LaboratoriumAlgemeen.ini"
            End If

            If Not lsDirConfigToUse = "" Then
                Dim ini As iniFile
                ini = New iniFile(lsDirConfigToUse)

                ' The XSDBestanden value from section General goes through Algemeen.ProperPath and
                ' is then used as a plain prefix for the XSD file names.
                Dim lsPath As String = Algemeen.ProperPath(ini.GetString("General", "XSDBestanden", ""))
                ' Version 1.14 maps to ALXML-R_1_14.xsd. If that exact file is missing, the name
                ' that sorts last among all ALXML-R_*.XSD files is used instead. Sorting is by
                ' string, so ALXML-R_1_9.xsd sorts after ALXML-R_1_14.xsd.
                If Not File.Exists(lsPath & "ALXML-R_" & lsVersieXSD.Replace(".", "_") & ".xsd") Then

                    Try
                        ' A missing or unreadable XSD folder throws here and is treated as "no XSD
                        ' found".
                        Dim strarrFiles As String() = System.IO.Directory.GetFiles(lsPath, "ALXML-R_*.XSD")
                        If strarrFiles.Length > 0 Then
                            Array.Sort(strarrFiles)
                            lsXSDBestand = strarrFiles(strarrFiles.Length - 1)
                        End If
                    Catch ex As Exception
                        lsXSDBestand = ""
                    End Try
                Else
                    lsXSDBestand = lsPath & "ALXML-R_" & lsVersieXSD.Replace(".", "_") & ".xsd"
                End If

            End If


        End If

        ' This check is also reached when the version attribute is missing, or when no
        ' LaboratoriumAlgemeen.ini exists in either folder.
        If lsXSDBestand = "" Then
            MsgBox("Het te gebruiken XSD-bestand is niet te bepalen of is niet beschikbaar! Inlezen van resultaten is niet mogelijk", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenXML = "NOTOK"
            Exit Function
        End If


        Dim fsXMLBestand, fsXSDBestand As FileStream
        Try
            ' The XML stream opened here stays open until ReadXml below has finished; it is closed
            ' in that block's Finally.
            fsXMLBestand = New FileStream(lsXMLBestand, FileMode.Open)
            fsXSDBestand = New FileStream(lsXSDBestand, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            MsgBox("Resultatenbestand " & lsXMLBestandNaam.ToString & " kan niet ingelezen worden. Resultaten worden niet meegenomen!", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenXML = "NOTOK"
            Exit Function
        End Try

        Dim myDataSet As New DataSet
        ' The DataSet locale sets the culture its tables use when comparing strings.
        myDataSet.Locale = System.Globalization.CultureInfo.CurrentCulture
        Dim tr As XmlTextReader = Nothing
        Try
            tr = New XmlTextReader(fsXSDBestand)
            ' ReadXmlSchema creates the tables, columns and relations. ReadXml below fills only
            ' those, so every table and column name looked up later must come from this XSD.
            myDataSet.ReadXmlSchema(tr)
        Catch ex As Exception
            MsgBox("Resultatenbestand " & lsXMLBestandNaam.ToString & " kan niet ingelezen worden. Resultaten worden niet meegenomen!", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenXML = "NOTOK"
            Exit Function
        Finally
            tr.Close()
            fsXSDBestand.Close()
        End Try


        For Each dt As Object In myDataSet.Tables
            ' BeginLoadData turns off notifications, index upkeep and constraint checks while
            ' ReadXml fills the tables. The tables are typed as Object, so these calls are
            ' late-bound.
            dt.BeginLoadData()
        Next

        Dim xmlFile As New XmlTextReader(fsXMLBestand)
        Try
            ' The schema is already loaded, so ReadXml fills the existing tables. XML that is not
            ' well-formed throws, and the file is then rejected.
            myDataSet.ReadXml(xmlFile)
        Catch ex As Exception
            MsgBox("Resultatenbestand " & lsXMLBestandNaam.ToString & " is niet correct van opmaak! Kan niet gelezen worden. Resultaten worden niet meegenomen!", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenXML = "NOTOK"
            Exit Function
        Finally
            xmlFile.Close()
            fsXMLBestand.Close()
        End Try
        For Each dt As Object In myDataSet.Tables
            Try
                ' EndLoadData switches constraints back on and can throw when loaded rows break
                ' them. Those exceptions are swallowed, so the rows stay loaded and reading goes
                ' on.
                dt.EndLoadData()
            Catch ex As Exception
            End Try
        Next


        '''''''''''''''''''''''''''''''''''''''''''''
        '''''' Project toevoegen
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim dtTable As DataTable
        ' Only the first ProjectGegevens row is used, so one file gives at most one project.
        dtTable = myDataSet.Tables("ProjectGegevens")

        liNrAnalyseProjecten = liNrAnalyseProjecten + 1
        ' ReDim Preserve copies the array into a new one that is one slot longer. The new entry
        ' sits at the index equal to the updated count.
        ReDim Preserve lsAnalyseProjecten(liNrAnalyseProjecten)

        If Not dtTable.Rows.Count = 0 Then
            Dim drRow As DataRow = dtTable.Rows(0)

            ' Bestandsnaam is the key that the duplicate check at the top of this method compares
            ' against.
            lsAnalyseProjecten(liNrAnalyseProjecten).Bestandsnaam = lsXMLBestandNaam.ToString

            ' GetDataField returns "" for a column that is missing or null, so optional elements
            ' absent from the file simply leave a field empty.
            lsAnalyseProjecten(liNrAnalyseProjecten).IDOpdracht = GetDataField("IdOpdracht", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).IdOpdrachtLaboratorium = GetDataField("IdOpdrachtLaboratorium", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).Klantcode = GetDataField("Klantcode", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).Certificaatnummer = GetDataField("Certificaatnummer", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).CertificaatDatum = GetDataField("CertificaatDatum", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).ProjectCode = GetDataField("ProjectCode", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).ProjectNaam = GetDataField("ProjectNaam", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).ContactpersoonNaam = GetDataField("ContactpersoonNaam", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).DatumLabOpdracht = GetDataField("DatumLabopdracht", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).DatumOntvangstLabOpdracht = GetDataField("DatumOntvangstLabOpdracht", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).ProjectCoordinatorLab = GetDataField("ProjectCoordinatorLab", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).Ordernummer = GetDataField("Ordernummer", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).Opmerking = GetDataField("Opmerking", drRow)
            ' Line breaks in the remark are flattened into spaces: first CRLF, then a double LF as
            ' one space, then any single LF left. For example "a" & vbLf & vbLf & "b" becomes "a
            ' b", not "a  b".
            lsAnalyseProjecten(liNrAnalyseProjecten).Opmerking = lsAnalyseProjecten(liNrAnalyseProjecten).Opmerking.Replace(vbCrLf, " ")
            lsAnalyseProjecten(liNrAnalyseProjecten).Opmerking = lsAnalyseProjecten(liNrAnalyseProjecten).Opmerking.Replace(vbLf & vbLf, " ")
            lsAnalyseProjecten(liNrAnalyseProjecten).Opmerking = lsAnalyseProjecten(liNrAnalyseProjecten).Opmerking.Replace(vbLf, " ")

            lsAnalyseProjecten(liNrAnalyseProjecten).Status = GetDataField("Status", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).RapportNummer = GetDataField("RapportNummer", drRow)
            lsAnalyseProjecten(liNrAnalyseProjecten).RapportNummer2 = GetDataField("RapportNummer2", drRow)

            ' Fills the lab name, address and related fields from the .ANAINFO file next to this
            ' file, or from LaboratoriumLogin.ini. In the ini case it may also create that
            ' .ANAINFO file.
            LeesAnaInfoIn(lsAnalyseProjecten(liNrAnalyseProjecten), lsXMLBestand, lsDirConfig, lsDirConfigCentraal)

            Dim lnKoppelanalyseprojecten As Long = liNrAnalyseProjecten
            ' Index is the project's own slot number. Each sample stores it in
            ' IndexKoppelAnalyseprojecten as its link back to this project.
            lsAnalyseProjecten(liNrAnalyseProjecten).Index = lnKoppelanalyseprojecten

            '''''''''''''''''''''''''''''''''''''''''''''
            '''''' Project-Monsters toevoegen
            '''''''''''''''''''''''''''''''''''''''''''''
            dtTable = myDataSet.Tables("Analysemonster")

            ' Every Analysemonster row in the file becomes a sample of this project, whatever
            ' project row it is nested under.
            If dtTable.Rows.Count > 0 Then
                Dim i As Integer
                ' The loop runs from 1 to Count and reads Rows(i - 1), which maps the 1-based
                ' arrays onto the 0-based DataTable rows.
                For i = 1 To dtTable.Rows.Count
                    liNrAnalyseMonsters = liNrAnalyseMonsters + 1
                    ReDim Preserve lsAnalyseMonsters(liNrAnalyseMonsters)

                    drRow = dtTable.Rows(i - 1)

                    ' This link to the project slot, together with the sample's own Index set
                    ' next, is how a result later finds its sample and its project.
                    lsAnalyseMonsters(liNrAnalyseMonsters).IndexKoppelAnalyseprojecten = lnKoppelanalyseprojecten
                    Dim lnKoppelAnalysemonsters As Long = liNrAnalyseMonsters
                    lsAnalyseMonsters(liNrAnalyseMonsters).Index = lnKoppelAnalysemonsters

                    lsAnalyseMonsters(liNrAnalyseMonsters).idAnlMons = GetDataField("idAnlMons", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).idAnlMonsLaboratorium = GetDataField("idAnlMonsLaboratorium", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).AnlMonsCertificaatNummer = GetDataField("AnlMonsCertificaatNummer", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).AnlMons = GetDataField("AnlMons", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).AnalyseDatum = GetDataField("AnalyseDatum", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).ToepassingNaam = GetDataField("ToepassingNaam", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).MonsterNemer = GetDataField("MonsterNemer", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).MonsternemerCertificaat = GetDataField("MonsternemerCertificaat", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).Monstersoort = GetDataField("Monstersoort", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).Opmerking = GetDataField("Opmerking", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).Barcode = GetDataField("Barcode", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).DatumMonstername = GetDataField("DatumMonstername", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).TijdMonstername = GetDataField("TijdMonstername", drRow)
                    lsAnalyseMonsters(liNrAnalyseMonsters).Verpakking = GetDataField("Verpakking", drRow)

                    lsAnalyseMonsters(liNrAnalyseMonsters).Status = GetDataField("Status", drRow)

                    ' AnalyseMonster_Id is the DataSet key that links this sample row to its
                    ' result rows. GetDataFieldLong returns -1 when the column is missing or
                    ' cannot be converted, and then no results are attached to the sample.
                    Dim lnAnalysemonsters_ID As Long = GetDataFieldLong("AnalyseMonster_Id", drRow)
                    If lnAnalysemonsters_ID > -1 Then
                        '''''''''''''''''''''''''''''''''''''''''''''
                        '''''' Analyseresultaten toevoegen
                        '''''''''''''''''''''''''''''''''''''''''''''
                        Dim dtTable1 As DataTable = myDataSet.Tables("Analyseresultaten")

                        ' Two-level join: Analyseresultaten rows belong to a sample through
                        ' AnalyseMonster_Id and carry their own AnalyseResultaten_Id, and
                        ' Analyseresultaat rows belong to one of those through
                        ' AnalyseResultaten_Id. Example: sample Id 0, then the Analyseresultaten
                        ' row with AnalyseMonster_Id 0 and AnalyseResultaten_Id 0, then every
                        ' Analyseresultaat row with AnalyseResultaten_Id 0 is appended for that
                        ' sample.
                        If Not dtTable1.Rows.Count = 0 Then
                            Dim i1 As Integer
                            ' Both tables are scanned in full for each sample, so the work grows
                            ' with samples times rows. Results land in the array in table row
                            ' order.
                            For i1 = 1 To dtTable1.Rows.Count
                                Dim drRow1 As DataRow = dtTable1.Rows(i1 - 1)

                                Dim lnAnalysemonsters_ID_1 As Long = GetDataFieldLong("AnalyseMonster_Id", drRow1)
                                If lnAnalysemonsters_ID_1 > -1 Then
                                    If lnAnalysemonsters_ID_1 = lnAnalysemonsters_ID Then
                                        ' If this column is missing, -1 is used. It then matches
                                        ' any Analyseresultaat row whose own lookup also returned
                                        ' -1.
                                        Dim lnAnalyseresutaten_ID_1 As Long = GetDataFieldLong("AnalyseResultaten_Id", drRow1)

                                        '''''''''''''''''''''''''''''''''''''''''''''
                                        '''''' Analyses toevoegen
                                        '''''''''''''''''''''''''''''''''''''''''''''
                                        Dim dtTable2 As DataTable = myDataSet.Tables("Analyseresultaat")

                                        If Not dtTable2.Rows.Count = 0 Then
                                            Dim i2 As Integer
                                            For i2 = 1 To dtTable2.Rows.Count
                                                Dim drRow2 As DataRow = dtTable2.Rows(i2 - 1)

                                                Dim lnAnalyseresultaten_ID_2 As Long = GetDataFieldLong("AnalyseResultaten_Id", drRow2)
                                                ' A row is appended every time it matches. Several
                                                ' Analyseresultaten rows with the same
                                                ' AnalyseResultaten_Id would append the same results
                                                ' more than once.
                                                If lnAnalyseresultaten_ID_2 = lnAnalyseresutaten_ID_1 Then
                                                    liNrAnalyseresultaten = liNrAnalyseresultaten + 1
                                                    ReDim Preserve lsAnalyseResultaten(liNrAnalyseResultaten)

                                                    ' Index is the result's own slot.
                                                    ' IndexKoppelAnalysemonsters holds the sample slot,
                                                    ' which SchrijfXMLAnalyseresultaten matches against
                                                    ' the sample's Index.
                                                    lsAnalyseResultaten(liNrAnalyseResultaten).Index = liNrAnalyseResultaten

                                                    lsAnalyseResultaten(liNrAnalyseResultaten).IndexKoppelAnalysemonsters = lnKoppelAnalysemonsters

                                                    lsAnalyseResultaten(liNrAnalyseResultaten).AnalyseNaam = GetDataField("AnalyseNaam", drRow2)
                                                    lsAnalyseResultaten(liNrAnalyseResultaten).Meetwaarde = GetDataField("Meetwaarde", drRow2)
                                                    lsAnalyseResultaten(liNrAnalyseResultaten).Componentcode = GetDataField("ComponentCode", drRow2)
                                                    lsAnalyseResultaten(liNrAnalyseResultaten).Analysenorm = GetDataField("Analysenorm", drRow2)
                                                    lsAnalyseResultaten(liNrAnalyseResultaten).AnalyseTechniek = GetDataField("AnalyseTechniek", drRow2)
                                                    lsAnalyseResultaten(liNrAnalyseResultaten).MonsterVoorbehandeling = GetDataField("MonsterVoorbehandeling", drRow2)
                                                    lsAnalyseResultaten(liNrAnalyseResultaten).Opmerking = GetDataField("Opmerking", drRow2)
                                                    lsAnalyseResultaten(liNrAnalyseResultaten).Certificering = GetDataField("Certificering", drRow2)

                                                    lsAnalyseResultaten(liNrAnalyseResultaten).Status = GetDataField("Status", drRow2)
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Else
            ' Without a ProjectGegevens row, no samples or results are read from this file.
            MsgBox("Resultatenbestand " & lsXMLBestandNaam.ToString & " kan niet ingelezen worden. Resultaten worden niet meegenomen!", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenXML = "NOTOK"
        End If

    End Function


    ''''' =====================================================================================================================================
    '''''  BESTAND ANL LEZEN
    ''''' =====================================================================================================================================
    Public Function LeesAnalyseresultatenANL(lsANLBestand As String, lsANLBestandNaam As String, ByRef liNrAnalyseProjecten As Integer, ByRef lsAnalyseProjecten() As DefAnalyseprojecten, ByRef liNrAnalyseMonsters As Integer, ByRef lsAnalyseMonsters() As DefAnalysemonsters, ByRef liNrAnalyseResultaten As Integer, ByRef lsAnalyseResultaten() As DefAnalyseResultaten, lsSoftwarenaam As String, lsDirConfig As String, lsDirConfigCentraal As String) As String
        ' Reads one fixed-column ANL text report. It appends one project, then one sample for each
        ' "projekt    :" header line, then one result for each line that follows a header until a
        ' blank line or a form feed. GetFieldAnl cuts values at fixed 0-based columns and fills a
        ' field only while it is still empty, so when headers repeat, the first non-empty value
        ' wins. Returns "OK" or "NOTOK".
        LeesAnalyseresultatenANL = "OK"

        '''''''''''''''''''''''''''''''''''''''''''''
        '''''' Inlezen bestand en controleren op geldigheid
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim lsFiles(0) As String
        Try
            ' FileMode.Open with no access argument asks for read-write access, which a read-only
            ' file refuses, so the attributes are reset first. Errors here, such as a missing
            ' file, are ignored and come up in the open below.
            File.SetAttributes(lsANLBestand, FileAttributes.Normal)
        Catch ex As Exception
        End Try
        Try
            Dim file As Stream = New FileStream(lsANLBestand, FileMode.Open)
            Dim reader As StreamReader
            reader = New StreamReader(file, System.Text.Encoding.Default)
            Dim lsResultaatDoorverwoording As String = reader.ReadToEnd

            ' Only CRLF line ends are recognised. An LF-only file arrives as one long element, so
            ' the header lines are not found in it.
            lsFiles = Split(lsResultaatDoorverwoording, vbCrLf)

            reader.Close()
            file.Close()
        Catch ex As Exception
            MsgBox("Resultatenbestand " & lsANLBestandNaam & " kan niet ingelezen worden. Resultaten worden niet meegenomen!", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenANL = "NOTOK"
            Exit Function
        End Try

        If lsFiles.Length = 0 Then
            MsgBox("Resultatenbestand " & lsANLBestandNaam & " kan niet ingelezen worden. Resultaten worden niet meegenomen!", MsgBoxStyle.Information, lsSoftwarenaam)
            LeesAnalyseresultatenANL = "NOTOK"
            Exit Function
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        '''''' Project toevoegen
        '''''''''''''''''''''''''''''''''''''''''''''
        liNrAnalyseProjecten = liNrAnalyseProjecten + 1
        ReDim Preserve lsAnalyseProjecten(liNrAnalyseProjecten)

        lsAnalyseProjecten(liNrAnalyseProjecten).Bestandsnaam = lsANLBestandNaam
        lsAnalyseProjecten(liNrAnalyseProjecten).IDOpdracht = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).IdOpdrachtLaboratorium = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).Klantcode = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).Certificaatnummer = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).CertificaatDatum = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).ProjectCode = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).ProjectNaam = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).ContactpersoonNaam = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).DatumLabOpdracht = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).DatumOntvangstLabOpdracht = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).ProjectCoordinatorLab = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).Ordernummer = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).Opmerking = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).Status = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).RapportNummer = ""
        lsAnalyseProjecten(liNrAnalyseProjecten).RapportNummer2 = ""

        ' The info file name is made from this path by swapping the last four characters, so
        ' R_x.anl gives R_x.ANAINFO.
        LeesAnaInfoIn(lsAnalyseProjecten(liNrAnalyseProjecten), lsANLBestand, lsDirConfig, lsDirConfigCentraal)

        Dim lnKoppelanalyseprojecten As Long = liNrAnalyseProjecten
        lsAnalyseProjecten(liNrAnalyseProjecten).Index = lnKoppelanalyseprojecten

        Dim lsRegel, lsColonne1, lsColonne2, lsWaarde1, lsWaarde2 As String

        '''''''''''''''''''''''''''''''''''''''''''''
        ''''''' Projectgegevens bepalen
        '''''''''''''''''''''''''''''''''''''''''''''
        Dim i As Integer
        ' First pass: collect the project fields from header lines, and stop once all seven
        ' checked fields are filled. A report that lacks one of them is scanned to the end.
        For i = 0 To lsFiles.Length - 1
            lsRegel = lsFiles(i)

            ' The label must match exactly, including the four spaces before the colon, though
            ' case is ignored. For example GetFieldAnl(13, 50, ...) takes columns 13 to 62 and
            ' trims them, and stops early if the line is shorter.
            If lsRegel.ToLower.StartsWith("projekt    :") Then
                GetFieldAnl(13, 50, lsAnalyseProjecten(liNrAnalyseProjecten).ProjectNaam, lsRegel)
                GetFieldAnl(189, 20, lsAnalyseProjecten(liNrAnalyseProjecten).IdOpdrachtLaboratorium, lsRegel)

                GetFieldAnl(219, 20, lsAnalyseProjecten(liNrAnalyseProjecten).Status, lsRegel)

                GetFieldAnl(239, 16, lsAnalyseProjecten(liNrAnalyseProjecten).Klantcode, lsRegel)

            End If
            ' "Datum aankomst:" lines hold the project code at columns 89 to 108, the certificate
            ' number at 114 to 133 and the coordinator at 139 to 208.
            If lsRegel.ToLower.StartsWith("Datum aankomst:".ToLower) Then
                GetFieldAnl(89, 20, lsAnalyseProjecten(liNrAnalyseProjecten).ProjectCode, lsRegel)
                GetFieldAnl(139, 70, lsAnalyseProjecten(liNrAnalyseProjecten).ProjectCoordinatorLab, lsRegel)
                GetFieldAnl(114, 20, lsAnalyseProjecten(liNrAnalyseProjecten).Certificaatnummer, lsRegel)
            End If

            ' The pass ends early only when all seven fields are filled, since GetFieldAnl would
            ' not overwrite them anyway.
            If Not lsAnalyseProjecten(liNrAnalyseProjecten).ProjectNaam = "" And
                    Not lsAnalyseProjecten(liNrAnalyseProjecten).IdOpdrachtLaboratorium = "" And
                    Not lsAnalyseProjecten(liNrAnalyseProjecten).Status = "" And
                    Not lsAnalyseProjecten(liNrAnalyseProjecten).Klantcode = "" And
                    Not lsAnalyseProjecten(liNrAnalyseProjecten).ProjectCode = "" And
                    Not lsAnalyseProjecten(liNrAnalyseProjecten).ProjectCoordinatorLab = "" And
                    Not lsAnalyseProjecten(liNrAnalyseProjecten).Certificaatnummer = "" Then
                Exit For
            End If
        Next

        '''''''''''''''''''''''''''''''''''''''''''''
        ''''''' Project-Monster toevoegen
        '''''''''''''''''''''''''''''''''''''''''''''
        For i = 0 To lsFiles.Length - 1
            ' Second pass, from the top again: each header line opens a new sample, and the two
            ' lines after it carry that sample's data.
            lsRegel = lsFiles(i)

            If lsRegel.ToLower.StartsWith("projekt    :") Then

                '''''''''''''''''''''''''''''''''''''''''''''
                ''''''' Monster toevoegen
                '''''''''''''''''''''''''''''''''''''''''''''
                liNrAnalyseMonsters = liNrAnalyseMonsters + 1
                ' The sample links to this file's project slot, the same way the XML reader links
                ' its samples.
                ReDim Preserve lsAnalyseMonsters(liNrAnalyseMonsters)

                lsAnalyseMonsters(liNrAnalyseMonsters).IndexKoppelAnalyseprojecten = lnKoppelanalyseprojecten
                Dim lnKoppelAnalysemonsters As Long = liNrAnalyseMonsters
                lsAnalyseMonsters(liNrAnalyseMonsters).Index = lnKoppelAnalysemonsters

                ' i is advanced inside the For loop. When the block ends, the For loop continues
                ' from the terminating line. The result lines may run to the end of the file.
                i = i + 1
                ' The line right after the header gives the analysis date (columns 64 to 83). The
                ' line after that is taken whole, untrimmed, as both the sample name and the
                ' certificate number.
                lsColonne1 = lsFiles(i)
                i = i + 1
                lsColonne2 = lsFiles(i)

                lsAnalyseMonsters(liNrAnalyseMonsters).idAnlMons = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).idAnlMonsLaboratorium = ""

                ' AnlMons also decides uniqueness in SchrijfXMLAnalyseresultaten, which writes a
                ' sample name only once.
                lsAnalyseMonsters(liNrAnalyseMonsters).AnlMons = lsColonne2
                lsAnalyseMonsters(liNrAnalyseMonsters).AnlMonsCertificaatNummer = lsColonne2

                GetFieldAnl(64, 20, lsAnalyseMonsters(liNrAnalyseMonsters).AnalyseDatum, lsColonne1)
                lsAnalyseMonsters(liNrAnalyseMonsters).ToepassingNaam = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).MonsterNemer = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).MonsternemerCertificaat = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).Monstersoort = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).Opmerking = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).Barcode = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).DatumMonstername = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).TijdMonstername = ""
                lsAnalyseMonsters(liNrAnalyseMonsters).Verpakking = ""

                ' The status is cut from the header line itself, which lsRegel still holds:
                ' columns 219 to 238, the same place as the project status.
                GetFieldAnl(219, 20, lsAnalyseMonsters(liNrAnalyseMonsters).Status, lsRegel)

                ' Result lines follow straight after. The loop stops at the last line, at an empty
                ' line, or at a line whose first character has code 12, the form feed.
                Do While i < lsFiles.Length - 1
                    i = i + 1
                    lsRegel = lsFiles(i)

                    If lsRegel = "" OrElse Asc(lsRegel) = 12 Then Exit Do

                    '''''''''''''''''''''''''''''''''''''''''''''
                    ''''''' Analyseresultaat toevoegen
                    '''''''''''''''''''''''''''''''''''''''''''''
                    liNrAnalyseResultaten = liNrAnalyseResultaten + 1
                    ReDim Preserve lsAnalyseResultaten(liNrAnalyseResultaten)

                    lsAnalyseResultaten(liNrAnalyseResultaten).Index = liNrAnalyseResultaten

                    lsAnalyseResultaten(liNrAnalyseResultaten).IndexKoppelAnalysemonsters = lnKoppelAnalysemonsters

                    ' The analysis name comes from columns 0 to 29.
                    GetFieldAnl(0, 30, lsAnalyseResultaten(liNrAnalyseResultaten).AnalyseNaam, lsRegel)

                    lsWaarde1 = ""
                    lsWaarde2 = ""
                    GetFieldAnl(32, 10, lsWaarde1, lsRegel)
                    GetFieldAnl(43, 9, lsWaarde2, lsRegel)
                    ' The measured value joins two column blocks, 32 to 41 and 43 to 51, with one
                    ' space between. Blocks "A" and "B" give "A B". If only one block is filled,
                    ' the outer Trim removes the spare space.
                    lsAnalyseResultaten(liNrAnalyseResultaten).Meetwaarde = Trim(lsWaarde1.Trim & " " & lsWaarde2.Trim)

                    ' The remaining fields come from columns 159 to 167 (component code), 114 to
                    ' 153 (technique), 59 to 61 (certification) and 74 to 77 (status). The fields
                    ' not found in this format are left empty.
                    GetFieldAnl(159, 9, lsAnalyseResultaten(liNrAnalyseResultaten).Componentcode, lsRegel)

                    lsAnalyseResultaten(liNrAnalyseResultaten).Analysenorm = ""
                    GetFieldAnl(114, 40, lsAnalyseResultaten(liNrAnalyseResultaten).AnalyseTechniek, lsRegel)
                    lsAnalyseResultaten(liNrAnalyseResultaten).MonsterVoorbehandeling = ""
                    lsAnalyseResultaten(liNrAnalyseResultaten).Opmerking = ""

                    GetFieldAnl(59, 3, lsAnalyseResultaten(liNrAnalyseResultaten).Certificering, lsRegel)

                    GetFieldAnl(74, 4, lsAnalyseResultaten(liNrAnalyseResultaten).Status, lsRegel)

                Loop

            End If
        Next

    End Function

#End Region

#Region "Algemeen"

    ''''' =====================================================================================================================================
    '''''  Toelichting: Datafield inlezen
    ''''' =====================================================================================================================================
    Public Function GetDataField(lsField As String, drRow As DataRow) As String
        ' Returns the column's text. It returns "" when the column does not exist or the lookup
        ' throws, and DBNull.ToString also gives "". One trailing LF is removed: "abc" & vbLf
        ' becomes "abc", while "abc" & vbCrLf keeps its CR.
        GetDataField = ""

        Try
            GetDataField = drRow.Item(lsField).ToString
            If GetDataField.EndsWith(vbLf) Then
                GetDataField = GetDataField.Substring(0, GetDataField.Length - 1)
            End If
        Catch ex As Exception
            Dim lsResult As String = ""
        End Try

    End Function

    Public Function GetDataFieldLong(lsField As String, drRow As DataRow) As Long
        ' Returns -1 when the column is missing, null (DBNull does not convert to Long) or not
        ' numeric. Callers treat -1 as "no link", so a real value of -1 cannot be told apart from
        ' a failure.
        GetDataFieldLong = -1

        Try
            GetDataFieldLong = CType(drRow.Item(lsField), Long)
        Catch ex As Exception
            Dim lsResult As String = ""
        End Try

    End Function

    ''' <summary>
    ''' Cuts a fixed-width field from a line: liStart is a 0-based column, the length is cut down to
    ''' what is left, and the text is trimmed. lsVeld is written only when the cut is non-empty and
    ''' lsVeld is still empty. Example: for the line "AB  CDE", start 4 with length 10 gives "CDE",
    ''' and start 10 returns with nothing changed.
    ''' </summary>
    Public Sub GetFieldAnl(liStart As Integer, liLengte As Integer, ByRef lsVeld As String, lsRegel As String)
        Dim lsWaarde As String = ""

        ' Nothing is turned into "", so the emptiness test at the end and the callers always see a
        ' string.
        If IsNothing(lsVeld) Then
            lsVeld = ""
        End If

        ' A start equal to the line length gives an empty cut, which changes nothing. Only a start
        ' past the end leaves here.
        If lsRegel.Length < liStart Then Exit Sub

        Try
            lsWaarde = lsRegel.Substring(liStart)
            If lsWaarde.Length < liLengte Then liLengte = lsWaarde.Length
            lsWaarde = lsWaarde.Substring(0, liLengte).Trim
        Catch ex As Exception
        End Try

        ' Not binds before And, so this reads as (lsWaarde <> "") And (lsVeld = ""). The first
        ' non-empty value assigned is kept for good.
        If Not lsWaarde = "" And lsVeld = "" Then
            lsVeld = lsWaarde
        End If

    End Sub


    ''''' =====================================================================================================================================
    ''''' Toelichting: Ophalen resultaten laboratorium
    ''''' ophalen alle resultaten voor project van eigen organisatie
    ''''' verwerking in database laboratoriumfunctionaliteit
    ''''' =====================================================================================================================================

    Public Function HaalResultatenBestandenOp(lsProjnaam As String, lsLabonaam As String, lsFTPPath As String, lsFTPUser As String, lsFTPPassword As String, lsFTPTechnique As String, lsFTPFingerprint As String, ByRef liNrFilesRetour As Integer, ByRef lsFilesRetour() As String, ByRef liNrBijlagenRetour As Integer, ByRef lsBijlagenRetour() As String, lsDirProjectActueel As String, lsDirConfigCentraalTemp As String, liVolgnummerLabo As Integer, lsConfigLaboratorium As String, FtpAddUserName As String, ByRef lvVoortgang As RALVORIA.General.Voortgang) As String
        ' Lists the lab's server folder and collects the R_<project>_*.xml result files and
        ' R_<project>_*.pdf attachments. It then downloads each one into lsDirProjectActueel,
        ' replacing any local file of the same name. SFTP is used when lsFTPTechnique is "3",
        ' plain FTP otherwise. Returns "OK", "OK|" followed by a line for each failed download, or
        ' an error text. Every exit goes through Verlaten, which logs the return value.
        HaalResultatenBestandenOp = ""

        ' The shared general-functions object is created only when the global is still unset, and
        ' later calls reuse it. If construction throws, the method returns at once with an error
        ' text.
        If IsNothing(gsRALVORIAGeneral) Then
            Dim lbGeladen As Boolean
            Try
                gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("LICENSE_KEY_PLACEHOLDER", lbGeladen)
                lbGeladen = LoadTextLaboratoryCommunication(gsDirConfigCentral)
            Catch ex As Exception
                HaalResultatenBestandenOp = "RALVORIA General could not be loaded!"
                Exit Function
            End Try
        End If

        ' Sets the class field, so ToDumpLaboOntvangen writes into this folder from here on.
        lsDirConfigCentraal = lsDirConfigCentraalTemp

        lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "")
        ToDumpLaboCommunicatie("", lsDirConfigCentraal)
        ToDumpLaboCommunicatie("Ophalen resultatenbestanden voor " & lsLabonaam, lsDirConfigCentraal)
        ToDumpLaboCommunicatie("Project " & lsProjnaam, lsDirConfigCentraal)

        ''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''' Variable declareren
        '''''''''''''''''''''''''''''''''''''''''''''
        lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Gegevens laboratorium bepalen")

        ' The result file list restarts at zero, with slot 0 unused.
        liNrFilesRetour = 0
        ReDim lsFilesRetour(liNrFilesRetour)


        ' SFTP remote folder: "/", plus the user name and a slash when FtpAddUserName is "1", plus
        ' "resultaat/". User lab1 gives /lab1/resultaat/, and without the flag it is /resultaat/.
        ' For plain FTP the path stays "/", and lsFTPPath itself is extended instead.
        Dim lsFTPPathAdd As String = "/"
        If lsFTPTechnique = "3" Then
            If FtpAddUserName = "1" Then
                lsFTPPathAdd = lsFTPPathAdd & lsFTPUser & "/"
            End If

            lsFTPPathAdd = lsFTPPathAdd & "resultaat/"
        End If

        Dim lsResultaatNaam As String = ""
        Dim lsRestartresultaten As String = ""

' Listing starts again here after a jump into a subfolder. Found files and counts are not reset,
' so files listed before a jump into a results folder are kept and downloaded as well.
Restart:

        Dim lsMappen() As String
        Dim lsMap As String
        Dim lsstream As Stream

        Dim lbResultLogin As Boolean

        lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Beschikbare resultaten vaststellen")
        ToDumpLaboCommunicatie("Beschikbare resultaten vaststellen", lsDirConfigCentraal)
        ToDumpLaboCommunicatie("Login: " & lsFTPPath & ", " & lsFTPUser, lsDirConfigCentraal)

        If lsFTPTechnique = "3" Then
            '''''''''''''''''''''''''''''''''''''''''''''
            ''''''' SFTP login
            '''''''''''''''''''''''''''''''''''''''''''''
            Dim lsResultOpenSession As String
            Dim session As WinSCP.Session
            ' SFTPSetSession opens the session using the configured host-key fingerprint. Any
            ' result other than "OK" becomes the return text, and the session is closed before
            ' leaving.
            lsResultOpenSession = SFTPSetSession(session, lsFTPPath, lsFTPUser, lsFTPPassword, lsFTPFingerprint)

            If Not lsResultOpenSession = "OK" Then
                HaalResultatenBestandenOp = lsResultOpenSession
                SFTPCloseSession(session)
                GoTo Verlaten
            End If


            Dim transferOptions As New WinSCP.TransferOptions
            transferOptions.TransferMode = WinSCP.TransferMode.Binary
            transferOptions.PreserveTimestamp = False
            transferOptions.ResumeSupport.State = WinSCP.TransferResumeSupportState.Off


            '''''''''''''''''''''''''''''''''''''''''''''
            ''''''' Bestanden ophalen
            '''''''''''''''''''''''''''''''''''''''''''''

            Dim bestanden As WinSCP.RemoteDirectoryInfo = Nothing

            Try
                ' If the listing fails, bestanden stays Nothing. With nothing found, that leads to
                ' the "no results" branch and a return of "OK".
                bestanden = session.ListDirectory(lsFTPPathAdd)
            Catch ex As Exception
            End Try

            lsResultaatNaam = ""

            If Not IsNothing(bestanden) Then
                If bestanden.Files.Count > 0 Then
                    Dim teller As Integer = 0
                    Dim liBestand As Integer
                    For liBestand = 1 To bestanden.Files.Count
                        teller = teller + 1

                        '''''''''''''''''''''''''''''''''''''''''''''
                        ''''''' Resultatenbestanden ophalen indien aanwezig
                        '''''''''''''''''''''''''''''''''''''''''''''
                        If bestanden.Files(liBestand - 1).Name.ToLower.StartsWith(("R_" & lsProjnaam).ToLower & "_") And bestanden.Files(liBestand - 1).Name.ToLower.EndsWith(".XML".ToLower) Then
                            liNrFilesRetour = liNrFilesRetour + 1
                            ReDim Preserve lsFilesRetour(liNrFilesRetour)
                            lsFilesRetour(liNrFilesRetour) = lsFTPPathAdd & bestanden.Files(liBestand - 1).Name

                        ElseIf bestanden.Files(liBestand - 1).Name.ToLower.StartsWith(("R_" & lsProjnaam).ToLower & "_") And bestanden.Files(liBestand - 1).Name.ToLower.EndsWith(".PDF".ToLower) Then
                            liNrBijlagenRetour = liNrBijlagenRetour + 1
                            ReDim Preserve lsBijlagenRetour(liNrBijlagenRetour)
                            lsBijlagenRetour(liNrBijlagenRetour) = lsFTPPathAdd & bestanden.Files(liBestand - 1).Name


                        ElseIf bestanden.Files(liBestand - 1).Name.ToLower = "resultaten" Or bestanden.Files(liBestand - 1).Name.ToLower = "resultaat" Or bestanden.Files(liBestand - 1).Name.ToLower = "results" Then
                            lsResultaatNaam = bestanden.Files(liBestand - 1).Name

                        ElseIf bestanden.Files(liBestand - 1).Name.ToLower = lsFTPUser.ToLower Then
                            lsRestartresultaten = bestanden.Files(liBestand - 1).Name

                        End If

                    Next
                End If
            End If

            ToDumpLaboCommunicatie("Alle verwerkt", lsDirConfigCentraal)

            ' The results folder takes priority. A folder named after the user is entered only
            ' when nothing else was found, and it is cleared after the jump so it is not entered
            ' twice. The session is closed before each jump because Restart opens a new one.
            If liNrFilesRetour = 0 And lsResultaatNaam = "" And Not lsRestartresultaten = "" Then
                lsFTPPathAdd = lsFTPPathAdd & lsRestartresultaten & "/"
                ToDumpLaboCommunicatie("Herhalen A1: " & lsFTPPathAdd.ToString, lsDirConfigCentraal)
                SFTPCloseSession(session)
                lsRestartresultaten = ""
                GoTo Restart
            ElseIf Not lsResultaatNaam = "" Then
                lsFTPPathAdd = lsFTPPathAdd & lsResultaatNaam & "/"
                ToDumpLaboCommunicatie("Herhalen A: " & lsFTPPathAdd.ToString, lsDirConfigCentraal)
                SFTPCloseSession(session)
                GoTo Restart
            ElseIf liNrFilesRetour = 0 Then
                ToDumpLaboCommunicatie("Geen resultaten gevonden", lsDirConfigCentraal)
                liNrBijlagenRetour = 0
                HaalResultatenBestandenOp = "OK"
                lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Geen resultaten gevonden")
                System.Threading.Thread.Sleep(500)
                SFTPCloseSession(session)
                GoTo Verlaten
            End If

            ' The listing session is closed before downloading, because the downloads go through
            ' FTPDownloadFile.
            SFTPCloseSession(session)
        Else
            '''''''''''''''''''''''''''''''''''''''''''''
            ''''''' FTP variant inloggen
            '''''''''''''''''''''''''''''''''''''''''''''

            Dim myWebRequest As System.Net.FtpWebRequest
            ' OpenWebRequest writes its error text into the return value. That text is logged and
            ' then replaced by a fixed message.
            lbResultLogin = OpenWebRequest(myWebRequest, lsFTPPath, lsFTPUser, lsFTPPassword, HaalResultatenBestandenOp)
            If lbResultLogin = False Then
                Call ToDumpLaboCommunicatie("Retrun false! " & HaalResultatenBestandenOp, lsDirConfigCentraal)
                HaalResultatenBestandenOp = "FTP Path is niet juist, er is geen FTP verbinding op te bouwen."
                GoTo Verlaten
            End If
            Call ToDumpLaboCommunicatie("Return OK", lsDirConfigCentraal)

            '''''''''''''''''''''''''''''''''''''''''''''
            ''''''' FTP bestandenlijst opvragen
            '''''''''''''''''''''''''''''''''''''''''''''
            Dim myWebResponse As System.Net.FtpWebResponse
            Dim myFTPStreamReader As System.IO.StreamReader
            Dim lsStr As String

            Call ToDumpLaboCommunicatie("Vraag response", lsDirConfigCentraal)
            ' The name-list request returns bare names, one per line. They are matched by the same
            ' rules as in the SFTP branch, but the paths are built on lsFTPPath, which the jumps
            ' below extend.
            myWebRequest.Method = System.Net.WebRequestMethods.Ftp.ListDirectory

            Try
                myWebResponse = myWebRequest.GetResponse
            Catch ex As Exception
                Call ToDumpLaboCommunicatie("Fout bij opvragen response: " & ex.Message, lsDirConfigCentraal)
                HaalResultatenBestandenOp = "Niet ingelogd, inloggegevens zijn onjuist. Pas dit aan in de configuratie en probeer opnieuw."
                GoTo Verlaten
            End Try
            Call ToDumpLaboCommunicatie("Vraag response OK", lsDirConfigCentraal)

            lsResultaatNaam = ""
            Call ToDumpLaboCommunicatie("Vraag response stream", lsDirConfigCentraal)
            Try
                lsstream = myWebResponse.GetResponseStream
                myFTPStreamReader = New StreamReader(lsstream)
            Catch ex As Exception
                Call ToDumpLaboCommunicatie("Fout opvragen response stream: " & ex.Message, lsDirConfigCentraal)
            End Try

            Call ToDumpLaboCommunicatie("Verwerk response stream", lsDirConfigCentraal)
            Dim teller As Integer = 0
            Try
            Do
                lsStr = myFTPStreamReader.ReadLine
                ' An empty line ends the reading, and so does the end of the stream, where
                ' ReadLine returns Nothing and Len(Nothing) is 0.
                If (Len(lsStr) < 1) Then
                    Exit Do
                End If
                ' ReadLine has already split on line ends, so this Split gives back the single
                ' name. The "." and ".." entries are skipped.
                lsMappen = Split(lsStr, vbCrLf)
                For Each lsMap In lsMappen
                    If Len(lsMap) > 0 Then
                        If Not lsMap = "." And Not lsMap = ".." Then
                            teller = teller + 1
                            Call ToDumpLaboCommunicatie("    > " & teller.ToString & ": " & lsMap.ToString, lsDirConfigCentraal)

                            '''''''''''''''''''''''''''''''''''''''''''''
                            ''''''' Resultatenbestanden ophalen indien aanwezig
                            '''''''''''''''''''''''''''''''''''''''''''''
                            If lsMap.ToLower.StartsWith(("R_" & lsProjnaam).ToLower & "_") And lsMap.ToLower.EndsWith(".XML".ToLower) Then
                                liNrFilesRetour = liNrFilesRetour + 1
                                ReDim Preserve lsFilesRetour(liNrFilesRetour)
                                lsFilesRetour(liNrFilesRetour) = lsFTPPath & lsMap
                            ElseIf lsMap.ToLower.StartsWith(("R_" & lsProjnaam).ToLower & "_") And lsMap.ToLower.EndsWith(".PDF".ToLower) Then
                                liNrBijlagenRetour = liNrBijlagenRetour + 1
                                ReDim Preserve lsBijlagenRetour(liNrBijlagenRetour)
                                lsBijlagenRetour(liNrBijlagenRetour) = lsFTPPath & lsMap
                            ElseIf lsMap.ToLower = "resultaten" Or lsMap.ToLower = "resultaat" Or lsMap.ToLower = "results" Then
                                lsResultaatNaam = lsMap
                            ElseIf lsMap.ToLower = lsFTPUser.ToLower Then
                                lsRestartresultaten = lsMap
                            End If
                        End If
                    End If
                Next
            Loop
            Catch ex As Exception
                Call ToDumpLaboCommunicatie("Fout verwerken response stream: " & ex.Message, lsDirConfigCentraal)
                GoTo Verlaten
            Finally
                If Not IsNothing(myFTPStreamReader) Then myFTPStreamReader.Close()
                myWebResponse.Close()
            End Try

            Call ToDumpLaboCommunicatie("Alle verwerkt", lsDirConfigCentraal)

            If liNrFilesRetour = 0 And lsResultaatNaam = "" And Not lsRestartresultaten = "" Then
                ' lsFTPPath is a ByVal parameter, so extending it leaves the caller's value
                ' unchanged, while the downloads below use the extended path.
                lsFTPPath = lsFTPPath & lsRestartresultaten & "/"
                Call ToDumpLaboCommunicatie("Herhalen A1: " & lsFTPPath.ToString, lsDirConfigCentraal)
                lsRestartresultaten = ""
                GoTo Restart
            ElseIf Not lsResultaatNaam = "" Then
                lsFTPPath = lsFTPPath & lsResultaatNaam & "/"
                Call ToDumpLaboCommunicatie("Herhalen A: " & lsFTPPath.ToString, lsDirConfigCentraal)
                GoTo Restart
            ElseIf liNrFilesRetour = 0 Then
                Call ToDumpLaboCommunicatie("Geen resultaten gevonden", lsDirConfigCentraal)
                liNrBijlagenRetour = 0
                HaalResultatenBestandenOp = "OK"

                lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Geen resultaten gevonden")
                System.Threading.Thread.Sleep(500)
                GoTo Verlaten
            End If
        End If


        lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Resultaten overhalen")

        Call ToDumpLaboCommunicatie("Resultaten overhalen, aantal= " & liNrFilesRetour.ToString, lsDirConfigCentraal)

        Dim lsResultatenNiet As String = ""
        Dim lsBestand As String
        Dim lsResultDownload As String

        Dim i As Integer
        ' Downloads start only after listing is finished. Any local file of the same name is
        ' deleted first, and the download is still tried if that delete fails.
        For i = 1 To liNrFilesRetour
            lsBestand = lsFilesRetour(i).Substring(lsFilesRetour(i).LastIndexOf("/") + 1)

            lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Resultatenbestand downloaden: " & lsBestand)
            Call ToDumpLaboCommunicatie("    > " & lsBestand, lsDirConfigCentraal)

            Dim lbVerwijder As Boolean = True
            Try
                If System.IO.File.Exists(lsDirProjectActueel & lsBestand) Then
                    System.IO.File.Delete(lsDirProjectActueel & lsBestand)
                End If
            Catch ex As Exception
                lbVerwijder = False
            End Try

            ' Receive-log codes: 10 is an attempt, 11 a success and 12 a failure for result files.
            ' Codes 20, 21 and 22 are the same for attachments. Fields are separated by "|".
            Call ToDumpLaboOntvangen("10|" & lsLabonaam & "|" & lsProjnaam & "|" & lsDirProjectActueel & lsBestand & "|" & lsFilesRetour(i))
            Call ToDumpLaboCommunicatie("        - Schrijf naar log: 10|" & lsLabonaam & "|" & lsProjnaam & "|" & lsDirProjectActueel & lsBestand & "|" & lsFilesRetour(i), lsDirConfigCentraal)

            If lsFTPTechnique = "3" Then
                lsResultDownload = FTPDownloadFile(lsDirProjectActueel & lsBestand, lsFilesRetour(i), lsFTPPath, lsFTPUser, lsFTPPassword, lsFTPTechnique, lsFTPFingerprint, True, True, lsDirConfigCentraal)
            Else
                lsResultDownload = FTPDownloadFile(lsDirProjectActueel & lsBestand, lsFilesRetour(i), lsFTPPath, lsFTPUser, lsFTPPassword, lsFTPTechnique, lsFTPFingerprint, True, True, lsDirConfigCentraal)
            End If
            Call ToDumpLaboCommunicatie("        - Resultaat downloaden: " & lsResultDownload, lsDirConfigCentraal)
            ' Success needs both an answer that starts with "OK" and the file present locally.
            ' Substring(3) drops the first three characters before logging, so "OK|x" logs "x".
            If lsResultDownload.StartsWith("OK") AndAlso System.IO.File.Exists(lsDirProjectActueel & lsBestand) Then
                Call ToDumpLaboCommunicatie("        - Correct ontvangen", lsDirConfigCentraal)
                Call ToDumpLaboOntvangen("11|OK en aanwezig in map|" & lsResultDownload.Substring(3))

                ' The entry changes from the remote path to the local path, which is what the
                ' caller uses afterwards.
                lsFilesRetour(i) = lsDirProjectActueel & lsBestand

                Dim loAlg As New MelleRia.Algemeen

                '''''''''''''''''''''''''''''''''''''''''''''
                ''''''' INFO Bestand schrijven modulevernieuwing 09-2023
                '''''''''''''''''''''''''''''''''''''''''''''

                loAlg.MaakANAINFOBestand(lsConfigLaboratorium, lsDirProjectActueel, lsBestand, liVolgnummerLabo, lsLabonaam)

            Else
                ' Failed entries stay in the array as "ERROR", so the positions still line up;
                ' callers have to skip them.
                lsFilesRetour(i) = "ERROR"
                Call ToDumpLaboOntvangen("12|Error bij overhalen: " & lsResultDownload)
                If Not lsResultatenNiet = "" Then
                    lsResultatenNiet = lsResultatenNiet & vbCrLf
                End If
                lsResultatenNiet = lsResultatenNiet & lsBestand & " kon niet overgehaald worden"
            End If

        Next

        Call ToDumpLaboCommunicatie("Vervolg downloaden bijlagen", lsDirConfigCentraal)

        lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Bijlagen overhalen")

        Dim j As Integer
        For j = 1 To liNrBijlagenRetour
            lsBestand = lsBijlagenRetour(j).Substring(lsBijlagenRetour(j).LastIndexOf("/") + 1)

            lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Bijlagen downloaden: " & lsBestand)

            Try
                If System.IO.File.Exists(lsDirProjectActueel & lsBestand) Then
                    System.IO.File.Delete(lsDirProjectActueel & lsBestand)
                End If
            Catch ex As Exception
            End Try

            Call ToDumpLaboOntvangen("20|" & lsLabonaam & "|" & lsProjnaam & "|" & lsDirProjectActueel & lsBestand & "|" & lsBijlagenRetour(j))

            lsResultDownload = FTPDownloadFile(lsDirProjectActueel & lsBestand, lsBijlagenRetour(j), lsFTPPath, lsFTPUser, lsFTPPassword, lsFTPTechnique, lsFTPFingerprint, True, True, lsDirConfigCentraal)
            If lsResultDownload.StartsWith("OK") AndAlso System.IO.File.Exists(lsDirProjectActueel & lsBestand) Then
                Call ToDumpLaboOntvangen("21|OK en aanwezig in map|" & lsResultDownload.Substring(3))

                lsBijlagenRetour(j) = lsDirProjectActueel & lsBestand
            Else
                lsBijlagenRetour(j) = "ERROR"
                Call ToDumpLaboOntvangen("22|Error bij overhalen: " & lsResultDownload)
                If Not lsResultatenNiet = "" Then
                    lsResultatenNiet = lsResultatenNiet & vbCrLf
                End If
                lsResultatenNiet = lsResultatenNiet & lsBestand & " kon niet overgehaald worden"
            End If
        Next


        ' Partial failures still return text that starts with "OK": either "OK" alone, or "OK|"
        ' followed by one line per failed file, separated by CRLF.
        HaalResultatenBestandenOp = "OK"
        If Not lsResultatenNiet = "" Then
            HaalResultatenBestandenOp = "OK|" & lsResultatenNiet
        End If

        Call ToDumpLaboCommunicatie("Gereed", lsDirConfigCentraal)
        lvVoortgang.ProgressFormChange("Ophalen resultatenbestanden voor " & lsLabonaam, "Gereed")

' All exits, errors included, come through here, so the log always records the final return value.
Verlaten:
        Call ToDumpLaboCommunicatie("Verlaten subroutine: " & HaalResultatenBestandenOp, lsDirConfigCentraal)
        Call ToDumpLaboCommunicatie("", lsDirConfigCentraal)

    End Function

#End Region


#Region "Schrijven AnalyseResultaten"
    ''' <summary>
    ''' Builds an ALXML result file for one project. It loads the given XSD into a DataSet, then
    ''' adds a ProjectGegevens row and one Analysemonsters container row. For each distinct sample
    ''' name it adds an Analysemonster row, plus one AnalyseResultaten container holding an
    ''' AnalyseResultaat row for each linked result. The file is written with WriteXml, and then a
    ''' VersieXSD attribute is added to the root element. Returns "OK" or an error text. Nothing is
    ''' written unless Activation granted access.
    ''' </summary>
    Public Function SchrijfXMLAnalyseresultaten(lsAnalyseProjectGegevens As DefAnalyseprojecten, ByRef liNrAnalyseMonsters As Integer, ByRef lsAnalyseMonsters() As DefAnalysemonsters, ByRef liNrAnalyseResultaten As Integer, ByRef lsAnalyseResultaten() As DefAnalyseResultaten, lsXMLFile As String, lsXSDOpdrachtbestandToUse As String) As String
        SchrijfXMLAnalyseresultaten = ""

        If Not lbToegangAkkoord Then
            Dim lsResult As String = "Het gebruik van deze module voor het schrijven van een AXML Resultatenbestand is niet toegestaan omdat de licentie niet is geactiveerd! Neem contact op met RALVORIA voor de mogelijkheden voor aanschaf van deze module"
            SchrijfXMLAnalyseresultaten = lsResult
            Exit Function
        End If

        Dim myDataset As System.Data.DataSet
        Dim dtTable, dtTableProject, dtTableMonster, dtTableAnalyses As DataTable
        Dim drRow As DataRow
        Dim lnAnalyseprojecten_Id, lnAnalysemonsters_Id, lnAnalysemonster_Id, lnAnalysepakket_Id As Long
        Dim lsKoppelstring As String

        Dim fsXSDBestand As FileStream
        Dim reader As XmlTextReader

        '''''''''''''''''''''''''
        ''' INIT
        '''''''''''''''''''''''''
        Try
            ' The XSD path also gives the version written into the file, so it has to contain
            ' \ALXML-R_ followed by the version, as in ...\ALXML-R_1_14.xsd.
            fsXSDBestand = New FileStream(lsXSDOpdrachtbestandToUse, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Dim lsResult As String = "XSD validatiebestand of XML bestand niet te openen! Neem contact op met de RALVORIA helpdesk voor een correcte versie. Aanmaken opdrachten is niet mogelijk." & vbCrLf & vbCrLf & "Melding: " & ex.Message
            SchrijfXMLAnalyseresultaten = lsResult
            Exit Function
        End Try

        myDataSet = New System.Data.DataSet
        myDataSet.Locale = System.Globalization.CultureInfo.CurrentCulture

        Try
            reader = New XmlTextReader(fsXSDBestand)
            myDataSet.ReadXmlSchema(reader)
        Catch ex As Exception
            Dim lsResult As String = "XSD validatiebestand is niet correct! Neem contact op met de RALVORIA helpdesk voor een correcte versie. Aanmaken opdrachten is niet mogelijk." & vbCrLf & vbCrLf & "Betreft: " & lsXSDOpdrachtbestandToUse & vbCrLf & "Melding: " & ex.Message
            SchrijfXMLAnalyseresultaten = lsResult
            Exit Function
        Finally
            reader.Close()
            fsXSDBestand.Close()
        End Try

        '''''''''''''''''''''''''
        ''' Project toevoegen
        '''''''''''''''''''''''''
        dtTableProject = myDataset.Tables("Projectgegevens")
        drRow = dtTableProject.NewRow
        AddToRowLong("idOpdracht", lsAnalyseProjectGegevens.IDOpdracht, drRow)
        AddToRowLong("idOpdrachtLaboratorium", lsAnalyseProjectGegevens.IdOpdrachtLaboratorium, drRow)
        AddToRow("Klantcode", lsAnalyseProjectGegevens.Klantcode, drRow, 20)
        AddToRow("Certificaatnummer", lsAnalyseProjectGegevens.Certificaatnummer, drRow, 20)
        AddToRow("Certificaatdatum", lsAnalyseProjectGegevens.CertificaatDatum, drRow, 20)
        AddToRow("ProjectCode", lsAnalyseProjectGegevens.ProjectCode, drRow, 25)
        AddToRow("ProjectNaam", lsAnalyseProjectGegevens.ProjectNaam, drRow, 80)
        AddToRow("ContactPersoonNaam", lsAnalyseProjectGegevens.ContactpersoonNaam, drRow, 60)
        AddToRow("DatumLabOpdracht", lsAnalyseProjectGegevens.DatumLabopdracht, drRow, 25)
        AddToRow("DatumOntvangstLabOpdracht", lsAnalyseProjectGegevens.DatumOntvangstLabOpdracht, drRow, 25)
        AddToRow("ProjectCoordinatorLab", lsAnalyseProjectGegevens.ProjectCoordinatorLab, drRow, 25)
        AddToRow("Ordernummer", lsAnalyseProjectGegevens.Ordernummer, drRow, 25)

        ' Optional columns are set only when non-empty. Otherwise they stay null, and WriteXml
        ' leaves their element out of the file.
        If Not lsAnalyseProjectgegevens.Opmerking = "" Then
            AddToRow("Opmerking", lsAnalyseProjectGegevens.Opmerking, drRow, 200)
        End If

        If Not lsAnalyseProjectgegevens.Status = "" Then
            AddToRow("Status", lsAnalyseProjectgegevens.Status, drRow, 25)
        End If

        Try
            dtTableProject.Rows.Add(drRow)
        Catch ex As Exception
            Dim lsResult As String = "De tabel Projectgegevens kan niet aangemaakt worden! Aanmelding wordt afgebroken. Fout: " & ex.Message
            SchrijfXMLAnalyseresultaten = lsResult
            Exit Function
        End Try
        ' The key is read back after Rows.Add, so it holds the value given on adding. The
        ' container row below stores it to nest under this project.
        lnAnalyseprojecten_Id = drRow.Item("Projectgegevens_Id")

        '''''''''''''''''''''''''
        ''' ANALYSEPAKKET AANMAKEN
        '''''''''''''''''''''''''
        lsKoppelstring = "|"
        Dim lsMonstername As String

        '''''''''''''''''''''''''
        ''' Monster toevoegen
        '''''''''''''''''''''''''
        dtTable = myDataset.Tables("Analysemonsters")
        ' A single Analysemonsters container row holds all the samples of the file.
        Try
            drRow = dtTable.NewRow
            AddToRowLong("ProjectGegevens_ID", lnAnalyseprojecten_Id, drRow)
            dtTable.Rows.Add(drRow)
        Catch ex As Exception
            Dim lsResult As String = "De tabel Analysemonsters kan niet aangemaakt worden! Aanmelding wordt afgebroken. Fout: " & ex.Message
            SchrijfXMLAnalyseresultaten = lsResult
            Exit Function
        End Try
        lnAnalysemonsters_Id = drRow.Item("AnalyseMonsters_Id")

        Dim lsAnalyseKoppelstring As String = "|"

        dtTableMonster = myDataset.Tables("Analysemonster")
        Dim j As Integer
        ' Every sample in the arrays is written, whatever its IndexKoppelAnalyseprojecten, so
        ' callers pass only the samples meant for this project.
        For j = 1 To liNrAnalyseMonsters

            lsMonstername = lsAnalyseMonsters(j).AnlMons
            ' IndexOf on lower-cased text makes the duplicate test ignore case, and the "|" around
            ' each name stops partial matches such as A against AB.
            If lsKoppelstring.ToLower.IndexOf("|" & lsMonstername.ToLower & "|") = -1 Then

                '''''''''''''''''''''''''
                ''' Monster toevoegen
                '''''''''''''''''''''''''
                drRow = dtTableMonster.NewRow
                AddToRowLong("AnalyseMonsters_Id", lnAnalysemonsters_Id, drRow)
                AddToRowLong("idAnlMons", lsAnalyseMonsters(j).idAnlMons, drRow)
                AddToRowLong("idAnlMonsLaboratorium", lsAnalyseMonsters(j).idAnlMonsLaboratorium, drRow)

                AddToRow("AnlMonsCertificaatNummer", lsAnalyseMonsters(j).AnlMonsCertificaatNummer, drRow, 50)
                AddToRow("AnlMons", lsAnalyseMonsters(j).AnlMons, drRow, 20)
                AddToRow("AnalyseDatum", lsAnalyseMonsters(j).AnalyseDatum, drRow, 20)
                AddToRow("ToepassingNaam", lsAnalyseMonsters(j).ToepassingNaam, drRow, 100)
                AddToRow("MonsterNemer", lsAnalyseMonsters(j).MonsterNemer, drRow, 100)

                If Not lsAnalyseMonsters(j).MonsternemerCertificaat = "" Then
                    AddToRow("MonsternemerCertificaat", lsAnalyseMonsters(j).MonsternemerCertificaat, drRow, 100)
                End If

                If Not lsAnalyseMonsters(j).Monstersoort = "" Then
                    AddToRow("Monstersoort", lsAnalyseMonsters(j).Monstersoort, drRow, 100)
                End If

                If Not lsAnalyseMonsters(j).Opmerking = "" Then
                    AddToRow("Opmerking", lsAnalyseMonsters(j).Opmerking, drRow, 200)
                End If

                If Not lsAnalyseMonsters(j).Barcode = "" Then
                    AddToRow("Barcode", lsAnalyseMonsters(j).Barcode, drRow, 200)
                End If

                If Not lsAnalyseMonsters(j).DatumMonstername = "" Then
                    AddToRow("DatumMonstername", lsAnalyseMonsters(j).DatumMonstername, drRow, 20)
                End If

                If Not lsAnalyseMonsters(j).TijdMonstername = "" Then
                    AddToRow("TijdMonstername", lsAnalyseMonsters(j).TijdMonstername, drRow, 20)
                End If

                If Not lsAnalyseMonsters(j).Verpakking = "" Then
                    AddToRow("Verpakking", lsAnalyseMonsters(j).Verpakking, drRow, 20)
                End If

                If Not lsAnalyseMonsters(j).Status = "" Then
                    AddToRow("Status", lsAnalyseMonsters(j).Status, drRow, 25)
                End If


                Try
                    dtTableMonster.Rows.Add(drRow)
                Catch ex As Exception
                    Dim lsResult As String = "De tabel Analysemonster kan niet aangemaakt worden! Aanmelding wordt afgebroken. Fout: " & ex.Message
                    SchrijfXMLAnalyseresultaten = lsResult
                    Exit Function
                End Try
                lnAnalysemonster_Id = drRow.Item("Analysemonster_ID")

                ' Results are linked through the sample's Index, which the readers set equal to
                ' the sample's slot number.
                Dim lnKoppelAnalysemonsters_ID As Integer = lsAnalyseMonsters(j).Index

                dtTable = myDataset.Tables("AnalyseResultaat")
                dtTableAnalyses = myDataset.Tables("AnalyseResultaten")

                ' The AnalyseResultaten container is created at the first matching result, so a
                ' sample with no results gets no container.
                Dim lbVolgende As Boolean = True
                Dim i As Integer
                For i = 1 To liNrAnalyseResultaten
                    If lsAnalyseResultaten(i).IndexKoppelAnalysemonsters = lnKoppelAnalysemonsters_ID Then

                        '''''''''''''''''''''''''
                        ''' Analyses toevoegen
                        '''''''''''''''''''''''''
                        If lbVolgende Then
                            drRow = dtTableAnalyses.NewRow
                            AddToRowLong("AnalyseMonster_Id", lnAnalysemonster_Id, drRow)
                            Try
                                dtTableAnalyses.Rows.Add(drRow)
                            Catch ex As Exception
                                Dim lsResult As String = "De tabel Analysemonsters kan niet aangemaakt worden! Aanmelding wordt afgebroken. Fout: " & ex.Message
                                SchrijfXMLAnalyseresultaten = lsResult
                                Exit Function
                            End Try
                            lnAnalysepakket_Id = drRow.Item("AnalyseResultaten_Id")

                            lbVolgende = False
                        End If

                        '''''''''''''''''''''''''
                        ''' Analyseresultaten toevoegen
                        '''''''''''''''''''''''''
                        drRow = dtTable.NewRow
                        ' Every result of the sample goes under the same container key made above.
                        AddToRowLong("AnalyseResultaten_Id", lnAnalysepakket_Id, drRow)
                        AddToRow("AnalyseNaam", lsAnalyseResultaten(i).AnalyseNaam, drRow, 50)
                        AddToRow("Meetwaarde", lsAnalyseResultaten(i).Meetwaarde, drRow, 50)

                        If Not lsAnalyseResultaten(i).Componentcode = "" Then
                            AddToRow("Componentcode", lsAnalyseResultaten(i).Componentcode, drRow, 20)
                        End If

                        If Not lsAnalyseResultaten(i).Analysenorm = "" Then
                            AddToRow("Analysenorm", lsAnalyseResultaten(i).Analysenorm, drRow, 50)
                        End If

                        If Not lsAnalyseResultaten(i).AnalyseTechniek = "" Then
                            AddToRow("AnalyseTechniek", lsAnalyseResultaten(i).AnalyseTechniek, drRow, 50)
                        End If

                        If Not lsAnalyseResultaten(i).MonsterVoorbehandeling = "" Then
                            AddToRow("MonsterVoorbehandeling", lsAnalyseResultaten(i).MonsterVoorbehandeling, drRow, 50)
                        End If

                        If Not lsAnalyseResultaten(i).Opmerking = "" Then
                            AddToRow("Opmerking", lsAnalyseResultaten(i).Opmerking, drRow, 200)
                        End If

                        If Not lsAnalyseResultaten(i).Status = "" Then
                            AddToRow("Status", lsAnalyseResultaten(i).Status, drRow, 25)
                        End If

                        Try
                            dtTable.Rows.Add(drRow)
                        Catch ex As Exception
                            Dim lsResult As String = "De tabel Analysepakket kan niet aangemaakt worden! Aanmelding wordt afgebroken. Fout: " & ex.Message
                            SchrijfXMLAnalyseresultaten = lsResult
                            Exit Function
                        End Try

                    End If
                Next
            End If
            ' The name is appended even when it was a duplicate, which does no harm because the
            ' test above uses IndexOf.
            lsKoppelstring = lsKoppelstring & lsMonstername & "|"
        Next

        '''''''''''''''''''''''''''''''''
        ''' XML Bestand opslaan
        '''''''''''''''''''''''''''''''''
        Try
            myDataSet.WriteXml(lsXMLFile)
        Catch ex As Exception
            Dim lsResult As String = "Het XML bestand kan niet aangemaakt worden! Aanmelding wordt afgebroken. Fout: " & ex.Message
            SchrijfXMLAnalyseresultaten = lsResult
            Exit Function
        End Try

        '''''''''''''''''''''''''''''''''
        ''' XML Bestand aanpassingen
        ''' - VersieXSD aanpassing conform bijgevoegde XSD-versie
        '''''''''''''''''''''''''''''''''
        Dim lsVersieXSD As String = lsXSDOpdrachtbestandToUse.Substring(lsXSDOpdrachtbestandToUse.LastIndexOf("\ALXML-R_") + 9)
        ' Starting from ...\ALXML-R_1_14.xsd, +9 skips the nine characters of \ALXML-R_ and leaves
        ' 1_14.xsd. Cutting at the last dot leaves 1_14, which is written below as 1.14.
        lsVersieXSD = lsVersieXSD.Substring(0, lsVersieXSD.LastIndexOf("."))

        Dim lnWijzigen As Integer = 0

        Dim lsBestandsIn() As String = {""}

        Try
            Dim file As New FileStream(lsXMLFile, FileMode.Open)
            Dim streamReader As StreamReader
            streamReader = New StreamReader(file, System.Text.Encoding.Default)
            Dim lsResultaatDoorverwoording As String = streamReader.ReadToEnd
            ' CRLF is changed to LF before splitting, so both line-end styles give one element per
            ' line.
            lsBestandsIn = Split(lsResultaatDoorverwoording.Replace(vbCrLf, vbLf), vbLf)
            streamReader.Close()
            file.Close()

            If lsBestandsIn.Length > 0 Then
                Dim i As Integer
                For i = 0 To lsBestandsIn.Length - 1
                    ' Only the first root line is changed. Its last character, the closing >, is
                    ' dropped and the attribute is added before a new >, so <LabResultaat> becomes
                    ' <LabResultaat VersieXSD="1.14">.
                    If lsBestandsIn(i).ToLower.Trim.StartsWith("<labresultaat") Then
                        Dim lsRegel As String = lsBestandsIn(i)
                        lsRegel = lsRegel.Substring(0, lsRegel.Length - 1)
                        lsRegel = lsRegel & " VersieXSD=""" & lsVersieXSD.Replace("_", ".") & """"
                        lsRegel = lsRegel & ">"
                        lsBestandsIn(i) = lsRegel
                        Exit For
                    End If
                Next

                ' The file is deleted and then created again with CreateNew, which fails if the
                ' file still exists. WriteLine ends every line with CRLF, the last one included.
                System.IO.File.Delete(lsXMLFile)
                Dim fileWrite As New FileStream(lsXMLFile, FileMode.CreateNew)
                Dim streamWriter As New StreamWriter(fileWrite, System.Text.Encoding.Default)
                Dim liRegel As Integer
                For liRegel = 0 To lsBestandsIn.Length - 1
                    streamWriter.WriteLine(lsBestandsIn(liRegel))
                Next
                streamWriter.Close()
                fileWrite.Close()

            End If

        Catch ex As Exception
            ' Any failure in this rewrite marks the whole call as failed, even though WriteXml has
            ' already written a file.
            lnWijzigen = 1
        End Try

        '''''''''''''''''''''''''''''''''
        ''' XML controleren op succesvolle opmaak
        '''''''''''''''''''''''''''''''''
        If lnWijzigen = 1 Or lsBestandsIn.Length < 1 Or Not File.Exists(lsXMLFile) Then
            Dim lsResult As String = "Het aanmaken van de opdracht is niet gelukt omdat het XML bestand niet aangemaakt kan worden! Neem contact op met de Helpdesk voor meer informatie"
            SchrijfXMLAnalyseresultaten = lsResult
        Else
            SchrijfXMLAnalyseresultaten = "OK"
        End If

    End Function

#End Region

#Region "Algemeen"
    ''' <summary>
    ''' Appends one timestamped line to Log_LaboOntvangen.txt in the folder held by the class field.
    ''' On Error Resume Next keeps any failure silent, so logging never stops the caller.
    ''' OpenShare.Shared lets other readers keep the log open.
    ''' </summary>
    Public Sub ToDumpLaboOntvangen(lsTekst As String)
        On Error Resume Next

        Dim iFil As Integer
        ' FreeFile gives an unused file number for the VB file functions FileOpen, PrintLine and
        ' FileClose.
        iFil = FreeFile()
        FileOpen(iFil, lsDirConfigCentraal & "Log_LaboOntvangen.txt", OpenMode.Append, , OpenShare.Shared)
        ' Now.ToString formats the timestamp in the current culture.
        PrintLine(iFil, Now.ToString & ": " & lsTekst)
        FileClose(iFil)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' One measured result. Index is its slot in the results array, and IndexKoppelAnalysemonsters
    ''' is the slot of its sample.
    ''' </summary>
    Public Structure DefAnalyseResultaten
        Dim Index As Integer
        Dim IndexKoppelAnalysemonsters As Long
        Dim AnalyseNaam As String
        Dim Meetwaarde As String
        Dim Componentcode As String
        Dim Analysenorm As String
        Dim AnalyseTechniek As String
        Dim MonsterVoorbehandeling As String
        Dim Opmerking As String
        Dim Certificering As String
        Dim Status As String
    End Structure

    ''' <summary>
    ''' One sample. Index is its slot, and IndexKoppelAnalyseprojecten is the slot of the project it
    ''' belongs to.
    ''' </summary>
    Public Structure DefAnalysemonsters
        Dim Index As Integer
        Dim IndexKoppelAnalyseprojecten As Long
        Dim idAnlMons As String
        Dim idAnlMonsLaboratorium As String
        Dim AnlMonsCertificaatNummer As String
        Dim AnlMons As String
        Dim AnalyseDatum As String
        Dim ToepassingNaam As String
        Dim MonsterNemer As String
        Dim MonsternemerCertificaat As String
        Dim Monstersoort As String
        Dim Opmerking As String
        Dim Barcode As String
        Dim DatumMonstername As String
        Dim TijdMonstername As String
        Dim Verpakking As String
        Dim Status As String
    End Structure


    ''' <summary>
    ''' One result file's project data. Bestandsnaam is the file name that the XML reader checks for
    ''' duplicates, and Index is the project's own slot. LabNaamIni through VestigingID come from
    ''' LeesAnaInfoIn, not from the result file.
    ''' </summary>
    Public Structure DefAnalyseprojecten
        Dim Bestandsnaam As String
        Dim IDOpdracht As String
        Dim IdOpdrachtLaboratorium As String
        Dim Klantcode As String
        Dim Certificaatnummer As String
        Dim CertificaatDatum As String
        Dim ProjectCode As String
        Dim ProjectNaam As String
        Dim ContactpersoonNaam As String
        Dim DatumLabopdracht As String
        Dim DatumOntvangstLabOpdracht As String
        Dim ProjectCoordinatorLab As String
        Dim Ordernummer As String
        Dim Opmerking As String
        Dim Status As String
        Dim Index As Long

        Dim LabNaamIni As String
        Dim Rapportnaam As String
        Dim Adres As String
        Dim Postcode As String
        Dim Woonplaats As String
        Dim KVKNummer As String
        Dim VestigingID As String

        Dim RapportNummer As String
        Dim RapportNummer2 As String

    End Structure

    ''' <summary>
    ''' Fills the seven lab fields of a project. It reads them first from an .ANAINFO text file next
    ''' to the result file; failing that, from LaboratoriumLogin.ini, local folder first, then
    ''' central. In the ini case it writes a new .ANAINFO so later reads use it. All seven fields
    ''' are cleared first, so a failed lookup leaves them empty.
    ''' </summary>
    Public Sub LeesAnaInfoIn(ByRef lsAnalyseProjectenTemp As DefAnalyseprojecten, lsBestand As String, lsDirConfig As String, lsDirConfigCentr As String)
        lsAnalyseProjectenTemp.LabNaamIni = ""
        lsAnalyseProjectenTemp.Rapportnaam = ""
        lsAnalyseProjectenTemp.Adres = ""
        lsAnalyseProjectenTemp.Postcode = ""
        lsAnalyseProjectenTemp.Woonplaats = ""
        lsAnalyseProjectenTemp.KVKNummer = ""
        lsAnalyseProjectenTemp.VestigingID = ""

        ' The last four characters are replaced, which assumes a three-letter extension:
        ' C:\p\R_P1_001.xml gives C:\p\R_P1_001.ANAINFO.
        Dim lsInfoBestand As String = lsBestand.Substring(0, lsBestand.Length - 4) & ".ANAINFO"
        Dim lsFiles() As String

        ''''''''''''''''''''''''''''''''''''''''''''''''
        ''''' INFO BESTAND INLEZEN als bestand aanwezig
        ''''''''''''''''''''''''''''''''''''''''''''''''
        Dim lbLezen As Boolean = True
        Try
            File.SetAttributes(lsInfoBestand, FileAttributes.Normal)
        Catch ex As Exception
        End Try
        Try
            Dim file As Stream = New FileStream(lsInfoBestand, FileMode.Open)
            Dim reader As StreamReader
            reader = New StreamReader(file, System.Text.Encoding.Default)
            Dim lsResultaatDoorverwoording As String = reader.ReadToEnd

            ' Lines are expected in a fixed order: LabNaamIni, Rapportnaam, Adres, Postcode,
            ' Woonplaats, KVKNummer, VestigingID. This is the same order in which the file is
            ' written below.
            lsFiles = Split(lsResultaatDoorverwoording, vbCrLf)

            reader.Close()
            file.Close()
        Catch ex As Exception
            lbLezen = False
        End Try

        If lbLezen Then
            If lsFiles.Length > 0 Then
                Try
                    ' Growing the array to 11 slots lets a short file, for example one with three
                    ' lines, be read without index errors. The missing lines become Nothing.
                    ReDim Preserve lsFiles(10)
                    lsAnalyseProjectenTemp.LabNaamIni = lsFiles(0)
                    lsAnalyseProjectenTemp.Rapportnaam = lsFiles(1)
                    lsAnalyseProjectenTemp.Adres = lsFiles(2)
                    lsAnalyseProjectenTemp.Postcode = lsFiles(3)
                    lsAnalyseProjectenTemp.Woonplaats = lsFiles(4)
                    lsAnalyseProjectenTemp.KVKNummer = lsFiles(5)
                    lsAnalyseProjectenTemp.VestigingID = lsFiles(6)
                Catch ex As Exception
                End Try
            End If
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''
        ''''' Laboratorium informatie inlezen via ANAINFO
        ''''''''''''''''''''''''''''''''''''''''''''''''
        If lsAnalyseProjectenTemp.LabNaamIni = "" Then
            '''''''''''
            ' Bepalen te gebruiken laboratorium
            '''''''''''
            Dim lsDirConfigToUse As String = ""
            ' An .ANAINFO file whose first line is empty or missing counts as absent, since VB
            ' treats Nothing as equal to "", and the ini is used instead.
            If File.Exists(lsDirConfig & "LaboratoriumLogin.ini") Then
                lsDirConfigToUse = lsDirConfig & "LaboratoriumLogin.ini"
            End If

            If lsDirConfigToUse = "" And File.Exists(lsDirConfigCentr & "LaboratoriumLogin.ini") Then
                lsDirConfigToUse = lsDirConfigCentr & "LaboratoriumLogin.ini"
            End If

            If Not lsDirConfigToUse = "" Then
                Dim ini As iniFile
                ini = New iniFile(lsDirConfigToUse)

                Dim liTeller As Integer = 0
                Dim liDefault As Integer = -1
                Dim lsNaam As String
                ' Counts the sections Laboratorium1, Laboratorium2 and so on until one has no
                ' Naam, and remembers the last section marked with DefaultLabo=1.
                Do
                    liTeller = liTeller + 1
                    lsNaam = ini.GetString("Laboratorium" & liTeller.ToString, "Naam", "")
                    If lsNaam = "" Then
                        Exit Do
                    End If

                    lsNaam = ini.GetString("Laboratorium" & liTeller.ToString, "DefaultLabo", "0")
                    If lsNaam = "1" Then
                        liDefault = liTeller
                    End If
                Loop

                ' The loop stops one past the last section found, so subtracting 1 gives the
                ' number of sections.
                liTeller = liTeller - 1

                Dim lnDeelnemerIndex As Integer = -1
                ' One section is used as is. With several, the one marked default is used, or the
                ' first if none is marked. With none, the lab fields stay empty. Example: three
                ' sections with DefaultLabo=1 on the second gives Laboratorium2.
                If liTeller = 1 Then
                    lnDeelnemerIndex = 1
                ElseIf liTeller > 1 And liDefault > -1 Then
                    lnDeelnemerIndex = liDefault
                ElseIf liTeller > 1 And liDefault = -1 Then
                    lnDeelnemerIndex = 1
                End If

                If Not lnDeelnemerIndex = -1 Then
                    Try
                        lsAnalyseProjectenTemp.LabNaamIni = ini.GetString("Laboratorium" & lnDeelnemerIndex.ToString, "Naam", "")
                        ' NaamRapport falls back to the lab name when it is not set.
                        lsAnalyseProjectenTemp.Rapportnaam = ini.GetString("Laboratorium" & lnDeelnemerIndex.ToString, "NaamRapport", lsAnalyseProjectenTemp.LabNaamIni)
                        lsAnalyseProjectenTemp.Adres = ini.GetString("Laboratorium" & lnDeelnemerIndex.ToString, "Adres", "")
                        lsAnalyseProjectenTemp.Postcode = ini.GetString("Laboratorium" & lnDeelnemerIndex.ToString, "Postcode", "")
                        lsAnalyseProjectenTemp.Woonplaats = ini.GetString("Laboratorium" & lnDeelnemerIndex.ToString, "Plaats", "")
                        lsAnalyseProjectenTemp.KVKNummer = ini.GetString("Laboratorium" & lnDeelnemerIndex.ToString, "KVKNummer", "")
                        lsAnalyseProjectenTemp.VestigingID = ini.GetString("Laboratorium" & lnDeelnemerIndex.ToString, "VestigingID", "")
                    Catch ex As Exception
                    End Try

                    If Not lsAnalyseProjectenTemp.LabNaamIni = "" Then
                        '''''''''''''''''''''''''''''''''
                        ''' INFO BESTAND AANMAKEN
                        '''''''''''''''''''''''''''''''''
                        Dim fileWrite As FileStream = Nothing
                        Dim streamWriter As StreamWriter = Nothing
                        Try
                            ' CreateNew never overwrites. If the file already exists, the
                            ' exception is swallowed and nothing is written.
                            fileWrite = New FileStream(lsInfoBestand, FileMode.CreateNew)
                            streamWriter = New StreamWriter(fileWrite, System.Text.Encoding.Default)

                            streamWriter.WriteLine(lsAnalyseProjectenTemp.LabNaamIni)
                            streamWriter.WriteLine(lsAnalyseProjectenTemp.Rapportnaam)
                            streamWriter.WriteLine(lsAnalyseProjectenTemp.Adres)
                            streamWriter.WriteLine(lsAnalyseProjectenTemp.Postcode)
                            streamWriter.WriteLine(lsAnalyseProjectenTemp.Woonplaats)
                            streamWriter.WriteLine(lsAnalyseProjectenTemp.KVKNummer)
                            streamWriter.WriteLine(lsAnalyseProjectenTemp.VestigingID)
                        Catch ex As Exception
                        Finally
                            If Not IsNothing(streamWriter) Then streamWriter.Close()
                            If Not IsNothing(fileWrite) Then fileWrite.Close()
                        End Try
                    End If
                End If
            End If
        End If

    End Sub


#End Region

End Class
