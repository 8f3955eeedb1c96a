' Shared module-level helpers and global state: splash forms, the general-functions object
' gsRALVORIAGeneral, a numbered message table with built-in defaults, string cleaners for log, XML
' and SQL text, colour parsing from configuration strings, and symmetric text encryption. The
' encryption routines share the private fields mbytKey and mbytIV, so InitialiseerKeyEnIV must run
' before VersleutelTekst or OntsleutelTekst. VersleutelTekst turns text into UTF-16 bytes, then
' Rijndael ciphertext, then Base64, and OntsleutelTekst undoes those steps in reverse order.
' LoadTextRALVORIAApplication fills gsTranslationRALVORIAApp with defaults and then passes it to
' gsRALVORIAGeneral.ReadWriteTranslationTable, so that object must be assigned first. The two
' user32 declarations give window lookup and message posting with pointer-sized arguments.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Drawing
Imports RALVORIA.General
Module Module1

#Region " Declaraties nodig voor draaien in win64 "

    ''' <summary>
    ''' Declare Auto lets the runtime pick the ANSI or Unicode entry point, and the IntPtr
    ''' parameters keep the handle, wParam and lParam at pointer width, which is what makes the call
    ''' correct in a 64-bit process. PostMessage only queues the message and returns without waiting
    ''' for the target window to process it.
    ''' </summary>
    Declare Auto Function PostMessage Lib "user32.dll" _
               Alias "PostMessage" (ByVal hWnd As IntPtr, _
                                    ByVal Msg As UInteger, _
                                    ByVal wParam As IntPtr, _
                                    ByVal lParam As IntPtr) As Boolean
    ''' <summary>
    ''' Returns IntPtr.Zero when no top-level window matches; passing Nothing for lpClassName
    ''' matches on the window title alone.
    ''' </summary>
    Declare Auto Function FindWindow Lib "user32.dll" _
                                Alias "FindWindow" (ByVal lpClassName As String, _
                                                    ByVal lpWindowName As String) As IntPtr

