' Handles files dropped onto the report form's lists, text boxes and photo tab pages. The dropped
' data is first turned into a 1-based array of paths, either from a plain file drop or through
' helper routines for FileGroupDescriptor and HTML drops. Each path is then filtered by extension
' according to the name of the control that received it. A helper resolves the path to a name in
' the current project folder, and the file is handed to its target: a deskresearch record, a photo
' record in gs10Records, an attachment list, the ANL handler or a text box. Rejected files are
' reported in message boxes at the end, and the file named by ondermap, if the HTML route filled
' it, is deleted.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO

Imports RALVORIA.Graphics.Marker
Imports RALVORIA.Email.SmartDebugger
Imports RALVORIA.AsbestProjectenDB.ModuleConnectionGlobal

Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every listed control shares this handler, so the target is told apart further down by the
    ''' sender's Name, always compared in lower case so that the casing of the literal names does
    ''' not matter.
    ''' </summary>
    Private Sub lsDragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ANLCMD.DragDrop, tabpageBronFoto.DragDrop, tabpageAlgemeenProjectfoto.DragDrop, txtEindrapport.DragDrop, lstDeskresearchbron.DragDrop, lstAnalyseresultatenBijlagePDFs.DragDrop, lstSituatieschetsPDFs.DragDrop, lstKadasterkaartPDFs.DragDrop, lstSMARTBijlagePDFs.DragDrop, txtLAVSRapportdocument.DragDrop, tabpageBronPerAddress.DragDrop, TabPageRuimte.DragDrop, lstvAnalyseresultatenBestanden.DragDrop
        Dim lst As ListBox
        Dim txt As TextBox
        Dim s As String
        Dim bestandsnaam As String, htmlbestandsnaam As String
        Dim bestandsnamen As String = ""
        Dim bestandsnamenOngewijzigd As String = ""
        Dim htmlbestand As String = ""
        Dim tabPagina As TabPage
        Dim ondermap As String = ""
        Dim Recht_op_ondermap As Boolean = False
        Dim htmlGebruikt As Boolean = False
        ' bestand is used 1-based, with slot 0 left empty and i holding the number of paths, so
        ' dropping two files gives bestand(1), bestand(2) and i = 2.
        Dim bestand() As String
        Dim i As Integer = 0

        ' Starts the array with only the unused slot 0; each collected path grows it by one with
        ' ReDim Preserve.
        ReDim bestand(i)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' FileDrop data is an array of full path strings, one per dropped file.
            For Each s In e.Data.GetData(DataFormats.FileDrop)
                i = i + 1
                ReDim Preserve bestand(i)
                ' Under Mono a dropped path has "/" separators; the code below splits on "\".
                bestand(i) = s.Replace("/", "\")
            Next
            ' A plain file drop always lets the filtering loop below run; the other two routes get
            ' this flag from their helpers.
            Recht_op_ondermap = True
        ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
            Opstarten.ToDump("Via FileGroupDescriptor")
            ' The returned string is not acted upon; the code below reads i, bestand and
            ' Recht_op_ondermap, so files from this route reach the loop only through those
            ' arguments.
            Select Case gsRALVORIAGeneral.DragDropHandleFileGroupDescriptor(e, i, bestand, Recht_op_ondermap)
                Case "OK"
            End Select
        ElseIf e.Data.GetDataPresent(DataFormats.Html) Then
            htmlbestandsnaam = sender.name.ToString
            ' The helper's Boolean result decides whether the loop runs; ondermap is passed in as
            ' well and, if it is not empty afterwards, is deleted at the end of this handler.
            Recht_op_ondermap = gsRALVORIAAlgemeen.DragAndDropMaakHTMLBestand(sender, e, i, bestand, gsDirProject, ondermap, TEKST(2905), TEKST(2906))
            ' Tells DragAndDropBepaalFilenaam further down that the paths came from an HTML drop.
            htmlGebruikt = True
        End If
        ' Nothing is added when no path was collected or the flag is False; the ondermap cleanup
        ' at the end still runs in both cases.
        If Recht_op_ondermap And i > 0 Then
            'Vaststellen wat we moeten doen
            'Kijk naar de naam van de control waarin we gooien
            htmlbestandsnaam = sender.name.ToString
            ' Photo targets need neither lst nor txt, because their branches append to gs10Records
            ' and refresh through the Fill methods instead.
            If htmlbestandsnaam.ToLower = "tabpageAlgemeenProjectfoto".ToLower Or htmlbestandsnaam.ToLower = "flowpanelProject".ToLower Or htmlbestandsnaam.ToLower = "TabPageRuimte".ToLower _
                Or htmlbestandsnaam.ToLower = "flowpanelRuimte".ToLower Or htmlbestandsnaam.ToLower = "tabpageBronFoto".ToLower Or htmlbestandsnaam.ToLower = "tabpageBronPerAddress".ToLower _
                Or htmlbestandsnaam.ToLower = "flowpanelBron".ToLower Then
                'Set volgt straks allemaal
            ElseIf htmlbestandsnaam.ToLower = "txtSituatieschetsGrafischebestand".ToLower Or htmlbestandsnaam.ToLower = "txtKadasterkaartGrafischbestand".ToLower Or htmlbestandsnaam.ToLower = "txtLAVSRapportDocument".ToLower Or htmlbestandsnaam.ToLower = "txtEindrapport".ToLower Then
                ' txt is only read by the text box branches at the end of the loop.
                txt = sender
            ElseIf htmlbestandsnaam.ToLower = "lstvAnalyseresultatenBestanden".ToLower Or htmlbestandsnaam.ToLower = "ANLCMD".ToLower Then
            Else
                ' Every remaining sender is treated as a ListBox; lst is used by the deskresearch
                ' and PDF list branches.
                lst = sender
            End If
            bestandsnamen = ""
            bestandsnamenOngewijzigd = ""
            'globaal
            For bestandIndex As Integer = 1 To i

                Dim dragAndDropBestand As String = bestand(bestandIndex)
                Dim mogelijkhidenOnafbeeldingsbestand As Boolean = True
                'Weggooien bestanden kunnen specifiek.........
                'Ondersteunde afbeeldingsformaten
                If htmlbestandsnaam.ToLower = "tabpageAlgemeenProjectfoto".ToLower Or htmlbestandsnaam.ToLower = "flowpanelProject".ToLower Or htmlbestandsnaam.ToLower = "TabPageRuimte".ToLower _
                   Or htmlbestandsnaam.ToLower = "flowpanelRuimte".ToLower Or htmlbestandsnaam.ToLower = "tabpageBronFoto".ToLower Or htmlbestandsnaam.ToLower = "tabpageBronPerAddress".ToLower _
                   Or htmlbestandsnaam.ToLower = "flowpanelBron".ToLower _
                   Or htmlbestandsnaam.ToLower = "txtSituatieschetsGrafischebestand".ToLower Or htmlbestandsnaam.ToLower = "txtKadasterkaartGrafischbestand".ToLower Then
                    ' Extensions are compared on the lower-cased path, so PHOTO.JPG passes as
                    ' well; any other extension is rejected for the photo targets and the two
                    ' graphics text boxes.
                    If dragAndDropBestand.ToLower.EndsWith(".jpg".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".jpeg".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".png".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".bmp".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".dib".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".wmf".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".ico".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".wpg".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".cgm".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".eps".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".tif".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".pcx".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".gif".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".pct".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".adi".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".plt".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".dxf".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".cdr".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".hgl".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".hpg".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".pcd".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".pic".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".tga".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".svg".ToLower) Then
                    Else
                        ' Takes the text after the last backslash, e.g. C:\a\b.doc gives b.doc; a
                        ' path without a backslash gives LastIndexOf = -1 and so keeps the whole
                        ' string.
                        bestandsnaam = dragAndDropBestand.Substring(dragAndDropBestand.LastIndexOf("\") + 1)
                        bestandsnamen = bestandsnamen & bestandsnaam & "|"
                        ''Vaststellen of we wel met een afbeeldingsbestand te maken hebben
                        mogelijkhidenOnafbeeldingsbestand = False
                    End If
                End If
                'Toevoeging 07-05-2021: ondersteunde formaten pdf, jpg, jpeg, png, bmp, wmf, eps, tif, gif, jht
                If htmlbestandsnaam.ToLower = "lstKadasterkaartPDFs".ToLower Or htmlbestandsnaam.ToLower = "lstSituatieschetsPDFs".ToLower Then
                    ' The sketch and cadastral map lists accept PDF plus a smaller image set than
                    ' the photo targets.
                    If dragAndDropBestand.ToLower.EndsWith(".pdf".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".jpg".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".jpeg".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".png".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".bmp".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".wmf".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".eps".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".tif".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".gif".ToLower) _
                   Or dragAndDropBestand.ToLower.EndsWith(".jht".ToLower) Then
                    Else
                        bestandsnaam = dragAndDropBestand.Substring(dragAndDropBestand.LastIndexOf("\") + 1)
                        bestandsnamen = bestandsnamen & bestandsnaam & "|"
                        ''Vaststellen of we wel met een afbeeldingsbestand te maken hebben
                        mogelijkhidenOnafbeeldingsbestand = False
                    End If
                End If
                'Toevoeging 22-04-2021: pdf bestanden
                If htmlbestandsnaam.ToLower = "lstAnalyseresultatenBijlagePDFs".ToLower Or htmlbestandsnaam.ToLower = "lstSMARTBijlagePDFs".ToLower Or htmlbestandsnaam.ToLower = "txtLAVSRapportdocument".ToLower Or htmlbestandsnaam.ToLower = "txtEindrapport".ToLower Then
                    ' The attachment lists and the two report text boxes take .pdf only.
                    If dragAndDropBestand.ToLower.EndsWith(".pdf".ToLower) Then
                    Else
                        bestandsnaam = dragAndDropBestand.Substring(dragAndDropBestand.LastIndexOf("\") + 1)
                        bestandsnamen = bestandsnamen & bestandsnaam & "|"
                        ''Vaststellen of we wel met een  bestand te maken hebben
                        mogelijkhidenOnafbeeldingsbestand = False
                    End If
                End If
                If htmlbestandsnaam.ToLower = "lstvAnalyseresultatenBestanden".ToLower Or htmlbestandsnaam.ToLower = "ANLCMD".ToLower Then
                    ' The ANL targets take only .anl and .xml files.
                    If (dragAndDropBestand.ToLower.EndsWith(".anl".ToLower) Or dragAndDropBestand.ToLower.EndsWith(".xml".ToLower)) Then
                    Else
                        bestandsnaam = dragAndDropBestand.Substring(dragAndDropBestand.LastIndexOf("\") + 1)
                        bestandsnamen = bestandsnamen & bestandsnaam & "|"
                        ''Vaststellen of we wel met een  bestand te maken hebben
                        mogelijkhidenOnafbeeldingsbestand = False
                    End If
                    'Toegevoegd 21-09-2022: de xml moet worden gevuld met eigen gegevens via inlezen van het anl bestand
                    'Hierdoor mag geen andere naam worden gebruikt
                    If mogelijkhidenOnafbeeldingsbestand Then
                        ' An .xml file that passed must start with r_<project name>_ in lower
                        ' case, e.g. for project Abc the name R_Abc_1.xml passes but Abc.xml goes
                        ' to bestandsnamenOngewijzigd, which gets its own message, instead of
                        ' bestandsnamen.
                        bestandsnaam = dragAndDropBestand.Substring(dragAndDropBestand.LastIndexOf("\") + 1)
                        If dragAndDropBestand.ToLower.EndsWith(".xml".ToLower) AndAlso Not bestandsnaam.ToLower.StartsWith("r_" & gsProjnaam.ToLower & "_") Then
                            bestandsnamenOngewijzigd = bestandsnamenOngewijzigd & bestandsnaam & "|"
                            mogelijkhidenOnafbeeldingsbestand = False
                        End If
                    End If
                End If

                ' An accepted file is resolved by DragAndDropBepaalFilenaam to a name relative to
                ' gsDirProjectAktueel; only if that file exists is it passed to its target,
                ' otherwise the name is collected in htmlbestand for the closing message.
                If mogelijkhidenOnafbeeldingsbestand Then
                    Dim bronbestand As String
                    Dim naarbestandsnaam As String
                    'Bepalen naam van het bestand
                    bronbestand = gsRALVORIAAlgemeen.DragAndDropBepaalFilenaam(dragAndDropBestand, gsDirProjectAktueel, htmlGebruikt, "")
                    'Teruggooien naar control
                    If File.Exists(gsDirProjectAktueel & bronbestand) Then
                        ' A deskresearch drop becomes a new record in gsDeskresearchRecords, and
                        ' its display text, TEKST(2898) plus the file name, goes to the list.
                        If htmlbestandsnaam.ToLower = "lstDeskresearchBron".ToLower Then
                            naarbestandsnaam = TEKST(2898) & " " & bronbestand
                            ' Builds a pipe-delimited record of type 11: display name, drop time,
                            ' Documenten, file name, 1, empty, 10, time again, seven empty fields,
                            ' 0 and one last empty field, each closed by "|".
                            Dim FileRecord As String = "11|"
                            FileRecord = FileRecord & naarbestandsnaam & "|"
                            FileRecord = FileRecord & DateTime.Now.ToString & "|"
                            FileRecord = FileRecord & "Documenten|"
                            FileRecord = FileRecord & bronbestand & "|"
                            FileRecord = FileRecord & "1|"
                            FileRecord = FileRecord & "|"
                            FileRecord = FileRecord & "10|"
                            FileRecord = FileRecord & Now.ToString & "|"
                            FileRecord = FileRecord & "|"
                            FileRecord = FileRecord & "|"
                            FileRecord = FileRecord & "|"
                            FileRecord = FileRecord & "|"
                            FileRecord = FileRecord & "|"
                            FileRecord = FileRecord & "|"
                            FileRecord = FileRecord & "|"
                            FileRecord = FileRecord & "0|"
                            FileRecord = FileRecord & "|"
                            ' The record array is 1-based with giNrDeskresearchRecords as its
                            ' count, so the new record lands at the index equal to the new count.
                            giNrDeskresearchRecords = giNrDeskresearchRecords + 1
                            ReDim Preserve gsDeskresearchRecords(giNrDeskresearchRecords)
                            gsDeskresearchRecords(giNrDeskresearchRecords) = FileRecord
                            lst.Items.Add(naarbestandsnaam)
                            ' The shadow list stores the record number of each visible row, which
                            ' ties row n of lstDeskresearchbron to its entry in
                            ' gsDeskresearchRecords.
                            Me.lstDeskresearchbronSchaduw.Items.Add(giNrDeskresearchRecords.ToString)
                            Me.SetControlsProjectChange(True, 0)
                        ElseIf htmlbestandsnaam.ToLower = "lstvAnalyseresultatenBestanden".ToLower Or htmlbestandsnaam.ToLower = "ANLCMD".ToLower Then
                            'Toegevoegd 30 mei 2023:
                            '1.Toevoegen aan systeem
                            '2.Wijzigen toevoegen van listbox
                            ANLCMDAddNew(gsDirProjectAktueel & bronbestand, bronbestand)
                        ElseIf htmlbestandsnaam.ToLower = "lstSituatieschetsPDFs".ToLower Or htmlbestandsnaam.ToLower = "lstKadasterkaartPDFs".ToLower _
                        Or htmlbestandsnaam.ToLower = "lstAnalyseresultatenBijlagePDFs".ToLower Or htmlbestandsnaam.ToLower = "lstSMARTBijlagePDFs".ToLower Then
                            'Verwijst naar een bijlage
                            'De bijlagePdf wordt niet toegevoegd aan de deskresearch
                            'Toegevoegd 04-04-2021: altijd kopie maken in projectmap
                            If htmlbestandsnaam.ToLower = "lstSituatieschetsPDFs".ToLower Then
                                ' For these two lists the shadow list keeps the full path, while
                                ' the visible row shows the name with the folder in brackets, e.g.
                                ' plan.pdf (<project folder>).
                                lstSituatieschetsPDFsShadow.Items.Add(gsDirProjectAktueel & bronbestand)
                                lst.Items.Add(bronbestand & " (" & gsDirProjectAktueel & ")")
                            ElseIf htmlbestandsnaam.ToLower = "lstKadasterkaartPDFs".ToLower Then
                                lstKadasterkaartPDFsShadow.Items.Add(gsDirProjectAktueel & bronbestand)
                                lst.Items.Add(bronbestand & " (" & gsDirProjectAktueel & ")")
                            Else
                                ' The other attachment lists keep the full path directly in the
                                ' visible list.
                                lst.Items.Add(gsDirProjectAktueel & bronbestand)
                            End If
                            Me.SetControlsProjectChange(True, 0)
                        ElseIf htmlbestandsnaam.ToLower = "tabpageAlgemeenProjectfoto".ToLower Or htmlbestandsnaam.ToLower = "flowpanelProject".ToLower Or htmlbestandsnaam.ToLower = "TabPageRuimte".ToLower _
                           Or htmlbestandsnaam.ToLower = "flowpanelRuimte".ToLower Or htmlbestandsnaam.ToLower = "tabpageBronFoto".ToLower Or htmlbestandsnaam.ToLower = "tabpageBronPerAddress".ToLower _
                           Or htmlbestandsnaam.ToLower = "flowpanelBron".ToLower Then
                            If htmlbestandsnaam.ToLower = "tabpageAlgemeenProjectfoto".ToLower Or htmlbestandsnaam.ToLower = "flowpanelProject".ToLower Then
                                ' The current project photos are saved before the record array
                                ' grows.
                                Call SaveProjectFotos()
                                '20181012: verplicht markeren
                                Dim Markeren As String = "1"

                                ' Markeren starts at 1 and becomes 0 as soon as one existing
                                ' project photo record (prefix 10|0|) has an empty field 10
                                ' according to GetField; the scan stops at that first match.
                                If giNr10Records > 0 Then
                                    For recordIndex As Integer = 1 To giNr10Records
                                        If gs10Records(recordIndex).StartsWith("10|0|") Then
                                            If gsRALVORIAGeneral.GetField(gs10Records(recordIndex), 10) = "" Then
                                                Markeren = "0"
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                                ' gs10Records is 1-based with giNr10Records as its count; the new
                                ' project record has owner 0, a fixed caption, the mark computed
                                ' above and the value 1.
                                giNr10Records = giNr10Records + 1
                                ReDim Preserve gs10Records(giNr10Records)
                                Dim Bijschrift = "Foto project"
                                gs10Records(giNr10Records) = "10|0|" & bronbestand & "|" & Bijschrift & "|" & Markeren & "|1||"

                                ' FillFotosProject gets the new record number, and the change flag
                                ' is set on frmInspectie, not on this form.
                                FillFotosProject(giNr10Records, lvVoortgang:=Nothing)
                                frmInspectie.SetControlsProjectChange(True, 0)
                            ElseIf htmlbestandsnaam.ToLower = "TabPageRuimte".ToLower Or htmlbestandsnaam.ToLower = "flowpanelRuimte".ToLower Then
                                ' A room photo record carries the room index from
                                ' lblRuimteIndexAlgemeen, a caption of TEKST(89) plus the room
                                ' name, and mark 0.
                                Call SaveRuimteFotos()

                                giNr10Records = giNr10Records + 1
                                ReDim Preserve gs10Records(giNr10Records)
                                Dim Bijschrift = TEKST(89) & " " & frmInspectie.txtRuimteNaam.Text
                                gs10Records(giNr10Records) = "10|" & frmInspectie.lblRuimteIndexAlgemeen.Text & "|" & bronbestand & "|" & Bijschrift & "|0|1||"

                                FillFotosRuimte(giNr10Records)
                                frmInspectie.SetControlsRuimteChange(True, 0)
                            ElseIf htmlbestandsnaam.ToLower = "tabpageBronFoto".ToLower Or htmlbestandsnaam.ToLower = "tabpageBronPerAddress".ToLower _
                                Or htmlbestandsnaam.ToLower = "flowpanelBron".ToLower Then
                                ' Source photos are saved for the address in gsShowBronForAddress
                                ' before the new record is appended.
                                Call SaveBronFotos(gsShowBronForAddress, Nothing)

                                giNr10Records = giNr10Records + 1
                                ReDim Preserve gs10Records(giNr10Records)
                                Dim Bijschrift = TEKST(3948) & " " & frmInspectie.txtBronNaam.Text
                                ' With an address selected, the record gets extra empty fields and
                                ' then field 13 of the gs3Records entry whose index is that string
                                ' converted by CInt.
                                If gsShowBronForAddress <> "" Then
                                    gs10Records(giNr10Records) = "10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|" & bronbestand & "|" & Bijschrift & "|0|1||||" & gsRALVORIAGeneral.GetField(gs3Records(CInt(gsShowBronForAddress)), 13) & "|"
                                Else
                                    gs10Records(giNr10Records) = "10|" & frmInspectie.lblBronIndexAlgemeen.Text & "|" & bronbestand & "|" & Bijschrift & "|0|1||"
                                End If

                                FillFotosBron(giNr10Records)
                                frmInspectie.SetControlsBronChange(True, 1)
                            End If
                        Else
                            ' A text box holds a single file: the loop ends at the first accepted,
                            ' existing file, so later dropped files are neither used nor listed in
                            ' the messages.
                            If htmlbestandsnaam.ToLower = "txtSituatieschetsGrafischebestand".ToLower Or htmlbestandsnaam.ToLower = "txtKadasterkaartGrafischbestand".ToLower Then
                                ' The graphics text boxes get the full path, whereas the report
                                ' text boxes further down get only the name.
                                txt.Text = gsDirProjectAktueel & bronbestand
                                Me.SetControlsProjectChange(True, 0)
                                Exit For
                            ElseIf htmlbestandsnaam.ToLower = "txtLAVSRapportdocument".ToLower Or htmlbestandsnaam.ToLower = "txtEindrapport".ToLower Then
                                txt.Text = bronbestand
                                Me.SetControlsProjectChange(True, 0)
                                Exit For
                            End If
                        End If
                    Else
                        ' A resolved name without a file behind it is listed without its first
                        ' five characters.
                        htmlbestand = htmlbestand & bronbestand.Substring(5) & "|"
                    End If
                End If
            Next
            ' Drops the trailing "|" and turns each separator into a line break plus "     - ",
            ' e.g. a.doc|b.txt| becomes a.doc, a line break and "     - b.txt"; the MsgBox text
            ' adds the prefix for the first name.
            If bestandsnamen <> "" Then
                bestandsnamen = bestandsnamen.Substring(0, bestandsnamen.Length - 1)
                bestandsnamen = bestandsnamen.Replace("|", vbCrLf & "     - ")
                If htmlbestandsnaam.ToLower = "lstSituatieschetsPDFs".ToLower Or htmlbestandsnaam.ToLower = "lstKadasterkaartPDFs".ToLower Or htmlbestandsnaam.ToLower = "lstAnalyseresultatenBijlagePDFs".ToLower Or htmlbestandsnaam.ToLower = "lstSMARTBijlagePDFs".ToLower Then
                    ' The message text depends on the target: attachment lists, ANL targets and
                    ' the rest each get their own TEKST lead, followed by the list of rejected
                    ' names.
                    MsgBox(TEKST(2899) & " " & TEKST(2903) & "     - " & bestandsnamen, MsgBoxStyle.Information, gsSoftwareNaam)
                ElseIf htmlbestandsnaam.ToLower = "txtLAVSRapportdocument".ToLower Then
                    ' For the LAVS report box a fixed TEKST message is shown without the names.
                    MsgBox(TEKST(3093), MsgBoxStyle.Information, gsSoftwareNaam)

                ElseIf htmlbestandsnaam.ToLower = "lstvAnalyseresultatenBestanden".ToLower Or htmlbestandsnaam.ToLower = "ANLCMD".ToLower Then
                    MsgBox(TEKST(2902) & " " & TEKST(2903) & "     - " & bestandsnamen, MsgBoxStyle.Information, gsSoftwareNaam)
                Else
                    MsgBox(TEKST(2897) & " " & TEKST(2903) & "     - " & bestandsnamen, MsgBoxStyle.Information, gsSoftwareNaam)
                End If

            End If
            ' Only the ANL targets fill this list; the message shows the expected pattern
            ' R_<project>_*.xml built from gsProjnaam, followed by the misnamed files.
            If bestandsnamenOngewijzigd <> "" Then
                If htmlbestandsnaam.ToLower = "lstvAnalyseresultatenBestanden".ToLower Or htmlbestandsnaam.ToLower = "ANLCMD".ToLower Then
                    bestandsnamenOngewijzigd = bestandsnamenOngewijzigd.Substring(0, bestandsnamenOngewijzigd.Length - 1)
                    bestandsnamenOngewijzigd = bestandsnamenOngewijzigd.Replace("|", vbCrLf & "     - ")
                    MsgBox(TEKST(2900) & " " & "'R_" & gsProjnaam & "_*.xml" & TEKST(2901) & "     - " & bestandsnamenOngewijzigd, MsgBoxStyle.Information, gsSoftwareNaam)
                End If
            End If
            ' Lists the resolved names whose file was not found in the project folder, in the same
            ' line-per-name layout.
            If htmlbestand <> "" Then
                htmlbestand = htmlbestand.Substring(0, htmlbestand.Length - 1)
                htmlbestand = htmlbestand.Replace("|", vbCrLf & "     - ")
                MsgBox(TEKST(2904) & "     - " & htmlbestand, MsgBoxStyle.Information, gsSoftwareNaam)
            End If

        End If
        ' ondermap is only passed to the HTML helper; its attributes are reset to Normal so that a
        ' read-only flag does not block the delete, and any failure is ignored.
        If ondermap <> "" Then
            Try
                System.IO.File.SetAttributes(ondermap, FileAttributes.Normal)
                System.IO.File.Delete(ondermap)
            Catch ex As Exception
            End Try
        End If
    End Sub


End Class
