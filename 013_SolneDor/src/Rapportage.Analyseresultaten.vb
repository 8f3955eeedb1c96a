' Handles events on the report form: changes to the source-bound option, the wizard menu, printing
' a QR sticker for the project GUID, opening the complex-sources context menu, and importing a
' laboratory certificate PDF. Maak5RecordVoorRapportage searches the shared global object arrays
' (giNrRecord1, giNrRecord2, gsObjectIndex and the gsObject* field arrays) and turns one matching
' object into a pipe-delimited record that starts with "5|". The PDF import copies the chosen file
' into gsDirProjectAktueel, lists it as an attachment, converts it to XML and passes the result to
' ANLCMDAddNew. The last folder picked in the dialog is kept in the ini file for the next import.
Imports System.ComponentModel

Imports RALVORIA.General
Imports RALVORIA.Asbestos

Imports RALVORIA.Applications


Imports BRABEVIO.BRABEVIO

Imports RALVORIA.APEX


Imports System.IO
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SolneDor.Services.Tests")>

Partial Public Class Rapportage

    Inherits System.Windows.Forms.Form


#Region "Inspectie"
    Private Sub optBronHechtgebondenOnbekend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBronHechtgebondenOnbekend.CheckedChanged, optBronHechtgebondenHechtgebonden.CheckedChanged, optBronHechtgebondenNietHechtgebonden.CheckedChanged
        ' All three option buttons share this handler. Switching between them raises
        ' CheckedChanged on both the old and the new button, so the call runs twice for each
        ' switch.
        Call SetControlsBronChange(True, 2)
    End Sub

#End Region

