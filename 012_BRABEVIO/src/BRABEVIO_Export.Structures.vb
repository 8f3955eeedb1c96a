' Declares the result codes and return structures that the export class's calls pass back, plus
' helpers around a LAVS status request. LAVSStatusOpvragen builds a fresh export instance and runs
' its general setup. It then asks for the status of a case, shows it, and can write it into a
' record line. LogToWebsiteDatabaseGetTextAndSeverity turns the result code of such a call into a
' log severity and message. The other helpers look up values in a config list file, map a quantity
' method to its enum text, choose a message encoding, unpack a zip and expose certificate setup.
' Debug text collects in the shared lsDebuginfo list.
Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Xml
Imports System.Xml.ValidationType
Imports System.Collections.Generic
Imports ICSharpCode
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Web.Services
Imports BRABEVIO.Algemeen
Imports BRABEVIO.eLAVS_FilledInBy_LabGco
Imports BRABEVIO.LAVS_GCO_Opdracht.tp_Opdracht
Imports CERTCOMStuFxLib.CertList
Imports CERTCOMStuFxLib.CertObj

Partial Public Class BRABEVIO_Export

    '#Region " New Functions "
    Public Enum EnumResultaatBerichten As Integer
        ''' <summary>
        ''' Zero means success, and LAVSStatusOpvragen relies on that: it tests Resultaat as a
        ''' Boolean, so every nonzero code counts as an error there.
        ''' </summary>
        OK = 0
        OngeldigeActieStatusAlBekend = 1
        GeenOpdrachtGevondenMetZaakId = 2
        GeenZaakIdOpgegeven = 3
        VerplichtGegevenOntbreekt = 4
        InvalidOIN = 5
        OrganisatieGeenGeldigeInventariseerder = 6
        OKMaarGeenReferenceIDOntvangen = 7
        OKMaarStatusNietSuccesvolVerwerktDoorLAVS = 8
        OKMaarStatusNogOpVerwerkenOfOntvangen = 9
        OpdrachtNietToegewezenAanUwOrganisatie = 10
        OpgegevenContactpersoonBestaatNiet = 11
        ErBestaatAlEenActieveMelding = 12
        OngeldigeWaardeVoorLaboratorium = 13
        OngeldigOpdrachttype = 14
        CannotFindCertificate = 15
        OnbekendAdresInOpdracht = 16
        OngeldigeDatum = 17
        GeenMeldingGedaan = 18
        OngeldigDocumentType = 19
        AlgemeneGegevensNietInTeStellen = 20
        GeenProjectGevondenMetId = 21
        OntvangenDataNietOmTeZetten = 22
        TempFolderNietBeschikbaar = 23
        ''' <summary>
        ''' Codes 98 to 100 stand apart from the numbered message codes 1 to 23, and
        ''' LogToWebsiteDatabaseGetTextAndSeverity gives none of them its own severity.
        ''' </summary>
        CertificaatOnjuist = 98
        OnbekendeFout = 99
        GebruikDLLNietToegestaan = 100
    End Enum
    Public Enum EnumResultaatValidatie As Integer
        ''' <summary>
        ''' Outcome of checking the general sender settings, with the same zero-is-OK convention as
        ''' EnumResultaatBerichten.
        ''' </summary>
        OK = 0
        GeenOrganisatienaam = 1
        GeenSoftwarenaam = 2
        GeenEnityConcernedID = 3
        EnityConcernedIDNietConformOIN = 4
        EnityConcernedSubIDNietConformOIN = 5
        GeenGebruikersnaam = 6
        GebruikDLLNietToegestaan = 100
    End Enum
    Public Enum StructureComplexPartType As Integer
        NoComplex = 0
        Address = 1
        ComplexPart = 2
    End Enum
    Public Structure StructureRetourResultaatValidatie
        Dim Resultaat As EnumResultaatValidatie
        Dim Bericht As String
        Dim BerichtInfo As String
    End Structure
    Public Structure StructureRetourResultaat
        ''' <summary>
        ''' Besides the code, LAVSStatusOpvragen reads StatusBericht for the text to show and store,
        ''' and BerichtInfo for extra detail appended after a blank line.
        ''' </summary>
        Dim Resultaat As EnumResultaatBerichten
        Dim Bericht As String
        Dim BerichtInfo As String
        Dim ReferenceIDBericht As String
        Dim StatusBericht As String
        Dim MeldingID As String
    End Structure
    Public Structure StructureComplexPart
        Dim Type As StructureComplexPartType
        Dim Postcode As String
        Dim huisnummer As String
        Dim huisletter As String
        Dim huisToevoeging As String
        Dim Straatnaam As String
        Dim Plaatsnaam As String
        Dim complexDeelNaam As String
        Dim UniqueID As String
        Dim ForceExportAddress As String
    End Structure
    Public Enum UseEndPointAddress As Integer
        InrichtingViaCertificaat = 1
        InrichtingOpen = 2
        ProductieViaCertificaat = 3
        ProductieViaOpen = 4
    End Enum
    Public Structure LAVSImportComplexData
        Dim ComplexID As String
        Dim ComplexNaam As String
        Dim LocatieAanduiding As String
        ''' <summary>
        ''' Holds the count of filled entries in Addresses, which is kept separately from the
        ''' array's own length.
        ''' </summary>
        Dim NrAddresses As Integer
        Dim Addresses() As LAVSImportComplexDataAddresses
    End Structure
    Public Structure LAVSImportComplexDataAddresses
        Dim Type As String
        Dim Straat As String
        Dim Huisnummer As String
        Dim Huisletter As String
        Dim Toevoeging As String
        Dim postcode As String
        Dim plaats As String
    End Structure
    Public Structure StructureBronType
        Dim ID As String
        Dim IndexBronnen As String
    End Structure
    Public Structure StructureBronnen
        Dim ID As String
        Dim Bronnaam As String
    End Structure
    Public Structure StructurePlaatsElementen
        Dim ID As String
        Dim IndexRuimten As String
    End Structure

    Private Sub AddDebugMessage(ByVal Message As String)
        Dim StandardMessage As String
        ' Uses a 24-hour sortable stamp followed by " - ", so entries in lsDebuginfo read in time
        ' order; the list only grows here.
        StandardMessage = Now.ToString("yyyyMMdd-HHmmss") & " - "
        lsDebuginfo.Add(StandardMessage & Message)
    End Sub

    '#End Region
    Public Function LAVSStatusOpvragen(ByVal lsLAVSZaaknummer As String,
                                   ByRef lsBerichtID As String,
                                   ByVal li41Record As Integer,
                                   ByRef gs41Records() As String, ByRef lvVoortgang As Voortgang,
                                   ByVal gsSoftwareNaam As String,
                                   ByVal gsDirConfigCentraal As String, ByVal gsDirConfig As String, ByVal gbOntwikkelomgeving As Boolean,
                                   ByVal gsActivation As String) As String

        AddDebugMessage("LAVSStatusOpvragen- lsLAVSZaaknummer: [" & lsLAVSZaaknummer & "] " &
                        "lsBerichtID: [" & lsBerichtID & "]")

        ' A separate instance carries the request, so its ZaaknummerOpdracht and
        ' ReferenceIDBericht settings stay off the current object; only its DebugInfo is copied
        ' back.
        Dim lsLAVS As New BRABEVIO_Export
        Dim lsGeneralFunctions As RALVORIA.General.RALVORIA_General_Functions = Nothing
        Dim lbGeneralFunctionsMessageBox As Boolean
        Dim lsResult As BRABEVIO_Export.StructureRetourResultaat
        Try
            ' A failed construction is swallowed and leaves lsGeneralFunctions as Nothing, which
            ' later only skips writing the status into the record line.
            lsGeneralFunctions = New RALVORIA.General.RALVORIA_General_Functions("<GENERAL_FUNCTIONS_KEY>", lbGeneralFunctionsMessageBox)
        Catch ex As Exception
        End Try
        ' The general sender setup must succeed before any request is made; on failure the caller
        ' gets the string "False" and the progress window is left open.
        If Not lsLAVS.LAVSSetBerichtAlgemeen1(lsLAVS, lvVoortgang, TEKSTLAVS(24), gsSoftwareNaam,
                                              gsDirConfigCentraal, gsDirConfig, gbOntwikkelomgeving,
                                              gsActivation, Nothing, Nothing) Then
            Return "False"
        End If

        lsDebuginfo.AddRange(lsLAVS.DebugInfo)

        ' Both identifiers must be set on the instance before StatusOpvraging, which reads them to
        ' build the request.
        lsLAVS.ZaaknummerOpdracht = lsLAVSZaaknummer
        lsLAVS.ReferenceIDBericht = lsBerichtID
        lsResult = lsLAVS.StatusOpvraging()

        ' The progress window is closed and released whether or not the request succeeded, and the
        ' ByRef parameter is cleared so the caller does not reuse it.
        If Not IsNothing(lvVoortgang) Then
            Try
                lvVoortgang.Close()
                lvVoortgang.Dispose()
                lvVoortgang = Nothing
            Catch ex As Exception
            End Try
        End If

        ' A nonzero enum converts to True, so only Resultaat = OK (0) goes on to the message and
        ' record update.
        If lsResult.Resultaat Then
            'ERROR
        Else
            If lsResult.Resultaat = EnumResultaatBerichten.OK Then
                'OK
                If lsResult.StatusBericht <> "" Then
                    Dim Tekst As String = lsResult.StatusBericht
                    If Not IsNothing(lsResult.BerichtInfo) AndAlso lsResult.BerichtInfo <> "" Then
                        Tekst = Tekst & vbCrLf & vbCrLf & "Informatie: " & lsResult.BerichtInfo
                    End If
                    MsgBox(BRABEVIO.TEKSTLAVS(23) & " " & Tekst, MsgBoxStyle.Information, gsSoftwareNaam)
                    ' Record index 0 means no record to update; otherwise the status text replaces
                    ' field 5 of that line in the caller's gs41Records array.
                    If li41Record > 0 Then
                        If Not IsNothing(lsGeneralFunctions) Then
                            lsGeneralFunctions.SetField(gs41Records(li41Record), 5, lsResult.StatusBericht)
                        End If
                    End If
                End If
            Else
                'OK, maar
            End If
        End If

        ' After a successful setup "OK" is returned whatever the status result was, so callers
        ' cannot tell from this value whether the status was retrieved.
        Return "OK"
    End Function
    Public Sub LogToWebsiteDatabaseGetTextAndSeverity(ByVal lsResult As BRABEVIO_Export.StructureRetourResultaat, ByRef LogSeverity As Integer,
                                                      ByRef ErrorMessage As String, ByVal lsTextBefore As String, ByVal lsTextBeforeAll As String)
        ' These defaults stay in place for OK and for every code not listed below, giving severity
        ' 3 with the caller's general text.
        LogSeverity = 3
        ErrorMessage = lsTextBeforeAll
        If lsResult.Resultaat = EnumResultaatBerichten.GeenOpdrachtGevondenMetZaakId Or
               lsResult.Resultaat = EnumResultaatBerichten.OngeldigeDatum Then
            ' Severity 98 marks rejected data or state on the remote side, while 4 marks an
            ' organisation, contact or laboratory that LAVS does not know.
            LogSeverity = 98
            ErrorMessage = lsTextBefore & " but incorrect data"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.OngeldigeActieStatusAlBekend Then
            LogSeverity = 98
            ErrorMessage = lsTextBefore & " but incorrect status or status already set"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.ErBestaatAlEenActieveMelding Then
            LogSeverity = 98
            ErrorMessage = lsTextBefore & " but a notification already exist for project"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.OrganisatieGeenGeldigeInventariseerder Then
            LogSeverity = 4
            ErrorMessage = lsTextBefore & " but organisation is not registered an inventory company"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.OKMaarGeenReferenceIDOntvangen Or
            lsResult.Resultaat = EnumResultaatBerichten.OKMaarStatusNietSuccesvolVerwerktDoorLAVS Or
            lsResult.Resultaat = EnumResultaatBerichten.OKMaarStatusNogOpVerwerkenOfOntvangen Then
            LogSeverity = 98
            ErrorMessage = lsTextBefore & " but status in LAVS not set tot OK or no referenceID received"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.OpdrachtNietToegewezenAanUwOrganisatie Then
            LogSeverity = 98
            ErrorMessage = lsTextBefore & " but inventory not assigned to your organisation company"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.OpgegevenContactpersoonBestaatNiet Then
            LogSeverity = 4
            ErrorMessage = lsTextBefore & " but contact person does not exist in LAVS"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.OngeldigeWaardeVoorLaboratorium Then
            LogSeverity = 4
            ErrorMessage = lsTextBefore & " but laboratory does not exist in LAVS"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.GeenMeldingGedaan Then
            LogSeverity = 98
            ErrorMessage = lsTextBefore & " but no notification is done for the inventory"
        ElseIf lsResult.Resultaat = EnumResultaatBerichten.OngeldigDocumentType Then
            ' Unlike the other branches, this one builds on lsTextBeforeAll rather than
            ' lsTextBefore.
            LogSeverity = 3
            ErrorMessage = lsTextBeforeAll & ", Invalid document type"
        End If
    End Sub

    Public Function CheckInLavsLists(ByVal pValue As String, ByVal pFile As String, ByVal pDirConfigCentral As String) As String
        ' In VB, comparing Nothing with "" is True, so a null value is already caught by the first
        ' test.
        If pValue = "" Or IsNothing(pValue) Then
            Return ""
        End If
        Dim lsContent() As String
        Try
            Dim myFile As New FileStream(pDirConfigCentral & pFile, FileMode.Open, FileAccess.Read)
            Dim myStr As New StreamReader(myFile, System.Text.Encoding.Default)
            ' Lines are split on CRLF only, so a file with bare LF line ends is read as one line.
            lsContent = Split(myStr.ReadToEnd, vbCrLf)
            myStr.Close()
            myFile.Close()
        Catch ex As Exception
            Return ""
        End Try
        Dim lsString As String = ""
        If lsContent.Length > 0 Then
            ' The first line whose field 1 or field 2 matches, ignoring case, wins. Example: with
            ' a line whose field 1 is "X1" and field 2 is "foo", input "FOO" returns "X1" and
            ' input "x1" returns "x1" as given. No match or an unreadable file gives "".
            For i As Integer = 1 To lsContent.Length
                If pValue.ToString.ToLower = GetField(lsContent(i - 1), 1).ToString.ToLower Then
                    lsString = pValue
                    Return lsString
                End If
                If pValue.ToString.ToLower = GetField(lsContent(i - 1), 2).ToString.ToLower Then
                    lsString = GetField(lsContent(i - 1), 1)
                    Return lsString
                End If
            Next
        End If
        Return ""
    End Function

    Public Function GetEnumHoeveelheidType(ByVal HoeveelheidMethodeIndex As String, ByVal DefaultMethode As String) As String
        Dim Methode As String = HoeveelheidMethodeIndex
        If IsNothing(Methode) Then Methode = ""
        ' An invalid index falls back to DefaultMethode, and an invalid default falls back to "2".
        ' Example: index "5" with default "3" gives GESCHATTE_HOEVEELHEID; Nothing with default ""
        ' gives GEMETEN_HOEVEELHEID.
        If Methode <> "1" And Methode <> "2" And Methode <> "3" Then
            Methode = DefaultMethode
            If Methode <> "1" And Methode <> "2" And Methode <> "3" Then
                Methode = "2"
            End If

        End If
        Select Case Methode
            Case "1"
                Return "BEREKENDE_HOEVEELHEID"
            Case "2"
                Return "GEMETEN_HOEVEELHEID"
            Case "3"
                Return "GESCHATTE_HOEVEELHEID"
            Case Else
                Return "GEMETEN_HOEVEELHEID"
        End Select
    End Function
    Public Function GetMessageEncoding(ByVal RemoteAdress As EndpointAddress) As WSMessageEncoding
        ' This is a case-insensitive substring test on the whole URI: text encoding for one
        ' specific host, MTOM for every other endpoint.
        If RemoteAdress.Uri.ToString.ToLower.LastIndexOf("tws-esb.rws.nl".ToLower) > -1 Then
            Return WSMessageEncoding.Text
        Else
            Return WSMessageEncoding.Mtom
        End If
    End Function

    Public Function Unzip(ByVal FileName As String, ByVal FolderName As String, Optional ByVal DeleteZip As Boolean = False) As Boolean

        If lsDatadumpfile <> "" Then ToDump("Start unzip", lsDatadumpfile)

        ' Only the last three characters are checked, ignoring case, so "data.ZIP" passes and a
        ' missing extension returns False at once.
        If LCase(Strings.Right(FileName, 3)) <> "zip" Then
            Return False

        End If
        If Not File.Exists(FileName) Then Return False
        Dim myFileInfo As New System.IO.FileInfo(FileName)
        Dim ZipLimit As Integer
        ZipLimit = 1000


        If lsDatadumpfile <> "" Then ToDump("myFileInfo.Length=" & myFileInfo.Length, lsDatadumpfile)
        If myFileInfo.Length > ZipLimit Then

        Else

        End If

        Dim lbError As Boolean = False
        Dim s As ICSharpCode.SharpZipLib.Zip.ZipInputStream = Nothing
        Dim writer As FileStream = Nothing
        If lsDatadumpfile <> "" Then ToDump("Start unzip C", lsDatadumpfile)
        Try
            If Not Directory.Exists(FolderName) Then
                Directory.CreateDirectory(FolderName)
            End If

            Dim totalByteCount As Long = 0
            Dim byteCount As Long = 0
            If lsDatadumpfile <> "" Then ToDump("Start unzip D", lsDatadumpfile)
            s = New ICSharpCode.SharpZipLib.Zip.ZipInputStream(File.OpenRead(FileName))
            Dim theEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry

            Dim data(2047) As Byte
            Dim size As Integer
            While True
                theEntry = s.GetNextEntry()
                If theEntry Is Nothing Then
                    Exit While
                End If

                ' Entries are flattened into FolderName by file name alone. Directory entries have
                ' an empty name and are skipped, and same-named files from different folders
                ' overwrite each other, the last one winning.
                Dim entryFileName As String = Path.GetFileName(theEntry.Name)
                If entryFileName = "" Then
                    Continue While
                End If
                ' FolderName is joined by plain concatenation, so it must already end with a path
                ' separator.
                File.Delete(FolderName & entryFileName)

                ' The long-path prefix lets deep paths be created, but it only works when
                ' FolderName is an absolute path.
                writer = File.Create("\\?\" & FolderName & entryFileName, 2048)

                While True
                    ' Copies the current entry in 2048-byte chunks until Read returns 0, which
                    ' marks the end of that entry rather than of the archive.
                    size = s.Read(data, 0, 2048)
                    If size = 0 Then
                        Exit While
                    End If
                    writer.Write(data, 0, size)
                End While
                writer.Close()
            End While
            s.Close()
            If lsDatadumpfile <> "" Then ToDump("Einde unzip", lsDatadumpfile)
        Catch ex As Exception
            ' Any failure closes whichever streams are open and returns False. Files extracted
            ' before the failure stay in place, and the zip is not deleted.
            If lsDatadumpfile <> "" Then ToDump("Error Client_Unzip=" & ex.Message.ToString, lsDatadumpfile)
            Try
                If writer IsNot Nothing Then writer.Close()
            Catch
            End Try
            Try
                If s IsNot Nothing Then s.Close()
            Catch
            End Try
            Return False
        End Try

        If lsDatadumpfile <> "" Then ToDump("ZIP verwijderen", lsDatadumpfile)
        ' The archive is removed only after every entry was extracted without an exception.
        If DeleteZip = True Then
            File.Delete(FileName)
        End If

        If lsDatadumpfile <> "" Then ToDump("lbError=" & lbError, lsDatadumpfile)
        If lbError <> True Then
            If lsDatadumpfile <> "" Then ToDump("Return TRUE=" & lbError, lsDatadumpfile)
            Return True
        Else
            Return False
        End If


    End Function

    Public Sub PubSetCertificate(ByRef pLocation As StoreLocation, ByRef pStore As StoreName, ByRef pFindType As X509FindType, ByVal pCertificateStorelocation As String,
                                 ByVal pCertificateStoreName As String, ByVal pCertificateFindTypeSubjectName As String)
        ' Makes the class's SetCertificate callable from outside, passing the store location,
        ' store name, find type and the three configuration strings through in the same order.
        SetCertificate(pLocation, pStore, pFindType, pCertificateStorelocation, pCertificateStoreName, pCertificateFindTypeSubjectName)
    End Sub

End Class
