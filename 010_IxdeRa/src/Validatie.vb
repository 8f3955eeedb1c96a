' Checks that the laboratory setup is ready for creating analysis orders and gathers the samples
' to send. Valideer reads the contact person and XSD location from LaboratoriumAlgemeen.ini, then
' reads each lab section from LaboratoriumLogin.ini. For each lab it checks the settings, may
' refresh the offer file over (S)FTP, and validates the offer file through CheckAanbodbestand,
' which writes the XSD paths it picks back into the ini. It then collects the sample records into
' lsMonsters. BepaalAantalLabsEnDetect uses the same lab enumeration and Fibrecount filter to
' count the labs and mark detect labs, and Valideer skips the section numbers it marks. Both
' public functions return either a success value or a Dutch message meant for the user.
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports MelleRia.Algemeen
Imports RALVORIA.General
Imports MelleRia.Algemeen.General


Public Class Validatie
    ''' <summary>
    ''' These four values are only used in this class to fill in the MeldError caller details when
    ''' an FTP check fails.
    ''' </summary>
    Private lsRALVORIABedrijfID As String = "TEST_PLATFORM"
    Private lsVersion As String = ""
    Private lsSerialNumber As String = ""
    Private lsCompany As String = ""

    ''' <summary>
    ''' "0" allows every lab section; "1" allows only a lab whose name equals "Fibrecount" ignoring
    ''' case. Any other value lets no lab through the filters in Valideer and
    ''' BepaalAantalLabsEnDetect.
    ''' </summary>
    Private gsFlagFibrecount As String = "0"

    ''' <summary>
    ''' The settings can be written but not read back. They must be set before Valideer runs so that
    ''' error reports carry them.
    ''' </summary>
    WriteOnly Property RALVORIABedrijfID As String
        Set(value As String)
            lsRALVORIABedrijfID = value
        End Set
    End Property

    WriteOnly Property ProductVersion As String
        Set(value As String)
            lsVersion = value
        End Set
    End Property

    WriteOnly Property SerialNumber As String
        Set(value As String)
            lsSerialNumber = value
        End Set
    End Property

    WriteOnly Property Company As String
        Set(value As String)
            lsCompany = value
        End Set
    End Property

    WriteOnly Property FibrecountMode As String
        Set(value As String)
            gsFlagFibrecount = value
        End Set
    End Property

    ''' <summary>
    ''' Returns "OK" or a user message, and every exit goes through Einde. The ByRef outputs are the
    ''' path of the ini file last opened, the contact details, the sample list with its count, and
    ''' the running record id. liDetectIndex is 1-based as filled by BepaalAantalLabsEnDetect, and
    ''' FLDS/KEYFLD are read from index 1 to NFLDS.
    ''' </summary>
    Function Valideer(ByVal lsDirConfig As String, ByVal lsDirConfigCentraal As String, ByRef lsFileConfigLaboratorium As String, ByVal lsSoftwareNaam As String, ByRef lsMonsters() As String, ByRef liNrMonsters As Integer, ByVal giNr14Records As Integer, ByVal gs14Records() As String, ByVal NFLDS As Integer, ByVal KEYFLD() As String, ByVal FLDS() As String, ByRef lsContactpersoonNaam As String, ByRef lsContactpersoonFunctie As String, ByRef lsContactpersoonEmail As String, ByRef lsContactpersoonTelefoon As String, ByRef giMonsterIndex As Integer, ByVal liNrDetect As Integer, ByVal liDetectIndex() As Integer, ByVal liLaboToUse As Integer, ByVal lsDirCommunication As String, ByVal LogPermission As String, ByVal NEN2991 As String) As String
        Dim lsResult As String = False
        Dim lsNaamLaboratorium As String
        Dim lsFlagKlantcodeNodig As String
        Dim lsXSDAanbodbestand As String
        Dim lsXSDAanbodbestandToUse As String
        Dim lsXSDOpdrachtbestand As String
        Dim lsResultaat As String
        Dim lsFTPServer As String
        Dim lsFTPUser As String
        Dim lsFTPPassword As String
        Dim lsFTPFingerprint As String
        Dim lsFTPTechnique As String
        Dim lsFTPAddUserToPath As String
        Dim bContainsMonsters As Boolean
        Dim liI As Integer
        Dim lsDirXSDAanbodbestand As String
        Dim lsXSDOverheadbestand As String

        ' The progress form stays open for the whole run. Each failure branch closes and disposes
        ' it before jumping to Einde, so a new early exit has to do the same.
        Dim oVoortgang As New Voortgang
        Dim gebruik As New MelleRia.Algemeen
        gebruik.Activation = "ACTIVATION_KEY_PLACEHOLDER"

        With oVoortgang
            .lblVoortganghead.Text = "Valideren configuratie laboratoria"
            .lblVoortgang.Text = ""
            .BringToFront()
            .Show()
        End With
        AddVoortgang("Gegevens laboratorium bepalen", oVoortgang)

        ' A LaboratoriumAlgemeen.ini in the local config folder takes priority over the one in the
        ' central folder. The folder arguments are joined directly to the file name, so they need
        ' a trailing separator.
        lsFileConfigLaboratorium = ""
        If File.Exists(lsDirConfig & "LaboratoriumAlgemeen.ini") Then lsFileConfigLaboratorium = lsDirConfig & "LaboratoriumAlgemeen.ini"
        If lsFileConfigLaboratorium = "" And File.Exists(lsDirConfigCentraal & "LaboratoriumAlgemeen.ini") Then lsFileConfigLaboratorium = lsDirConfigCentraal & "LaboratoriumAlgemeen.ini"

        If lsFileConfigLaboratorium = "" Then
            oVoortgang.Close()
            oVoortgang.Dispose()
            oVoortgang = Nothing

            lsResult = "Er zijn geen laboratoria gedefinieerd voor het aanmaken van analyseopdrachten. Pas dit aan in het configuratiescherm en probeer opnieuw."
            GoTo Einde
        End If

        Dim oFileConfig As New iniFile(lsFileConfigLaboratorium)

        lsContactpersoonNaam = oFileConfig.GetString("General", "ContactpersoonNaam", "")
        lsContactpersoonFunctie = oFileConfig.GetString("General", "ContactpersoonFunctie", "")
        lsContactpersoonEmail = oFileConfig.GetString("General", "ContactpersoonEmail", "")
        lsContactpersoonTelefoon = oFileConfig.GetString("General", "ContactpersoonTelefoon", "")

        ' Only the contact name is required; an empty function, e-mail or telephone is accepted.
        If lsContactpersoonNaam = "" Then
            oVoortgang.Close()
            oVoortgang.Dispose()
            oVoortgang = Nothing

            lsResult = "Er is geen contactpersoon gedefinieerd voor het aanmaken van analyseopdrachten. Pas dit aan in het configuratiescherm en probeer opnieuw."
            GoTo Einde
        End If

        AddVoortgang("Validatiebestanden bepalen", oVoortgang)
        lsXSDAanbodbestand = ProperPath(oFileConfig.GetString("General", "XSDBestanden", ""))

        ' From here lsFileConfigLaboratorium and oFileConfig point at LaboratoriumLogin.ini, found
        ' with the same local-then-central order. That file holds the per-lab sections and
        ' receives the values written back below.
        lsFileConfigLaboratorium = ""
        If File.Exists(lsDirConfig & "LaboratoriumLogin.ini") Then lsFileConfigLaboratorium = lsDirConfig & "LaboratoriumLogin.ini"
        If lsFileConfigLaboratorium = "" And File.Exists(lsDirConfigCentraal & "LaboratoriumLogin.ini") Then lsFileConfigLaboratorium = lsDirConfigCentraal & "LaboratoriumLogin.ini"

        oFileConfig = New iniFile(lsFileConfigLaboratorium)

        lsXSDOverheadbestand = ""
        Dim lsXSDLocatie As String = lsXSDAanbodbestand

        ' 4.2.1.16
        Try
            ' The check looks for at least one ALXML-A_*.XSD directly in the folder of the
            ' configured path. If the path cannot be resolved, the exception text with the
            ' configured value becomes the result.
            Dim LibDirInfo As New IO.DirectoryInfo(System.IO.Path.GetDirectoryName(lsXSDAanbodbestand))
            Dim XMLFiles As System.IO.FileInfo() = LibDirInfo.GetFiles("ALXML-A_*.XSD", IO.SearchOption.TopDirectoryOnly)
            If XMLFiles.Length = 0 Then
                lsXSDAanbodbestand = ""
            End If
        Catch ex As Exception
            lsXSDAanbodbestand = "Onjuiste verwijzing naar XSD validatiebestanden! " & lsXSDAanbodbestand
            oVoortgang.Close()
            oVoortgang.Dispose()
            oVoortgang = Nothing

            lsResult = lsXSDAanbodbestand
            GoTo Einde
        End Try

        If lsXSDAanbodbestand = "" Then
            oVoortgang.Close()
            oVoortgang.Dispose()
            oVoortgang = Nothing

            lsResult = "Er zijn geen XSD bestanden voor controle van de aanbodbestanden beschikbaar! Dit is nodig om de aanmelding te kunnen doen. Zorg dat deze beschikbaar komen, pas het zonodig aan in het configuratiescherm en probeer opnieuw. Betreft locatie: " & lsXSDLocatie
            GoTo Einde
        End If

        ' For NEN2991 projects the order schema with the highest name in string sort order is
        ' taken, and its version part is compared against the minimum.
        If NEN2991 = "1" Then
            Dim NENFiles() As String = Directory.GetFiles(lsXSDAanbodbestand, "ALXML-O_*.XSD")
            If NENFiles.Length > 0 Then
                Array.Sort(NENFiles)
                lsXSDOverheadbestand = NENFiles(NENFiles.Length - 1)
            End If

            ' The offset 9 skips the length of "\ALXML-O_". For example, "…\ALXML-O_1_3_0.XSD" is
            ' cut at the first dot to "1_3_0", and the underscores become dots, giving "1.3.0".
            ' The result is converted with CInt, and a value below 130 stops validation.
            If lsXSDOverheadbestand.LastIndexOf("\ALXML-O_") > -1 Then
                lsXSDOverheadbestand = lsXSDOverheadbestand.Substring(lsXSDOverheadbestand.LastIndexOf("\ALXML-O_") + 9)
                If lsXSDOverheadbestand.IndexOf(".") > -1 Then lsXSDOverheadbestand = lsXSDOverheadbestand.Substring(0, lsXSDOverheadbestand.IndexOf("."))
                lsXSDOverheadbestand = lsXSDOverheadbestand.Replace("_", ".")
                Dim liVersie As Integer = CInt(lsXSDOverheadbestand)
                If liVersie < 130 Then
                    oVoortgang.Close()
                    oVoortgang.Dispose()
                    oVoortgang = Nothing

                    lsResult = "Voor NEN2991 projecten is een minimale versie 1.3.0 van de XSD bestanden nodig! Zorg dat deze beschikbaar komen en probeer opnieuw. Betreft locatie: " & lsXSDAanbodbestand
                    GoTo Einde
                End If
            End If
        End If

        AddVoortgang("Gegevens laboratorium bepalen", oVoortgang)

        Dim liNr As Integer
        Dim liNrLab As Integer = 0

        liNr = 0
        ' Sections Laboratorium1, Laboratorium2, … are read until a Naam is empty, so numbering
        ' must be contiguous: a gap hides every lab after it.
        Do
            liNr += 1
            lsNaamLaboratorium = oFileConfig.GetString("Laboratorium" & liNr.ToString, "Naam", "")
            If lsNaamLaboratorium = "" Then
                Exit Do
            End If

            If gsFlagFibrecount = "0" OrElse (gsFlagFibrecount = "1" And lsNaamLaboratorium.ToLower = "Fibrecount".ToLower) Then

                ' liLaboToUse = -1 checks every lab; any other value checks only the section with
                ' that number.
                If liLaboToUse = -1 Or liLaboToUse = liNr Then

                    Dim bIsDetect As Boolean = False
                    ' Detect labs are matched by ini section number, not by position in the name
                    ' list, and are left out of all checks and out of liNrLab.
                    If liNrDetect > 0 Then
                        For liI = 1 To liNrDetect
                            If liDetectIndex(liI) = liNr Then bIsDetect = True
                        Next
                    End If

                    If Not bIsDetect Then


                        AddVoortgang(lsNaamLaboratorium & ": Algemene gegevens controleren", oVoortgang)

                        ' lsFlagKlantcodeNodig is reused as scratch text. Here it only tests that
                        ' a Klantcode is present, and next it holds the requests folder path.
                        lsFlagKlantcodeNodig = oFileConfig.GetString("Laboratorium" & liNr.ToString, "Klantcode", "")
                        If lsFlagKlantcodeNodig = "" Then
                            oVoortgang.Close()
                            oVoortgang.Dispose()
                            oVoortgang = Nothing

                            lsResult = "Voor laboratorium " & lsNaamLaboratorium & " is geen Klantcode aangegeven! Dit is nodig om aanmeldingen te kunnen doen. Pas dit aan in het configuratiescherm of verwijder het laboratorium en probeer opnieuw."
                            GoTo Einde
                        End If

                        lsFlagKlantcodeNodig = gebruik.GetLaboratoryCommunicationFolder("Requests", lsDirCommunication)

                        If lsFlagKlantcodeNodig = "" OrElse Not Directory.Exists(lsFlagKlantcodeNodig) Then
                            oVoortgang.Close()
                            oVoortgang.Dispose()
                            oVoortgang = Nothing

                            lsResult = "Voor laboratorium " & lsNaamLaboratorium & " is de map voor het plaatsen van opdrachtbestanden niet geconfigureerd of onjuist. Deze map is nodig in situaties dat het verzenden niet lukt. Pas dit aan in het configuratiescherm of verwijder het laboratorium en probeer opnieuw. Betreft: " & lsFlagKlantcodeNodig
                            GoTo Einde
                        End If


                        ' CommunicatieMethode defaults to "1", which skips the FTP block. Only "2"
                        ' and "3" trigger the FTP check, and the same value is passed on as
                        ' FTPTechnique.
                        lsFlagKlantcodeNodig = oFileConfig.GetString("Laboratorium" & liNr.ToString, "CommunicatieMethode", "1")

                        If lsFlagKlantcodeNodig = "2" Or lsFlagKlantcodeNodig = "3" Then
                            AddVoortgang(lsNaamLaboratorium & ": FTP controleren", oVoortgang)
                            lsFTPServer = oFileConfig.GetString("Laboratorium" & liNr.ToString, "FTPPath", "")
                            lsFTPUser = oFileConfig.GetString("Laboratorium" & liNr.ToString, "FTPUser", "")
                            lsFTPPassword = oFileConfig.GetString("Laboratorium" & liNr.ToString, "FTPPassword", "")
                            lsFTPFingerprint = oFileConfig.GetString("Laboratorium" & liNr.ToString, "FTPFingerprint", "")
                            lsFTPTechnique = oFileConfig.GetString("Laboratorium" & liNr.ToString, "CommunicatieMethode", "1")
                            lsFTPAddUserToPath = oFileConfig.GetString("Laboratorium" & liNr.ToString, "FTPAddUserToPath", "0")

                            ' 4.0.19
                            Dim info As String = lsFTPPassword
                            ' If OntsleutelTekst returns "ERROR", the stored text is kept as the
                            ' password, so an unencrypted value in the ini still works. An empty
                            ' password skips decryption and then fails the completeness check
                            ' below.
                            If info <> "" Then
                                Dim old As String = info
                                InitialiseerKeyEnIV("ENCRYPTION_KEY_PLACEHOLDER")
                                info = Trim(OntsleutelTekst(info))

                                If info = "ERROR" Then
                                    info = old
                                End If

                                lsFTPPassword = info
                            End If

                            ' The empty Then branch means the run continues only when server, user
                            ' and password are all filled in; otherwise validation stops.
                            If lsFTPServer <> "" And lsFTPUser <> "" And lsFTPPassword <> "" Then
                            Else
                                oVoortgang.Close()
                                oVoortgang.Dispose()
                                oVoortgang = Nothing

                                lsResult = "Voor laboratorium " & lsNaamLaboratorium & " zijn de benodigde gegevens voor de FTP verbinding niet ingevuld! Dit is nodig om de data te kunnen verzenden. Pas dit aan in het configuratiescherm of verwijder het laboratorium en probeer opnieuw."
                                GoTo Einde
                            End If

                            ' The FTP check never stops validation. An exception is swallowed and
                            ' a failing result is only reported, so the local offer file is still
                            ' checked below.
                            With New Aanbodbestand
                                Try
                                    .Laboratoriumnaam = lsNaamLaboratorium
                                    .DirConfigCentraal = lsDirConfigCentraal
                                    .DirConfig = lsDirConfigCentraal

                                    lsDirXSDAanbodbestand = oFileConfig.GetString("Laboratorium" & liNr.ToString, "Aanbodbestand", "")
                                    .AanbodBestand = gebruik.RemovePath(lsDirXSDAanbodbestand)

                                    lsDirXSDAanbodbestand = oFileConfig.GetString("Laboratorium" & liNr.ToString, "AanbodbestandDateTimeStamp", "")

                                    .AanbodBestandDateTimeStamp = lsDirXSDAanbodbestand

                                    .FTPServer = lsFTPServer
                                    .FTPUser = lsFTPUser
                                    .FTPPassword = lsFTPPassword
                                    .FTPFingerprint = lsFTPFingerprint
                                    .FTPTechnique = lsFTPTechnique
                                    .FTPAddUserNameToPath = lsFTPAddUserToPath

                                    AddVoortgang(lsNaamLaboratorium & ": Aanbodbestand controleren", oVoortgang)
                                    ' "NODOWNLOAD" leaves the ini as it is. "OK" stores the offer
                                    ' file name, without its path, and its timestamp so later runs
                                    ' compare against them. Any other text is the error to report.
                                    Dim ftpResult As String = .HaalAanbodBestandOp("CHECK")

                                    If ftpResult = "NODOWNLOAD" Then
                                    ElseIf ftpResult = "OK" Then
                                        oFileConfig.WriteString("Laboratorium" & liNr.ToString, "Aanbodbestand", gebruik.RemovePath(.AanbodBestand))
                                        oFileConfig.WriteString("Laboratorium" & liNr.ToString, "AanbodbestandDateTimeStamp", .AanbodBestandDateTimeStamp)
                                    Else
                                        ' The caller details are copied onto the shared helper
                                        ' only when an error is reported.
                                        gebruik.SoftwareNaam = lsSoftwareNaam
                                        gebruik.RALVORIABedrijfID = lsRALVORIABedrijfID
                                        gebruik.ProductVersion = lsVersion
                                        gebruik.SerialNumber = lsSerialNumber
                                        gebruik.Company = lsCompany

                                        gebruik.MeldError("Error during (S)FTP session with laboratory (Validate)", ftpResult, True, Module1.gsLogPermission, 6, 2, False)
                                        gebruik.FibrecountMode = gsFlagFibrecount
                                    End If
                                Catch ex As Exception
                                End Try
                            End With

                        End If

                        ' Each lab that gets this far counts as usable, even if its FTP check
                        ' failed.
                        liNrLab += 1

                        AddVoortgang(lsNaamLaboratorium & ": Aanbodbestand controleren", oVoortgang)

                        lsFlagKlantcodeNodig = gebruik.RemovePath(oFileConfig.GetString("Laboratorium" & liNr.ToString, "Aanbodbestand", ""))

                        ' The offer file is always looked up in the central config folder, using
                        ' the file name stored in the lab section with its path removed.
                        If Not File.Exists(lsDirConfigCentraal & lsFlagKlantcodeNodig) Then
                            oVoortgang.Close()
                            oVoortgang.Dispose()
                            oVoortgang = Nothing

                            lsResult = "Voor laboratorium " & lsNaamLaboratorium & " is het gedefinieerde aanbodbestand niet beschikbaar! Dit is nodig om aanmeldingen te kunnen doen. Pas dit aan in het configuratiescherm of verwijder het laboratorium en probeer opnieuw."
                            GoTo Einde
                        End If

                        ' On success CheckAanbodbestand fills in the offer and order schema paths.
                        ' Storing them per lab lets order creation use schemas that match that
                        ' lab's offer file.
                        lsResultaat = CheckAanbodbestand(lsDirConfigCentraal & lsFlagKlantcodeNodig, lsXSDAanbodbestand, lsXSDAanbodbestandToUse, lsNaamLaboratorium, lsXSDOpdrachtbestand)
                        If lsResultaat <> "OK" Then
                            oVoortgang.Close()
                            oVoortgang.Dispose()
                            oVoortgang = Nothing

                            lsResult = lsResultaat
                            GoTo Einde
                        End If

                        oFileConfig.WriteString("Laboratorium" & liNr.ToString, "XSDAanbod", lsXSDAanbodbestandToUse)
                        oFileConfig.WriteString("Laboratorium" & liNr.ToString, "XSDOpdracht", lsXSDOpdrachtbestand)
                    End If
                End If
            End If
        Loop

        ' Reaching zero means every section was filtered out, skipped as a detect lab, or the ini
        ' had no Laboratorium1 Naam.
        If liNrLab < 1 Then
            oVoortgang.Close()
            oVoortgang.Dispose()
            oVoortgang = Nothing

            lsResult = "Er zijn geen laboratoria gedefinieerd voor het aanmaken van analyseopdrachten. Pas dit aan in het configuratiescherm en probeer opnieuw."
            GoTo Einde
        End If

        AddVoortgang("Controle ingevoerde gegevens", oVoortgang)
        Threading.Thread.Sleep(500)

        bContainsMonsters = False
        ' Entries whose KEYFLD is "1" are not counted, so at least one filled entry with another
        ' KEYFLD value is needed.
        If NFLDS > 0 Then
            For liI = 1 To NFLDS
                If FLDS(liI) <> "" And KEYFLD(liI) <> "1" Then
                    bContainsMonsters = True
                    Exit For
                End If
            Next liI
        End If

        If Not bContainsMonsters Then
            oVoortgang.Close()
            oVoortgang.Dispose()
            oVoortgang = Nothing

            lsResult = "Er is geen enkele toepassing of bron ingevoerd voor deze inventarisatie. Opdracht aanmaken niet mogelijk."
            GoTo Einde
        Else

            ' ReDim without Preserve keeps the current size but clears any earlier contents. New
            ' records are then added from index liNrMonsters + 1.
            ReDim lsMonsters(liNrMonsters)
            Dim lsM As String

            ' Without existing type-14 records, records are built from the entered fields.
            ' Otherwise the records supplied in gs14Records are reused.
            If giNr14Records = 0 Then
                If NFLDS > 0 Then
                    giMonsterIndex = 0
                    For liI = 1 To NFLDS
                        If FLDS(liI) <> "" And KEYFLD(liI) <> "1" Then

                            ' The semicolon list of labs in field 10 is turned into pipes and read
                            ' entry by entry until an empty one. For example, "A;B" produces two
                            ' records, one with lab A and one with lab B.
                            lsNaamLaboratorium = GetField(FLDS(liI), 10)
                            If lsNaamLaboratorium <> "" Then
                                lsNaamLaboratorium = lsNaamLaboratorium.Replace(";", "|")
                                liNr = 0
                                Do
                                    liNr += 1
                                    lsFlagKlantcodeNodig = GetField(lsNaamLaboratorium, liNr)
                                    If lsFlagKlantcodeNodig = "" Then
                                        Exit Do
                                    End If

                                    ' Each record has twenty pipe-terminated fields beginning with
                                    ' type "14". The sequence number equals the record's array
                                    ' index, and the last field is giMonsterIndex, which was reset
                                    ' to 0 before the loop and counts every record built in this
                                    ' call.
                                    lsM = "14|"                                                 'CAR 1  ' Soort record
                                    lsM = lsM & GetField(FLDS(liI), 37) & "|"                   'CAR 7  ' Veldnaam
                                    lsM = lsM & GetField(FLDS(liI), 20) & "|"                   'CAR 7  ' Label
                                    lsM = lsM & lsFlagKlantcodeNodig & "|"                      'CAR 1  ' Laboratorium
                                    lsM = lsM & (liNrMonsters + 1).ToString & "|"               'CAR ?  ' Volgnummiseraanduiding in het bestand
                                    lsM = lsM & "|"                                             'CAR 15 ' Monstercode laboratorium
                                    lsM = lsM & GetField(FLDS(liI), 21) & "|"                   'CAR 8  ' Monsternummer Klant
                                    lsM = lsM & "|"                                             'CAR 12 ' Monsternummer laboratorium
                                    lsM = lsM & GetField(FLDS(liI), 24) & "|"                   'CAR 20 ' Projectcode
                                    lsM = lsM & "|"                                             'CAR 20 ' opmerking op monster niveau
                                    lsM = lsM & "|"                                             'CAR ?  ' Viewer
                                    lsM = lsM & "|"                                             'CAR ?  ' Begindatum
                                    lsM = lsM & GetField(FLDS(liI), 6) & "|"                    'CAR ?  ' Diepte m-mv
                                    lsM = lsM & "|"                                             'CAR ?  ' Referentie
                                    lsM = lsM & "|"                                             'CAR ?  ' Vlgnr zintuigelijke waarneming NEN5717
                                    lsM = lsM & "|"                                             'CAR 6  ' Diepte van tot/Diepte top
                                    lsM = lsM & "0|"                                            'CAR 1  ' Duplicaat
                                    lsM = lsM & "|"                                             'CAR 12 ' Duplicaat monsternummer
                                    giMonsterIndex = giMonsterIndex + 1
                                    lsM = lsM & giMonsterIndex.ToString & "|"                   'CAR 8  ' id

                                    liNrMonsters = liNrMonsters + 1
                                    ReDim Preserve lsMonsters(liNrMonsters)
                                    lsMonsters(liNrMonsters) = lsM
                                Loop
                            End If
                        End If
                    Next liI
                End If
            Else
                ' gs14Records is read from 1 to giNr14Records. Records whose third field is "5"
                ' are not added.
                For liI = 1 To giNr14Records
                    If GetField(gs14Records(liI), 3) <> "5" Then
                        liNrMonsters += 1
                        ReDim Preserve lsMonsters(liNrMonsters)
                        lsMonsters(liNrMonsters) = gs14Records(liI)
                    End If
                Next liI
            End If

            ' The check uses the total count, so records already counted by the caller also count
            ' as samples.
            If liNrMonsters = 0 Then
                oVoortgang.Close()
                oVoortgang.Dispose()
                oVoortgang = Nothing

                lsResult = "Er is geen enkel monster ingevoerd voor deze inventarisatie. Opdracht aanmaken niet mogelijk."
                GoTo Einde
            End If
        End If


        AddVoortgang("Gereed", oVoortgang)
        Threading.Thread.Sleep(500)
        oVoortgang.Close()
        oVoortgang.Dispose()
        oVoortgang = Nothing

        ' lsResult becomes "OK" only after every check has passed and the progress form is closed.
        lsResult = "OK"

Einde:

        Return lsResult


    End Function

    ''' <summary>
    ''' Returns -1 if no LaboratoriumLogin.ini exists, otherwise the number of labs that pass the
    ''' Fibrecount filter. lsLabNamen is filled from index 1, with slot 0 left empty. When
    ''' lsDetectAanmeldingFlag is "1", the section number of each lab with DetectLaboratorium = "1"
    ''' is appended to liDetectIndex, also from index 1.
    ''' </summary>
    Function BepaalAantalLabsEnDetect(ByVal lsDirConfig As String, ByVal lsDirConfigCentraal As String, ByRef lsFileConfigLaboratorium As String, ByRef liNrDetect As Integer, ByRef liDetectIndex() As Integer, ByRef lsLabNamen() As String, ByVal lsDetectAanmeldingFlag As String) As Integer

        Dim lsNaamLaboratorium As String
        Dim lsFlagDetectLab As String
        Dim liNr As Integer
        Dim liNrLab As Integer

        ' The outputs are reset first, so calling the function again does not keep entries from an
        ' earlier run.
        liNrDetect = 0
        ReDim liDetectIndex(liNrDetect)

        lsFileConfigLaboratorium = ""
        If File.Exists(lsDirConfig & "LaboratoriumLogin.ini") Then lsFileConfigLaboratorium = lsDirConfig & "LaboratoriumLogin.ini"
        If lsFileConfigLaboratorium = "" And File.Exists(lsDirConfigCentraal & "LaboratoriumLogin.ini") Then lsFileConfigLaboratorium = lsDirConfigCentraal & "LaboratoriumLogin.ini"

        If lsFileConfigLaboratorium = "" Then Return -1

        Dim oFileConfig As New iniFile(lsFileConfigLaboratorium)

        liNrLab = 0
        ReDim lsLabNamen(liNrLab)
        liNr = 0
        Do
            liNr += 1
            lsNaamLaboratorium = oFileConfig.GetString("Laboratorium" & liNr.ToString, "Naam", "")
            If lsNaamLaboratorium = "" Then
                Exit Do
            End If

            ' This is the same filter as in Valideer, so the count and the detect indexes refer to
            ' the same sections that Valideer visits.
            If gsFlagFibrecount = "0" OrElse (gsFlagFibrecount = "1" And lsNaamLaboratorium.ToLower = "Fibrecount".ToLower) Then
                liNrLab += 1
                ReDim Preserve lsLabNamen(liNrLab)
                lsLabNamen(liNrLab) = lsNaamLaboratorium

                If lsDetectAanmeldingFlag = "1" Then
                    lsFlagDetectLab = oFileConfig.GetString("Laboratorium" & liNr.ToString, "DetectLaboratorium", "0")
                    If lsFlagDetectLab = "1" Then
                        liNrDetect += 1
                        ReDim Preserve liDetectIndex(liNrDetect)
                        liDetectIndex(liNrDetect) = liNr
                    End If
                End If
            End If
        Loop

        Return liNrLab

    End Function

    ''' <summary>
    ''' The schema directory is concatenated directly with file names, so it must end in a
    ''' separator. Both ByRef schema paths are filled before the offer file is loaded, so they hold
    ''' values even when a later step returns an error.
    ''' </summary>
    Private Function CheckAanbodbestand(ByVal lsXMLBestand As String, ByVal lsDirXSDAanbodbestand As String, ByRef lsXSDAanbodbestandToUse As String, ByVal lsLaboNaam As String, ByRef lsXSDOpdrachtbestandToUse As String) As String
        ' Deze functie controleert of een aanmeldbestand geldig is. Als dat zo is worden de bijbehorende XSD ingevuld en "OK" geretourneerd. 
        '    Anders wordt er een foutmelding geretourneerd. 

        Dim oTablesObj As Object
        Dim oDataSet As DataSet
        Dim oStream As FileStream = Nothing
        Dim oReader As XmlTextReader
        Dim oReader2 As XmlTextReader
        Dim oStream2 As FileStream
        Dim lsResult As String

        lsXSDAanbodbestandToUse = ""

        ' 4.0.18
        Dim liError As Integer = 0
        Dim lsSLXMLVersion As String
        Dim lsSLXML(0) As String
        ' The offer file is read as text in the system default encoding and split on CRLF only, to
        ' find the schema version before any XML parsing. A file that cannot be opened gives the
        ' "niet in te lezen" message.
        Try
            Dim oStream3 As New FileStream(lsXMLBestand, FileMode.Open, FileAccess.Read)
            Dim oReader3 As New StreamReader(oStream3, System.Text.Encoding.Default)
            lsSLXML = Split(oReader3.ReadToEnd, vbCrLf)
            oReader3.Close()
            oStream3.Close()
        Catch ex As Exception
            liError = 1
        End Try
        If liError = 1 Or lsSLXML.Length < 1 Then Return "Aanbodbestand is niet in te lezen: " & lsXMLBestand

        ' 4.2.1.16
        lsSLXMLVersion = ""
        ' Only the first line containing "<AanbodAnalyses" is inspected, matched
        ' case-insensitively. For example, VersieXSD="1.2.0" on that line gives "1.2.0". If the
        ' attribute is on another line, the version stays empty.
        For liI As Integer = 0 To lsSLXML.Length - 1
            If lsSLXML(liI).ToLower.IndexOf("<AanbodAnalyses".ToLower) > -1 Then
                If lsSLXML(liI).ToLower.IndexOf("VersieXSD=""".ToLower) > -1 Then
                    lsSLXMLVersion = lsSLXML(liI).Substring(lsSLXML(liI).ToLower.IndexOf("VersieXSD=""".ToLower) + "VersieXSD=""".Length)
                    If lsSLXMLVersion.IndexOf("""") > -1 Then lsSLXMLVersion = lsSLXMLVersion.Substring(0, lsSLXMLVersion.IndexOf(""""))
                    lsSLXMLVersion = Trim(lsSLXMLVersion)
                End If
                Exit For
            End If
        Next liI
        ' The exact schema is ALXML-A_ plus the version with dots turned into underscores, such as
        ' ALXML-A_1_2_0.xsd. If it is missing, the last ALXML-A_*.XSD in string sort order is used
        ' instead. If there is none, the path stays empty, and the open below fails with the "niet
        ' te openen" message.
        If Not File.Exists(lsDirXSDAanbodbestand & "ALXML-A_" & lsSLXMLVersion.Replace(".", "_") & ".xsd") Then
            Try
                Dim XMLFiles() As String = Directory.GetFiles(lsDirXSDAanbodbestand, "ALXML-A_*.XSD")
                If XMLFiles.Length > 0 Then
                    Array.Sort(XMLFiles)
                    lsXSDAanbodbestandToUse = XMLFiles(XMLFiles.Length - 1)
                End If
            Catch ex As Exception
                Return "XSD validatiebestand niet te vinden"
            End Try
        Else
            lsXSDAanbodbestandToUse = lsDirXSDAanbodbestand & "ALXML-A_" & lsSLXMLVersion.Replace(".", "_") & ".xsd"
        End If

        Dim lsFileNameFound As String = ""
        lsXSDOpdrachtbestandToUse = ""
        ' The version part of the chosen offer schema selects the matching order schema. For
        ' example, "…\ALXML-A_1_2_0.xsd" yields "1_2_0", so ALXML-O_1_2_0.XSD is tried first, with
        ' the last ALXML-O_*.XSD in sort order as the fallback.
        If lsXSDAanbodbestandToUse.LastIndexOf("\ALXML-A_") > -1 Then
            lsFileNameFound = lsXSDAanbodbestandToUse.Substring(lsXSDAanbodbestandToUse.LastIndexOf("\ALXML-A_") + 9)
            If lsFileNameFound.IndexOf(".") > -1 Then lsFileNameFound = lsFileNameFound.Substring(0, lsFileNameFound.IndexOf("."))
        End If
        Try
            Dim XMLFiles() As String = Directory.GetFiles(lsDirXSDAanbodbestand, "ALXML-O_" & lsFileNameFound & ".XSD")
            If XMLFiles.Length > 0 Then
                lsXSDOpdrachtbestandToUse = XMLFiles(0)
            Else
                XMLFiles = Directory.GetFiles(lsDirXSDAanbodbestand, "ALXML-O_*.XSD")
                If XMLFiles.Length > 0 Then
                    Array.Sort(XMLFiles)
                    lsXSDOpdrachtbestandToUse = XMLFiles(XMLFiles.Length - 1)
                End If
            End If
        Catch ex As Exception
            Return "XSD validatiebestand voor opdrachten niet te vinden"
        End Try
        If lsXSDOpdrachtbestandToUse = "" Then
            Return "XSD validatiebestand voor opdrachten niet te vinden"
        End If


        Try
            ' The offer file stream stays open until the XML load further down, where it is closed
            ' in a Finally block. If only the schema stream fails to open, the offer stream is
            ' closed here.
            oStream = New FileStream(lsXMLBestand, FileMode.Open, FileAccess.Read)
            oStream2 = New FileStream(lsXSDAanbodbestandToUse, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            If oStream IsNot Nothing Then oStream.Close()
            Return "XSD validatiebestand of XML bestand niet te openen! Neem contact op met de RALVORIA helpdesk voor een correcte versie. Aanmaken opdrachten is niet mogelijk." & vbCrLf & vbCrLf & "Laboratorium: " & lsLaboNaam & vbCrLf & "Melding: " & ex.Message
        End Try

        oDataSet = New DataSet
        oDataSet.Locale = System.Globalization.CultureInfo.CurrentCulture

        Try
            ' Lees stuctuur xsd-bestand in

            oReader = New XmlTextReader(oStream2)
            ' With XmlResolver set to Nothing, external references in the schema are not fetched
            ' while it is read.
            oReader.XmlResolver = Nothing
            ' The schema defines the DataSet's tables and constraints, so the XML read next is
            ' shaped and checked against it. A bad schema returns a message naming the schema
            ' file.
            oDataSet.ReadXmlSchema(oReader)

        Catch ex As Exception
            oStream.Close()
            Return "XSD validatiebestand is niet correct! Neem contact op met de RALVORIA helpdesk voor een correcte versie. Aanmaken opdrachten is niet mogelijk." & vbCrLf & vbCrLf & "Laboratorium: " & lsLaboNaam & vbCrLf & "Betreft: " & lsXSDAanbodbestandToUse & vbCrLf & "Melding: " & ex.Message
        Finally
            oReader.Close()
            oStream2.Close()
        End Try

        ' BeginLoadData suspends notifications, index maintenance and constraints for the bulk
        ' read. EndLoadData turns them back on, and that is when constraint checks on the loaded
        ' rows take effect.
        For Each oTablesObj In oDataSet.Tables
            oTablesObj.BeginLoadData()
        Next

        Try
            ' Lees het aanmeldbestand in

            oReader2 = New XmlTextReader(oStream)
            oReader2.XmlResolver = Nothing
            ' Any failure to read the offer file into the schema-shaped DataSet returns a message
            ' naming the offer file.
            oDataSet.ReadXml(oReader2)

        Catch ex As Exception
            Return "Aanbodbestand is niet correct van formaat! Verwijder de definitie van het laboratorium in het configuratiescherm of neem contact op met het laboratorium voor een correcte versie. Aanmaken opdrachten is niet mogelijk." & vbCrLf & vbCrLf & "Laboratorium: " & lsLaboNaam & vbCrLf & "Betreft: " & lsXMLBestand & vbCrLf & "Melding: " & ex.Message
        Finally
            oReader2.Close()
            oStream.Close()
        End Try

        For Each oTablesObj In oDataSet.Tables
            oTablesObj.EndLoadData()
        Next

        ' The DataSet is only used as a check and is discarded. The only results passed to the
        ' caller are "OK" and the two schema paths.
        oDataSet.Dispose()
        oDataSet = Nothing

        lsResult = "OK"

        Return lsResult

    End Function


End Class