#Region "Inspecteur Menu"

    Private Sub tstrpMnCompletionWizard_Click(sender As Object, e As EventArgs) Handles tstrpMnCompletionWizard.Click, tstrpMnCompletionWizard2.Click
        ShowWizard()
    End Sub


    Private Sub mnExportAPEX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnExportAPEX.Click

    End Sub

    ''' <summary>
    ''' Makes the QR code sticker of the project's GUID (settings QRCode1… in ConfigAlgemeen.ini),
    ''' saved as &lt;project&gt;_QR.jpg in the project folder, and prints it with the location's address.
    ''' </summary>
    Private Sub btnGUIDPrintQRSticker_Click(sender As Object, e As EventArgs) Handles btnGUIDPrintQRSticker.Click
        ' Both checks stop before any file is written: there must be a GUID to encode and an
        ' address to print under it.
        If lblGUID.Text.Trim = "" Then
            MsgBox(TEKST(4158), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        If txtLocatieStreet.Text.Trim = "" OrElse txtLocatiePlaats.Text.Trim = "" Then
            MsgBox(TEKST(4150), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        Dim lsIni As String = gsDirConfigCentraal & "ConfigAlgemeen.ini"
        ' The image library writes the path as given, so it gets this system's separator.
        Dim lsSticker As String = (gsDirProjectAktueel & gsProjnaam & "_QR.jpg").Replace("\", IO.Path.DirectorySeparatorChar)
        ' NOURL gets its own message. Any other result that is not OK shows its enum name after
        ' the text. The sticker is only printed when creation returns OK.
        Dim lrMaak = gsGCSQRDownload.CreateQRSticker(lblGUID.Text.Trim, lsIni, lsSticker, txtOpdrachtgeverNaam.Text)
        If lrMaak = RALVORIA.Applications.RALVORIA_QRDownload_Functions.CreateQRSticket_Type.NOURL Then
            MsgBox(TEKST(4147), MsgBoxStyle.Information, gsSoftwareNaam)
        ElseIf lrMaak <> RALVORIA.Applications.RALVORIA_QRDownload_Functions.CreateQRSticket_Type.OK Then
            MsgBox(TEKST(4148) & " " & lrMaak.ToString, MsgBoxStyle.Information, gsSoftwareNaam)
        Else
            ' The label has two lines. Line one is the street, a space, then number, letter and
            ' addition joined without spaces. Line two is the postcode and place. Each line is
            ' trimmed, so empty number parts leave no trailing space.
            Dim lrPrint = gsGCSQRDownload.PrintQRCodeSticker(lsIni, lsSticker, (txtLocatieStreet.Text & " " & txtNumber.Text & txtNumberLetter.Text & txtNumberAddition.Text).Trim & vbCrLf & (txtLocatiePostcode.Text & " " & txtLocatiePlaats.Text).Trim)
            If lrPrint <> RALVORIA.Applications.RALVORIA_QRDownload_Functions.PrintQRCodeSticker_Type.OK Then MsgBox(TEKST(4149) & " " & lrPrint.ToString, MsgBoxStyle.Information, gsSoftwareNaam)
        End If
    End Sub

#End Region

#Region "Complex Bronnen menu"
    Private Sub ctxComplexBronnen_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxComplexBronnen.Opening
        ' The Tag holds the source index as a field string. Fields 1 and 2 are read as the two
        ' coordinates. If parsing fails, both stay at -1.
        Dim lsBronIndex As String = ctxComplexBronnen.Tag
        Dim liX1, liX2 As Integer
        liX1 = -1
        liX2 = -1

        If lsBronIndex <> "" Then
            Try
                liX1 = gsRALVORIAGeneral.GetField(lsBronIndex, 1)
                liX2 = gsRALVORIAGeneral.GetField(lsBronIndex, 2)
            Catch ex As Exception

            End Try
        End If

        ' The menu only opens for a non-empty tag whose first field is 0 or more and whose second
        ' field is 1 or more. An empty tag leaves liX2 at -1, so it is cancelled either way.
        If Not (IsNothing(lsBronIndex) = False AndAlso lsBronIndex <> "" AndAlso liX1 >= 0) OrElse liX2 < 1 Then
            e.Cancel = True
            Return
        End If
    End Sub
    ''' <summary>
    ''' Returns "5|" followed by the fields of the first object whose gsObjectIndex equals
    ''' lsBronIndex. Unused columns stay empty between pipes. Returns "" when there are no records
    ''' or no match.
    ''' </summary>
    Function Maak5RecordVoorRapportage(ByVal lsBronIndex As String) As String
        Dim lsRecord As String = ""
        If giNrRecord1 = 0 Then Return lsRecord

        Dim liFound1 As Integer = -1
        Dim liFound2 As Integer = -1

        ' The arrays are 1-based and scanned row by row. The first match wins, so a duplicate
        ' index further on is never used.
        For i1 As Integer = 1 To giNrRecord1
            ' Rows with a count of zero or less are skipped, so their inner loop never runs.
            If Not giNrRecord2(i1) <= 0 Then
                For i2 As Integer = 1 To giNrRecord2(i1)
                    If gsObjectIndex(i1, i2) = lsBronIndex Then
                        liFound2 = i2
                        liFound1 = i1
                        Exit For
                    End If
                Next
            End If
            ' The Exit For above only leaves the inner loop. This line stops the outer loop once a
            ' match is set.
            If liFound1 > -1 Then Exit For
        Next

        If liFound1 = -1 Then Return ""

        ' With extra fields per address turned on, structure, condition, risk class and remark
        ' columns are filled. Otherwise those positions stay empty.
        If gsExtraVeldenPerAdres = "1" Then
            ' Line breaks in the risk-class remark become "##" so the record stays on one line.
            lsRecord &= "||||" & gsObjectNaamInspecteur(liFound1, liFound2) _
                    & "|" & gsObjectDatumInspectie(liFound1, liFound2) _
                    & "||||||" _
                    & gsObjectBereikbaarheid(liFound1, liFound2) & "|" & gsObjectBevestiging(liFound1, liFound2) & "||||" _
                    & gsObjectOppStructuur(liFound1, liFound2) & "|" & gsObjectOppConditie(liFound1, liFound2) _
                    & "|||||||" _
                    & gsObjectHoeveelheidGetal(liFound1, liFound2) & "|" & gsObjectHoeveelheidEenheid(liFound1, liFound2) & "|" & gsObjectHoeveelheidAantal(liFound1, liFound2) & "|" & gsRisicoklasse(liFound1, liFound2) & "|||||||||||||||||||||||||" _
                    & gsObjectRisicoKlasseBinnenBuitenSanering(liFound1, liFound2) & "|" & gsObjectRisicoKlasseIntechnium(liFound1, liFound2) _
                    & "|||||||||||||||||" _
                    & gsObjectHoeveelheidMethode(liFound1, liFound2) & "||" & gsObjectRisicoKlasseToel(liFound1, liFound2).Replace(vbCrLf, "##") & "|"
        Else
            lsRecord &= "||||" & gsObjectNaamInspecteur(liFound1, liFound2) _
                    & "|" & gsObjectDatumInspectie(liFound1, liFound2) _
                    & "||||||" _
                    & gsObjectBereikbaarheid(liFound1, liFound2) & "|" & gsObjectBevestiging(liFound1, liFound2) & "||||||||||||" _
                    & gsObjectHoeveelheidGetal(liFound1, liFound2) & "|" & gsObjectHoeveelheidEenheid(liFound1, liFound2) & "|" & gsObjectHoeveelheidAantal(liFound1, liFound2) & "||||||||||||||||||||||||||||||||||||||||||||" _
                    & gsObjectHoeveelheidMethode(liFound1, liFound2) & "|"
        End If


        Return "5|" & lsRecord

    End Function

#End Region

#Region "Analyseresultaten"

    Private Sub btnReadCertificatePDF_Click(sender As Object, e As EventArgs) Handles btnReadCertificatePDF.Click
        Dim lsPath As String = ""
        Dim lsLastAnalysecertificate As String = ""
        Dim lsFilenaam As String = ""
        Dim lbCopyOk As Boolean = True
        ' lsFilenaam is still "" here, so it acts as the default when the setting is missing.
        lsLastAnalysecertificate = IniFileAsbestIni.GetAppSetting("Directories", "LastAnalysecertificate", lsFilenaam)

        'loading from the config file where the last location of the PDF files were from projects loaded from the laboratory
        If Directory.Exists(lsLastAnalysecertificate) Then
            lsFilenaam = lsLastAnalysecertificate
        End If

        'if the config does not have the required data the path will be set to the path of the current project
        If lsFilenaam = "" OrElse Not Directory.Exists(lsFilenaam) Then
            lsFilenaam = gsDirProject
        End If

        With OpenFileDialog1
            .Title = TEKST(3985)

            'setting of the started location

            Try
                .InitialDirectory = lsFilenaam
            Catch ex As Exception

            End Try

            'the standard selection is cleared

            Try
                .FileName = ""
            Catch ex As Exception

            End Try

            .CheckFileExists = True
            .Multiselect = False
            .RestoreDirectory = True
            .Filter = TEKST(3986) & "|*.PDF"

            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'wait for the selection of de load dialog

                Dim lsDir As String = ProperPath(.FileName.Substring(0, .FileName.LastIndexOfAny({"\"c, "/"c})))

                ' This keeps only the file name. The directory part comes from the text before the
                ' last backslash or slash.
                lsPath = .FileName.Substring(.FileName.LastIndexOfAny({"\"c, "/"c}) + 1)


                Dim lsBestemmingsdir As Boolean = True
                Dim lsSourceDir As String = lsDir
                If lsBestemmingsdir Then
                    ' The comparison ignores case. A file already in the current project folder is
                    ' not copied again. A copy overwrites any file of the same name there.
                    If ProperPath(lsDir).ToLower <> gsDirProjectAktueel.ToLower Then
                        Try
                            File.Copy(Trim(lsDir) & Trim(lsPath), Trim(gsDirProjectAktueel) & Trim(lsPath), True)
                        Catch ex As Exception
                            lbCopyOk = False
                            MsgBox(ex.Message, MsgBoxStyle.Exclamation, gsSoftwareNaam)
                        End Try


                        ' The list points to the copy only when the copy succeeded and the file is
                        ' there. Otherwise it keeps the original path.
                        If lbCopyOk AndAlso File.Exists(gsDirProjectAktueel & Trim(lsPath)) Then lsDir = gsDirProjectAktueel

                    End If
                    Dim lsFilePdf As String
                    lsFilePdf = Trim(lsDir) & Trim(lsPath)

                    Dim lbFound As Boolean = False
                    'allready in the list then it is not necessary to add them again
                    For Each item As String In lstAnalyseresultatenBijlagePDFs.Items
                        If item = lsFilePdf Then lbFound = True
                    Next

                    If Not lbFound Then
                        lstAnalyseresultatenBijlagePDFs.Items.Add(lsFilePdf)
                        optAnalyseresultatenBijlagePDF.Checked = True
                    End If

                End If
                ' The source folder is saved even when the copy failed, so the next dialog opens
                ' where the user last looked.
                IniFileAsbestIni.WriteString("Directories", "LastAnalysecertificate", lsSourceDir)

            End If
        End With

        ' Conversion uses the bare file name with gsDirProjectAktueel. This works because the file
        ' is either already in that folder or was just copied there. A failed copy skips the
        ' conversion.
        If Not String.IsNullOrEmpty(lsPath) AndAlso lbCopyOk Then
            Dim oPDF2ALXML As New RALVORIA.PDF2ALXML.PDF2ALXML_Functions(gsProjnaam, Trim(lsPath), gsDirProjectAktueel)

            Dim FileInfo As String
            ' ResultXMLFile is a file name inside the project folder. An empty value means nothing
            ' could be read, and the project folder is prepended before the file is added.
            FileInfo = oPDF2ALXML.ResultXMLFile
            If String.IsNullOrEmpty(FileInfo) Then
                MsgBox("Er konden geen analyseresultaten gelezen worden in het certificaat bestand.", MsgBoxStyle.Information, gsSoftwareNaam)
            Else
                ANLCMDAddNew(gsDirProjectAktueel & FileInfo, FileInfo)
            End If

        End If


    End Sub
#End Region

    Private Sub Panel8_Paint(sender As Object, e As PaintEventArgs) Handles Panel8.Paint

    End Sub
End Class
