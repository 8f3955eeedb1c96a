' Holds the settings and collected records for one export of inventory data to the LAVS service.
' The caller sets most of its input through write-only properties. ReadIniLAVS first puts the
' export options back to their defaults. Only after Activation has received the accepted value
' does it go on to overlay values from a central "LAVS Algemeen.ini" and a per-user "LAVS.ini".
' WriteIniLAVS stores the current values in those same two files and then reloads them through
' ReadIniLAVS. The Add* properties append records to 1-based arrays, and SetStuurgegevens builds a
' message header from the company, user and application settings.
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Runtime.InteropServices
Imports System.ServiceModel

Partial Public Class BRABEVIO_Export
    ''' <summary>
    ''' Company identifier after MaakOIN conversion, which SetStuurgegevens sends as
    ''' entityConcernedId; the Raw field next to it keeps the text as read from the ini, so
    ''' WriteIniLAVS can store it unconverted.
    ''' </summary>
    Public lsEntityConcernedId As String
    Public lsEntityConcernedIdRaw As String
    ''' <summary>
    ''' Type code passed to MaakOIN together with the identifier; ReadIniLAVS defaults it to "3",
    ''' and WriteIniLAVS always stores "3".
    ''' </summary>
    Public lsEntityConcernedIdType As String
    ''' <summary>
    ''' Sub-identifier set, handled like the main identifier; SetStuurgegevens fills
    ''' entitityConcernedSubId only when this converted value is non-empty.
    ''' </summary>
    Public lsEntitityConcernedSubId As String
    Public lsEntitityConcernedSubIdRaw As String
    Public lsEntitityConcernedSubIdType As String
    Public lsLAVSExportOrganisatie As String
    Public lsLAVSExportGebruiker As String
    Public lsLAVSMeldingContactpersoon As String
    ''' <summary>
    ''' Left unset until ReadIniLAVS gives them their defaults or the ini values.
    ''' </summary>
    Public lsGebruikVoorMaatregelen As String
    Public lsGebruikVoorVerwijdermethode As String
    Public lsExporteerAnalyseResultatenVoorVM As String
    ''' <summary>
    ''' Export options are kept as "0"/"1" strings, exactly as they appear in the ini files; these
    ''' initial values match the defaults that ReadIniLAVS restores.
    ''' </summary>
    Public NietBemonsterdBaserenOpMonsterCodes As String = "0"
    Public OpmerkingBronOpnemenAlsToelichting As String = "1"
    Public InvoerveldGebruikenVoorLAVSConditie As String = "1"
    Public MethodeMonsters As String = "1"
    Public ExporteerSituatieschetsEnKadaster As String = "0"
    Public ExporteerFotos As String = "1"
    Public NietAsbesthoudendeBronnenExporteren As String = "1"
    Public ZetGeenAsbestAanwezigVoorMonsterIpvAlleAnalysesStreepje As String = "0"
    Public NietGeanalyseerdeMonstersOpnemenInExport As String = "0"
    ''' <summary>
    ''' Values for the NietAsbestHoudendeBronnen ini section; an empty string is both the default
    ''' read and the default written for each.
    ''' </summary>
    Public NietAsbesthoudendeBronnenSetVerwijdering As String = ""
    Public NietAsbesthoudendeBronnenSetRisicoklasse As String = ""
    Public NietAsbesthoudendeBronnenSetMaatregelen As String = ""
    Public NietAsbesthoudendeBronnenSetHechtgebondenheid As String = ""
    Public NietAsbesthoudendeBronnenSetBevestiging As String = ""
    Public NietAsbesthoudendeBronnenSetConditie As String = ""
    ''' <summary>
    ''' Holds "1" to "4" as set by SelectEndPointAddress, and starts at "1".
    ''' </summary>
    Private lsVerbindingViaCertificaat As String = "1"
    ''' <summary>
    ''' Of these four addresses, only the two Open ones can be replaced from the central ini file;
    ''' the certificate addresses are fixed here.
    ''' </summary>
    Private lsEndPointAdressInrichtingCertificate As String = "https://acceptatie.tws-esb.rws.nl/lavs-koppelvlak-bacc"
    Private lsEndPointAdressInrichtingOpen As String = "http://broker-inr.asbestvolgsysteem.nl:8080/wsx/services/PortalControllerService_WSP_LAVS_portal"
    Private lsEndPointAdressProductieCertificate As String = "https://tws-esb.rws.nl/lavs-koppelvlak"
    Private lsEndPointAdressProductieOpen As String = "http://broker.asbestvolgsysteem.nl:8080/wsx/services/PortalControllerService_WSP_LAVS_portal"

    ''' <summary>
    ''' Shared, so one certificate callback reports to every instance: "1" after a check without
    ''' errors and "2" after a failed one, with the numeric SslPolicyErrors value in the errors
    ''' property.
    ''' </summary>
    Private Shared Property gsCallBackCertificateValidation As String
    Private Shared Property gsCallBackCertificateErrors As String
    Public lsCertificateStorelocation As String
    Public lsCertificateStoreName As String
    Public lsCertificateFindTypeSubjectName As String
    Public lsCertificateFindValue As String
    ''' <summary>
    ''' Connection type; ReadIniLAVS normalises it to "1", "2", "3" or "4".
    ''' </summary>
    Public lsTypeVerbindingMaken As String
    Public lsLAVSConfigIncludeUitsluitingen As String
    Public lsLAVSConfigIncludeBeperkingen As String
    ''' <summary>
    ''' Number of send attempts; after ReadIniLAVS has read the file it is always between 1 and 10.
    ''' </summary>
    Public liLAVSHerhaalVerzendenBericht As Integer = 2
    Private gsLAVSDirectAccepteren As String = "0"
    ''' <summary>
    ''' Set only through Activation; while it is False, ReadIniLAVS stops after restoring defaults
    ''' and reads no ini file.
    ''' </summary>
    Private lbToegangAkkoord As Boolean = False


    Private lsSoftwarenaam As String = ""
    Private lsDatadumpfile As String = ""
    Private lsDirConfigCentraal As String
    Private lsDirConfig As String
    Private lsZaaknummer As String
    ''' <summary>
    ''' Each record array below is paired with a count; the Add* properties fill slots 1 up to the
    ''' count and leave slot 0 unused.
    ''' </summary>
    Private liReferenceIDBericht As Integer
    Private lsLaboratoriumKenmerk As String
    Private lsMeldingInventarisatieIntrekkenReden As String = ""
    Private lsMeldingInventarisatieIntrekken As String = ""
    Private lsMeldingInventarisatieStart As String = ""
    Private lsMeldingInventarisatieEind As String = ""
    Private lsMeldingCalamiteit As String = "0"
    Private lsMeldingAantalDIA As String = ""
    Private lsMeldingContactpersoon As String = ""
    Private lsToelichtingAcceptatie As String
    Private lbGeenMeldingen As Boolean = False
    Private lvVoortgangscherm As Object = Nothing
    Private liNrBronTypen As Integer = 0
    Private lsBronType() As LAVSReference.Brontype
    Private liNrBronnen As Integer = 0
    Private lsBronnen() As LAVSReference.InventarisatieBron
    Private liNrBronMonsters As Integer = 0
    Private lsBronMonsters() As LAVSReference.Monster
    Private liNrPlaatsElementen As Integer = 0
    Private lsPlaatsElement() As LAVSReference.InventarisatiePlaatselement
    Private lsInventarisatieAdvies As LAVSReference.Advies
    Private lsDebuginfo As New List(Of String)

    ''' <summary>
    ''' Compares the given key with a fixed value; any other value, including a later wrong one,
    ''' withdraws access again.
    ''' </summary>
    Public WriteOnly Property Activation() As String
        Set(ByVal value As String)
            If value = "ERJS782190FGBV34678Q0DG9CSSS2HCFPLM68KJDOPFT" Then
                lbToegangAkkoord = True
            Else
                lbToegangAkkoord = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' When set to a non-empty path, SetStuurgegevens writes its values to that file through
    ''' ToDump.
    ''' </summary>
    Public WriteOnly Property Datadumpfile() As String
        Set(value As String)
            lsDatadumpfile = value
        End Set
    End Property
    Public WriteOnly Property SoftwareName() As String
        Set(value As String)
            lsSoftwarenaam = value
        End Set
    End Property
    ''' <summary>
    ''' Maps each of the four enum members to "1"-"4"; any other value leaves the previous setting
    ''' untouched.
    ''' </summary>
    Public WriteOnly Property SelectEndPointAddress As UseEndPointAddress
        Set(value As UseEndPointAddress)
            Select Case value
                Case UseEndPointAddress.InrichtingViaCertificaat
                    lsVerbindingViaCertificaat = "1"
                Case UseEndPointAddress.InrichtingOpen
                    lsVerbindingViaCertificaat = "2"
                Case UseEndPointAddress.ProductieViaCertificaat
                    lsVerbindingViaCertificaat = "3"
                Case UseEndPointAddress.ProductieViaOpen
                    lsVerbindingViaCertificaat = "4"
            End Select
        End Set
    End Property
    Public WriteOnly Property DirConfigCentraal() As String
        Set(value As String)
            lsDirConfigCentraal = value
        End Set
    End Property
    Public WriteOnly Property DirConfig() As String
        Set(value As String)
            lsDirConfig = value
        End Set
    End Property
    Public WriteOnly Property ZaaknummerOpdracht() As String
        Set(value As String)
            lsZaaknummer = value
        End Set
    End Property
    Public WriteOnly Property ReferenceIDBericht() As Integer
        Set(value As Integer)
            liReferenceIDBericht = value
        End Set
    End Property
    Public WriteOnly Property LaboratoriumKenmerk() As String
        Set(value As String)
            lsLaboratoriumKenmerk = value
        End Set
    End Property
    Public WriteOnly Property MeldingInventarisatieIntrekkenReden() As String
        Set(value As String)
            lsMeldingInventarisatieIntrekkenReden = value
        End Set
    End Property
    Public WriteOnly Property MeldingInventarisatieIntrekken() As String
        Set(value As String)
            lsMeldingInventarisatieIntrekken = value
        End Set
    End Property

    Public WriteOnly Property MeldingInventarisatieStart() As String
        Set(value As String)
            lsMeldingInventarisatieStart = value
        End Set
    End Property
    Public WriteOnly Property MeldingInventarisatieEind() As String
        Set(value As String)
            lsMeldingInventarisatieEind = value
        End Set
    End Property

    Public WriteOnly Property MeldingCalamiteit() As String
        Set(value As String)
            lsMeldingCalamiteit = value
        End Set
    End Property
    Public WriteOnly Property MeldingAantalDIA() As String
        Set(value As String)
            lsMeldingAantalDIA = value
        End Set
    End Property

    Public WriteOnly Property MeldingContactpersoon() As String
        Set(value As String)
            lsMeldingContactpersoon = value
        End Set
    End Property
    ''' <summary>
    ''' Trims the text, turns each CRLF into a space and caps the length: a 300-character value
    ''' keeps its first 254 characters, while a 254-character value is kept whole.
    ''' </summary>
    Public WriteOnly Property ToelichtingAcceptatie() As String
        Set(value As String)
            lsToelichtingAcceptatie = value.Trim
            If lsToelichtingAcceptatie <> "" Then
                lsToelichtingAcceptatie = lsToelichtingAcceptatie.Replace(vbCrLf, " ")
                If lsToelichtingAcceptatie.Length >= 255 Then lsToelichtingAcceptatie = lsToelichtingAcceptatie.Substring(0, 254)
            End If
        End Set
    End Property
    Public WriteOnly Property GeenMeldingenTonen() As Boolean
        Set(value As Boolean)
            lbGeenMeldingen = value
        End Set
    End Property
    Public WriteOnly Property Voortgangscherm() As Object
        Set(value As Object)
            lvVoortgangscherm = value
        End Set
    End Property
    ''' <summary>
    ''' Grows the array by one on each add and stores the item at the new last index. On the first
    ''' add, slot 0 is created, the array is extended to slots 0-1, and slot 1 is written. On the
    ''' second add, the array is extended to 0-2 and slot 2 is written. Readers must therefore start
    ''' at index 1 and stop at liNrBronTypen.
    ''' </summary>
    Public WriteOnly Property AddBronType() As LAVSReference.Brontype
        Set(value As LAVSReference.Brontype)
            If liNrBronTypen = 0 Then
                ReDim lsBronType(liNrBronTypen)
            End If
            liNrBronTypen += 1
            ReDim Preserve lsBronType(liNrBronTypen)
            lsBronType(liNrBronTypen) = value
        End Set
    End Property
    ''' <summary>
    ''' Same 1-based append as AddBronType, counted by liNrBronnen.
    ''' </summary>
    Public WriteOnly Property AddBronnen() As LAVSReference.InventarisatieBron
        Set(value As LAVSReference.InventarisatieBron)
            If liNrBronnen = 0 Then
                ReDim lsBronnen(liNrBronnen)
            End If
            liNrBronnen += 1
            ReDim Preserve lsBronnen(liNrBronnen)
            lsBronnen(liNrBronnen) = value
        End Set
    End Property
    ''' <summary>
    ''' Same 1-based append, counted by liNrBronMonsters.
    ''' </summary>
    Public WriteOnly Property AddBronMonsters() As LAVSReference.Monster
        Set(value As LAVSReference.Monster)
            If liNrBronMonsters = 0 Then
                ReDim lsBronMonsters(liNrBronMonsters)
            End If
            liNrBronMonsters += 1
            ReDim Preserve lsBronMonsters(liNrBronMonsters)
            lsBronMonsters(liNrBronMonsters) = value
        End Set
    End Property
    ''' <summary>
    ''' Same 1-based append, counted by liNrPlaatsElementen.
    ''' </summary>
    Public WriteOnly Property AddPlaatsElement() As LAVSReference.InventarisatiePlaatselement
        Set(value As LAVSReference.InventarisatiePlaatselement)
            If liNrPlaatsElementen = 0 Then
                ReDim lsPlaatsElement(liNrPlaatsElementen)
            End If
            liNrPlaatsElementen += 1
            ReDim Preserve lsPlaatsElement(liNrPlaatsElementen)
            lsPlaatsElement(liNrPlaatsElementen) = value
        End Set
    End Property
    Public WriteOnly Property InventarisatieAdvies() As LAVSReference.Advies
        Set(value As LAVSReference.Advies)
            lsInventarisatieAdvies = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the field's list instance itself, so the caller shares the same list with this
    ''' object.
    ''' </summary>
    Public ReadOnly Property DebugInfo() As List(Of String)
        Get
            Return lsDebuginfo
        End Get
    End Property
    ''' <summary>
    ''' Restores the defaults and, when access is granted, reads the central file from
    ''' DirConfigCentraal and then the user file from DirConfig, finishing with LAADTEKSTLAVS. Both
    ''' folder paths are joined to the file names without a separator, so they must end with one.
    ''' Set both folders and Activation before calling.
    ''' </summary>
    Public Sub ReadIniLAVS()

        lsEntityConcernedIdType = "3"
        lsEntitityConcernedSubIdType = "3"
        lsEntityConcernedId = ""
        lsEntityConcernedIdRaw = ""
        lsEntitityConcernedSubId = ""
        lsEntitityConcernedSubIdRaw = ""
        lsLAVSExportOrganisatie = ""
        lsLAVSExportGebruiker = ""
        lsLAVSMeldingContactpersoon = ""
        lsGebruikVoorMaatregelen = "SANERINGSURGENTIE"
        lsGebruikVoorVerwijdermethode = "VERWIJDERMETHODE"
        lsExporteerAnalyseResultatenVoorVM = "1"
        NietBemonsterdBaserenOpMonsterCodes = "0"
        OpmerkingBronOpnemenAlsToelichting = "1"
        InvoerveldGebruikenVoorLAVSConditie = "1"
        MethodeMonsters = "1"
        ExporteerSituatieschetsEnKadaster = "0"
        ExporteerFotos = "1"
        NietAsbesthoudendeBronnenExporteren = "1"
        ZetGeenAsbestAanwezigVoorMonsterIpvAlleAnalysesStreepje = "0"
        NietGeanalyseerdeMonstersOpnemenInExport = "0"
        NietAsbesthoudendeBronnenSetVerwijdering = ""
        NietAsbesthoudendeBronnenSetRisicoklasse = ""
        NietAsbesthoudendeBronnenSetMaatregelen = ""
        NietAsbesthoudendeBronnenSetHechtgebondenheid = ""
        NietAsbesthoudendeBronnenSetBevestiging = ""
        NietAsbesthoudendeBronnenSetConditie = ""

        lsCertificateStorelocation = "Current User"
        lsCertificateStoreName = "Trusted Publishers"
        lsCertificateFindTypeSubjectName = "FindBySubjectName"
        lsCertificateFindValue = ""
        ' Leaving here skips the ini files and LAADTEKSTLAVS, and it also leaves the include
        ' flags, retry count and connection type at whatever values they already held.
        If lbToegangAkkoord = False Then Exit Sub

        lsLAVSConfigIncludeUitsluitingen = "0"
        lsLAVSConfigIncludeBeperkingen = "0"
        liLAVSHerhaalVerzendenBericht = 2
        lsTypeVerbindingMaken = "3"

        Dim lsRegel As String
        Dim liResult As Integer

        Dim lIniFile As iniFile
        Try
            lIniFile = New iniFile(lsDirConfigCentraal & "LAVS Algemeen.ini")
        Catch ex As Exception
        End Try
        ' Settings are read only when the central file exists; each call supplies the default that
        ' applies when the key is absent.
        If IO.File.Exists(lIniFile.FileName) Then
            Try
                lsEntityConcernedIdType = lIniFile.GetAppSetting("Bedrijf", "EntityConcernedIdType", "3")
                lsEntityConcernedIdRaw = lIniFile.GetAppSetting("Bedrijf", "EntityConcernedId", "")
                ' The stored text is read twice, once kept raw and once converted by MaakOIN; the
                ' conversion uses the type read on the line above, so that line must come first.
                lsEntityConcernedId = MaakOIN(lIniFile.GetAppSetting("Bedrijf", "EntityConcernedId", ""), lsEntityConcernedIdType)
                lsEntitityConcernedSubIdType = lIniFile.GetAppSetting("Bedrijf", "EntityConcernedSubIdType", "3")
                lsEntitityConcernedSubIdRaw = lIniFile.GetAppSetting("Bedrijf", "EntityConcernedSubId", "")
                lsEntitityConcernedSubId = MaakOIN(lIniFile.GetAppSetting("Bedrijf", "EntityConcernedSubId", ""), lsEntitityConcernedSubIdType)
                lsLAVSExportOrganisatie = lIniFile.GetAppSetting("Bedrijf", "Organisatie", "")
                lsGebruikVoorMaatregelen = lIniFile.GetAppSetting("General", "GebruikVoorMaatregelen", "SANERINGSURGENTIE")
                lsGebruikVoorVerwijdermethode = lIniFile.GetAppSetting("General", "GebruikVoorVerwijdermethode", "VERWIJDERMETHODE")
                lsExporteerAnalyseResultatenVoorVM = lIniFile.GetAppSetting("General", "ExporteerAnalyseResultatenVoorVM", "1")
                NietBemonsterdBaserenOpMonsterCodes = lIniFile.GetAppSetting("General", "NietBemonsterdBaserenOpMonsterCodes", "0")
                OpmerkingBronOpnemenAlsToelichting = lIniFile.GetAppSetting("General", "OpmerkingBronOpnemenAlsToelichting", "1")
                InvoerveldGebruikenVoorLAVSConditie = lIniFile.GetAppSetting("General", "InvoerveldGebruikenVoorLAVSConditie", "1")
                ExporteerSituatieschetsEnKadaster = lIniFile.GetAppSetting("General", "ExporteerSituatieschetsEnKadaster", "0")
                ExporteerFotos = lIniFile.GetAppSetting("General", "ExporteerFotos", "1")
                NietAsbesthoudendeBronnenExporteren = lIniFile.GetAppSetting("General", "NietAsbesthoudendeBronnenExporteren", "1")
                ZetGeenAsbestAanwezigVoorMonsterIpvAlleAnalysesStreepje = lIniFile.GetAppSetting("General", "ZetGeenAsbestAanwezigVoorMonsterIpvAlleAnalysesStreepje", "0")
                NietGeanalyseerdeMonstersOpnemenInExport = lIniFile.GetAppSetting("General", "NietGeanalyseerdeMonstersOpnemenInExport", "0")
                NietAsbesthoudendeBronnenSetVerwijdering = lIniFile.GetAppSetting("NietAsbestHoudendeBronnen", "SetVerwijdering", "")
                NietAsbesthoudendeBronnenSetRisicoklasse = lIniFile.GetAppSetting("NietAsbestHoudendeBronnen", "SetRisicoklasse", "")
                NietAsbesthoudendeBronnenSetMaatregelen = lIniFile.GetAppSetting("NietAsbestHoudendeBronnen", "SetMaatregelen", "")
                NietAsbesthoudendeBronnenSetHechtgebondenheid = lIniFile.GetAppSetting("NietAsbestHoudendeBronnen", "SetHechtgebondenheid", "")
                NietAsbesthoudendeBronnenSetBevestiging = lIniFile.GetAppSetting("NietAsbestHoudendeBronnen", "SetBevestiging", "")
                NietAsbesthoudendeBronnenSetConditie = lIniFile.GetAppSetting("NietAsbestHoudendeBronnen", "SetConditie", "")

                ' Certificate lookup settings; the defaults here repeat the ones assigned before
                ' the access check.
                lsCertificateStorelocation = lIniFile.GetAppSetting("Certificate", "UserOrLocalMachine", "Current User")
                lsCertificateStoreName = lIniFile.GetAppSetting("Certificate", "CertificateStore", "Trusted Publishers")
                lsCertificateFindTypeSubjectName = lIniFile.GetAppSetting("Certificate", "FindTypeSubjectName", "FindBySubjectName")
                lsCertificateFindValue = lIniFile.GetAppSetting("Certificate", "FindValue", "")

                lsTypeVerbindingMaken = lIniFile.GetAppSetting("General", "TypeVerbindingMaken", "3")
                ' Each default is the current address, so an absent key keeps the address already
                ' held.
                lsEndPointAdressInrichtingOpen = lIniFile.GetAppSetting("General", "EndPointInrichtingOpen", lsEndPointAdressInrichtingOpen)
                lsEndPointAdressProductieOpen = lIniFile.GetAppSetting("General", "EndPointProductieOpen", lsEndPointAdressProductieOpen)
                ' Example: a stored "7" or an empty value becomes "3", and the normalised value is
                ' written straight back to the central file.
                If lsTypeVerbindingMaken <> "1" And lsTypeVerbindingMaken <> "2" And lsTypeVerbindingMaken <> "4" Then lsTypeVerbindingMaken = "3"
                lIniFile.WriteString("General", "TypeVerbindingMaken", lsTypeVerbindingMaken)

                lsLAVSConfigIncludeUitsluitingen = lIniFile.GetAppSetting("General", "IncludeUitsluitingen", "1")
                lsLAVSConfigIncludeBeperkingen = lIniFile.GetAppSetting("General", "IncludeBeperkingen", "1")
                ' These assignments override the two values just read, so both include flags end
                ' as "0" whatever the file contains.
                lsLAVSConfigIncludeUitsluitingen = "0"
                lsLAVSConfigIncludeBeperkingen = "0"

                liLAVSHerhaalVerzendenBericht = 2
                ' A non-numeric value makes CInt throw, and the empty catch then keeps the 2
                ' assigned above.
                Try
                    liLAVSHerhaalVerzendenBericht = CInt(lIniFile.GetAppSetting("General", "HerhaalVerzendenBericht", "2"))
                Catch ex As Exception
                End Try
                ' An out-of-range count becomes 1, not the default of 2: 0 or 11 gives 1, while 5
                ' stays 5.
                If liLAVSHerhaalVerzendenBericht < 1 OrElse liLAVSHerhaalVerzendenBericht > 10 Then liLAVSHerhaalVerzendenBericht = 1
            Catch ex As Exception

            End Try

        End If
        Try
            lIniFile = New iniFile(lsDirConfig & "LAVS.ini")
        Catch ex As Exception
        End Try
        ' The user file is optional; when its contact-person key is absent, the user name read on
        ' the line before is used.
        If IO.File.Exists(lIniFile.FileName) Then
            Try
                lsLAVSExportGebruiker = lIniFile.GetAppSetting("Gebruiker", "Naam", "")
                lsLAVSMeldingContactpersoon = lIniFile.GetAppSetting("Melding", "Contactpersoon", lsLAVSExportGebruiker)
            Catch ex As Exception
            End Try
        End If
        ' liResult is never assigned in this method, so it holds 0 when passed.
        LAADTEKSTLAVS(liResult, lsDirConfigCentraal)
    End Sub
    ''' <summary>
    ''' Writes the in-memory settings to the same two files ReadIniLAVS reads, then reloads through
    ''' ReadIniLAVS so the converted and clamped values are rebuilt from what was stored. Because
    ''' that reload starts by restoring defaults, fields not written here, such as MethodeMonsters,
    ''' return to their defaults. Without access, every option ends at its default.
    ''' </summary>
    Public Sub WriteIniLAVS()

        Dim lsRegel As String
        Dim liResult As Integer

        Dim lIniFile As iniFile
        Try
            lIniFile = New iniFile(lsDirConfigCentraal & "LAVS Algemeen.ini")
        Catch ex As Exception
        End Try
        Try
            ' The type is forced to "3" before saving, so no other type chosen by the caller is
            ' stored.
            lsEntityConcernedIdType = "3"
            lIniFile.WriteString("Bedrijf", "EntityConcernedIdType", lsEntityConcernedIdType)
            ' The raw identifiers are written, not the MaakOIN results, so the next read converts
            ' them again.
            lIniFile.WriteString("Bedrijf", "EntityConcernedId", lsEntityConcernedIdRaw)
            lIniFile.WriteString("Bedrijf", "EntityConcernedSubIdType", lsEntitityConcernedSubIdType)
            lIniFile.WriteString("Bedrijf", "EntityConcernedSubId", lsEntitityConcernedSubIdRaw)
            lIniFile.WriteString("Bedrijf", "Organisatie", lsLAVSExportOrganisatie)

            lIniFile.WriteString("General", "GebruikVoorMaatregelen", lsGebruikVoorMaatregelen)
            lIniFile.WriteString("General", "GebruikVoorverwijdermethode", lsGebruikVoorVerwijdermethode)
            lIniFile.WriteString("General", "ExporteerAnalyseResultatenVoorVM", lsExporteerAnalyseResultatenVoorVM)
            lIniFile.WriteString("General", "NietBemonsterdBaserenOpMonsterCodes", NietBemonsterdBaserenOpMonsterCodes)
            lIniFile.WriteString("General", "OpmerkingBronOpnemenAlsToelichting", OpmerkingBronOpnemenAlsToelichting)
            lIniFile.WriteString("General", "InvoerveldGebruikenVoorLAVSConditie", InvoerveldGebruikenVoorLAVSConditie)

            lIniFile.WriteString("General", "ExporteerSituatieschetsEnKadaster", ExporteerSituatieschetsEnKadaster)
            lIniFile.WriteString("General", "ExporteerFotos", ExporteerFotos)
            lIniFile.WriteString("General", "NietAsbesthoudendeBronnenExporteren", NietAsbesthoudendeBronnenExporteren)
            lIniFile.WriteString("General", "ZetGeenAsbestAanwezigVoorMonsterIpvAlleAnalysesStreepje", ZetGeenAsbestAanwezigVoorMonsterIpvAlleAnalysesStreepje)
            lIniFile.WriteString("General", "NietGeanalyseerdeMonstersOpnemenInExport", NietGeanalyseerdeMonstersOpnemenInExport)
            lIniFile.WriteString("NietAsbestHoudendeBronnen", "SetVerwijdering", NietAsbesthoudendeBronnenSetVerwijdering)
            lIniFile.WriteString("NietAsbestHoudendeBronnen", "SetRisicoklasse", NietAsbesthoudendeBronnenSetRisicoklasse)
            lIniFile.WriteString("NietAsbestHoudendeBronnen", "SetMaatregelen", NietAsbesthoudendeBronnenSetMaatregelen)
            lIniFile.WriteString("NietAsbestHoudendeBronnen", "SetHechtgebondenheid", NietAsbesthoudendeBronnenSetHechtgebondenheid)
            lIniFile.WriteString("NietAsbestHoudendeBronnen", "SetBevestiging", NietAsbesthoudendeBronnenSetBevestiging)
            lIniFile.WriteString("NietAsbestHoudendeBronnen", "SetConditie", NietAsbesthoudendeBronnenSetConditie)
            lIniFile.WriteString("Certificate", "UserOrLocalMachine", lsCertificateStorelocation)
            lIniFile.WriteString("Certificate", "CertificateStore", lsCertificateStoreName)
            lIniFile.WriteString("Certificate", "FindTypeSubjectName", lsCertificateFindTypeSubjectName)
            lIniFile.WriteString("Certificate", "FindValue", lsCertificateFindValue)

            lIniFile.WriteString("General", "TypeVerbindingMaken", lsTypeVerbindingMaken)
            ' Stored as text; ReadIniLAVS parses it back with CInt and clamps it to 1-10.
            lIniFile.WriteString("General", "HerhaalVerzendenBericht", liLAVSHerhaalVerzendenBericht.ToString)


        Catch ex As Exception

        End Try
        Try
            ' The user name and contact person go to the per-user file in DirConfig, apart from
            ' the shared company settings.
            lIniFile = New iniFile(lsDirConfig & "LAVS.ini")
        Catch ex As Exception
        End Try
        Try
            lIniFile.WriteString("Gebruiker", "Naam", lsLAVSExportGebruiker)
            lIniFile.WriteString("Melding", "Contactpersoon", lsLAVSMeldingContactpersoon)
        Catch ex As Exception
        End Try
        Call ReadIniLAVS()
    End Sub


    ''' <summary>
    ''' Accepts a server certificate only when SslPolicyErrors is None. On failure the flag set is
    ''' stored as a number: for example, a name mismatch (2) together with chain errors (4) is
    ''' stored as "6". Because the results go into Shared fields, they show only the most recent
    ''' check across all instances.
    ''' </summary>
    Private Shared Function ValidateRemoteCertificate(ByVal sender As Object _
        , ByVal certificate As X509Certificate _
        , ByVal chain As X509Chain _
        , ByVal policyErrors As SslPolicyErrors) As Boolean

        If policyErrors = SslPolicyErrors.None Then
            gsCallBackCertificateValidation = "1"
            Return True
        End If
        Console.WriteLine("Certificate error: {0}", policyErrors)
        gsCallBackCertificateValidation = "2"

        Try
            gsCallBackCertificateErrors = CStr(CInt(policyErrors))
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Fills the header passed by reference with message code Sa01 and a new sender built from the
    ''' identifier, user, organisation and application name. The values go to the dump file only
    ''' when one is set, but they are always added as debug messages. Call ReadIniLAVS and set
    ''' SoftwareName first, or the sender fields keep their unset values.
    ''' </summary>
    Private Sub SetStuurgegevens(ByRef lsStuurgegevens As LAVSReference.Stuurgegevens)
        If lsDatadumpfile <> "" Then
            ToDump("Start SetStuurGegevens", lsDatadumpfile)
            ToDump("ConcernedID=" & lsEntityConcernedId, lsDatadumpfile)
            ToDump("Gebruiker=" & lsLAVSExportGebruiker, lsDatadumpfile)
            ToDump("Organisatie=" & lsLAVSExportOrganisatie, lsDatadumpfile)
            ToDump("Applicatie=" & lsSoftwarenaam, lsDatadumpfile)
        End If
        AddDebugMessage("ConcernedID=" & lsEntityConcernedId)
        AddDebugMessage("Gebruiker=" & lsLAVSExportGebruiker)
        AddDebugMessage("Organisatie=" & lsLAVSExportOrganisatie)
        AddDebugMessage("Applicatie=" & lsSoftwarenaam)
        ' A new Systeem is created on every call, so a sender from an earlier call on the same
        ' header is replaced, not reused.
        With lsStuurgegevens
            .berichtcode = LAVSReference.Berichtcode.Sa01
            .zender = New LAVSReference.Systeem
            With .zender
                .entityConcernedId = lsEntityConcernedId
                ' With an empty sub-id, the field stays at whatever value the new Systeem object
                ' starts with.
                If lsEntitityConcernedSubId <> "" Then
                    .entitityConcernedSubId = lsEntitityConcernedSubId
                End If
                .gebruiker = lsLAVSExportGebruiker
                .organisatie = lsLAVSExportOrganisatie
                .applicatie = lsSoftwarenaam
            End With
        End With
        If lsDatadumpfile <> "" Then
            ToDump("Einde SetStuurGegevens", lsDatadumpfile)
        End If
    End Sub

End Class
