Imports RALVORIA.General
Imports RALVORIA.Applications
Imports System.Drawing

Partial Module Module1
    Public lsDirConfigCentraal As String
    Public gsTranslationAPEX() As String

    Friend liFTPPort As Integer
    Public lsCommError As String = ""
    Public lsCommErrorShort As String = ""
    Public gbActivation As Boolean
    Public lbCommVerworpen As Boolean = False
    Public lbCommAccepted As Boolean = True
    Public gRALVORIAGeneralDll As General.RALVORIA_General_Functions
    Public gsDecimalSeperator As String = ","
    Public gDateFormat As String = "dd-MM-yyyy"
    Public gIcon As Icon
    Public gsShowTranslationNumbers As String = "0"
    Public gsSoftwareName As String = "RALVORIA Desk Research"
    Public gsConversionAsbest As String = ""
    Public gsASBExtension As String = "ASB"
    Public gdTimeOutAccept As Integer = 14
    Public gsServerIP As String = ""
    Public gsNickName As String = ""
    Public gsDirReceivedFilesBeforeProcessing As String = ""
    Public gsDirReceivedFilesBeforeProcessingArchive As String = ""
    Public gsDirProcessReceivedFilesTo As String = ""
    Public gsDirFolderToSentDataOf As String = ""
    Public gbShowMessage As Boolean = False
    Public gsLogFile As String = ""
    Public gsDirConfig As String
    Public giPPCPort As Integer
    Public gsGebruikIPV6 As String = "0"
    Public gsDirSend As String = ""
    Public gformCommunication As frmCommunication
    Public gsModusCreate As RALVORIA_ApeX_Functions.CreateApexXMLFromAPRFile_ModeCreate
    Public gsModeProjectTypeApex As RALVORIA_ApeX_Functions.TypeOfASBProject = RALVORIA_ApeX_Functions.TypeOfASBProject.Inventory
    Public gsProjectName As String
    Public gsNameFieldInventory_Id As String
    Public gsNameInventoryTable As String

    Public Sub ToDump(lsTekst As String)
        ' if file doesn't exists, nothing will be done, as FileOpen would create a new file
        If Not System.IO.File.Exists(gsLogFile) Then
            Exit Sub
        End If

        ' Failures while writing the log are ignored so that logging never stops the caller.
        On Error Resume Next
        Dim fileId As Integer
        fileId = FreeFile()

        ' Open file for output
        FileOpen(fileId, gsLogFile, OpenMode.Append)

        PrintLine(fileId, Now.ToString() & ": " & lsTekst)

        ' Close file
        FileClose(fileId)

        On Error GoTo 0
    End Sub

    Public Sub SystemTimerReset()
    End Sub

    Public Function CreateASBFileFromApexXmlSub(lsFileToConvert As String,
                                                       lsASBExtension As String,
                                                       lsPathToSave As String,
                                                       XSDFile As String,
                                                       myVoortGang As RALVORIA_ApeX_Functions.VoortGangStruct,
                                                       ByRef liCountFile As Integer,
                                                       ByRef frmTcpVoortgang As TcpVoortgang) _
        As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result

        ' Find out which version of the XSD file is needed. Therefor read the XML file first and look for the version in the XML
        ' the version is specified in the APEX xml tag, e.g.
        ' <apex schemaVersion="01.39" VersionXSD="1.39.0">


        Dim lsLine As String
        Dim lsReturnVersion As String = ""

        ' The file must already exist, because FileMode.Open fails otherwise. Both streams are
        ' closed before dispatch, so the converter can open the same file again.
        Dim loFileStream = New System.IO.FileStream(lsFileToConvert, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        Dim loFileReader = New System.IO.StreamReader(loFileStream, System.Text.Encoding.Default)

        ' The file is split on LF, so both CRLF and LF-only line breaks give one element per line.
        ' A trailing CR is removed by Trim in the check below.
        Dim laContent = Split(loFileReader.ReadToEnd(), vbLf)

        loFileReader.Close()

        loFileStream.Close()

        Dim liIndex As Integer

        If laContent.Length > 0 Then

            For liIndex = 0 To laContent.Length - 1
                If laContent(liIndex).ToLower.Trim.StartsWith("<apex") Then

                    ' break as soon as the first regel is found that starts with <apex
                    lsLine = laContent(liIndex)

                    ' now take a substring starting with the attribute VersionXsd
                    If lsLine.ToLower.LastIndexOf("VersionXSD=".ToLower) > -1 Then

                        ' Example: from <apex schemaVersion="01.39" VersionXSD="1.39.0"> this
                        ' keeps "1.39.0">. The next steps cut at the last ">" and strip the
                        ' quotes, giving 1.39.0. If the tag closes on a later line, no ">" is
                        ' found and the version stays empty.
                        lsLine = lsLine.Substring(lsLine.ToLower.LastIndexOf("VersionXSD=".ToLower) + "VersionXSD=".Length)

                        If lsLine.ToLower.LastIndexOf(">".ToLower) > -1 Then

                            lsLine = lsLine.Substring(0, lsLine.ToLower.LastIndexOf(">"))

                            lsLine = lsLine.Trim().Split(" "c)(0)

                            lsLine = lsLine.Replace("""", "")

                            lsReturnVersion = lsLine
                        End If

                    End If

                    ' Only the first line starting with "<apex" is examined, even if it has no
                    ' VersionXSD attribute.
                    Exit For
                End If
            Next liIndex

        End If

        ' If nothing is specified in the file, then take version from XSDfile, with is used to create the xml file
        If lsReturnVersion = "" Then
            ' Fallback from the schema file name. Example: "apex_1.39.xsd" gives "1.39". Without
            ' "_", LastIndexOf returns -1, so the whole name is used.
            lsReturnVersion = XSDFile.Substring(XSDFile.LastIndexOf("_") + 1)
            lsReturnVersion = lsReturnVersion.Substring(0, lsReturnVersion.LastIndexOf("."))
        End If

        Dim lsVersion As String

        Dim lisVersion As Integer = -1

        If (lsReturnVersion <> "") Then
            ' Cut the string of at each point
            If lsReturnVersion.LastIndexOf(".") > -1 Then
                ' Only the major part before the first dot is kept. Example: "1.39.0" becomes "1".
                lsVersion = lsReturnVersion.Substring(0, lsReturnVersion.IndexOf("."))
            Else
                lsVersion = lsReturnVersion
            End If

            ' Convert to integer
            Try
                ' On any exception lisVersion stays -1, so the V1 converter is used.
                lisVersion = gRALVORIAGeneralDll.CheckAndChangeDecimalSeparator(lsVersion)
            Catch ex As System.Exception
                ' do nothing
                ' error when data in wrong format or filled
            End Try

        End If

        ' Major version 2 and up goes to V2. A missing or unreadable version (-1) goes to V1.
        If lisVersion >= 2 Then
            Return CreateASBFileFromApexXmlSubV2(lsFileToConvert,
                                                lsASBExtension,
                                                lsPathToSave,
                                                myVoortGang,
                                                liCountFile,
                                                frmTcpVoortgang)
        Else
            Return CreateASBFileFromApexXmlSubV1(lsFileToConvert,
                                                lsASBExtension,
                                                lsPathToSave,
                                                myVoortGang,
                                                liCountFile,
                                                frmTcpVoortgang)
        End If

    End Function
End Module