#End Region

    ''' <summary>
    ''' Standard Win32 values: posting WM_SYSCOMMAND with SC_CLOSE as wParam asks a window to close
    ''' as if its system-menu Close had been chosen.
    ''' </summary>
    Public WM_SYSCOMMAND As Integer = &H112 : Public SC_CLOSE As UInteger = &HF060UI
    Public lsSoftwarename As String = ""
    Public frmSplash As Splash = Nothing
    Public frmSplashBadge As SplashBadge = Nothing
    Public gbActivated As Boolean
    Public gsShowTranslationNumbers As String = "0"
    Public gbDevelopmentEnvironment As Boolean = False
    ''' <summary>
    ''' Declared but not created here, so it is Nothing until some code assigns it;
    ''' LoadTextRALVORIAApplication and GetColorFromINIFile both call into it.
    ''' </summary>
    Public gsRALVORIAGeneral As RALVORIA.General.RALVORIA_General_Functions
    Public WrongDecimalDigit As String
    Public DecimalDigit As String

    Public gsStartupOption As String = ""
    Public gsLogFile As String = ""

    ''' <summary>
    ''' Strips every "&amp;" from the text, so "A&amp;B" becomes "AB". If lsIn is Nothing, Replace
    ''' throws, the exception is swallowed, and Nothing is returned unchanged.
    ''' </summary>
    Function LogWebsiteDatabaseRemoveCharacters(ByVal lsIn As String) As String

        Dim ls_return As String = lsIn

        Try
            ls_return = ls_return.Replace("&", "")
        Catch ex As Exception

        End Try

        Return ls_return
    End Function

    ''' <summary>
    ''' Message texts indexed by message number. LoadTextRALVORIAApplication sizes it and writes the
    ''' defaults, and any slot it does not assign stays Nothing.
    ''' </summary>
    Public gsTranslationRALVORIAApp() As String

    ''' <summary>
    ''' Rebuilds the message table from the hard-coded defaults and then hands it, together with
    ''' ConfigFolder and a fixed file name, to gsRALVORIAGeneral.ReadWriteTranslationTable. Returns
    ''' True only when that call reports OK. A Nothing gsRALVORIAGeneral is not caught here, so the
    ''' resulting exception reaches the caller.
    ''' </summary>
    Public Function LoadTextRALVORIAApplication(ConfigFolder As String) As Boolean

        ' ReDim with an upper bound of 3000 gives 3001 slots, indices 0 to 3000. Index 0 is never
        ' assigned below.
        Dim liMaxNumberEntries As Integer = 3000

        ' ReDim without Preserve discards any earlier contents, so a repeated call starts again
        ' from the defaults.
        ReDim gsTranslationRALVORIAApp(liMaxNumberEntries)
        ' Line breaks appear as the literal token [CRLF] inside the text, and nothing in this
        ' function converts them. Many entries end in a label such as "Error:" or "Concerns:",
        ' which reads as a prefix for detail text placed after it.
        gsTranslationRALVORIAApp(1) = "The configuration database 'TaldaTo ConfigurationManager.xml' could not be read![CRLF][CRLF]Error:"
        gsTranslationRALVORIAApp(2) = "There is no access to the DLL or it is not enabled! Contact RALVORIA for more information"
        gsTranslationRALVORIAApp(3) = "The configuration database 'TaldaTo ConfigurationManager.xml' could not be read![CRLF]Error:"
        gsTranslationRALVORIAApp(11) = "The database could not be opened using the selected connection settings![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(12) = "A connection to the database could not be made![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(13) = "There are no tables available in the connected database![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again"
        gsTranslationRALVORIAApp(14) = "There is not one Function level configured![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again"
        gsTranslationRALVORIAApp(15) = "An error occured when reading the central configuration settings of the system![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(16) = "There is no folder configured to save personal configuration data files![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(17) = "You are not registered as User in the system![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. User:"
        gsTranslationRALVORIAApp(18) = "The personal configuration folder isn't available en could not be created automatically![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(19) = "The personal configuration folder does not have enough rights to read and write data![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(20) = "There is no User configured![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again"
        gsTranslationRALVORIAApp(21) = "The configured location for saving personal configuration files does not exist![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again"
        gsTranslationRALVORIAApp(22) = "Your login name for Windows can not be determined![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(23) = "Dataconnection for Access is not correctly configured, database is missing or isn't available![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(24) = "Dataconnection for Oracle is not configured, one or more of the settings is missing![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(25) = "There is no status information configured for the forms to be created![CRLF][CRLF]Please contact your system administrator to solve this problem and try again"

        gsTranslationRALVORIAApp(26) = "The configuration folder for the RALVORIA Server settings is not specified![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again later"

        gsTranslationRALVORIAApp(27) = "In the configured folder for RALVORIA Server settings, no file with information about the inspectors is present![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again"
        gsTranslationRALVORIAApp(28) = "In the configuration file with information about the inspectors, no inspector is available![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again"
        gsTranslationRALVORIAApp(29) = "The extra information for the presentation of data is not configured properly! Configuration is not correct.[CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(30) = "For each connection every possible stage to format the datagridviews should be configured. This is not the case. Configuration is not correct.[CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(31) = "For each interface settings of a connection the layout of the columns for the datagridview should be configured. This is not the case. Configuration is not correct.[CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(32) = "For each interface settings of a connection there should be a 'Status column' configured. This is not the case. Configuration is not correct.[CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"

        gsTranslationRALVORIAApp(33) = "For each 'Status column' in the interface settings of a connection there should be a value configured that should be set if an item is created for the datagridview. This is not the case. Configuration is not correct.[CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"

        gsTranslationRALVORIAApp(34) = "The columns for the list of events are not configured. Please contact your system administrator to correct this problem and try again.[CRLF][CRLF]Concerns:"
        gsTranslationRALVORIAApp(35) = "There should at least one column be configured as visible for the list of events. This is not the case. Please contact your system administrator to correct this problem and try again[CRLF][CRLF]Concerns:"
        gsTranslationRALVORIAApp(36) = "For each column of the list of events a 'FieldnameDatabase' should be configured! This is not the case. Please contact your system administrator to correct this problem and try again[CRLF][CRLF]Concerns:"

        gsTranslationRALVORIAApp(37) = "There should at least one column be configured as visible for data overviews. This is not the case. Please contact your system administrator to correct this problem and try again[CRLF][CRLF]Concerns:"

        gsTranslationRALVORIAApp(38) = "For each 'Status column' in the interface settings of a connection there should be a value configured that should be set if an item is sent to an inspector. This is not the case. Configuration is not correct.[CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(39) = "For each 'Status column' in the interface settings of a connection there should be a value configured that should be set if results are received of the inspector. This is not the case. Configuration is not correct.[CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(40) = "Configuration not correct!"
        gsTranslationRALVORIAApp(41) = "is not configured[CRLF][CRLF]Please contact your system administrator to modify the configuration and try again. Error:"
        gsTranslationRALVORIAApp(42) = "The 'Database' folder is not configured![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again later"
        gsTranslationRALVORIAApp(43) = "Data Connection is not configured properly, there is no format for the columns or the main form configured![CRLF][CRLF]Please contact your system administrator to correct the problem and try again. Concerns:"
        ' The defaults are partly English and partly Dutch, for example this slot and slots 58 to
        ' 61. The table stores each string exactly as given.
        gsTranslationRALVORIAApp(44) = "De map voor project locking heeft onvoldoende rechten om informatie over de project locking te schrijven! Neem contact op met uw systeembeheerder om deze systeemeis te realiseren en probeer opnieuw[CRLF][CRLF]Het programma wordt nu gesloten![CRLF][CRLF]Betreft:"
        gsTranslationRALVORIAApp(45) = "The connection to the database is not active! Data can therefore not be saved at this moment[CRLF][CRLF]Try to refresh the overview and edit the data again. If the error persists, contact your system administrator solve the connection. Error:"
        gsTranslationRALVORIAApp(46) = "It is not possible to request data for this record from the database! Data can therefore not be saved at this moment[CRLF][CRLF]Try to refresh the overview and edit the data again. If the error persists, contact your system administrator solve the connection. Error:"
        gsTranslationRALVORIAApp(47) = "There is no folder configured to save project data files![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again"
        gsTranslationRALVORIAApp(48) = "The configured location for saving project data files does not exist![CRLF][CRLF]Please contact your system administrator to modify the configuration and try again"
        gsTranslationRALVORIAApp(49) = "One or more of the 'Type' elements for the connection between actions and Inspection definitions is incorrect. Please contact your system administrator to correct this problem and try again[CRLF][CRLF]Concerns:"
        gsTranslationRALVORIAApp(50) = "One or more of the 'DefinitionFile' elements for the connection between actions and Inspection definitions is incorrect or the definition file does not exist. Please contact your system administrator to correct this problem and try again[CRLF][CRLF]Concerns:"
        gsTranslationRALVORIAApp(51) = "There is no folder configured for the location of the Inspection Definition files![CRLF][CRLF]Please contact your system administrator to modify the 'TaldaTo Configuration Manager' configuration file and try again"
        gsTranslationRALVORIAApp(52) = "The configured location for Inspection Definition files does not exist![CRLF][CRLF]Please contact your system administrator to modify the 'TaldaTo Configuration Manager' configuration file or to create the folder and try again"
        gsTranslationRALVORIAApp(53) = "There is no folder configured for the communication folder for RALVORIA Server![CRLF][CRLF]Please contact your system administrator to modify the 'TaldaTo Configuration Manager' configuration file and try again"
        gsTranslationRALVORIAApp(54) = "The configured location for Inspection Definition files does not exist![CRLF][CRLF]Please contact your system administrator to modify the 'TaldaTo Configuration Manager' configuration file or to create the folder and try again"
        gsTranslationRALVORIAApp(55) = "In the configured folder for RALVORIA Server settings, no file with information about the RALVORIA Server settings is present![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again"
        gsTranslationRALVORIAApp(56) = "In the configuration file RALVORIAServer.ini, no folder is configured for 'DataToSend' or folder does not exist![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again"
        gsTranslationRALVORIAApp(57) = "In the configuration file RALVORIAServer.ini, no folder is configured for 'ResultsPocketLRS' or folder does not exist![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again"
        gsTranslationRALVORIAApp(58) = "De configuratiemap voor de instellingen van TaldaTo Inspection Tablet is niet aangegeven in 'TaldaTo Configuration Manager.ini'![CRLF][CRLF]Neem contact op met uw systeembeheerder om de instellingen aan te passen en probeer later opnieuw"
        gsTranslationRALVORIAApp(59) = "De locatie van TaldaTo Inspection Tablet is niet aangegeven in 'TaldaTo Configuration Manager.ini'![CRLF][CRLF]Neem contact op met uw systeembeheerder om de instellingen aan te passen en probeer later opnieuw"
        gsTranslationRALVORIAApp(60) = "De benodigde applicatie TaldaTo Inspection Tablet is niet aanwezig in de geconfigureerde map uit 'TaldaTo Configuration Manager.ini'![CRLF][CRLF]Neem contact op met uw systeembeheerder om de instellingen aan te passen en probeer later opnieuw. Betreft:"
        gsTranslationRALVORIAApp(61) = "Het configuratiebestand voor TaldaTo Inspection Tablet is niet aanwezig in de geconfigureerde map uit 'TaldaTo Configuration Manager.ini'![CRLF][CRLF]Neem contact op met uw systeembeheerder om de instellingen aan te passen en probeer later opnieuw. Betreft:"
        gsTranslationRALVORIAApp(62) = "In the configuration file PocketLRS.ini, no folder is configured for 'DirData' datafolder or the folder does not exist![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again"
        gsTranslationRALVORIAApp(63) = "In the configuration file PocketLRS.ini, no folder is configured for 'DirISP' inspection folder or the folder does not exist![CRLF][CRLF]Please contact your system administrator to adjust the settings and try again"
        gsTranslationRALVORIAApp(64) = "De TaldaTo software slaat diagnostische gegevens op voor intern gebruik door RALVORIA. Beide partijen halen voordelen uit het opslaan van deze gegevens. U kunt meer lezen over het beleid van het opslaan van diagnostische gegevens door RALVORIA op www.vendor.example.[CRLF][CRLF]Bent u akkoord met opslaan van diagnostische gegevens door RALVORIA?"
        gsTranslationRALVORIAApp(65) = "Toestemming loggen diagnostische gegevens"

        gsTranslationRALVORIAApp(66) = "De TaldaTo software slaat diagnostische gegevens op voor intern gebruik door RALVORIA. Beide partijen halen voordelen uit het opslaan van deze gegevens. Heeft u vragen over deze keuze? Neem dan contact op met uw applicatiebeheerder[CRLF][CRLF]Bent u akkoord met opslaan van diagnostische gegevens door RALVORIA?"

        ' Slot 67 gets no default, so it is still Nothing when the table is passed on.
        gsTranslationRALVORIAApp(68) = "Fout bij lezen token"
        gsTranslationRALVORIAApp(69) = "Fout bij toevoegen opdrachtgever"
        gsTranslationRALVORIAApp(70) = "Fout bij lezen opdrachtgever"
        gsTranslationRALVORIAApp(71) = "Fout bij toevoegen project"
        gsTranslationRALVORIAApp(72) = "Fout bij lezen project"
        gsTranslationRALVORIAApp(73) = "Fout bij toevoegen activiteit"
        gsTranslationRALVORIAApp(74) = "Fout bij lezen activiteit"
        gsTranslationRALVORIAApp(75) = "Fout bij toevoegen kalender item"
        gsTranslationRALVORIAApp(76) = "Fout bij lezen kalender item"
        gsTranslationRALVORIAApp(77) = "Project toevoegen aan Timewax"
        gsTranslationRALVORIAApp(78) = "Exporteren starten"
        gsTranslationRALVORIAApp(79) = "Agenda-item toevoegen"
        gsTranslationRALVORIAApp(80) = "[CRLF]Er zijn meerder activiteiten gevonden met dezelfde code/naam. Hierdoor is het niet mogelijk om export van agendapunten uit te voeren![CRLF][CRLF]Export wordt afgebroken"
        gsTranslationRALVORIAApp(81) = "Status instellen voor project in Timewax"
        gsTranslationRALVORIAApp(82) = "Instellen starten"
        gsTranslationRALVORIAApp(83) = "Status Timewax:"
        gsTranslationRALVORIAApp(84) = "Selecteer kenmerken voor project"
        gsTranslationRALVORIAApp(85) = "Projectsjabloon:"
        gsTranslationRALVORIAApp(86) = "Projectmanager:"
        gsTranslationRALVORIAApp(87) = "Afdeling:"
        gsTranslationRALVORIAApp(88) = "Selecteer kenmerken voor nieuw aan te maken project in Timewax"

        gsTranslationRALVORIAApp(89) = "Er is onvoldoende informatie over de locatie om uit de database een GUID te bepalen! Genereren nieuwe code afgebroken[CRLF][CRLF]Voer locatiegegevens (straat, nummer, postcode en plaats) correct in en probeer opnieuw"
        gsTranslationRALVORIAApp(90) = "Er is onvoldoende informatie over het complex om uit de database een GUID te bepalen! Genereren nieuwe code afgebroken[CRLF][CRLF]Voer complexgegevens (adres- en plaatsomschrijving) correct in en probeer opnieuw"
        gsTranslationRALVORIAApp(91) = "Er is onvoldoende informatie over de database connectie om een GUID te bepalen! Genereren nieuwe code afgebroken[CRLF][CRLF]Pas de informatie aan in ConfigAlgemeen.ini en probeer opnieuw"
        gsTranslationRALVORIAApp(92) = "De verbinding met de database is niet te openen! Genereren nieuwe code afgebroken[CRLF][CRLF]Foutmelding:"
        gsTranslationRALVORIAApp(93) = "Informatie uit database kan niet gelezen worden! Genereren nieuwe code afgebroken[CRLF][CRLF]Foutmelding:"
        gsTranslationRALVORIAApp(94) = "Er zijn geen gegevens over ID en UUID uit te lezen uit de database![CRLF][CRLF]Genereren nieuwe code afgebroken"
        gsTranslationRALVORIAApp(95) = "Voor deze locatie is al een record geregistreerd in de database met de GUID"
        gsTranslationRALVORIAApp(96) = "![CRLF][CRLF]Wilt u de bestaande GUID handhaven en voor het project gebruiken?"
        gsTranslationRALVORIAApp(97) = "De bestaande record van de locatie kan niet verwijderd worden! Genereren nieuwe code afgebroken[CRLF][CRLF]Foutmelding:"
        gsTranslationRALVORIAApp(98) = "Nieuwe record kan niet aan de database worden toegevoegd! Genereren nieuwe code afgebroken[CRLF][CRLF]Foutmelding:"
        gsTranslationRALVORIAApp(99) = "Configuratieset"
        gsTranslationRALVORIAApp(100) = "Selecteer configuratieset"
        gsTranslationRALVORIAApp(101) = "Selecteer de configuratieset die u in deze situatie wilt gebruiken"

        gsTranslationRALVORIAApp(102) = "Wachtwoord voor toegang GUID database"
        gsTranslationRALVORIAApp(103) = "Geef éénmalig het wachtwoord om toegang te krijgen tot de MySQL database om de GUID te bepalen"

        ' Numbering jumps from 103 to 200, so slots 104 to 199 receive no default. The same is
        ' true of 210 to 212 and everything from 228 up to 3000.
        gsTranslationRALVORIAApp(200) = "Folder voor plaatsen bestanden kan niet aangemaakt worden! Controleer uw rechten en probeer later opnieuw"
        gsTranslationRALVORIAApp(201) = "(S)FTP session kan niet geopend worden! Mogelijk mist de WinSCPnet.dll library in de programma folder (Error 001).[CRLF][CRLF]Uitwisseling word afgebroken"
        gsTranslationRALVORIAApp(202) = "(S)FTP session kan niet geopend worden! Mogelijk zijn de communicatie instellingen onjuist of missen noodzakelijke bestanden in de programma folder (Error 002).[CRLF][CRLF]Uitwisseling word afgebroken"
        gsTranslationRALVORIAApp(203) = "Er is geen correct XSD bestand te vinden voor de export naar ApeX formaat! Neem contact op met de helpdesk voor het ontvangen van de benodigde bestanden.[CRLF][CRLF]Conversie wordt afgebroken"
        gsTranslationRALVORIAApp(204) = "De Hostname voor de (S)FTP communicatie is niet geconfigureerd![CRLF][CRLF]Pas dit aan in MileStones.ini conform de handleiding op www.vendor.example/DOCU en probeer opnieuw"
        gsTranslationRALVORIAApp(205) = "De Username voor de (S)FTP communicatie is niet geconfigureerd![CRLF][CRLF]Pas dit aan in MileStones.ini conform de handleiding op www.vendor.example/DOCU en probeer opnieuw"
        gsTranslationRALVORIAApp(206) = "Het Password voor de (S)FTP communicatie is niet geconfigureerd![CRLF][CRLF]Pas dit aan in MileStones.ini conform de handleiding op www.vendor.example/DOCU en probeer opnieuw"
        gsTranslationRALVORIAApp(207) = "De Fingerprint voor de SFTP communicatie is niet geconfigureerd![CRLF][CRLF]Pas dit aan in MileStones.ini conform de handleiding op www.vendor.example/DOCU en probeer opnieuw"

        gsTranslationRALVORIAApp(208) = "Folder voor plaatsen bestanden kan niet aangemaakt worden op de server! Uitwisseling afgebroken"
        gsTranslationRALVORIAApp(209) = "Uitwisseling met server is niet gelukt! Uitwisseling afgebroken"
        gsTranslationRALVORIAApp(213) = "Datum"
        gsTranslationRALVORIAApp(214) = "Actie"
        gsTranslationRALVORIAApp(215) = "Code"
        gsTranslationRALVORIAApp(216) = "Status"

        gsTranslationRALVORIAApp(217) = "Het geconfigureerde type voor de communicatie/uitwisseling in 'MileStones.ini' is niet correct![CRLF][CRLF]Pas dit aan er probeer opnieuw"
        gsTranslationRALVORIAApp(218) = "Voor de export van mijlpalen is het ApeX2 v2.1 formaat of nieuwer nodig! Het juiste schemabestand hiervoor ontbreekt in \Config centraal[CRLF][CRLF]Pas dit aan er probeer opnieuw"
        gsTranslationRALVORIAApp(219) = "De doelmap bij communicatie/uitwisseling naar een map is niet geconfigureerd![CRLF][CRLF]Pas dit aan er probeer opnieuw"
        gsTranslationRALVORIAApp(220) = "De geconfigureerde doelmap bij communicatie/uitwisseling naar een map is niet correct. De map kan niet automatisch worden aangemaakt[CRLF][CRLF]Melding:"
        gsTranslationRALVORIAApp(221) = "Status en Statuscode moeten uniek zijn![CRLF][CRLF]Pas dit aan en probeer opnieuw"

        gsTranslationRALVORIAApp(222) = "Folder voor plaatsen bestanden kan niet aangemaakt worden! Controleer uw rechten en probeer later opnieuw"

        gsTranslationRALVORIAApp(223) = "Wachtwoord login (S)FTP server"
        gsTranslationRALVORIAApp(224) = "Geef éénmalig het wachtwoord voor de logging op de (S)FTP server voor de mijlpalen export voor"

        gsTranslationRALVORIAApp(225) = "In behandeling genomen"
        gsTranslationRALVORIAApp(226) = "Notificatie verzonden"
        gsTranslationRALVORIAApp(227) = "Bestanden verzonden"

        ' The array is passed by reference into the general functions together with ConfigFolder.
        ' Any result code other than OK makes the whole load report False, even though the
        ' defaults above are already in place.
        If gsRALVORIAGeneral.ReadWriteTranslationTable(ConfigFolder, "RALVORIA Applications translation.dat", gsTranslationRALVORIAApp).Result <> RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.OK Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Removes "&amp;", "/" and "\" from the text, so "a/b\c&amp;d" becomes "abcd". As with
    ''' LogWebsiteDatabaseRemoveCharacters, a Nothing input falls into the empty Catch and is
    ''' returned as Nothing.
    ''' </summary>
    Function LogWebsiteDatabaseRemoveKarakters(ByVal lsIn As String) As String

        Dim ls_return As String = lsIn

        Try
            Dim ls_vervanging As String = ""

            ls_return = ls_return.Replace("&", ls_vervanging)
            ls_return = ls_return.Replace("/", ls_vervanging)
            ls_return = ls_return.Replace("\", ls_vervanging)
        Catch ex As Exception

        End Try

        Return ls_return
    End Function

#Region "Versleutellen configuratiebestand"

    ''' <summary>
    ''' Key and IV shared by VersleutelStream and OntsleutelStream. Both stay Nothing until
    ''' InitialiseerKeyEnIV runs, and the Rijndael setup in those methods fails while they are
    ''' Nothing.
    ''' </summary>
    Private mbytKey() As Byte
    Private mbytIV() As Byte

    ''' <summary>
    ''' Derives a 32-byte key from the password and sets the fixed IV. The password is first
    ''' converted with ConvertStringToBytes (UTF-16) and then hashed, so the same password always
    ''' gives the same key, and text encrypted in one run decrypts in another. The conversion step
    ''' must stay the same for that to hold.
    ''' </summary>
    Public Sub InitialiseerKeyEnIV(ByVal strWachtwoord As String)

        'Uit het wachtwoord wordt de Key gemaakt met behulp van een SHA256 hash-functie
        Dim objSHA256 As New SHA256Managed
        ' Sixteen ASCII characters give 16 bytes, which matches the 128-bit block size that
        ' RijndaelManaged uses by default. An IV of any other length would be rejected when it is
        ' assigned to .IV.
        Dim strIV As String = "abcdefghijklmnop"

        'SHA256 is een one-way hash-functie en genereert een 256-bit hash (d.w.z. 32 bytes)
        mbytKey = objSHA256.ComputeHash(ConvertStringToBytes(strWachtwoord))

        'IV vast defineren
        mbytIV = ASCIIEncoding.ASCII.GetBytes(strIV)

    End Sub

    ''' <summary>
    ''' UnicodeEncoding produces little-endian UTF-16, two bytes per ordinary character, so "abc"
    ''' becomes 6 bytes. ConvertBytesToString must use the same encoding for round trips to work.
    ''' </summary>
    Private Function ConvertStringToBytes(ByVal strString As String) As Byte()

        'Convert een String naar een array van Bytes
        Dim objUE As New UnicodeEncoding
        Return objUE.GetBytes(strString)

    End Function

    ''' <summary>
    ''' Encrypts text to a Base64 string. For example, "abc" becomes 6 bytes, PKCS7 padding fills
    ''' one 16-byte block, and Base64 of 16 bytes is 24 characters. An 8-character text is exactly
    ''' 16 bytes, so padding adds a whole extra block, giving 32 bytes and a 44-character result.
    ''' </summary>
    Public Function VersleutelTekst(ByVal strTekst As String) As String

        'Tekst omzetten in een Stream
        Dim bytTekstBytes As Byte()
        bytTekstBytes = ConvertStringToBytes(strTekst)
        Dim objTekstStream As New MemoryStream(bytTekstBytes)

        'Stream versleutelen
        Dim objEncryptedStream As MemoryStream
        objEncryptedStream = VersleutelStream(objTekstStream)

        'Resultaat als Base64 tekst teruggeven
        Return Convert.ToBase64String(objEncryptedStream.ToArray)

    End Function

    ''' <summary>
    ''' Writes the plaintext through an encrypting CryptoStream into a fresh MemoryStream and
    ''' returns that stream.
    ''' </summary>
    Private Function VersleutelStream(ByVal objTekstStream As MemoryStream) As MemoryStream

        'Byte array omzetten wijzigen in een Stream
        Dim bytTekst As Byte() = objTekstStream.ToArray

        'Beveiligde stream aanmaken
        Dim objEncryptedStream As New MemoryStream
        ' RijndaelManaged defaults to CBC mode with PKCS7 padding and a 128-bit block. The 32-byte
        ' SHA-256 key selects 256-bit key strength.
        Dim objRijndael As New RijndaelManaged
        With objRijndael
            .Key = mbytKey
            .IV = mbytIV
        End With
        ' In Write mode, bytes written to the CryptoStream come out encrypted in
        ' objEncryptedStream.
        Dim objBeveiligeStreamWr As New CryptoStream(objEncryptedStream, objRijndael.CreateEncryptor, CryptoStreamMode.Write)

        'Stream versleutelen
        With objBeveiligeStreamWr
            ' The count comes from the source stream's Length, which equals the length of the
            ' bytTekst array taken from it.
            .Write(bytTekst, 0, CInt(objTekstStream.Length))
            ' FlushFinalBlock encrypts the last partial block together with its padding. Without
            ' it, the tail of the ciphertext would be missing.
            .FlushFinalBlock()
            ' Closing the CryptoStream also closes objEncryptedStream. The returned stream is
            ' therefore closed, but ToArray still returns its bytes, which is all VersleutelTekst
            ' uses.
            .Close()
        End With

        'Resultaat van de versleuteling terugsturen                
        Return objEncryptedStream

    End Function

    ''' <summary>
    ''' Reverses VersleutelTekst. Base64 that cannot be decoded, or a CryptographicException during
    ''' decryption (for example a different key or damaged data), makes the function return the
    ''' string "ERROR" instead of text.
    ''' </summary>
    Public Function OntsleutelTekst(ByVal strVersleuteldeTekst As String) As String

        'Datablock omzetten in een stream
        Dim bytCipherTekst As Byte()
        Try
            ' A Nothing argument also lands in this Catch, because FromBase64String throws on it,
            ' so the result is "ERROR".
            bytCipherTekst = Convert.FromBase64String(strVersleuteldeTekst)
        Catch ex As Exception
            'de string kan uitgewisseld zijn met javascript waardoor er extra karakters in de string zijn geplaatst. 
            Return "ERROR"

        End Try

        Dim objEncryptedStream As New MemoryStream(bytCipherTekst)
        Dim objTekstStream As MemoryStream

        'Ontsleutel de stream
        Try
            ' Only CryptographicException is caught. Other exceptions, such as those from an
            ' uninitialised key, reach the caller.
            objTekstStream = OntsleutelStream(objEncryptedStream)
        Catch ex As CryptographicException
            Return "ERROR"
        End Try

        'Converteer de byte array naar een String
        Dim strTekst As String = ConvertBytesToString(objTekstStream.GetBuffer())

        'Verwijder mogelijke extra karakters die aan het einde van de string zijn geplaatst door Javascript
        Dim strRetval As String = ""

        ' GetBuffer returns the whole internal buffer of the MemoryStream, which can be longer
        ' than the bytes actually written. Its unused zero bytes decode as NUL characters, and
        ' this loop drops every character whose Asc value is 0, wherever it appears.
        If strTekst.Length > 0 Then
            For i As Integer = 0 To (strTekst.Length - 1)
                If Asc(strTekst.Substring(i, 1)) > 0 Then
                    strRetval &= strTekst.Substring(i, 1)
                End If
            Next
        End If

        'Resultaat terug sturen
        Return strRetval

    End Function

    ''' <summary>
    ''' Decrypts the whole ciphertext with a single Read into a buffer of ciphertext length, then
    ''' copies only the bytes Read reported into a new MemoryStream. The buffer is large enough
    ''' because PKCS7 padding means plaintext is never longer than ciphertext. The returned stream
    ''' is positioned at its end, which does not matter because the caller uses GetBuffer.
    ''' </summary>
    Private Function OntsleutelStream(ByVal objEncryptedStream As MemoryStream) As MemoryStream

        'Beveiligde databuffer maken
        Dim bytEncrypted(CInt(objEncryptedStream.Length - 1)) As Byte

        'Beveiligde stream aanmaken
        Dim objTekstStream As New MemoryStream
        ' lngAantalBytes ends up as the plaintext length after the padding has been removed, and
        ' it limits the copy into objTekstStream.
        Dim lngAantalBytes As Integer = 0
        Dim objRijndael As New RijndaelManaged
        With objRijndael
            .Key = mbytKey
            .IV = mbytIV
        End With
        Dim objDecryptor As ICryptoTransform = objRijndael.CreateDecryptor
        ' In Read mode, the CryptoStream pulls ciphertext from objEncryptedStream and returns
        ' plaintext. Closing it also closes objEncryptedStream.
        Dim objBeveiligeStreamRr As New CryptoStream(objEncryptedStream, objDecryptor, CryptoStreamMode.Read)

        'De beveiligd stream ontsleutelen
        Try
            With objBeveiligeStreamRr

                'Neem de bytes uit de beveiligde stream
                lngAantalBytes = .Read(bytEncrypted, 0, CInt(objEncryptedStream.Length))

                'the whole block is read - close the CryptoStream object
                If lngAantalBytes > 0 Then .Close()

            End With
        Finally
            ' Runs even when Read throws, so the stream and decryptor are released before a
            ' CryptographicException travels up to OntsleutelTekst. Calling Close a second time
            ' after the Close inside the With block is harmless.
            objBeveiligeStreamRr.Close()
            objDecryptor.Dispose()
        End Try

        'converteer array van de bytes naar de output stream
        objTekstStream.Write(bytEncrypted, 0, lngAantalBytes)

        'Resultaat teruggeven.
        Return objTekstStream

    End Function

    ''' <summary>
    ''' UTF-16 decoding that matches ConvertStringToBytes. An odd trailing byte or zero padding in
    ''' bytBytes shows up in the resulting string, and OntsleutelTekst strips any zero characters.
    ''' </summary>
    Private Function ConvertBytesToString(ByVal bytBytes As Byte()) As String

        'Convert een array van Bytes naar de String
        Dim objUE As New UnicodeEncoding
        Return objUE.GetString(bytBytes)

    End Function

#End Region

    ''' <summary>
    ''' Parses a colour from configuration text and falls back to DefaultColor on any failure. Text
    ''' containing "," or ";" is read as three decimal components; any other text goes through CInt
    ''' and is read as one packed integer. A Nothing or empty input ends in the outer Catch, so
    ''' DefaultColor is returned.
    ''' </summary>
    Public Function GetColorFromINIFile(ByVal lsRGBColor As String, ByVal DefaultColor As System.Drawing.Color) As System.Drawing.Color

        'ophalen kleur van StringType
        'Color kan geweest de Integerwaarde van'
        ' &H00FF00FF RED GREEN BLUE
        'Kleur kan opgegeven zijn als RGB
        ' Red,Green,BLue, eg; "128,255,64"
        'Kleur kan opgegeven zijn als RGB
        ' Red;Green;BLue, eg; "128;255;64"
        Dim return_color As System.Drawing.Color
        Dim lsTemp As String = lsRGBColor

        ' default to the supplied color
        Dim tmpColor As Color = DefaultColor

        Try

            ' Either separator selects the component form, and the two may even be mixed, as in
            ' "128,255;64".
            If lsTemp.IndexOf(",") > -1 OrElse lsTemp.IndexOf(";") > -1 Then
                Dim liRed As Integer = -1, liGreen As Integer = -1, liBlue As Integer = -1

                ' Both separators are normalised to "|" before the first three fields are fetched
                ' with GetField.
                lsTemp = lsTemp.Replace(",", "|")
                lsTemp = lsTemp.Replace(";", "|")
                ' If one CInt fails, that component and every later one keep -1, which the check
                ' below treats as invalid. If gsRALVORIAGeneral is Nothing, the exception is
                ' swallowed here in the same way.
                Try
                    liRed = CInt(gsRALVORIAGeneral.GetField(lsTemp, 1))
                    liGreen = CInt(gsRALVORIAGeneral.GetField(lsTemp, 2))
                    liBlue = CInt(gsRALVORIAGeneral.GetField(lsTemp, 3))
                Catch ex As Exception
                End Try

                ' The value -1 marks a component that could not be read. Out-of-range values such
                ' as 300 pass this check but make FromArgb throw, and the outer Catch then leaves
                ' tmpColor at DefaultColor.
                If liRed = -1 Or liGreen = -1 Or liBlue = -1 Then
                    'incorrect values
                    tmpColor = DefaultColor
                Else
                    ' "128,255,64" gives an opaque colour with red 128, green 255 and blue 64,
                    ' because this FromArgb overload sets alpha to 255.
                    tmpColor = System.Drawing.Color.FromArgb(liRed, liGreen, liBlue)
                End If

            Else

                ' CInt also accepts VB hex text, and this FromArgb overload reads the integer as
                ' AARRGGBB. So "&H00FF00FF", or its decimal form "16711935", gives alpha 0, red
                ' 255, green 0 and blue 255. A value needs a high byte of FF to be opaque.
                tmpColor = System.Drawing.Color.FromArgb(CInt(lsTemp))

            End If

        Catch ex As Exception
        End Try

        return_color = tmpColor

        Return return_color
    End Function

    ''' <summary>
    ''' Escapes the five XML special characters for use in element or attribute text. A Nothing
    ''' input is not caught and throws.
    ''' </summary>
    Public Function CheckForXMLSIKB(ByVal lsCheck As String) As String

        ' Ampersands are escaped before the others because every later replacement inserts a new
        ' "&". If this step ran last, "<" would become "&lt;" and then "&amp;lt;".
        lsCheck = lsCheck.Replace("&", "&amp;") ' moet helemaal aan het begin!

        lsCheck = lsCheck.Replace("<", "&lt;")
        lsCheck = lsCheck.Replace(">", "&gt;")
        lsCheck = lsCheck.Replace("'", "&apos;")
        lsCheck = lsCheck.Replace("""", "&quot;")

        Return lsCheck

    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a single-quoted SQL literal, for
    ''' example "O'Brien" becomes "O''Brien". Nothing else is changed, and a Nothing input throws.
    ''' </summary>
    Public Function CheckForSpecialCharsSQL(ByVal lsCheck As String) As String

        lsCheck = lsCheck.Replace("'", "''") ' als een teken zitten in de tekst
        Return lsCheck

    End Function


End Module
