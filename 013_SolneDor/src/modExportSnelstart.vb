' Builds a delimited bookkeeping import file from the invoice rows on a Rapportage form, and hands
' out sequential invoice numbers from a counter file. ExportSnelstart reads SnelstartExport.ini
' and checks the settings, the invoice fields and each row. It then has RemoveCurrentFactuurnummer
' strip earlier lines of the same invoice from the export file and return their booking code; when
' there is none, newBoekingscode takes one above the highest code in the file. OpenExportFile and
' WriteDataLine then append one line per row. Row values come from the shared gs32Records array,
' read by position alongside the form's list.
Option Strict Off
Option Explicit On

Imports System.IO

Module modExportSnelstart


    ''' <summary>
    ''' Order matters: the settings and invoice fields are checked first, then the rows, then the
    ''' earlier lines of this invoice are removed from the export file, and only then are the new
    ''' lines appended.
    ''' </summary>
    Public Sub ExportSnelstart(ByVal frmrapp As Rapportage)
        Dim Ini As iniFile
        Dim fldFactuurnummer, fldDatum, fldCredit, fldRelatiecode As String
        Dim fldBoekingscode As Integer
        Dim Omschrijving, Debet, fldDagboek As String
        Dim BerichtString As String
        Dim Grootboeknummer As String
        Dim ExportPath, ExportFilename, ExportDelimiterchar As String
        Dim row As Object
        Dim rowcounter As Integer
        Dim gVoortgang As Voortgang
        Dim fwExportFile As StreamWriter
        Dim line As Integer

        ' An invoice without price rows has nothing to export, so the user is told and no file is
        ' touched.
        If frmrapp.lstFactuurPrijzen.Items.Count = 0 Then
            MsgBox(TEKST(3615), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        Ini = New iniFile(gsDirConfigCentraal & "SnelstartExport.ini")
        If IsNothing(Ini) Then
            MsgBox(TEKST(3616), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        fldFactuurnummer = frmrapp.txtFactuurNummer.Text
        ' The booking date is the current date at export time, not a date read from the invoice.
        fldDatum = Now.ToString("dd-MM-yyyy")
        ' Credit is fixed at "0,00" with a comma decimal, so every exported row carries its amount
        ' in the debit column.
        fldCredit = "0,00"
        fldRelatiecode = frmrapp.txtFactuurDebiteurnummer.Text

        ' A missing setting comes back as an empty string, which the checks below turn into a
        ' message and an early exit.
        ExportPath = gsRALVORIAGeneral.ProperPath(Ini.GetAppSetting("Directories", "SnelstartExport", ""))
        ExportFilename = Ini.GetAppSetting("ExportSnelstart", "ExportFilename", "")
        ExportDelimiterchar = Ini.GetAppSetting("ExportSnelstart", "DelimiterChar", "")
        fldDagboek = Ini.GetAppSetting("ExportSnelstart", "fldDagboek", "")

        If String.IsNullOrEmpty(ExportPath) Then
            MsgBox(TEKST(3617), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        ' A missing folder is made as the APEX export folder is; the check below reports one that
        ' cannot be made.
        Try
            Directory.CreateDirectory(ExportPath)
        Catch ex As Exception
        End Try
        If Not Directory.Exists(ExportPath) Then
            MsgBox(TEKST(3621) & " " & ExportPath, MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        If String.IsNullOrEmpty(ExportFilename) Then
            MsgBox(TEKST(3617), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        If String.IsNullOrEmpty(ExportDelimiterchar) Then
            MsgBox(TEKST(3618), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        If String.IsNullOrEmpty(fldDagboek) Then
            MsgBox(TEKST(3619), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If


        ' Both values end up on every exported line, and the invoice number is the key used to
        ' replace an earlier export.
        If String.IsNullOrEmpty(fldFactuurnummer) Then
            MsgBox(TEKST(3609), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        If String.IsNullOrEmpty(fldRelatiecode) Then
            MsgBox(TEKST(3608), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        ' Valideer de gegevens
        rowcounter = 1
        ' The first list item uses record 1, so gs32Records is read one-based while the list is
        ' zero-based. Field 8 is the ledger number, 6 the debit and 2 the description; the write
        ' loop reads the same fields.
        For Each row In frmrapp.lstFactuurPrijzen.Items
            Grootboeknummer = Getfield(gs32Records(rowcounter), 8)
            Debet = Getfield(gs32Records(rowcounter), 6)
            Omschrijving = Getfield(gs32Records(rowcounter), 2)
            BerichtString = ValidateExportdata(fldBoekingscode, Omschrijving, Debet, fldCredit, Grootboeknummer)
            If Not String.IsNullOrEmpty(BerichtString) Then
                MsgBox(BerichtString)
                With frmrapp
                    ' rowcounter - 1 turns the record index back into the list index, so the
                    ' failing row is selected and the add handler opens on it. Nothing has been
                    ' written to the file yet.
                    .lstFactuurPrijzen.SelectedIndex = rowcounter - 1
                    .lstFactuurPrijzen.Focus()
                    .btnFactuurPrijzenAdd_Click(Nothing, Nothing)
                End With
                Exit Sub
            End If
            rowcounter = rowcounter + 1
        Next

        'Verwijder het factuurnummer uit de exportfile. ook haalt deze methode het boekingsnummer op.
        fldBoekingscode = RemoveCurrentFactuurnummer(ExportPath & ExportFilename, ExportDelimiterchar, fldFactuurnummer)
        ' -999 means the file could not be read or replaced, and a message has already been shown.
        If fldBoekingscode = -999 Then Exit Sub
        ' -1 means there is no file or no earlier lines for this invoice.
        If fldBoekingscode < 0 Then
            'Bepaal nieuw Boekingscode
            fldBoekingscode = CInt(newBoekingscode(ExportPath & ExportFilename, ExportDelimiterchar))
        End If

        'Exporteer de gegevens
        gVoortgang = New Voortgang
        ' The progress window is opened only after every check has passed, so none of the early
        ' exits above leave a window open.
        With gVoortgang
            .lblVoortganghead.Text = TEKST(3603)
            .lblVoortgang.Text = ""
            .BringToFront()
            .Show()
        End With
        AddVoortgang(TEKST(3604), gVoortgang)
        fwExportFile = OpenExportFile(ExportPath & ExportFilename, ExportDelimiterchar)
        ' OpenExportFile has already shown its message when it returns Nothing, so only the window
        ' is cleaned up here.
        If IsNothing(fwExportFile) Then
            gVoortgang.Close()
            gVoortgang.Dispose()
            Exit Sub
        End If
        line = 1
        For Each row In frmrapp.lstFactuurPrijzen.Items
            Grootboeknummer = Getfield(gs32Records(line), 8)
            Debet = Getfield(gs32Records(line), 6)
            Omschrijving = Getfield(gs32Records(line), 2)
            ' The journal, booking code, date, debtor and invoice number are the same on each
            ' line. Only ledger, debit and description change per row, and Boekstuk is passed
            ' empty.
            WriteDataLine(fwExportFile, ExportDelimiterchar, fldDagboek, fldBoekingscode, fldDatum, Grootboeknummer, Debet, fldCredit, "", Omschrijving, fldRelatiecode, fldFactuurnummer)
            line = line + 1
        Next
        ' The writer is closed before the closing message so the lines reach the disk. The
        ' 1.2-second pause leaves the final text readable before the window closes.
        fwExportFile.Close()
        If Not IsNothing(gVoortgang) Then
            AddVoortgang(TEKST(3623), gVoortgang)
            Threading.Thread.Sleep(1200)
            gVoortgang.Close()
            gVoortgang.Dispose()
            gVoortgang = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the message for the first empty value, checked in the order booking code,
    ''' description, debit, credit, ledger. It returns an empty string when all are filled, and the
    ''' caller treats that as valid.
    ''' </summary>
    Private Function ValidateExportdata(ByVal fldBoekingscode As String, ByVal omschrijving As String, ByVal Debet As String, ByVal Credit As String, ByVal Grootboeknummer As String) As String
        If String.IsNullOrEmpty(fldBoekingscode) Then
            Return TEKST(3614)
        End If
        If String.IsNullOrEmpty(omschrijving) Then
            Return TEKST(3607)
        End If
        If String.IsNullOrEmpty(Debet) Then
            Return TEKST(3610)
        End If
        If String.IsNullOrEmpty(Credit) Then
            Return TEKST(3611)
        End If
        If String.IsNullOrEmpty(Grootboeknummer) Then
            Return TEKST(3612)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Returns a writer that appends to the export file. If the file does not exist yet, it is
    ''' first created with a header line. On any failure it shows a message and returns Nothing.
    ''' </summary>
    Private Function OpenExportFile(ByVal fullFileName As String, ByVal Delimiterchar As String) As StreamWriter
        Dim f As StreamWriter = Nothing
        Dim KoppRegel As String

        KoppRegel = ""

        ' The 13 names set the column order that WriteDataLine follows. The first-line scans in
        ' newBoekingscode and RemoveCurrentFactuurnummer look for the exact names fldBoekingcode
        ' and Factuurnummer, so renaming either breaks those lookups.
        KoppRegel = KoppRegel & "fldDagboek" & Delimiterchar
        KoppRegel = KoppRegel & "fldBoekingcode" & Delimiterchar
        KoppRegel = KoppRegel & "Datum" & Delimiterchar
        KoppRegel = KoppRegel & "Grootboeknummer" & Delimiterchar
        KoppRegel = KoppRegel & "Debet" & Delimiterchar
        KoppRegel = KoppRegel & "Credit" & Delimiterchar
        KoppRegel = KoppRegel & "importBoekingID" & Delimiterchar
        KoppRegel = KoppRegel & "Volgnummer" & Delimiterchar
        KoppRegel = KoppRegel & "Boekstuk" & Delimiterchar
        KoppRegel = KoppRegel & "Omschrijving" & Delimiterchar
        KoppRegel = KoppRegel & "Relatiecode" & Delimiterchar
        KoppRegel = KoppRegel & "Factuurnummer" & Delimiterchar
        KoppRegel = KoppRegel & "Kostenplaatsnummer"
        Try
            ' The header goes only into a new file; an existing file is appended to as it stands.
            If Not File.Exists(fullFileName) Then
                f = New StreamWriter(fullFileName)
                f.WriteLine(KoppRegel)
            Else
                f = File.AppendText(fullFileName)
            End If
        Catch ex As Exception
            MsgBox(TEKST(3624), MsgBoxStyle.Information, gsSoftwareNaam)
        End Try
        Return f
    End Function

    ''' <summary>
    ''' Writes 13 values separated by 12 delimiters in the header's order, leaving importBoekingID,
    ''' Volgnummer and Kostenplaatsnummer empty. With delimiter ";", journal "V", code 12 and ledger
    ''' 8000, the line reads "V;12;", then the date, then "8000;", then the debit, and so on.
    ''' </summary>
    Private Sub WriteDataLine(ByVal ExportWriter As StreamWriter, ByVal Delimiterchar As String _
        , ByVal fldDagboek As String, ByVal fldBoekingcode As String, ByVal Datum As String, ByVal Grootboeknummer As String _
        , ByVal Debet As String, ByVal Credit As String _
        , ByVal Boekstuk As String, ByVal Omschrijving As String, ByVal Relatiecode As String, ByVal Factuurnummer As String)

        Dim line As String
        line = ""

        line = line & fldDagboek & Delimiterchar
        line = line & fldBoekingcode & Delimiterchar
        line = line & Datum & Delimiterchar
        line = line & Grootboeknummer & Delimiterchar
        line = line & Debet & Delimiterchar
        line = line & Credit & Delimiterchar
        line = line & Delimiterchar 'importBoekingID
        line = line & Delimiterchar 'Volgnummer
        line = line & Boekstuk & Delimiterchar
        line = line & Omschrijving & Delimiterchar
        line = line & Relatiecode & Delimiterchar
        line = line & Factuurnummer & Delimiterchar
        line = line & "" 'Kostenplaatsnummer

        ExportWriter.WriteLine(line)
    End Sub


    ''' <summary>
    ''' Returns one more than the highest booking code in the file, or "1" when there is no file.
    ''' The header fixes the column, and each later row is converted with CInt and folded into a
    ''' running maximum that starts at 0. Codes 3, 7 and 5 give 8, and a file holding only the
    ''' header gives 1.
    ''' </summary>
    Public Function newBoekingscode(ByVal FullFilename As String, ByVal Delimiterchar As String) As String
        Dim isFirstline As Boolean
        ' Opmerking : Het veld Boekingscode is niet aangegeven als voorwaarde voor uniekheid.
        'Zoek naar nieuw boekingsnummer toepasbaar voor exportbestanden.
        Dim line As String
        Dim j As Integer
        Dim fldBoekingscode As Integer
        Dim fldMaxBoekingscode As Integer
        Dim result As String = "1"
        Dim ParseLine As String()

        If File.Exists(FullFilename) Then
            isFirstline = True

            Using sr As New StreamReader(FullFilename)
                Do While sr.Peek() >= 0
                    line = sr.ReadLine
                    ' A blank line ends the scan at once and yields "1", whatever codes were read
                    ' before it.
                    If String.IsNullOrEmpty(line) Then
                        Return "1"
                    End If
                    ParseLine = line.Split(Delimiterchar)

                    If isFirstline Then
                        For j = 0 To ParseLine.Length - 1
                            If ParseLine(j) = "fldBoekingcode" Then fldBoekingscode = j
                        Next
                        isFirstline = False
                    Else
                        fldMaxBoekingscode = Math.Max(fldMaxBoekingscode, CInt(ParseLine(fldBoekingscode)))
                    End If
                Loop
            End Using

            result = (fldMaxBoekingscode + 1).ToString
        End If
        Return result
    End Function

    ''' <summary>
    ''' Copies the export file to a .temp file, leaving out the lines whose Factuurnummer column
    ''' equals the given number, then puts the copy in place of the original. It returns the booking
    ''' code of the last removed line, -1 when the file is missing or nothing matched, and -999
    ''' after a read or replace error.
    ''' </summary>
    Private Function RemoveCurrentFactuurnummer(ByVal FullFilename As String, ByVal Delimiterchar As String, ByVal Factuurnummer As String) As Integer

        Dim fldBoekingscode, fldFactuurNr As Integer 'settings
        Dim line As String
        Dim LineCleared As Integer         'settings
        Dim isFirstline As Boolean         'settings
        Dim parseLine() As String
        Dim fwExportFile As StreamWriter = Nothing
        Dim j As Integer
        Dim result As Integer = -1
        Dim Boekingsnummer As Integer

        ' Settings
        LineCleared = 0
        isFirstline = True

        If Not File.Exists(FullFilename) Then Return result

        ' A .temp file left from an earlier run is deleted so the copy starts empty.
        If File.Exists(FullFilename & ".temp") Then
            File.Delete(FullFilename & ".temp")
        End If

        Boekingsnummer = -1

        Try
            fwExportFile = New StreamWriter(FullFilename & ".temp")

            Using sr As New StreamReader(FullFilename)
                Do While sr.Peek() >= 0
                    line = sr.ReadLine
                    ' A blank line abandons the rewrite: the copy is deleted, the export file
                    ' stays unchanged, and 1 is returned, which the caller then uses as the
                    ' booking code.
                    If String.IsNullOrEmpty(line) Then
                        fwExportFile.Close()
                        File.Delete(FullFilename & ".temp")
                        Return CInt("1")
                    End If
                    parseLine = line.Split(Delimiterchar)
                    If isFirstline Then
                        For j = 0 To parseLine.Length - 1
                            If parseLine(j) = "fldBoekingcode" Then fldBoekingscode = j
                            If parseLine(j) = "Factuurnummer" Then fldFactuurNr = j
                        Next
                        ' The header is copied unchanged so the rewritten file keeps its column
                        ' names.
                        fwExportFile.WriteLine(line)
                        isFirstline = False
                    Else
                        If parseLine(fldFactuurNr) = Factuurnummer Then
                            Boekingsnummer = CInt(parseLine(fldBoekingscode))
                        Else
                            fwExportFile.WriteLine(line)
                        End If
                    End If
                Loop
            End Using

            ' The copy has to be closed before the original is deleted and the copy is moved into
            ' its place.
            fwExportFile.Close()

        Catch ex As Exception
            MsgBox(TEKST(3606), MsgBoxStyle.Information, gsSoftwareNaam)
            If Not IsNothing(fwExportFile) Then fwExportFile.Close()
            If File.Exists(FullFilename & ".temp") Then File.Delete(FullFilename & ".temp")
            Return -999
        End Try

        Try
            File.Delete(FullFilename)
            File.Move(FullFilename & ".temp", FullFilename)
        Catch ex As Exception
            MsgBox(TEKST(3625), MsgBoxStyle.Information, gsSoftwareNaam)
            Boekingsnummer = -999
        End Try
        result = Boekingsnummer
        Return result

    End Function

    ''' <summary>
    ''' Builds the next invoice number from the counter in FactuurnummerTeller.txt and the layout in
    ''' Factuurnummer.ini: a prefix, the counter plus one padded with zeros to NrDigits, then a
    ''' suffix. With prefix "F", NrDigits 4, no suffix and a stored 41, it saves 42 and returns
    ''' "F0042". It returns an empty string when the counter file is missing or any step fails.
    ''' </summary>
    Public Function GetNextFactuurnummer() As String
        Dim result As String = ""
        Dim Factuurnummerteller As String = gsDirProgram & "FactuurnummerTeller.txt"
        Dim Ini As iniFile
        Dim Voorloper, Achtervoegsel As String
        Dim NrDigits As Integer = 1
        Dim Formaat As String
        Dim StempelString As String
        Dim NaNummer As Integer
        If Not File.Exists(Factuurnummerteller) Then Return result
        Try
            Ini = New iniFile(gsDirConfigCentraal & "Factuurnummer.ini")

            Voorloper = Ini.GetAppSetting("OpmaakTypeFactuurnummer", "Voorloper", "")
            Try
                NrDigits = CInt(Ini.GetAppSetting("OpmaakTypeFactuurnummer", "NrDigits", "3"))
            Catch ex As Exception
                MsgBox(TEKST(3622), MsgBoxStyle.Information, gsSoftwareNaam)
                Return ""
            End Try
            If NrDigits > 10 Then
                MsgBox(TEKST(3622), MsgBoxStyle.Information, gsSoftwareNaam)
                Return ""
            End If
            Achtervoegsel = Ini.GetAppSetting("OpmaakTypeFactuurnummer", "Achtervoegsel", "")
            ' For 3 digits Formaat becomes "{0:000}". The zeros pad short numbers, but a longer
            ' number is written in full, so 1234 stays "1234".
            Formaat = "{0:"
            For i As Integer = 1 To NrDigits
                Formaat = Formaat & "0"
            Next
            Formaat = Formaat & "}"

            result = Voorloper

            Using sr As New StreamReader(Factuurnummerteller)
                ' Only the first line of the counter file is read, and it has to parse as an
                ' integer.
                StempelString = sr.ReadLine
            End Using
            If Not Integer.TryParse(StempelString, NaNummer) Then
                MsgBox(TEKST(3620), MsgBoxStyle.Information, gsSoftwareNaam)
                Return ""
            End If
            NaNummer = NaNummer + 1

            ' The new counter is saved before the number is returned, so each successful call uses
            ' up one number whether or not the caller keeps it.
            Using sw As New StreamWriter(Factuurnummerteller, False)
                sw.WriteLine(NaNummer.ToString)
            End Using

            result = result & String.Format(Formaat, NaNummer)
            result = result & Achtervoegsel
            ' gsFactuunummerGenerated is set to "*" only when the whole sequence succeeded.
            gsFactuunummerGenerated = "*"
        Catch ex As Exception
            MsgBox(TEKST(3620), MsgBoxStyle.Information, gsSoftwareNaam)
            result = ""
        End Try

        Return result
    End Function


End Module
