' Exports the open project as an APEX XML file and, depending on the caller, copies its
' attachments and sends the export. Send settings are read only for the direct-send sender. The
' schema file with the highest version is chosen, and its name yields a code that must be 2 or
' more. Project, complex, subcomplex and per-location structures are then filled from the form's
' global record arrays, and every attachment path is collected in DocumentsData. These structures
' go to CreateApexXMLFromAPRFile; on success the collected files are copied next to the XML and,
' for the send sender, passed to SentInspectionExport. The form stays disabled throughout.
Imports System.IO
Imports RALVORIA.APEX
Imports RALVORIA.APEX.RALVORIA_ApeX_Functions

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

#Region "Export to APEX XML"
    ''' <summary>
    ''' The sender text, compared without case, picks the mode. mnExportAPEXExportSent reads and
    ''' requires the send settings and sends afterwards. Milestone writes to FileToCreateOverrule
    ''' and leaves the export menu alone. Milestone and ExportToExcel both get the XML path back in
    ''' FileCreated, which stays Nothing when the export fails. DocumentsData is a 1-based list of
    ''' file paths counted by liNrDocumentsData; both are ByRef, so the caller sees every path
    ''' appended here. Passing False for ExportFotos skips copying those files.
    ''' </summary>
    Public Sub mnExportAPEXExportSub(ByVal sender As String, ByRef liNrDocumentsData As Integer, ByRef DocumentsData() As String, ByVal FileToCreateOverrule As String, ByRef FileCreated As String, ByVal StatusInfo As RALVORIA.Applications.RALVORIA_Applications_Functions.APEXExportStatusInfo, Optional ByVal ExportFotos As Boolean = True)
        Dim sServerIP As String = ""
        Dim sNickname As String = ""
        Dim iPPCPort As Integer = 0
        ' The accept timeout stays at ten seconds unless the ini file gives a number; any value
        ' read is then held within 10 to 120.
        Dim iTimeOutAccept As Integer = 10
        If sender.ToUpper = "mnExportAPEXExportSent".ToUpper Then
            ' Either configuration folder may hold the settings. When neither does, server IP and
            ' nickname stay empty and the check below stops the export.
            Dim bFilesExist As Boolean = (IO.File.Exists(gsDirConfig & "APEX_Config.ini") Or IO.File.Exists(gsDirConfigCentraal & "APEX_Config.ini"))
            If bFilesExist Then
                Dim oIniFile As iniFile
                ' The central folder wins when both files exist; the local file is only read when
                ' the central one is absent.
                If IO.File.Exists(gsDirConfigCentraal & "APEX_Config.ini") Then
                    oIniFile = New iniFile(gsDirConfigCentraal & "APEX_Config.ini")
                ElseIf IO.File.Exists(gsDirConfig & "APEX_Config.ini") Then
                    oIniFile = New iniFile(gsDirConfig & "APEX_Config.ini")
                End If
                Dim sPPCPort As String = oIniFile.GetAppSetting("ExportXML", "PPCPort", "")
                ' A missing or non-numeric port leaves 0, because the conversion error is
                ' swallowed by the empty Catch.
                iPPCPort = 0 : Try : iPPCPort = CInt(sPPCPort) : Catch ex As Exception : End Try
                sServerIP = oIniFile.GetAppSetting("ExportXML", "ServerIP", "")
                sNickname = oIniFile.GetAppSetting("ExportXML", "Nickname", "")
                Dim sTimeOutAccept As String = oIniFile.GetAppSetting("ExportXML", "TimeOutAccept", "10")
                ' The timeout is clamped to 10..120 seconds: "5" becomes 10, "300" becomes 120,
                ' and text that is not a number stays at 10.
                iTimeOutAccept = 10 : Try : iTimeOutAccept = CInt(sTimeOutAccept) : Catch ex As Exception : End Try
                If iTimeOutAccept < 10 Then iTimeOutAccept = 10
                If iTimeOutAccept > 120 Then iTimeOutAccept = 120
            End If

            ' Sending needs both server IP and nickname. Without them the method returns before
            ' the form is disabled and before apeXRep exists, so there is nothing to restore or
            ' dispose.
            If sNickname = "" Or sServerIP = "" Then
                Dim sMsg As String = ""
                ' One message covers both values missing, and the others name only the missing
                ' one. Inside this branch one of the three cases always holds, so sMsg is always
                ' set.
                If sNickname = "" And sServerIP = "" Then
                    sMsg = TEKST(3259)
                ElseIf sServerIP = "" Then
                    sMsg = TEKST(3260)
                ElseIf sNickname = "" Then
                    sMsg = TEKST(3261)
                End If
                If sMsg <> "" Then MsgBox(sMsg, MsgBoxStyle.Information, gsSoftwareNaam)
                Exit Sub
            End If
        End If

        ' ReDim without Preserve clears every slot while liNrDocumentsData keeps its value. New
        ' paths are therefore appended after that many empty slots, which the copy loop at the end
        ' skips as Nothing.
        ReDim DocumentsData(liNrDocumentsData)

        Dim bReady As Boolean
        ' The constructor reports through bReady whether it can be used. When it cannot, only a
        ' message is shown and control drops to the UI restore at the end, which also disposes
        ' apeXRep.
        Dim apeXRep As New RALVORIA_ApeX_Functions("APEX-LICENCE-KEY-PLACEHOLDER", bReady, gsDirConfig, 0)
        If Not bReady Then
            MsgBox(TEKST(3257), MsgBoxStyle.Information, gsSoftwareNaam)
        Else
            If gbMakeDataDump Then
                ' With the global data-dump switch on, apeXRep writes its log to a file in the
                ' local config folder.
                apeXRep.LogFile = gsDirConfig & "Datadump_AsbestRapportage2014.txt"
            End If

            ' By default the XML goes into the project's subfolder of the APEX export folder and
            ' is named after the project. The file name is appended to the folder text from
            ' ProperPath without a separator in between.
            Dim gsDirAPEXOutput As String = ProperPath(gsDirExportAPEX & gsProjnaam)
            Dim gsAPEXOutputFile As String = gsDirAPEXOutput & gsProjnaam & ".xml"

            ' FileCreated is cleared first, so the caller gets Nothing unless the create call
            ' below succeeds for a Milestone or ExportToExcel sender.
            FileCreated = Nothing

            ' For Milestone the caller's path replaces the default, and the output folder becomes
            ' the text before its last backslash. FileToCreateOverrule must contain a backslash,
            ' or Substring gets a length of -1 and throws. Example: "D:\out\p.xml" gives the
            ' folder "D:\out", passed through ProperPath.
            If sender.ToLower = "Milestone".ToLower Then 'The file to create is given by Milestone, as the default location for the file is not known there.
                gsAPEXOutputFile = FileToCreateOverrule
                gsDirAPEXOutput = gsRALVORIAGeneral.ProperPath(gsAPEXOutputFile.Substring(0, gsAPEXOutputFile.LastIndexOf("\")))
            End If

            Dim sConfigAPEX As String = ""

            Dim Path As String
            ' GetDirectoryName on a path that ends in a separator returns that folder itself, e.g.
            ' "C:\cfg\" gives "C:\cfg". The schema path is later built as gsDirConfigCentraal plus
            ' the file name, so that variable must end with a separator.
            Path = IO.Path.GetDirectoryName(gsDirConfigCentraal)


            Dim dir As New System.IO.DirectoryInfo(Path)
            Dim di() As System.IO.FileInfo
            ' Only the top folder is searched. Windows file matching ignores case, so a file named
            ' "apex_3.xsd" is found as well.
            di = dir.GetFiles("APEX_*.XSD", IO.SearchOption.TopDirectoryOnly)
            ' Without any schema file the export cannot run. A warning is shown and control goes
            ' to the UI restore; the form was not disabled yet.
            If di.Length = 0 Then
                MsgBox(TEKST(3258), MsgBoxStyle.Exclamation, gsSoftwareNaam)
            Else
                ' A hidden sorted ListBox orders the schema file names alphabetically. The file
                ' with the highest numeric version is then used, so "APEX_10.XSD" wins over
                ' "APEX_9.XSD". The last item is kept when no version number can be read.
                Dim lstVersions As New ListBox
                With lstVersions
                    .Sorted = True
                    With .Items
                        Dim i As Integer
                        .Clear()
                        If di.Length > 0 Then
                            For i = 0 To di.Length - 1
                                Dim Bestandsnaam As String
                                Bestandsnaam = di(i).Name
                                .Add(Bestandsnaam)
                            Next
                        End If
                    End With
                    ' This is the fallback choice: the alphabetically last name, kept when no name
                    ' yields a readable version.
                    sConfigAPEX = gsDirConfigCentraal & .Items(.Items.Count - 1).ToString
                    Dim oBestVersion As System.Version = Nothing
                    For Each oVersionItem As Object In .Items
                        Dim sVersionItem As String = oVersionItem.ToString
                        ' "APEX_2.1.0.XSD" gives "2.1.0"; a lone number such as "10" is read as "10.0".
                        Dim sVersionNumber As String = IO.Path.GetFileNameWithoutExtension(sVersionItem)
                        ' Everything after the first underscore is taken, so a name with a second
                        ' underscore before the number fails to parse and is skipped.
                        sVersionNumber = sVersionNumber.Substring(sVersionNumber.IndexOf("_") + 1)
                        If sVersionNumber.IndexOf(".") < 0 Then sVersionNumber &= ".0"
                        Dim oVersion As System.Version = Nothing
                        ' Version.TryParse needs two to four numeric parts, so a name such as
                        ' "APEX_beta.XSD" is skipped. Version compares part by part as numbers,
                        ' which lets "10.0" rank above "9.0" even though "9" sorts after "10" as
                        ' text. Because the test is >=, a later entry with an equal version
                        ' replaces an earlier one, so the alphabetically later name wins a tie.
                        If System.Version.TryParse(sVersionNumber, oVersion) AndAlso (oBestVersion Is Nothing OrElse oVersion >= oBestVersion) Then
                            oBestVersion = oVersion
                            sConfigAPEX = gsDirConfigCentraal & sVersionItem
                        End If
                    Next
                End With

                ' CodeToUse is declared without a value, so CreateApexXMLFromAPRFile receives the
                ' enum's default (zero) member.
                Dim CodeToUse As CreateApexXMLFromAPRFile_ModeCreate 'IMPORTANT!!!!!!!!!!!!!!!!!!!! DEFAULT SETTINGS FOR Export XML!

                ' With the data-dump switch on, the disabling is also recorded through ToDump
                ' before it happens.
                If gbMakeDataDump Then ToDump("frmInspectie.Enabled = False J")
                ' The form is disabled, and so is the export menu item unless the sender is
                ' Milestone, so a second export cannot start meanwhile. DoEvents lets the wait
                ' cursor and the disabled state repaint before the long build starts. Everything
                ' here is undone after the closing End Ifs.
                Me.Enabled = False
                Me.UseWaitCursor = True
                If sender.ToLower <> "Milestone".ToLower Then mnExportAPEX.Enabled = False
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Application.DoEvents()

                Dim BouwkundigeEenheidCode As Integer
                Dim strGetal As String
                ' The code is the text between the last underscore and the last dot of the chosen
                ' schema path, so "APEX_3.XSD" gives "3". The .XSD extension guarantees a dot
                ' after the underscore, so the second Substring never gets a negative length.
                strGetal = sConfigAPEX.Substring(sConfigAPEX.LastIndexOf("_") + 1)
                strGetal = strGetal.Substring(0, strGetal.LastIndexOf("."))
                BouwkundigeEenheidCode = -1
                ' The result of CheckAndChangeDecimalSeparator is stored in an Integer. Any
                ' exception, for example from text that is not a number, keeps the -1 sentinel
                ' that is checked next.
                Try : BouwkundigeEenheidCode = gsRALVORIAGeneral.CheckAndChangeDecimalSeparator(strGetal) : Catch ex As Exception : End Try
                ' Only a code of 2 or more reaches the export. A code of -1 reports the unreadable
                ' schema name with its path, and codes below 2 get different messages for complex
                ' and non-complex projects.
                If BouwkundigeEenheidCode = -1 Then
                    MsgBox(TEKST(3921) & " " & sConfigAPEX, MsgBoxStyle.Exclamation, gsSoftwareNaam)
                ElseIf gbComplex AndAlso BouwkundigeEenheidCode < 2 Then
                    MsgBox(TEKST(3920) & " " & strGetal, MsgBoxStyle.Exclamation, gsSoftwareNaam)
                ElseIf Not gbComplex AndAlso BouwkundigeEenheidCode < 2 Then
                    MsgBox(TEKST(4005), MsgBoxStyle.Exclamation, gsSoftwareNaam)
                Else
                    ' From here on BouwkundigeEenheidCode is at least 2. These APRDataStructure
                    ' variables are used without New and their fields are assigned directly, so
                    ' they are value types whose fields start at their defaults.
                    Dim gsProjectData As APRDataStructure_Project
                    gsProjectData.ID = "0"
                    gsProjectData.ProjectCode = gsProjnaam
                    gsProjectData.ShortDescription = gsProjectOmschrijvingKort
                    gsProjectData.Status = ""
                    gsProjectData.StatusCode = ""
                    ' StatusInfo is optional. Without it, status and status code stay empty
                    ' strings in the project header.
                    If Not IsNothing(StatusInfo) Then
                        gsProjectData.Status = StatusInfo.Status
                        gsProjectData.StatusCode = StatusInfo.StatusCode
                    End If


                    Dim gsAPRData_Complex As APRDataStructure_Complex

                    gsAPRData_Complex.ID = "0"
                    ' For a complex, the header comes from fields 2 to 7 of gs4Records. Stored
                    ' text uses "##" as a line-break marker, which is turned into CR LF here and
                    ' in most of the text fields below.
                    If gbComplex Then
                        gsAPRData_Complex.IsComplex = True
                        gsAPRData_Complex.ComplexName = gsRALVORIAGeneral.GetField(gs4Records, 2)
                        gsAPRData_Complex.ComplexAddress = gsRALVORIAGeneral.GetField(gs4Records, 3)
                        gsAPRData_Complex.ComplexDescription = gsRALVORIAGeneral.GetField(gs4Records, 4).Replace("##", vbCrLf)
                        gsAPRData_Complex.ComplexPlace = gsRALVORIAGeneral.GetField(gs4Records, 5)
                        gsAPRData_Complex.ComplexZipcode = gsRALVORIAGeneral.GetField(gs4Records, 6)
                        gsAPRData_Complex.ComplexCode = gsRALVORIAGeneral.GetField(gs4Records, 7)

                        'PHOTO
                        gsAPRData_Complex.NrPhoto = 0
                        gsAPRData_Complex.PhotoInfo = Nothing
                        ' The complex's own photos are looked up in gs10Records under the key
                        ' "10|0|". The shared document counter and array are passed along; the
                        ' copy step at the end walks the same pair.
                        apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr10Records, gs10Records, "10" & "|0|", gsAPRData_Complex.NrPhoto, gsAPRData_Complex.PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")

                    Else
                        gsAPRData_Complex.IsComplex = False
                    End If

                    ' iNrSubComplex ends as the highest used index. This array is 0-based, unlike
                    ' the 1-based arrays below, whose slot 0 stays empty.
                    Dim iNrSubComplex As Integer = -1
                    Dim gsAPRData_SubComplex() As APRDataStructure_SubComplex = {}
                    ' Each 6-record of a complex becomes a subcomplex. Its record number is the
                    ' ID, field 3 the name, and field 2 the index that locations refer to through
                    ' field 12 of their 3-record.
                    If gbComplex And giNr6Records > 0 Then
                        For i As Integer = 1 To giNr6Records
                            iNrSubComplex += 1 'new one found
                            ReDim Preserve gsAPRData_SubComplex(iNrSubComplex)
                            With gsAPRData_SubComplex(iNrSubComplex)
                                .ID = i.ToString
                                .Name = gsRALVORIAGeneral.GetField(gs6Records(i), 3)
                                .Index = gsRALVORIAGeneral.GetField(gs6Records(i), 2)
                            End With
                        Next
                    Else
                        ' A non-complex project, or a complex without 6-records, gets one
                        ' catch-all subcomplex "General" with index 0, so every location can still
                        ' point at subcomplex 0.
                        iNrSubComplex = 0
                        ReDim gsAPRData_SubComplex(iNrSubComplex)
                        With gsAPRData_SubComplex(iNrSubComplex)
                            .ID = "0"
                            .Name = "General"
                            .Index = 0
                        End With
                    End If


                    Dim NrSubLocations As Integer = 0
                    ' Slot 0 stays empty. NrSubLocations is never reset per location, so the
                    ' subresidences of all locations end up in one list, each tagged with its
                    ' location number.
                    Dim gsSubLocation(NrSubLocations) As APRDataStructure_SubLocation
                    Dim firstPart As Integer
                    Dim lastPart As Integer

                    Dim NrApeXLocation As Integer = -1
                    Dim gsAPRData_Location() As APRDataStructure_Location = {}
                    ' A complex gets one pass per 3-record; anything else gets exactly one pass
                    ' built from the global single-address fields. For a complex without 3-records
                    ' the loop does not run and the location array stays empty.
                    If gbComplex Then
                        firstPart = 1
                        lastPart = giNr3Records
                    Else
                        firstPart = 1
                        lastPart = 1
                    End If

                    Dim sVar As String = ""
                    Dim sID As String
                    ' These per-project structures and counters are filled again on every location
                    ' pass. After the loop they hold the values of the last location, and those
                    ' values are what the final create call receives next to the location array.
                    Dim gsAPRData_OwnerCompany As APRDataStructure_CompanyData
                    Dim giNrPreviousInventory As Integer = 0
                    Dim gsAPRData_PreviousInventory() As APRDataStructure_PreviousInventory
                    Dim gsAPRData_Inventory As APRDataStructure_Inventory
                    Dim gsAPRData_VerificationOfRemoval As APRDataStructure_VerificationOfRemoval
                    Dim gsAPRData_OrderInformation As APRDataStructure_OrderInformation
                    Dim gsAPRData_ClientCompany As APRDataStructure_CompanyData
                    Dim gsAPRData_Deskresearch As APRDataStructure_Deskresearch
                    Dim iNrDeskresearchRecords As Integer = 0
                    Dim gsAPRData_DeskResearchSources() As APRDataStructure_DeskResearchSources
                    Dim iNrInterviews As Integer = 0
                    Dim gsAPRData_Interviews() As APRDataStructure_Interviews

                    ' iNrLocation indexes gs3Records from 1, while NrApeXLocation is the 0-based
                    ' slot in gsAPRData_Location. For a complex the two therefore always differ by
                    ' one.
                    For iNrLocation As Integer = firstPart To lastPart
                        NrApeXLocation += 1 'new one found
                        ReDim Preserve gsAPRData_Location(NrApeXLocation)
                        With gsAPRData_Location(NrApeXLocation)
                            .ID = NrApeXLocation.ToString
                            If BouwkundigeEenheidCode >= 2 Then
                                If gbComplex Then
                                    'Complex
                                    If gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 2) = "2" Then
                                        ' Field 2 equal to "2" marks a complex part, which carries
                                        ' only an address, a town and a description from field 9.
                                        ' Other 3-records are full addresses: number, letter and
                                        ' addition in fields 4 to 6, ZIP code in field 7 and town
                                        ' in field 8. Fields 10 to 14 apply to both kinds.
                                        .LocationAddress = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 3)
                                        .LocationTown = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 8)
                                        apeXRep.APEXAdd(.DescriptionComplexPart, gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 9))
                                        .IsComplexPart = True
                                    Else
                                        .LocationAddress = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 3)
                                        .LocationNumber = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 4)
                                        apeXRep.APEXAdd(.LocationNumberLetter, gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 5))
                                        apeXRep.APEXAdd(.LocationNumberAddition, gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 6))
                                        .LocationTown = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 8)
                                        .LocationZIPCode = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 7)
                                        .IsComplexPart = False
                                    End If
                                    .LocationID = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 13)
                                    .LocationCodeShort = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 11)
                                    apeXRep.APEXAdd(.LocationExplanation, gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 10).Replace("##", vbCrLf))
                                    .StatusInMatrix = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 14)
                                    ' The location is tied to the first subcomplex whose Index
                                    ' equals field 12 of its 3-record. Without a match,
                                    ' IDSubComplex keeps its default, because the element is fresh
                                    ' from ReDim Preserve.
                                    For iNrSub As Integer = 0 To iNrSubComplex
                                        If gsAPRData_SubComplex(iNrSub).Index = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 12) Then
                                            .IDSubComplex = iNrSub
                                            Exit For
                                        End If
                                    Next
                                Else
                                    'Non-Complex / or only one Other -> Add all units to this first one.
                                    .LocationAddress = gsLocationStreet
                                    ' Outside a complex, the single pass takes the project's
                                    ' global address fields and is tied to the catch-all
                                    ' subcomplex 0.
                                    .LocationNumber = gsLocationNumber
                                    .LocationNumberLetter = gsLocationNumberLetter
                                    .LocationNumberAddition = gsLocationNumberAddition
                                    .LocationTown = gsPlaatsnaam
                                    apeXRep.APEXAdd(.LocationZIPCode, gsPostcodeLokatie)
                                    .IsComplexPart = False
                                    .IDSubComplex = 0
                                End If
                            Else
                                ' The same address helper is called twice, once for the street
                                ' line and once for the postcode and place; its last argument
                                ' selects which part comes back.
                                .LocationAddress = gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, gsLocationNumberLetter, gsLocationNumberAddition, gsPostcodeLokatie, gsPlaatsnaam, RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.GetLocationAddress_Return.Street_Number_NumberLetter_NumberAddition)
                                .LocationTown = gsRALVORIAAsbestos.GetLocationAddress(gbComplex, gs4Records, gsLocationStreet, gsLocationNumber, gsLocationNumberLetter, gsLocationNumberAddition, gsPostcodeLokatie, gsPlaatsnaam, RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.GetLocationAddress_Return.PostcodePlace)
                                apeXRep.APEXAdd(.LocationZIPCode, gsPostcodeLokatie)
                            End If

                            apeXRep.APEXAdd(.LocationUser, gsGebruikersVanOnderzochteObject)
                            apeXRep.APEXAdd(.LocationUserAddress, gsGebruikersVanOnderzochteObjectAdres)
                            apeXRep.APEXAdd(.LocationUserAddressZipcode, gsGebruikersVanOnderzochteObjectPostcode)
                            apeXRep.APEXAdd(.LocationUserAdressPlace, gsGebruikersVanOnderzochteObjectPlaats)
                            apeXRep.APEXAdd(.PreviousInventorySummary, gsEerderUitgevoerdOnderzoekSamenvatting.Replace("##", vbCrLf))

                            apeXRep.APEXAdd(.LocationMunicipality, gsGemeente)
                            apeXRep.APEXAdd(.Complexcode, gsComplexcode)
                            apeXRep.APEXAdd(.Surface, gsOppervlak)
                            apeXRep.APEXAdd(.SurfaceBuilt, gsOppervlakBebouwd)
                            apeXRep.APEXAdd(.YearOfConstruction, gsBouwjaar)
                            apeXRep.APEXAdd(.FunctionLocation, gsProjectFunctie)
                            apeXRep.APEXAdd(.TechnicalRoom, gsProjectTechnischeRuimte)
                            apeXRep.APEXAdd(.Cellar, gsProjectKelder)
                            apeXRep.APEXAdd(.TypeOfObject, gsProjectTypeObject)
                            apeXRep.APEXAdd(.Ceiling, gsProjectZolder)
                            apeXRep.APEXAdd(.numberOfFloors, gsProjectAantalBouwlagen)
                            apeXRep.APEXAdd(.CadastralData, gsKadastraleGegevens)
                            apeXRep.APEXAdd(.DescriptionLocation, gsLocatieOmschrijving)
                            apeXRep.APEXAdd(.PossiblyPresentAsbestosSources, gsMogelijkAanwezigeToepassingen)
                            apeXRep.APEXAdd(.BuildingHistory, gsBouwgeschiedenis)

                            ' Only "0" means the location is not in use. Any other value,
                            ' including an empty one, counts as in use.
                            If gsLocatieInGebruik = "0" Then 'Not in use
                                .LocationInUse = False
                            Else
                                .LocationInUse = True
                            End If

                            apeXRep.APEXAdd(.LocationPhone, gsLocatieTelefoon)
                            apeXRep.APEXAdd(.LocationEmail, gsLocatieEmail)

                            ' gsBouwwerk is a string of flag characters. When the seventh
                            ' character (index 6) is "1", the free text from txtBouwwerkOverige is
                            ' appended straight after the flags, e.g. "0000001" and "shed" give
                            ' "0000001shed". A non-empty gsBouwwerk shorter than seven characters
                            ' makes Substring throw.
                            Dim strBouwwerk As String = gsBouwwerk
                            If gsBouwwerk.Length > 0 Then
                                'Fix: bij Schattingsrapporten destijds geen optie overige. De optie was gezet op OverigeNL maar met een lege waarde.
                                'Bouwwerktype OverigeNL
                                If gsBouwwerk.Substring(6, 1) = "1" Then
                                    If txtBouwwerkOverige.Text <> "" Then
                                        strBouwwerk = strBouwwerk & txtBouwwerkOverige.Text
                                    End If
                                End If
                            End If
                            apeXRep.APEXAdd(.BuildingType, strBouwwerk)

                            apeXRep.APEXAdd(.FutureUse, gsToekomstigGebruik)
                            apeXRep.APEXAdd(.X, gsXCoordAlg)
                            apeXRep.APEXAdd(.Y, gsYCoordAlg)

                            ' Only "1" and "0" set the flag. Any other value leaves the default of
                            ' the freshly created array element.
                            If gsRecenteSanering = "1" Then
                                .RecentRemediations = True
                            ElseIf gsRecenteSanering = "0" Then
                                .RecentRemediations = False
                            End If
                            apeXRep.APEXAdd(.RecentRemediationsRemarks, gsRecenteSaneringText)
                        End With

                        '=========================================
                        '=== Owner ===============================
                        '=========================================

                        gsAPRData_OwnerCompany.ID = "0"
                        ' The owner data are the same global values on every location pass. The
                        ' contact fields are explicitly given Nothing.
                        gsAPRData_OwnerCompany.IDOrg = ""
                        gsAPRData_OwnerCompany.Name = gsEigenaarNaam
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.Address, gsEigenaarAdres)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.ZIPCode, gsEigenaarPostcode)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.Town, gsEigenaarPlaats)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.Phone, gsEigenaarTelefoon)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.Email, gsEigenaarEmail)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.ContactPerson, Nothing)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.ContactPerson_SirMadam, Nothing)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.ContactPerson_Initials, Nothing)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.ContactPerson_Lastname, Nothing)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.ContactPerson_Phone, Nothing)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.ContactPerson_Email, Nothing)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.ClientNumber, Nothing)
                        apeXRep.APEXAdd(gsAPRData_OwnerCompany.Department, Nothing)


                        '=========================================
                        '=== Eerder uitgevoerd onderzoek =========
                        '=========================================

                        giNrPreviousInventory = 0
                        ' Previous inventories are rebuilt on each location pass. Slot 0 stays
                        ' empty, and giNrPreviousInventory counts the filled slots.
                        ReDim gsAPRData_PreviousInventory(giNrPreviousInventory)
                        If giNrEerderUitgevoerdOnderzoek > 0 Then
                            For i As Integer = 1 To giNrEerderUitgevoerdOnderzoek
                                If AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 10) <> "0" Then
                                    'Only the previous inventories that should be shown in this report (10=1) are added in the APEX file (otherwise information may be shared wrongly).
                                    giNrPreviousInventory += 1 'new one found
                                    ReDim Preserve gsAPRData_PreviousInventory(giNrPreviousInventory)
                                    With gsAPRData_PreviousInventory(giNrPreviousInventory)
                                        .IDOrg = ""
                                        ' The ID keeps the original record number i, so skipped
                                        ' records leave gaps in the IDs, e.g. 1, 3, 4.
                                        .ID = i.ToString
                                        apeXRep.APEXAdd(.ReportTitle, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 9))
                                        apeXRep.APEXAdd(.ReportNumber, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 6))
                                        apeXRep.APEXAdd(.PerformedBy, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 2))
                                        apeXRep.APEXAdd(.SCACode, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 3))
                                        apeXRep.APEXAdd(.DIA, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 4))
                                        apeXRep.APEXAdd(.DIACode, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 5))
                                        apeXRep.APEXAdd(.ReleaseDate, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 7))
                                        apeXRep.APEXAdd(.Explanation, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 8))
                                        apeXRep.APEXAdd(.Type, AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 13))
                                        ' Only records whose field 10 is not "0" get this far, so
                                        ' ShowInReport ends up True for every added entry.
                                        If AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 10) = "0" Then
                                            .ShowInReport = False
                                        Else
                                            .ShowInReport = True
                                        End If
                                        ' Only "1" in field 11 marks an update of an existing
                                        ' report. Empty or any other value gives False.
                                        If AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 11) = "1" Then
                                            .UpdateOfExistingReport = True
                                        Else
                                            .UpdateOfExistingReport = False
                                        End If

                                        '==========================================================
                                        Dim IDOndOnz As String = AlgemeenGebruiktAsbestSoftware.GetField(gsEerderUitgevoerdOnderzoek(i), 12)
                                        ' Field 12 of the previous inventory is the key that field
                                        ' 8 of each 62-record must equal. Every matching 62-record
                                        ' becomes one result, numbered from 1 with slot 0 left
                                        ' empty.
                                        .NrResultsOfPreviousInventory = 0
                                        ReDim .ResultsOfPreviousInventory(0)
                                        For Y As Integer = 1 To giNr62Records
                                            Dim Record As String = gs62Records(Y)
                                            If AlgemeenGebruiktAsbestSoftware.GetField(Record, 8) = IDOndOnz Then
                                                .NrResultsOfPreviousInventory += 1
                                                ReDim Preserve .ResultsOfPreviousInventory(.NrResultsOfPreviousInventory)
                                                With .ResultsOfPreviousInventory(.NrResultsOfPreviousInventory)
                                                    apeXRep.APEXAdd(.Description, AlgemeenGebruiktAsbestSoftware.GetField(Record, 2))
                                                    apeXRep.APEXAdd(.Material, AlgemeenGebruiktAsbestSoftware.GetField(Record, 3))
                                                    Dim res As String = AlgemeenGebruiktAsbestSoftware.GetField(Record, 4)
                                                    ' A trailing "##" is dropped before the remaining
                                                    ' markers become line breaks. So "a##b##" yields
                                                    ' "a", CR LF, "b" without an empty last line.
                                                    If res.EndsWith("##") Then res = res.Substring(0, res.Length - 2)
                                                    apeXRep.APEXAdd(.Results, res.Replace("##", vbCrLf))
                                                    apeXRep.APEXAdd(.DegreeOfAdherence, AlgemeenGebruiktAsbestSoftware.GetField(Record, 5))
                                                    apeXRep.APEXAdd(.AreaOfInspectedSite, AlgemeenGebruiktAsbestSoftware.GetField(Record, 6))
                                                    apeXRep.APEXAdd(.Remarks, AlgemeenGebruiktAsbestSoftware.GetField(Record, 7).Replace("##", vbCrLf))
                                                    apeXRep.APEXAdd(.TypeOfAttaching, AlgemeenGebruiktAsbestSoftware.GetField(Record, 9))
                                                    apeXRep.APEXAdd(.RiskClass, AlgemeenGebruiktAsbestSoftware.GetField(Record, 10))
                                                End With
                                            End If
                                        Next
                                        '==========================================================

                                    End With
                                End If
                            Next
                        End If

                        '=========================================
                        '=== Project details =====================
                        '=========================================

                        gsAPRData_Inventory.IDInTableSubComplex = 0

                        apeXRep.APEXAdd(gsAPRData_Inventory.GUID, gsProjectGUID)

                        ' When there is no final report of its own, the LAVS final report is used.
                        ' The global gsEindrapport itself is overwritten, so this fallback stays
                        ' in place after the export.
                        If gsEindrapport = "" And gsLAVSEindrapport <> "" Then gsEindrapport = gsLAVSEindrapport
                        apeXRep.APEXAdd(gsAPRData_Inventory.Report, gsEindrapport)
                        ' The "\\?\" prefix is the Windows extended-length path form and needs an
                        ' absolute path. Only an existing file is queued for copying. Because this
                        ' runs on every location pass, the same report is queued once per
                        ' location.
                        If IO.File.Exists("\\?\" & gsDirProjectAktueel & gsEindrapport) Then
                            liNrDocumentsData += 1
                            ReDim Preserve DocumentsData(liNrDocumentsData)
                            DocumentsData(liNrDocumentsData) = gsDirProjectAktueel & gsEindrapport
                        End If

                        sVar = "Certificate scheme"

                        gsAPRData_Inventory.TypeOfInventory = sVar
                        gsAPRData_Inventory.ID = "0"
                        sVar = ""
                        ' The selected investigation plan may be missing or its index out of
                        ' range. The swallowed exception then leaves the unique ID empty, and
                        ' likewise the Pre2017 value below.
                        Try : sVar = gsInvestigationPlan(giInvestigationPlanSelected).UniqueID : Catch ex As Exception : End Try
                        gsAPRData_Inventory.TypeOfInventoryUniqueID = sVar
                        sVar = ""
                        Try : sVar = gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 : Catch ex As Exception : End Try
                        gsAPRData_Inventory.TypeOfInventoryPre2017 = sVar

                        ' NEN2991 is "1" only when the project value is exactly "1"; every other
                        ' value gives "0".
                        gsAPRData_Inventory.NEN2991 = "0"
                        If gsProjectNEN2991 = "1" Then gsAPRData_Inventory.NEN2991 = "1"


                        gsAPRData_Inventory.ExtraFieldsComplexAddresses = "1" 'if 3 and 4 then default value. 
                        'DO NOT CHANGE THIS: IN THE XMLFILE ANOTHER INTERPRETATION: ExtraFieldsComplexAddresses="OnlyStreetNameInForExtraFields"
                        If gsExtraVeldenPerAdres <> "1" Then gsAPRData_Inventory.ExtraFieldsComplexAddresses = "0"

                        sVar = gsTechnischVerantwoordelijke
                        apeXRep.APEXAdd(gsAPRData_Inventory.TechnicalResponsible, sVar)

                        ' Only "0" counts as not in accordance, and the same holds for the
                        ' safety-equipment flag below. An empty value or any other text counts as
                        ' True.
                        If gsConformWerkplan = "0" Then
                            gsAPRData_Inventory.WorkPlanInAccordance = False
                        Else
                            gsAPRData_Inventory.WorkPlanInAccordance = True
                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.WorkPlanInAccordanceDescription, gsConformWerkplanToelichting.Replace("##", vbCrLf))

                        If gsArbeidsmiddelenVoldoet = "0" Then
                            gsAPRData_Inventory.PersonalSafetyEquipmentAvailable = False
                        Else
                            gsAPRData_Inventory.PersonalSafetyEquipmentAvailable = True
                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.PersonalSafetyEquipmentAvailableDescription, gsArbeidsmiddelenVoldoetToelichting.Replace("##", vbCrLf))

                        sVar = gsInventarisatieVolledig
                        apeXRep.APEXAdd(gsAPRData_Inventory.CompleteIncomplete, sVar)

                        sVar = ""
                        Dim iOption As Integer = -1
                        ' Only the values 1 to 4 are passed on. Text that is not a number, or any
                        ' other number, gives an empty risk assessment: "2" gives "2", "7" gives
                        ' "".
                        Try : iOption = CInt(gsRisicoBeoordeling) : Catch ex As Exception : End Try
                        If iOption = 1 Then
                            sVar = "1"
                        ElseIf iOption = 2 Then
                            sVar = "2"
                        ElseIf iOption = 3 Then
                            sVar = "3"
                        ElseIf iOption = 4 Then
                            sVar = "4"
                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.RiskAssessment, sVar)
                        sVar = ""
                        If gsOmvangInspectie <> "" Then
                            sVar = gsOmvangInspectie
                            ' A value that starts with "F=" (in any case) holds a "#"-separated
                            ' list. "F=A#B#" becomes "A, B" after the prefix and one trailing "#"
                            ' are dropped. A value without the prefix is passed unchanged.
                            If sVar.ToUpper.StartsWith("F=") Then
                                sVar = sVar.Substring(2)
                                If sVar.EndsWith("#") Then sVar = sVar.Substring(0, sVar.Length - 1)
                                sVar = sVar.Replace("#", ", ")
                            End If
                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.ResearchScale, sVar)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ResearchScaleSummary, gsOmvangOnderzoekKort)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ResearchScaleDescription, gsReikwijdteOnderzoekToelichting)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ResearchScaleNamely, gsReikwijdteOnderzoekNamelijk)

                        sVar = ""
                        iOption = -1
                        ' The numeric codes 1 to 4 map to fixed labels, 9 maps to "Anders nl: "
                        ' followed by the free text, and anything else gives an empty subject.
                        Try : iOption = CInt(gsOnderwerpInspectie) : Catch ex As Exception : End Try
                        If iOption = 1 Then
                            sVar = "Object"
                        ElseIf iOption = 2 Then
                            sVar = "Bouwwerk"
                        ElseIf iOption = 3 Then
                            sVar = "Bouwkundige eenheid"
                        ElseIf iOption = 4 Then
                            sVar = "Deel van een bouwkundige eenheid"
                        ElseIf iOption = 9 Then
                            sVar = "Anders nl: " & gsOnderwerpInspectieAnders
                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.SubjectOfInventory, sVar)
                        apeXRep.APEXAdd(gsAPRData_Inventory.RemarksSubjectOfInventory, gsOnderwerpInspectieOpmerking)

                        sVar = ""
                        If gsDoelRapport <> "" Then
                            sVar = gsDoelRapport
                            ' The report purpose gets the same "F=" list handling as the
                            ' inspection scope above.
                            If sVar.ToUpper.StartsWith("F=") Then
                                sVar = sVar.Substring(2)
                                If sVar.EndsWith("#") Then sVar = sVar.Substring(0, sVar.Length - 1)
                                sVar = sVar.Replace("#", ", ")
                            End If

                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.PurposeOfReport, sVar)
                        apeXRep.APEXAdd(gsAPRData_Inventory.PurposeOfReportDescription, gsGeschiktheidOnderzoekToelichting.Replace("##", vbCrLf))

                        apeXRep.APEXAdd(gsAPRData_Inventory.ReasonForInventory, gsAanleidingInventarisatie)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ProjectPhase, gsProjectFase)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ReportReference, gsRapportReferentieNummer)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ReportStatus, gsRapportStatus)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ReportVersionNumber, gsRapportVersienummer)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ReportExpirationDate, gsVervalDatumRapport)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ReportDate, gsRepdate)
                        apeXRep.APEXAdd(gsAPRData_Inventory.StartDateProject, STARTDATE)
                        apeXRep.APEXAdd(gsAPRData_Inventory.InspectorsGeneral, gsNaamInspecteurs)
                        apeXRep.APEXAdd(gsAPRData_Inventory.InspectionDateGeneral, gsDatumInspectie)
                        ' The inspection time is passed only when it is present and not blank.
                        If Not IsNothing(gsInspectieTijdstip) AndAlso gsInspectieTijdstip.Trim <> "" Then apeXRep.APEXAdd(gsAPRData_Inventory.InspectionTimeGeneral, gsInspectieTijdstip)
                        apeXRep.APEXAdd(gsAPRData_Inventory.SecondReader, gsTweedeLezer)
                        apeXRep.APEXAdd(gsAPRData_Inventory.ProjectSpecificRestrictions, gsProjectSpecifiekeBeperkingen)
                        apeXRep.APEXAdd(gsAPRData_Inventory.DiscrepanciesAndIrregularities, gsAfwijkingen)
                        apeXRep.APEXAdd(gsAPRData_Inventory.MotivationIncompleteInventory, gsOnvolledigOnderzoek)

                        apeXRep.APEXAdd(gsAPRData_Inventory.ConclusionSummary, gsConclusionSummary.Replace("##", vbCrLf))
                        sVar = ""
                        ' The first selected line of lstConclLoc becomes the conclusion. With
                        ' nothing selected, the exception is swallowed and the text stays empty.
                        Try : sVar = lstConclLoc.Items(lstConclLoc.SelectedIndices(0)).ToString : Catch ex As Exception : End Try
                        apeXRep.APEXAdd(gsAPRData_Inventory.StandardConclusion, "") 'Only one standard conclusion/advice is not allowed in APEX. So all variable and additional text is combined into the additional conclusion.
                        ' CONCLOC(1) holds the project-level conclusion text. It is appended on a
                        ' new line, so "Std" and "extra" give "Std", CR LF, "extra"; with no
                        ' selection only the CONCLOC(1) text remains.
                        If Not IsNothing(CONCLOC(1)) AndAlso CONCLOC(1) <> "" Then
                            If sVar <> "" Then sVar = sVar & vbCrLf
                            sVar = sVar & CONCLOC(1)
                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.AdditionalConclusion, sVar)

                        ' These advice and option flags are only ever set to True here, never back
                        ' to False.
                        If gsBOnderzoekAdvies = "1" Then
                            gsAPRData_Inventory.AdviceTypeBInventory = True
                        End If
                        ' "-1" in an explanation field means there is none; only other values are
                        ' passed on.
                        If gsToelBOnderzoek = "-1" Then
                        Else
                            apeXRep.APEXAdd(gsAPRData_Inventory.ExplanationAdviceTypeBInventory, gsToelBOnderzoek)
                        End If

                        If gs0OnderzoekAdvies = "1" Then
                            gsAPRData_Inventory.AdviceType0Inventory = True
                        End If
                        If gs0Onderzoek = "-1" Then
                        Else
                            apeXRep.APEXAdd(gsAPRData_Inventory.ExplanationAdviceType0Inventory, gs0Onderzoek)
                        End If

                        If gsDestructiefWerkUitgevoerd = "1" Then
                            gsAPRData_Inventory.DestructiveWorkDone = True
                        End If
                        ' The destructive-work remarks are passed only when present and not empty,
                        ' with "##" markers turned into line breaks.
                        If Not IsNothing(gsDestructiefWerkUitgevoerdToelichting) AndAlso gsDestructiefWerkUitgevoerdToelichting <> "" Then
                            apeXRep.APEXAdd(gsAPRData_Inventory.DestructiveWorkRemarks, gsDestructiefWerkUitgevoerdToelichting.Replace("##", vbCrLf))
                        End If

                        If gsAanvullendOnderzoekOptie = "1" Then
                            gsAPRData_Inventory.AdditionalResearchOption = True
                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.AdditionalResearch, gsAanvullendOnderzoek)

                        If gsAanvullendLuchtonderzoekOptie = "1" Then
                            gsAPRData_Inventory.AdditionalAirResearchOption = True
                        End If
                        apeXRep.APEXAdd(gsAPRData_Inventory.AdditionalAirResearch, gsAanvullendLuchtonderzoek)

                        If gsGevaarlijkeSituatiesOptie = "1" Then
                            gsAPRData_Inventory.DangerousSituationsOption = True
                        End If

                        apeXRep.APEXAdd(gsAPRData_Inventory.DangerousSituations, gsGevaarlijkeSituaties)

                        apeXRep.APEXAdd(gsAPRData_Inventory.AdviceShortTerms, gsAdviesKorteTermijn)
                        apeXRep.APEXAdd(gsAPRData_Inventory.AdviceLongTerms, gsAdviesLangereTermijn)
                        apeXRep.APEXAdd(gsAPRData_Inventory.GeneralRemarks, gsProjectOmschrijving)

                        apeXRep.APEXAdd(gsAPRData_Inventory.AuthorisationDate, gsAutorisatie)

                        apeXRep.APEXAdd(gsAPRData_Inventory.NotificationCIObject, gsLocatieObject)
                        apeXRep.APEXAdd(gsAPRData_Inventory.NotificationCIOther, gsLocatieOverig)
                        apeXRep.APEXAdd(gsAPRData_Inventory.NotificationCIConditionsOfAccess, gsLocatieToegangsvoorwaarden)
                        apeXRep.APEXAdd(gsAPRData_Inventory.NotificationCICalamities, gsLocatieCalamiteiten)

                        apeXRep.APEXAdd(gsAPRData_Inventory.PlanningStartDate, gsPlanningStart)
                        apeXRep.APEXAdd(gsAPRData_Inventory.PlanningStartTime, gsPlanningStartTijd)
                        apeXRep.APEXAdd(gsAPRData_Inventory.PlanningEndDate, gsPlanningEindeVerwacht)
                        apeXRep.APEXAdd(gsAPRData_Inventory.PlanningEndTime, gsPlanningEindeVerwachtTijd)
                        apeXRep.APEXAdd(gsAPRData_Inventory.PlanningInspectors, gsPlanningUitvoerenDoor)
                        apeXRep.APEXAdd(gsAPRData_Inventory.PlanningCalamiteit, gsPlanningCalamiteit)
                        ' Planning inspectors arrive as "#"-separated text. One trailing "#" is
                        ' dropped and the rest become comma separators, so "A#B#" ends as "A, B".
                        If Not IsNothing(gsAPRData_Inventory.PlanningInspectors) Then
                            If gsAPRData_Inventory.PlanningInspectors.EndsWith("#") Then gsAPRData_Inventory.PlanningInspectors = gsAPRData_Inventory.PlanningInspectors.Substring(0, gsAPRData_Inventory.PlanningInspectors.Length - 1)
                            gsAPRData_Inventory.PlanningInspectors = gsAPRData_Inventory.PlanningInspectors.Replace("#", ", ")
                        End If

                        'PHOTO
                        gsAPRData_Inventory.NrPhoto = 0
                        gsAPRData_Inventory.PhotoInfo = Nothing
                        ' For a complex, the location code from field 13 of the current 3-record
                        ' is passed as the last argument; otherwise an empty string is passed.
                        If BouwkundigeEenheidCode >= 2 And gbComplex Then
                            apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr10Records, gs10Records, "10" & "|0|", gsAPRData_Inventory.NrPhoto, gsAPRData_Inventory.PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 13))
                        Else
                            apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr10Records, gs10Records, "10" & "|0|", gsAPRData_Inventory.NrPhoto, gsAPRData_Inventory.PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                        End If


                        'Documenten / Plattegronden / Bijlagen
                        'situatieschets, kadasterkaart, analyseresultaten, smartbijlagen, tekeningen
                        gsAPRData_Inventory.NrDocuments = 0
                        ' The attachment lists are rebuilt per location, each 1-based with slot 0
                        ' empty. Analysis results and SMART attachments are included only when
                        ' their attachment mode is 3, which the comments mark as PDF.
                        ReDim gsAPRData_Inventory.DocumentsInfo(gsAPRData_Inventory.NrDocuments)
                        If giSituatieschetsNrPDF > 0 Then
                            For IX As Integer = 1 To giSituatieschetsNrPDF
                                apeXRep.APEXAddDocumentRecord(gsSituatieschetsPDF(IX), "SITUATION", False, gsAPRData_Inventory.NrDocuments, gsAPRData_Inventory.DocumentsInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                            Next
                        End If

                        If giKadasterkaartNrPDF > 0 Then
                            For IX As Integer = 1 To giKadasterkaartNrPDF
                                apeXRep.APEXAddDocumentRecord(gsKadasterkaartPDF(IX), "CADASTER", False, gsAPRData_Inventory.NrDocuments, gsAPRData_Inventory.DocumentsInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                            Next
                        End If

                        If giAnalyseresultatenBijlageMode = 3 Then 'As PDF
                            If giAnalyseresultatenBijlageNrPDF > 0 Then
                                For IX As Integer = 1 To giAnalyseresultatenBijlageNrPDF
                                    apeXRep.APEXAddDocumentRecord(gsAnalyseresultatenBijlagePDF(IX), "ANALYSESCERTIFICATES", False, gsAPRData_Inventory.NrDocuments, gsAPRData_Inventory.DocumentsInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                                Next
                            End If
                        End If

                        If giSMARTBijlageMode = 3 Then 'As PDF
                            If giSMARTBijlageNrPDF > 0 Then
                                For IX As Integer = 1 To giSMARTBijlageNrPDF
                                    apeXRep.APEXAddDocumentRecord(gsSMARTBijlagePDF(IX), "SMART", False, gsAPRData_Inventory.NrDocuments, gsAPRData_Inventory.DocumentsInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                                Next
                            End If
                        End If

                        If giNrTekeningenProject > 0 Then
                            For IX As Integer = 1 To giNrTekeningenProject
                                ' For drawings, the file name is field 3 of the drawing record,
                                ' and the whole record is passed as the last argument.
                                apeXRep.APEXAddDocumentRecord(gsRALVORIAGeneral.GetField(gsTekeningenProject(IX), 3), "PROJECTDRAWINGS", False, gsAPRData_Inventory.NrDocuments, gsAPRData_Inventory.DocumentsInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, gsTekeningenProject(IX))
                            Next
                        End If

                        'Extra informatie
                        gsAPRData_Inventory.NrAnswerExtraQuestions = 0
                        ' Each 16-record becomes one answer, with its record number as ID and "##"
                        ' markers in the answer and location text turned into line breaks.
                        ReDim gsAPRData_Inventory.AnswerExtraQuestions(gsAPRData_Inventory.NrAnswerExtraQuestions)
                        If giNr16Records > 0 Then
                            For i As Integer = 1 To giNr16Records
                                gsAPRData_Inventory.NrAnswerExtraQuestions += 1 'new one found
                                ReDim Preserve gsAPRData_Inventory.AnswerExtraQuestions(gsAPRData_Inventory.NrAnswerExtraQuestions)
                                With gsAPRData_Inventory.AnswerExtraQuestions(gsAPRData_Inventory.NrAnswerExtraQuestions)
                                    apeXRep.APEXAdd(.ID, i.ToString)
                                    apeXRep.APEXAdd(.NameOfVariable, AlgemeenGebruiktAsbestSoftware.GetField(gs16Records(i), 2))
                                    apeXRep.APEXAdd(.Answer, AlgemeenGebruiktAsbestSoftware.GetField(gs16Records(i), 3).Replace("##", vbCrLf))
                                    apeXRep.APEXAdd(.AdditionalResearch, AlgemeenGebruiktAsbestSoftware.GetField(gs16Records(i), 4))
                                    apeXRep.APEXAdd(.TypeOfQuestion, AlgemeenGebruiktAsbestSoftware.GetField(gs16Records(i), 5))
                                    apeXRep.APEXAdd(.Question, AlgemeenGebruiktAsbestSoftware.GetField(gs16Records(i), 6))
                                    apeXRep.APEXAdd(.Available, AlgemeenGebruiktAsbestSoftware.GetField(gs16Records(i), 7))
                                    apeXRep.APEXAdd(.DescriptionOfLocation, AlgemeenGebruiktAsbestSoftware.GetField(gs16Records(i), 8).Replace("##", vbCrLf))
                                End With
                            Next
                        End If

                        '=========================================
                        '=== Opdrachtinformatie ==================
                        '=========================================

                        apeXRep.APEXAdd(gsAPRData_OrderInformation.ID, "0")

                        apeXRep.APEXAdd(gsAPRData_OrderInformation.OrderDescription, gsOpdrachtOmschrijving)
                        apeXRep.APEXAdd(gsAPRData_OrderInformation.OrderNumber, gsOrdernummer)

                        '=========================================
                        '=== Opdrachtgever =======================
                        '=========================================   

                        gsAPRData_ClientCompany.Name = gsKlantBedNaam 'client
                        ' The client company is filled from globals. The contact parts are
                        ' combined below and are also passed separately.
                        gsAPRData_ClientCompany.ID = "0"

                        apeXRep.APEXAdd(gsAPRData_ClientCompany.Address, gsKlantAdres)  'client address
                        apeXRep.APEXAdd(gsAPRData_ClientCompany.Town, gsKlantPostcode) 'client city
                        apeXRep.APEXAdd(gsAPRData_ClientCompany.Phone, gsTelefoon) 'client phone
                        apeXRep.APEXAdd(gsAPRData_ClientCompany.Email, gsKlantEmail)

                        ' The contact name is built as title, first name, last name, skipping
                        ' empty parts. "Mr", "J." and "Smith" give "Mr J. Smith"; with only a last
                        ' name, that name alone remains.
                        sVar = gsContLast 'Contact
                        If gsContFore <> "" Then sVar = gsContFore & " " & sVar 'contact firstname
                        If gsContTitle <> "" Then sVar = gsContTitle & " " & sVar 'contact title
                        apeXRep.APEXAdd(gsAPRData_ClientCompany.ContactPerson, sVar)

                        ' Initials, form of address and last name are set only when they have a
                        ' value.
                        If gsContFore <> "" Then apeXRep.APEXAdd(gsAPRData_ClientCompany.ContactPerson_Initials, gsContFore)
                        If gsContTitle <> "" Then apeXRep.APEXAdd(gsAPRData_ClientCompany.ContactPerson_SirMadam, gsContTitle)
                        If gsContLast <> "" Then apeXRep.APEXAdd(gsAPRData_ClientCompany.ContactPerson_Lastname, gsContLast)

                        apeXRep.APEXAdd(gsAPRData_ClientCompany.ClientNumber, gsKlantNummer) 'client number
                        apeXRep.APEXAdd(gsAPRData_ClientCompany.Department, gsKlantAfdeling) 'department


                        '=========================================
                        '=== Deskresearch ========================
                        '=========================================

                        Dim blnDeskresearchRecords As Boolean = False
                        ' The desk-research block is filled when the summary is not blank, or else
                        ' when at least one desk-research record has a field 2 that is neither
                        ' empty nor "1". Otherwise the structure keeps its earlier values, which
                        ' are the defaults on the first pass.
                        If Not IsNothing(gsVooronderzoekSamenvatting) AndAlso gsVooronderzoekSamenvatting.Trim <> "" Then blnDeskresearchRecords = True
                        If Not blnDeskresearchRecords Then
                            If giNrDeskresearchRecords > 0 Then
                                For x As Integer = 1 To giNrDeskresearchRecords
                                    sVar = gsDeskresearchRecords(x)
                                    If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 2) <> "" AndAlso AlgemeenGebruiktAsbestSoftware.GetField(sVar, 2) <> "1" Then
                                        blnDeskresearchRecords = True
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                        If blnDeskresearchRecords Then
                            gsAPRData_Deskresearch.ID = "0"
                            apeXRep.APEXAdd(gsAPRData_Deskresearch.Summary, gsVooronderzoekSamenvatting)
                            If gsVooronderzoekVoldoet = "0" Then
                                gsAPRData_Deskresearch.IsComplete = False
                            Else
                                gsAPRData_Deskresearch.IsComplete = True
                            End If
                            apeXRep.APEXAdd(gsAPRData_Deskresearch.IsCompleteDescription, gsVooronderzoekVoldoetToelichting.Replace("##", vbCrLf))
                        End If

                        ' Desk-research records with a title in field 2 and a field 6 other than
                        ' "0" are split on field 8. Values "1" to "5" become interviews in the
                        ' next loop and every other value a source here, so each qualifying record
                        ' lands in exactly one of the two lists.
                        iNrDeskresearchRecords = 0
                        ReDim gsAPRData_DeskResearchSources(iNrDeskresearchRecords)
                        If giNrDeskresearchRecords > 0 Then
                            For iNrRec As Integer = 1 To giNrDeskresearchRecords
                                sVar = gsDeskresearchRecords(iNrRec)
                                If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 2) <> "" AndAlso AlgemeenGebruiktAsbestSoftware.GetField(sVar, 6) <> "0" Then
                                    'Vooronderzoekitem
                                    'Document = niet per definitie PDF;
                                    Dim Onderzoek As String = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 8)
                                    If Not (Onderzoek = "1" Or Onderzoek = "2" Or Onderzoek = "3" Or Onderzoek = "4" Or Onderzoek = "5") Then
                                        iNrDeskresearchRecords += 1
                                        ReDim Preserve gsAPRData_DeskResearchSources(iNrDeskresearchRecords)
                                        With gsAPRData_DeskResearchSources(iNrDeskresearchRecords)
                                            .ID = iNrDeskresearchRecords.ToString
                                            .Title = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 2)
                                            apeXRep.APEXAdd(.DateOfRecording, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 3))
                                            apeXRep.APEXAdd(.Document, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 5))
                                            apeXRep.APEXAdd(.ConclusionRemarks, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7))
                                            apeXRep.APEXAdd(.RecordingPlace, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 11))
                                            apeXRep.APEXAdd(.SourceOfData, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 14))
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 17) = "1" Then .Validated = True
                                            apeXRep.APEXAdd(.Year, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 18))
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 5) <> "" Then
                                                ' A source document from field 5 that exists under
                                                ' the project folder is queued for copying. A
                                                ' missing file is left out of the copy list but is
                                                ' still named in the source data.
                                                If IO.File.Exists("\\?\" & gsDirProjectAktueel & AlgemeenGebruiktAsbestSoftware.GetField(sVar, 5)) Then
                                                    liNrDocumentsData += 1
                                                    ReDim Preserve DocumentsData(liNrDocumentsData)
                                                    DocumentsData(liNrDocumentsData) = gsDirProjectAktueel & AlgemeenGebruiktAsbestSoftware.GetField(sVar, 5)
                                                End If
                                            End If
                                        End With
                                    End If
                                End If
                            Next
                        End If

                        iNrInterviews = 0
                        ReDim gsAPRData_Interviews(iNrInterviews)
                        If giNrDeskresearchRecords > 0 Then
                            For iNrRec As Integer = 1 To giNrDeskresearchRecords
                                sVar = gsDeskresearchRecords(iNrRec)
                                If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 2) <> "" AndAlso AlgemeenGebruiktAsbestSoftware.GetField(sVar, 6) <> "0" Then
                                    'Vooronderzoekitem
                                    'Document = niet per definitie PDF;
                                    Dim Onderzoek As String = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 8)
                                    ' Interviews use the same record filter as the sources above,
                                    ' inverted on field 8. Their IDs count from 1 separately from
                                    ' the sources.
                                    If Onderzoek = "1" Or Onderzoek = "2" Or Onderzoek = "3" Or Onderzoek = "4" Or Onderzoek = "5" Then
                                        iNrInterviews += 1
                                        ReDim Preserve gsAPRData_Interviews(iNrInterviews)
                                        With gsAPRData_Interviews(iNrInterviews)
                                            .ID = iNrInterviews.ToString
                                            .Title = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 2)
                                            apeXRep.APEXAdd(.DateOfRecording, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 3))
                                            apeXRep.APEXAdd(.ConclusionRemarks, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7))
                                            apeXRep.APEXAdd(.RecordingPlace, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 11))
                                            apeXRep.APEXAdd(.Name, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 16))
                                            apeXRep.APEXAdd(.FunctionOfPerson, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 12))
                                            apeXRep.APEXAdd(.Phone, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 13))
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 17) = "1" Then .Validated = True
                                            apeXRep.APEXAdd(.Year, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 18))
                                        End With
                                    End If
                                End If
                            Next
                        End If


                        '=========================================
                        '=== Beperkingen, Uitsluitingen en verdachte materialen
                        '=========================================

                        'Beperkingen
                        gsAPRData_Inventory.NrLimitations = 0
                        ' gsUitslBepZBE holds limitations, exclusions and suspected materials
                        ' together, told apart by field 3: "1" is a limitation, "0" an exclusion,
                        ' "3" a suspected material. Each entry needs a title in field 4. The three
                        ' loops differ only in that field and in their target array.
                        ReDim gsAPRData_Inventory.Limitations(gsAPRData_Inventory.NrLimitations)
                        If giNrUitslBepZBE > 0 Then
                            For i As Integer = 1 To giNrUitslBepZBE
                                sVar = gsUitslBepZBE(i)
                                If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 4) <> "" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 3) = "1" Then
                                    Dim mag As Boolean = True
                                    ' In a complex, an entry is kept only when its field 11 lists
                                    ' the current location's code. Outside a complex every entry
                                    ' applies.
                                    If BouwkundigeEenheidCode >= 2 AndAlso gbComplex Then
                                        'Both the list and the searched location code are enclosed by # so that a code only matches in full.
                                        mag = False
                                        Dim strAan As String = "#" & gsRALVORIAGeneral.GetField(sVar, 11)
                                        ' The code must be followed by "#" in the list: "A1#B2#"
                                        ' matches both codes, "A1#B2" finds only "A1", and a
                                        ' search for "B" never matches "B2".
                                        If strAan.IndexOf("#" & gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 13) & "#") > -1 Then mag = True
                                    End If
                                    If mag Then
                                        gsAPRData_Inventory.NrLimitations += 1
                                        ReDim Preserve gsAPRData_Inventory.Limitations(gsAPRData_Inventory.NrLimitations)
                                        With gsAPRData_Inventory.Limitations(gsAPRData_Inventory.NrLimitations)
                                            .ID = gsAPRData_Inventory.NrLimitations.ToString
                                            .Title = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 4)
                                            apeXRep.APEXAdd(.Material, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 5))
                                            apeXRep.APEXAdd(.Description, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 6))

                                            ' Field 7 encodes the follow-up: "0" sets type A, "1"
                                            ' type B, "2" both. Any other non-empty value apart
                                            ' from "1" and "2", "0" included, is also copied as
                                            ' text to AdditionalResearch.
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "0" Or AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "2" Then .AdditionalResearchTypeA = True
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "1" Or AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "2" Then .AdditionalResearchTypeB = True
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "1" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "2" Then .AdditionalResearch = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7)

                                            ' sVar now holds the photo number in place of the
                                            ' record text, so every read of the record must come
                                            ' before this line. The next pass reloads sVar from
                                            ' the array.
                                            sVar = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 9) 'FOTONUMMER
                                            'PHOTO
                                            .NrPhoto = 0
                                            .PhotoInfo = Nothing
                                            ' The entry's photos come from gs19Records under the
                                            ' key "19|" plus the photo number plus "|".
                                            apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr19Records, gs19Records, "19" & "|" & sVar & "|", .NrPhoto, .PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                                        End With
                                    End If
                                End If
                            Next
                        End If

                        'Uitsluitingen
                        gsAPRData_Inventory.NrExclusions = 0
                        ReDim gsAPRData_Inventory.Exclusions(gsAPRData_Inventory.NrExclusions)
                        If giNrUitslBepZBE > 0 Then
                            For i As Integer = 1 To giNrUitslBepZBE
                                sVar = gsUitslBepZBE(i)
                                ' Exclusions follow the same rules as the limitations loop and are
                                ' selected by field 3 equal to "0".
                                If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 4) <> "" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 3) = "0" Then
                                    Dim mag As Boolean = True
                                    If BouwkundigeEenheidCode >= 2 AndAlso gbComplex Then
                                        'Both the list and the searched location code are enclosed by # so that a code only matches in full.
                                        mag = False
                                        Dim strAan As String = "#" & gsRALVORIAGeneral.GetField(sVar, 11)
                                        If strAan.IndexOf("#" & gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 13) & "#") > -1 Then mag = True
                                    End If
                                    If mag Then
                                        gsAPRData_Inventory.NrExclusions += 1
                                        ReDim Preserve gsAPRData_Inventory.Exclusions(gsAPRData_Inventory.NrExclusions)
                                        With gsAPRData_Inventory.Exclusions(gsAPRData_Inventory.NrExclusions)
                                            .ID = gsAPRData_Inventory.NrExclusions.ToString
                                            .Title = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 4)
                                            apeXRep.APEXAdd(.Material, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 5))
                                            apeXRep.APEXAdd(.Description, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 6))

                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "0" Or AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "2" Then .AdditionalResearchTypeA = True
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "1" Or AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "2" Then .AdditionalResearchTypeB = True
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "1" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "2" Then .AdditionalResearch = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7)

                                            sVar = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 9) 'FOTONUMMER
                                            'PHOTO
                                            .NrPhoto = 0
                                            .PhotoInfo = Nothing
                                            apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr19Records, gs19Records, "19" & "|" & sVar & "|", .NrPhoto, .PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                                        End With
                                    End If
                                End If
                            Next
                        End If

                        'Verdachte materialen
                        gsAPRData_Inventory.NrSuspectedMaterials = 0
                        ReDim gsAPRData_Inventory.SuspectedMaterials(gsAPRData_Inventory.NrSuspectedMaterials)
                        If giNrUitslBepZBE > 0 Then
                            For i As Integer = 1 To giNrUitslBepZBE
                                sVar = gsUitslBepZBE(i)
                                ' Suspected materials follow the same rules and are selected by
                                ' field 3 equal to "3".
                                If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 4) <> "" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 3) = "3" Then
                                    Dim mag As Boolean = True
                                    If BouwkundigeEenheidCode >= 2 AndAlso gbComplex Then
                                        'Both the list and the searched location code are enclosed by # so that a code only matches in full.
                                        mag = False
                                        Dim strAan As String = "#" & gsRALVORIAGeneral.GetField(sVar, 11)
                                        If strAan.IndexOf("#" & gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 13) & "#") > -1 Then mag = True
                                    End If
                                    If mag Then
                                        gsAPRData_Inventory.NrSuspectedMaterials += 1
                                        ReDim Preserve gsAPRData_Inventory.SuspectedMaterials(gsAPRData_Inventory.NrSuspectedMaterials)
                                        With gsAPRData_Inventory.SuspectedMaterials(gsAPRData_Inventory.NrSuspectedMaterials)
                                            .ID = gsAPRData_Inventory.NrSuspectedMaterials.ToString
                                            .Title = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 4)
                                            apeXRep.APEXAdd(.Material, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 5))
                                            apeXRep.APEXAdd(.Description, AlgemeenGebruiktAsbestSoftware.GetField(sVar, 6))

                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "0" Or AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "2" Then .AdditionalResearchTypeA = True
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "1" Or AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) = "2" Then .AdditionalResearchTypeB = True
                                            If AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "1" And AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7) <> "2" Then .AdditionalResearch = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 7)

                                            sVar = AlgemeenGebruiktAsbestSoftware.GetField(sVar, 9) 'FOTONUMMER
                                            'PHOTO
                                            .NrPhoto = 0
                                            .PhotoInfo = Nothing
                                            apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr19Records, gs19Records, "19" & "|" & sVar & "|", .NrPhoto, .PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                                        End With
                                    End If
                                End If

                            Next
                        End If

                        '=========================================
                        '=== Derde partijen ======================
                        '=========================================
                        With gsAPRData_Inventory.ThirdParties
                            apeXRep.APEXAdd(.ID, "0")
                            apeXRep.APEXAdd(.DirectionManager, gsDerdePartijDirectieVoerder)
                            apeXRep.APEXAdd(.ProjectSupervision, gsDerdePartijProjectbegeleiding)
                            apeXRep.APEXAdd(.AsbestDisposalCompany, gsDerdePartijAsbestverwijderingsbedrijf)
                            apeXRep.APEXAdd(.LaboClearance, gsDerdePartijLaboVrijgave)
                            apeXRep.APEXAdd(.AsbestInventoryCompany, gsDerdePartijAsbestInventarisatieBedrijf)
                            apeXRep.APEXAdd(.AsbestInventoryCompanyAscertCode, gsDerdePartijAsbestInventarisatieBedrijfAscert)
                        End With

                        '=========================================
                        '=== LAVS ================================
                        '=========================================
                        With gsAPRData_Inventory.LAVS
                            apeXRep.APEXAdd(.ID, "0")
                            ' The LAVS case number is upper-cased and trimmed before it is stored.
                            apeXRep.APEXAdd(.CaseNumber, gsLAVSZaaknummer.ToUpper.Trim)
                            apeXRep.APEXAdd(.DateOfAcceptance, gsLAVSDatumAcceptatie)
                            apeXRep.APEXAdd(.DateOfNotificationCI, gsLAVSDatumMelding)
                            apeXRep.APEXAdd(.DateOfExport, gsLAVSDatumExport)
                            apeXRep.APEXAdd(.DateOfEndDelivery, gsLAVSDatumoplevering)
                            apeXRep.APEXAdd(.Status, gsLAVSStatusExport)
                            apeXRep.APEXAdd(.Report, gsLAVSEindrapport)
                            apeXRep.APEXAdd(.ProjectCode, gsLAVSProjectcode)
                            apeXRep.APEXAdd(.ActivationCode, gsLAVSActiveringscode)
                            apeXRep.APEXAdd(.ExportToComplexModule, gsLAVSOpnemenInComplex)

                            ' The LAVS final report is queued as well. When the fallback above
                            ' copied it into gsEindrapport, the same path is queued twice on each
                            ' pass.
                            If gsLAVSEindrapport <> "" Then
                                If IO.File.Exists("\\?\" & gsDirProjectAktueel & gsLAVSEindrapport) Then
                                    liNrDocumentsData += 1
                                    ReDim Preserve DocumentsData(liNrDocumentsData)
                                    DocumentsData(liNrDocumentsData) = gsDirProjectAktueel & gsLAVSEindrapport
                                End If
                            End If

                            ' LAVS messages come from the 41-records, one per record, numbered
                            ' from 1 with slot 0 left empty.
                            .NrLAVSMessages = 0
                            ReDim .LAVSMessages(.NrLAVSMessages)
                            If giNr41Records > 0 Then
                                For i As Integer = 1 To giNr41Records
                                    .NrLAVSMessages += 1 'new one found
                                    ReDim Preserve .LAVSMessages(.NrLAVSMessages)
                                    With .LAVSMessages(.NrLAVSMessages)
                                        apeXRep.APEXAdd(.ID, i.ToString)
                                        apeXRep.APEXAdd(.Action, AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(i), 2))
                                        apeXRep.APEXAdd(.Result, AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(i), 3))
                                        apeXRep.APEXAdd(.ResultOfMessage, AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(i), 4))
                                        apeXRep.APEXAdd(.Status, AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(i), 5))
                                        apeXRep.APEXAdd(.IDOfMessage, AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(i), 6))
                                        apeXRep.APEXAdd(.DateSent, AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(i), 7))
                                        apeXRep.APEXAdd(.IDOfNotification, AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(i), 8))
                                        apeXRep.APEXAdd(.ActionDescription, AlgemeenGebruiktAsbestSoftware.GetField(gs41Records(i), 9).Replace("##", vbCrLf))
                                    End With
                                Next
                            End If
                        End With

                        '=========================================
                        '=== Subresidence ========================
                        '=========================================

                        If giNrRecord1 > 0 Then
                            ' Each room with a non-empty name becomes a subresidence. Unnamed
                            ' rooms are skipped without using an ID.
                            For iNrSubLocation As Integer = 1 To giNrRecord1
                                'eerste niveau

                                If gsRuimteNaam(iNrSubLocation) <> "" Then
                                    NrSubLocations += 1

                                    ReDim Preserve gsSubLocation(NrSubLocations)

                                    With gsSubLocation(NrSubLocations)
                                        ' IDs keep counting across locations, because
                                        ' NrSubLocations is never reset.
                                        .ID = NrSubLocations.ToString
                                        ' LocationNumber holds the loop value iNrLocation, which
                                        ' is one more than the ID of the matching location.
                                        .LocationNumber = iNrLocation
                                        .Name = gsRuimteNaam(iNrSubLocation) 'SubLocation name
                                        apeXRep.APEXAdd(.Description, gsRuimteOmschrijving(iNrSubLocation)) 'SubLocation description
                                        apeXRep.APEXAdd(.ShortCode, gsRuimteCode(iNrSubLocation)) 'SubLocation code

                                        apeXRep.APEXAdd(.SurfaceArea, gsRuimteAfmeting(iNrSubLocation)) 'SubLocation surface area
                                        ' CONCLOC is offset by one: index 1 is the project
                                        ' conclusion, so room 1 reads CONCLOC(2).
                                        apeXRep.APEXAdd(.Conclusion, CONCLOC(iNrSubLocation + 1))
                                        apeXRep.APEXAdd(.Remarks, gsRuimteOpmerkingen(iNrSubLocation))
                                        apeXRep.APEXAdd(.Floor, gsRuimteVerdieping(iNrSubLocation))
                                        apeXRep.APEXAdd(.NumberOfRooms, gsRuimteAantalruimtes(iNrSubLocation))
                                        apeXRep.APEXAdd(.SpecialCircumstances, gsRuimteBijzondereOmstandigheden(iNrSubLocation))
                                        apeXRep.APEXAdd(.SuspectedPresenceOfAsbestos, gsRuimteVermoedenAanwezigheidAsbest(iNrSubLocation))
                                        apeXRep.APEXAdd(.Barcode, gsRuimteBarcode(iNrSubLocation))

                                        apeXRep.APEXAdd(.VisualFindings, gsRuimteVisueleWaarnemingen(iNrSubLocation))
                                        apeXRep.APEXAdd(.VisualFindingsPotentialRisk, gsRuimteVisueleWaarnemingenPotRisico(iNrSubLocation))
                                        apeXRep.APEXAdd(.MinimumNumberAirSamples, gsRuimteMonstersMinLucht(iNrSubLocation))
                                        apeXRep.APEXAdd(.MinimumNumberKleefSamples, gsRuimteMonstersMinKleef(iNrSubLocation))


                                        'Photo's op deel gebouw
                                        apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr10Records, gs10Records, "10" & "|" & gsRuimteIndex(iNrSubLocation) & "|", .NrPhoto, .PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")

                                        'Sources
                                        .NrSources = 0
                                        ' Sources are kept per room, 1-based with slot 0 empty,
                                        ' and counted in NrSources.
                                        ReDim .Sources(.NrSources)
                                        If giNrRecord2(iNrSubLocation) > 0 Then
                                            For iNrSource As Integer = 1 To giNrRecord2(iNrSubLocation)
                                                ' A source needs both a name and a source number;
                                                ' otherwise it is skipped.
                                                If gsObjectNaam(iNrSubLocation, iNrSource) <> "" And gsObjectBronnummer(iNrSubLocation, iNrSource) <> "" Then
                                                    Dim doMe As Boolean = True
                                                    Dim aantalLocalizeerRecords As Integer = -1
                                                    ' In a complex, a source is kept only when some
                                                    ' 5-record has field 3 equal to the object's index
                                                    ' and field 2 equal to the current location's code.
                                                    ' The index of the first such record is stored in
                                                    ' aantalLocalizeerRecords. Otherwise that index
                                                    ' stays -1, and every later read of gs5Records sits
                                                    ' behind the same complex condition.
                                                    If BouwkundigeEenheidCode >= 2 AndAlso gbComplex Then
                                                        doMe = False
                                                        If giNr5Records > 0 Then
                                                            For i As Integer = 1 To giNr5Records
                                                                If gsRALVORIAGeneral.GetField(gs5Records(i), 3) = gsObjectIndex(iNrSubLocation, iNrSource) Then
                                                                    If gsRALVORIAGeneral.GetField(gs5Records(i), 2) = gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 13) Then
                                                                        'Indexcode van bron uit Localizeren moet overeenkomen met object binnen de subruimte
                                                                        'Localisatiecode van bron uit Localizeren moet overeenkomen met adresgebonden locatie.
                                                                        aantalLocalizeerRecords = i
                                                                        doMe = True
                                                                        Exit For
                                                                    End If
                                                                End If
                                                            Next
                                                        End If
                                                    End If
                                                    If doMe Then
                                                        .NrSources += 1
                                                        sID = .NrSources.ToString
                                                        ReDim Preserve .Sources(.NrSources)
                                                        With .Sources(.NrSources)
                                                            .ID = sID
                                                            .Name = gsObjectNaam(iNrSubLocation, iNrSource) 'Source name
                                                            .SourceNumber = gsObjectBronnummer(iNrSubLocation, iNrSource) 'Source number
                                                            apeXRep.APEXAdd(.Description, gsObjectOmschrijving(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.ShortCode, gsObjectCodeOverzicht(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.FunctionOfSource, gsObjectFunctieBron(iNrSubLocation, iNrSource))
                                                            If gsObjectTechnischeInstallatie(iNrSubLocation, iNrSource) = "1" Then .ConcernsTechnicalInstallation = True

                                                            apeXRep.APEXAdd(.YearOfConstruction, gsObjectBouwjaar(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.Floor, gsObjectVerdieping(iNrSubLocation, iNrSource))

                                                            If BouwkundigeEenheidCode >= 2 AndAlso gbComplex Then
                                                                apeXRep.APEXAdd(.InspectionDate, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 7))
                                                                apeXRep.APEXAdd(.NameInspector, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 6))

                                                                apeXRep.APEXAdd(.QuantityNumber, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 28))
                                                                apeXRep.APEXAdd(.QuantityValue, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 26))
                                                                apeXRep.APEXAdd(.QuantityDimension, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 27))
                                                                ' Field 72 gives the quantity method: "1" and "3"
                                                                ' pass through, and any other value, empty included,
                                                                ' becomes "2". The non-complex branch below maps its
                                                                ' own value the same way.
                                                                If gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 72) = "1" Then
                                                                    .QuantityMethodOfDetermining = "1"
                                                                ElseIf gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 72) = "3" Then
                                                                    .QuantityMethodOfDetermining = "3"
                                                                Else
                                                                    .QuantityMethodOfDetermining = "2"
                                                                End If

                                                                apeXRep.APEXAdd(.Reachability, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 13))
                                                                apeXRep.APEXAdd(.TypeOfAttaching, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 14))

                                                            Else
                                                                apeXRep.APEXAdd(.InspectionDate, gsObjectDatumInspectie(iNrSubLocation, iNrSource))
                                                                apeXRep.APEXAdd(.NameInspector, gsObjectNaamInspecteur(iNrSubLocation, iNrSource))

                                                                apeXRep.APEXAdd(.QuantityNumber, gsObjectHoeveelheidAantal(iNrSubLocation, iNrSource))
                                                                apeXRep.APEXAdd(.QuantityValue, gsObjectHoeveelheidGetal(iNrSubLocation, iNrSource))
                                                                apeXRep.APEXAdd(.QuantityDimension, gsObjectHoeveelheidEenheid(iNrSubLocation, iNrSource))
                                                                If gsObjectHoeveelheidMethode(iNrSubLocation, iNrSource) = "1" Then
                                                                    .QuantityMethodOfDetermining = "1"
                                                                ElseIf gsObjectHoeveelheidMethode(iNrSubLocation, iNrSource) = "3" Then
                                                                    .QuantityMethodOfDetermining = "3"
                                                                Else
                                                                    .QuantityMethodOfDetermining = "2"
                                                                End If

                                                                apeXRep.APEXAdd(.Reachability, gsObjectBereikbaarheid(iNrSubLocation, iNrSource))
                                                                apeXRep.APEXAdd(.TypeOfAttaching, gsObjectBevestiging(iNrSubLocation, iNrSource))
                                                            End If

                                                            ' Surface, risk class and remediation values come
                                                            ' from the 5-record only when per-address extra
                                                            ' fields are switched on. Otherwise even a complex
                                                            ' takes them from the per-room object arrays.
                                                            If BouwkundigeEenheidCode >= 2 AndAlso gbComplex AndAlso gsExtraVeldenPerAdres = "1" Then
                                                                apeXRep.APEXAdd(.SurfaceStructure, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 18))
                                                                apeXRep.APEXAdd(.SurfaceCondition, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 19))

                                                                Dim ClassRC As String = gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 29)
                                                                ' Every "4" character becomes "2A", so risk class
                                                                ' "4" is written as "2A"; classes without a 4 are
                                                                ' unchanged.
                                                                ClassRC = ClassRC.Replace("4", "2A")
                                                                .RiskClass = ClassRC
                                                                apeXRep.APEXAdd(.RiskClassFooterText, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 30))

                                                                ' "1" means inside and "2" outside; any other value
                                                                ' leaves the field unset.
                                                                If gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 54) = "1" Then
                                                                    .InsideOutsideRemediation = "Inside"
                                                                ElseIf gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 54) = "2" Then
                                                                    .InsideOutsideRemediation = "Outside"
                                                                End If
                                                                If gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 55) = "1" Then .Intechnium = True


                                                                apeXRep.APEXAdd(.RiskClassRemark, gsRALVORIAGeneral.GetField(gs5Records(aantalLocalizeerRecords), 74))
                                                            Else

                                                                apeXRep.APEXAdd(.SurfaceStructure, gsObjectOppStructuur(iNrSubLocation, iNrSource))
                                                                apeXRep.APEXAdd(.SurfaceCondition, gsObjectOppConditie(iNrSubLocation, iNrSource))

                                                                Dim ClassRC As String = gsRisicoklasse(iNrSubLocation, iNrSource)
                                                                ClassRC = ClassRC.Replace("4", "2A")
                                                                .RiskClass = ClassRC
                                                                apeXRep.APEXAdd(.RiskClassFooterText, gsRisicoklasseVoettekst(iNrSubLocation, iNrSource))

                                                                If gsObjectRisicoKlasseBinnenBuitenSanering(iNrSubLocation, iNrSource) = "1" Then
                                                                    .InsideOutsideRemediation = "Inside"
                                                                ElseIf gsObjectRisicoKlasseBinnenBuitenSanering(iNrSubLocation, iNrSource) = "2" Then
                                                                    .InsideOutsideRemediation = "Outside"
                                                                End If
                                                                If gsObjectRisicoKlasseIntechnium(iNrSubLocation, iNrSource) = "1" Then .Intechnium = True

                                                                apeXRep.APEXAdd(.RiskClassRemark, gsObjectRisicoKlasseToel(iNrSubLocation, iNrSource))
                                                            End If

                                                            apeXRep.APEXAdd(.StatusInComplex, gsObjectStatusInComplex(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.WaardeGebruiktVoorBRLRisicobeoordeling, gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(iNrSubLocation, iNrSource))

                                                            apeXRep.APEXAdd(.MainGroup, gsObjectHoofdgroep(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.Aspect, gsObjectAspect(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.Barcode, gsObjectBarcode(iNrSubLocation, iNrSource))

                                                            ' Inspectability "2" and "3" pass through; anything
                                                            ' else, empty included, becomes "1".
                                                            If gsObjectInspecteerbaarheid(iNrSubLocation, iNrSource) = "2" Then
                                                                .Inspectable = "2"
                                                            ElseIf gsObjectInspecteerbaarheid(iNrSubLocation, iNrSource) = "3" Then
                                                                .Inspectable = "3"
                                                            Else
                                                                .Inspectable = "1" 'default is YES.
                                                            End If

                                                            ' Unlike the other text fields, line breaks here are
                                                            ' turned into "##" rather than the other way round.
                                                            apeXRep.APEXAdd(.ReasonNotInspectable, gsObjectRedenNietInspecteerbaar(iNrSubLocation, iNrSource).Replace(vbCrLf, "##"))
                                                            If gsObjectDestructiefWerken(iNrSubLocation, iNrSource) = "1" Then
                                                                .WorkedDestructive = True
                                                            End If
                                                            apeXRep.APEXAdd(.WorkedDestructiveRemarks, gsObjectDestructiefWerkenToelichting(iNrSubLocation, iNrSource))

                                                            If gsObjectInspecteerbaarheidAanvTypeAOnderzoekAdvies(iNrSubLocation, iNrSource) = "1" Then .AdditionalInventoryTypeA = True
                                                            If gsObjectVermoedenAsbestTypeBAdvies(iNrSubLocation, iNrSource) = "1" Then .AdditionalInventoryTypeB = True
                                                            apeXRep.APEXAdd(.TypeOfAsbestos, gsObjectTypeAsbest(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.KindOfAsbestos, gsObjectSoortAsbest(iNrSubLocation, iNrSource))

                                                            ' "1" and "2" pass through; any other value is
                                                            ' written as "0".
                                                            If gsObjectHecht(iNrSubLocation, iNrSource) = "1" Then
                                                                .DegreeOfAdherence = "1"
                                                            ElseIf gsObjectHecht(iNrSubLocation, iNrSource) = "2" Then
                                                                .DegreeOfAdherence = "2"
                                                            Else
                                                                .DegreeOfAdherence = "0" 'Not known
                                                            End If
                                                            ' Only "2" marks the source as free of asbestos.
                                                            ' Empty or any other value counts as containing
                                                            ' asbestos.
                                                            If gsObjectBevestigingVermoedenAsbest(iNrSubLocation, iNrSource) = "2" Then
                                                                .ContainingAsbestos = False
                                                            Else
                                                                .ContainingAsbestos = True
                                                            End If

                                                            apeXRep.APEXAdd(.ProposalDemarcationArea, gsObjectVoorstelAfTeBakenenGebied(iNrSubLocation, iNrSource).Replace("##", vbCrLf))
                                                            apeXRep.APEXAdd(.TypeOfRemediation, gsObjectVerwijderingsmethode(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.ContinuationApproach, gsObjectVervolgAanpak(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.RemediationUrgency, gsObjectSaneringsUrgentie(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.RemediationUrgencyRemark, gsObjectSaneringsUrgentieTekst(iNrSubLocation, iNrSource))

                                                            ' A recommendation that is Nothing is replaced by ""
                                                            ' in the global array itself, so later readers of
                                                            ' that array also see an empty string.
                                                            If IsNothing(gsObjectPotentieelRisicoAanbevelingen(iNrSubLocation, iNrSource)) Then gsObjectPotentieelRisicoAanbevelingen(iNrSubLocation, iNrSource) = ""
                                                            If gsObjectPotentieelRisico(iNrSubLocation, iNrSource) = "1" Then
                                                                .RiskAssessment = True
                                                            End If

                                                            apeXRep.APEXAdd(.ProposalApproach, gsObjectPotentieelRisicoAanbevelingen(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.RemarksConclusion, gsObjectOpmerkingConclusie(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.ExternalInfluence, gsObjectInvloedBuitenaf(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.LocationOfProduct, gsObjectPlaatsProduct(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.ReasonNoSampling, gsObjectRedenNietBemonsterd(iNrSubLocation, iNrSource))
                                                            apeXRep.APEXAdd(.AddToLAVS, gsObjectOpnemenLAVSExport(iNrSubLocation, iNrSource))

                                                            ' Source photos come from gs10Records under the key
                                                            ' "10|" plus the object index plus "|". In a
                                                            ' complex, the location code is passed as well.
                                                            If BouwkundigeEenheidCode >= 2 AndAlso gbComplex Then
                                                                apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr10Records, gs10Records, "10" & "|" & gsObjectIndex(iNrSubLocation, iNrSource) & "|", .NrPhoto, .PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, gsRALVORIAGeneral.GetField(gs3Records(iNrLocation), 13))
                                                            Else
                                                                apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr10Records, gs10Records, "10" & "|" & gsObjectIndex(iNrSubLocation, iNrSource) & "|", .NrPhoto, .PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                                                            End If

                                                            ' Samples are the 14-records whose field 2 equals
                                                            ' the trimmed object index, compared exactly and
                                                            ' with case, and that have a sample code in field 4.
                                                            ' Each is numbered from 1.
                                                            .NrSamples = 0
                                                            ReDim .Samples(.NrSamples)
                                                            Dim locSampl As String = Trim(gsObjectIndex(iNrSubLocation, iNrSource))
                                                            If giNr14Records > 0 Then
                                                                For i As Integer = 1 To giNr14Records
                                                                    Dim sSampleRecord As String = gs14Records(i)
                                                                    If AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 2) = locSampl AndAlso AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 4).ToString <> "" Then
                                                                        .NrSamples += 1
                                                                        sID = .NrSamples.ToString
                                                                        ReDim Preserve .Samples(.NrSamples)
                                                                        With .Samples(.NrSamples)
                                                                            .SampleCode = AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 4)

                                                                            .ID = sID

                                                                            sVar = ""
                                                                            ' Field 3 is the sample type. Type "5" is a
                                                                            ' reference sample: Type becomes "5:" plus the
                                                                            ' referenced code from field 10, and the sample code
                                                                            ' gets TEKST(3242) and that code appended. Types "1"
                                                                            ' to "4" pass through, and any other value gives an
                                                                            ' empty Type.
                                                                            If AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 3) = "5" Then
                                                                                sVar = sVar & "5:" & AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 10)
                                                                                apeXRep.APEXAdd(.ReferenceSample, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 10))
                                                                                .SampleCode = AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 4) & " " & TEKST(3242) & " " & AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 10)
                                                                            ElseIf AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 3) = "1" Then
                                                                                sVar = sVar & "1"
                                                                            ElseIf AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 3) = "2" Then
                                                                                sVar = sVar & "2"
                                                                            ElseIf AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 3) = "3" Then
                                                                                sVar = sVar & "3"
                                                                            ElseIf AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 3) = "4" Then
                                                                                sVar = sVar & "4"
                                                                            End If
                                                                            apeXRep.APEXAdd(.Type, sVar)
                                                                            apeXRep.APEXAdd(.DescriptionMaterial, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 7))
                                                                            apeXRep.APEXAdd(.Remarks, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 8))
                                                                            apeXRep.APEXAdd(.DateSample, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 13))
                                                                            apeXRep.APEXAdd(.Time, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 14))
                                                                            apeXRep.APEXAdd(.BarcodePacking, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 15))
                                                                            apeXRep.APEXAdd(.PackingMaterial, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 16))
                                                                            If AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 17) = "1" Then .ActiveMetering = True

                                                                            ' Only type "2" samples get an end time, start and
                                                                            ' end flows, and a computed volume.
                                                                            If AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 3) = "2" Then
                                                                                apeXRep.APEXAdd(.DateTimeStampEnd, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 23))
                                                                                apeXRep.APEXAdd(.FlowStart, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 29))
                                                                                apeXRep.APEXAdd(.FlowEnd, AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 30))

                                                                                Dim decFlowStart As Decimal = -1
                                                                                Dim decFlowEnd As Decimal = -1
                                                                                Dim dateStart As Date = Nothing
                                                                                Dim dateEnd As Date = Nothing
                                                                                ' The four conversions share one Try. The first
                                                                                ' failure leaves the block, so any later values stay
                                                                                ' at -1 or Nothing when they reach the volume
                                                                                ' helper.
                                                                                Try
                                                                                    decFlowStart = CDec(AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 29))
                                                                                    decFlowEnd = CDec(AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 30))
                                                                                    dateStart = CDate((AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 13) & " " & AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 14)).Trim)
                                                                                    dateEnd = CDate(AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 23))
                                                                                Catch ex As Exception
                                                                                End Try
                                                                                ' A Label serves as the output of
                                                                                ' SetBemonsterdVolumeLuchtmonsters, which gets
                                                                                ' "##$$%%" as the text to show for an unknown value.
                                                                                Dim lblSampleVolume As New Label
                                                                                Call gsRALVORIAGeneral.SetBemonsterdVolumeLuchtmonsters(lblSampleVolume, decFlowStart, decFlowEnd, dateStart, dateEnd, "##$$%%") 'Niet een leeg veld maar een onbekend veld
                                                                                sVar = lblSampleVolume.Text
                                                                                ' The "##$$%%" text or an empty text means there is
                                                                                ' no volume. Otherwise only the part before the
                                                                                ' first space is kept, so "12.5 x" gives "12.5"; a
                                                                                ' space at position 0 is not cut.
                                                                                If sVar <> "##$$%%" And sVar <> "" Then
                                                                                    If sVar.IndexOf(" ") > 0 Then sVar = sVar.Substring(0, sVar.IndexOf(" "))
                                                                                    apeXRep.APEXAdd(.SampleVolume, sVar)
                                                                                End If
                                                                                sVar = ""
                                                                            End If

                                                                            ' The degree of adherence comes from field 9: "1"
                                                                            ' and "2" pass through, and everything else becomes
                                                                            ' "0".
                                                                            If AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 9) = "1" Then
                                                                                .DegreeOfAdherence = "1"
                                                                            ElseIf AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 9) = "2" Then
                                                                                .DegreeOfAdherence = "2"
                                                                            Else
                                                                                .DegreeOfAdherence = "0" 'Not known
                                                                            End If
                                                                            .NrAnalyses = 0
                                                                            ReDim .Analysis(.NrAnalyses)
                                                                            ' Analyses are matched on the raw sample code from
                                                                            ' field 4, not on the longer code built for
                                                                            ' reference samples. The match ignores case. Each
                                                                            ' analysis sample found then adds every result whose
                                                                            ' IndexKoppelAnalysemonsters equals its Index, so
                                                                            ' the work per sample is analysis samples times
                                                                            ' results.
                                                                            Dim locAnlMons As String = AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 4)
                                                                            If giNrAnalyseMonsters > 0 And giNrAnalyseResultaten > 0 Then
                                                                                For iNrAnalysemonster As Integer = 1 To giNrAnalyseMonsters
                                                                                    If gsAnalyseMonsters(iNrAnalysemonster).AnlMons.ToLower = locAnlMons.ToLower Then
                                                                                        For iNrAnalyse As Integer = 1 To giNrAnalyseResultaten
                                                                                            If gsAnalyseResultaten(iNrAnalyse).IndexKoppelAnalysemonsters = gsAnalyseMonsters(iNrAnalysemonster).Index Then
                                                                                                .NrAnalyses += 1
                                                                                                ReDim Preserve .Analysis(.NrAnalyses)
                                                                                                .Analysis(.NrAnalyses).ID = .NrAnalyses.ToString
                                                                                                .Analysis(.NrAnalyses).Name = gsAnalyseResultaten(iNrAnalyse).AnalyseNaam
                                                                                                .Analysis(.NrAnalyses).Result = gsAnalyseResultaten(iNrAnalyse).Meetwaarde
                                                                                            End If
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If

                                                                            ' Sample photos come from gs18Records, keyed by
                                                                            ' field 19 of the sample record.
                                                                            apeXRep.APEXAddPhotoRecord(TypeOfDataStorage.InternalVariable, giNr18Records, gs18Records, "18" & "|" & AlgemeenGebruiktAsbestSoftware.GetField(sSampleRecord, 19) & "|", .NrPhoto, .PhotoInfo, apeXRep, liNrDocumentsData, DocumentsData, gsDirProjectAktueel, "")
                                                                        End With
                                                                    End If
                                                                Next
                                                            End If
                                                        End With
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End With
                                End If
                            Next
                        End If

                        ' Assigning the value-type structure copies it into this location. Every
                        ' array inside it is created anew by ReDim on the next pass, so the copies
                        ' kept for earlier locations keep their own arrays.
                        gsAPRData_Location(NrApeXLocation).DataInventory = gsAPRData_Inventory
                    Next

                    With apeXRep
                        ' Creating the XML always uses a 10-second timeout; the clamped ini value
                        ' is applied only for sending further down.
                        .TimeOutAccept = 10
                        .SoftwareNaam = gsSoftwareNaam

                        .Icon = Me.Icon

                        .ShowMessage = True
                    End With
                    ' Besides the location array, the owner, previous inventories, inventory, desk
                    ' research, sources and interviews passed here are the values left by the last
                    ' location pass. NrSubLocations counts the subresidences of all locations
                    ' together.
                    Dim CreateApeXFromAPR_Result As CreateApexXMLFromDataFile_Result = apeXRep.CreateApexXMLFromAPRFile(gsAPEXOutputFile, sConfigAPEX, CodeToUse, gsProjectData, gsAPRData_Location, gsAPRData_OwnerCompany, giNrPreviousInventory, gsAPRData_PreviousInventory, gsAPRData_Inventory, gsAPRData_VerificationOfRemoval, gsAPRData_OrderInformation, gsAPRData_ClientCompany, gsAPRData_Deskresearch, iNrDeskresearchRecords, gsAPRData_DeskResearchSources, iNrInterviews, gsAPRData_Interviews, NrSubLocations, gsSubLocation, gsAPRData_Complex, gsAPRData_SubComplex)
                    ' Both code 0 and the success member count as done; any other code skips the
                    ' message, the copying and the sending, and FileCreated stays Nothing.
                    ' Milestone and ExportToExcel callers get the path back. Other callers see a
                    ' message only when the code is exactly CreateApeXXML_Successful.
                    If CreateApeXFromAPR_Result.Code = 0 Or CreateApeXFromAPR_Result.Code = CreateApexXMLFromDataFile_ResultCode.CreateApeXXML_Successful Then 'Otherwise NOT completed!!
                        '###########################################################################################################################
                        If sender.ToLower = "Milestone".ToLower Or sender.ToLower = "ExportToExcel".ToLower Then
                            'Export > Make Rapport for Milestone
                            FileCreated = gsAPEXOutputFile
                        ElseIf CreateApeXFromAPR_Result.Code = CreateApexXMLFromDataFile_ResultCode.CreateApeXXML_Successful Then
                            MsgBox(TEKST(3245) & " " & gsAPEXOutputFile, MsgBoxStyle.OkOnly)
                        End If
                        '###########################################################################################################################

                        If sender.ToLower <> "Milestone".ToLower Then
                            'Date of export is used in the name of the package to copy
                            gsApexLastExport = Format(Now, gsDateFormat)
                        End If

                        'Copy files to export directory
                        '########################################################################################################################################################
                        If sender.ToLower <> "Milestone".ToLower AndAlso ExportFotos Then
                            'Fotos en ander bijlagen?
                            If liNrDocumentsData > 0 Then
                                ' Each slot from 1 to liNrDocumentsData is checked. Empty slots
                                ' left by the initial ReDim, blank entries and files that no
                                ' longer exist are skipped.
                                For liNrDocuments As Integer = 1 To liNrDocumentsData
                                    If Not IsNothing(DocumentsData(liNrDocuments)) AndAlso DocumentsData(liNrDocuments).Trim <> "" AndAlso IO.File.Exists("\\?\" & DocumentsData(liNrDocuments)) Then
                                        Try
                                            ' The target name is the text after the last
                                            ' backslash, placed in gsDirAPEXOutput, so that folder
                                            ' must end with a separator. An existing target is
                                            ' overwritten, e.g. a file left by an earlier export
                                            ' or the same path listed twice, for example the
                                            ' final report added once per location.
                                            IO.File.Copy("\\?\" & DocumentsData(liNrDocuments), "\\?\" & gsDirAPEXOutput & DocumentsData(liNrDocuments).Substring(DocumentsData(liNrDocuments).LastIndexOf("\") + 1), True)
                                        Catch ex As Exception
                                        End Try
                                        'Fotos hebben ook een *.jht bestand. En indien meermaals bewerkt ook een *.gdt bestand. Deze toevoegen.
                                        Dim strFotoFile As String = DocumentsData(liNrDocuments)
                                        If strFotoFile <> "" Then
                                            ' The last four characters are dropped, which assumes
                                            ' a three-letter extension. "C:\p\img.jpg" gives
                                            ' "C:\p\img", and the .jht and .gdt files with that
                                            ' base name are looked for next to it.
                                            strFotoFile = strFotoFile.Substring(0, strFotoFile.Length - 4)
                                            Dim BestandsNaam As String = strFotoFile.Substring(strFotoFile.LastIndexOf("\") + 1)
                                            If IO.File.Exists("\\?\" & strFotoFile & ".jht") Then
                                                Try
                                                    ' No overwrite flag is passed, so when the sidecar
                                                    ' already exists in the output folder Copy throws.
                                                    ' The exception is swallowed and the existing file
                                                    ' stays.
                                                    IO.File.Copy("\\?\" & strFotoFile & ".jht", "\\?\" & gsDirAPEXOutput & BestandsNaam & ".jht")
                                                Catch ex As Exception
                                                End Try
                                            End If
                                            If IO.File.Exists("\\?\" & strFotoFile & ".gdt") Then
                                                Try
                                                    IO.File.Copy("\\?\" & strFotoFile & ".gdt", "\\?\" & gsDirAPEXOutput & BestandsNaam & ".gdt")
                                                Catch ex As Exception
                                                End Try
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            If sender.ToUpper = "mnExportAPEXExportSent".ToUpper Then 'This is the old direct send from A3/A4 button mnExportApexExport
                                With apeXRep
                                    ' Sending uses the clamped ini timeout. The folder handed to
                                    ' SentInspectionExport is built from gsDirExportAPEX and the
                                    ' project name rather than from gsDirAPEXOutput.
                                    .TimeOutAccept = iTimeOutAccept
                                    .SoftwareNaam = gsSoftwareNaam
                                    .Icon = Me.Icon

                                    .ConversionType = 3

                                    .ShowMessage = True
                                End With
                                ' Server IP, nickname and port are the ini values read at the
                                ' start; this branch only runs for the sender that required them.
                                Dim SentApeX_Result As RALVORIA.APEX.RALVORIA_ApeX_Functions.Communication_Result = apeXRep.SentInspectionExport(sServerIP, sNickname, iPPCPort, gsDirConfigCentraal, gsDirExportAPEX & gsProjnaam & "\", gsDirReceived, gsProjnaam)
                            End If
                        End If
                        '########################################################################################################################################################

                        'Dispose ApeX Class
                        '##########################################
                        Try
                            ' apeXRep is disposed and cleared here on success. The block at the
                            ' end disposes it on every other path; on this path the call there
                            ' hits Nothing, and the exception is swallowed.
                            apeXRep.Dispose()
                            apeXRep = Nothing
                        Catch ex As Exception
                        End Try
                        '##########################################
                    End If
                End If
            End If
        End If

        ' This is reached after every outcome past the settings check: not ready, no schema, bad
        ' code, failed export or successful export. It undoes the disabling done before the build
        ' and is harmless where nothing was disabled.
        Me.Enabled = True
        If sender.ToLower <> "Milestone".ToLower Then mnExportAPEX.Enabled = True
        Me.UseWaitCursor = False
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' DoEvents lets the re-enabled form and the default cursor repaint before the method
        ' returns.
        Application.DoEvents()
        Try
            apeXRep.Dispose()
            apeXRep = Nothing
        Catch ex As Exception
        End Try

    End Sub
#End Region

End Class
