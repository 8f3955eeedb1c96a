Imports System.IO
Public Class Blootstelling
    Private Sub Blootstelling_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Design
        Me.Height = 340
        ' These match the fixed Minimum and MaximumSize of 820 x 340.
        Me.Width = 820
        Icon = frmHoofdmenu.Icon
        ' Translations
        Me.Text = TEKST(4461)
        lblTitel.Text = TEKST(4462) ' "Titel voor export:"
        lblVan.Text = TEKST(4463) ' "Periode van:"
        lblTot.Text = TEKST(4464) ' "Periode tot:"
        lblDias.Text = TEKST(4465) ' "Dia’s"
        lblScript.Text = TEKST(4466) ' "Opmaak rapport:"
        btnOk.Text = TEKST(4467) ' "OK"
        btnAnnuleren.Text = TEKST(4468) ' "Annuleren"
        ' Standaard-instelling van datumvelden
        dtpVan.Value = New Date(Now.Year, 1, 1)

        'If Not exists datbase then exit sub
        If Not ExistsBloodstellingMDB(ProperPath(gsDirDatabase)) Then
            ' Leaving here skips filling the DIA list and the layouts. OK then stops at the "no
            ' DIA selected" check.
            MsgBox(TEKST(4470) & " " & ProperPath(gsDirDatabase) & "Blootstellingsregistratie.mdb", MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        ' ophalen lijst met de Dia's:
        Dim lUniekeDiasList As List(Of String) 'Dias zijn alleen te achterhalen uit een Blootstellingdatabase.
        ' DIA names come only from the exposure database. They are shown in the order returned.
        lUniekeDiasList = GetDiasFromBlootstellingMDB(ProperPath(gsDirDatabase))
        For Each dia In lUniekeDiasList
            chbDias.Items.Add(dia)
        Next

        'ComboBox opulation
        Dim listScripts As List(Of String)
        'Fill list with Blootstellingscripts
        listScripts = GetBlootstellingScripts(gsDirConfigCentraal) 'All the Lst sfiles
        cmbScriptFile.Items.Clear()
        For Each strFileName In listScripts
            cmbScriptFile.Items.Add(strFileName)
        Next

        'if current system does not scale to 100% windows will still render it's items at 100% scale.
        'to make the labelsize as large as the controlsize we increase the fontsize of the label to that.
        chbDias.Font = New Font("Arial", 11)
        ' 10 is only a starting point. The loop below widens the column to the widest name plus 20
        ' for the scroll bar.
        chbDias.ColumnWidth = 10 'initial width
        'Adjust the column width to the max size of the names
        If chbDias.Items.Count > 0 Then
            'Set the label control font 
            frmHoofdmenu.lblTestSize.Font = chbDias.Font
            For I As Integer = 0 To chbDias.Items.Count - 1
                'Get the text of a current item
                Dim labeltext = chbDias.Items(I).ToString
                'assign the Label control text with the 
                'current item text
                frmHoofdmenu.lblTestSize.Text = labeltext
                'Check if the witdh of the column is less 
                'than the width of the current label text
                'Add 20 More for Scroll bar 
                If frmHoofdmenu.lblTestSize.Width + 20 > chbDias.ColumnWidth Then
                    ' The width is measured with a label on the main menu form. That label's Font
                    ' and Text stay changed after this loop.
                    chbDias.ColumnWidth = frmHoofdmenu.lblTestSize.Width + 20
                End If
            Next I
        End If


        Application.DoEvents()
        ' Formulier in het midden van het scherm tonen
        Me.CenterToScreen()
        Application.DoEvents()
    End Sub

    Private Sub chkbSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkbSelectAll.CheckedChanged

        Dim bCheck As Boolean
        bCheck = True
        ' Unchecking "select all" also clears items the user checked by hand.
        If chkbSelectAll.Checked = False Then bCheck = False

        ' opnemen/verwijderen van het vinkje in de checklist voor het bekijken van de totalen
        With chbDias
            If .Items.Count > 0 Then
                For i As Integer = 0 To .Items.Count - 1
                    .SetItemChecked(i, bCheck)
                Next
            End If
        End With

    End Sub

    Private Sub cmbScriptFile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbScriptFile.SelectedIndexChanged
        If String.IsNullOrEmpty(tbTitel.Text) Then
            ' The title comes from the chosen layout only while the title box is empty. A typed
            ' title is never overwritten.
            tbTitel.Text = GetTitelfromSelectScript(gsDirConfigCentraal, cmbScriptFile.SelectedItem)
        End If

    End Sub

    Private Sub btnAnnuleren_Click(sender As Object, e As EventArgs) Handles btnAnnuleren.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Dim strDirTempDir As String ' bevat directory waarin instellingen staan.

        If String.IsNullOrEmpty(tbTitel.Text) Then
            ' Geef aan dat de titel is leeg is"
            MsgBox(TEKST(4471), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If
        ' KeyPress only blocks typed characters, and pasted text can still contain '|' or '#'. A
        ' '|' in the title would add a field to the pipe-separated header line.
        If tbTitel.Text.Contains("|") Or tbTitel.Text.Contains("#") Then
            ' Geef aan dat de titel geen | bevat.
            MsgBox(TEKST(4474), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        If chbDias.CheckedItems.Count = 0 Then
            ' Geef aan dat er geen dia's zijn geselecteerd.
            MsgBox(TEKST(4472), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        ' SelectedItem is Nothing until a layout is picked. Typing is suppressed in the combo box,
        ' so picking from the list is the only way.
        If String.IsNullOrEmpty(cmbScriptFile.SelectedItem) Then
            ' Geef aan dat de opmaak is geen opmaak geselecteerd is.
            MsgBox(TEKST(4473), MsgBoxStyle.Information, gsSoftwareNaam)
            Exit Sub
        End If

        'Controle periode
        If dtpVan.Value > dtpTot.Value Then
            'de periode "van" moet kleiner zijn dan de periode "t/m"
            MsgBox(TEKST(4478), MsgBoxStyle.Information, gsSoftwareNaam) 'vul geen lege lloden in voor datumvan en datumt/m.
            Exit Sub
        End If

        'OK alle testen geslaagd. 
        ' Controleren of programmaonderdelen aanwezig zijn.
        If Not File.Exists(ProperPath(gsDirProgram) & "asbestrpnet.exe") _
        OrElse Not File.Exists(ProperPath(gsDirProgram) & "RALVORIA.Asbestos.Reportmodule.dll") Then
            If gbMakeDataDump Then ToDump("Blootstelling_Click Exit A")
            MsgBox(gsRALVORIAGeneral.SetText(3838, TEKSTEN(3838), gsShowTranslationNumbers), MsgBoxStyle.Information, gsSoftwareNaam) 'Software is niet compleet geïnstalleerd. Informeer uw leverancier.")
            Exit Sub
        End If
        'Make Base directory
        strDirTempDir = System.IO.Path.GetTempPath 'instellingen gebruikt.
        'Create textfile 
        Dim strTxtFile As String 'Bestandsnaam tbv dataoverdracht
        ' The timestamp has minute resolution, so two exports started in the same minute get the
        ' same file name.
        strTxtFile = ProperPath(strDirTempDir) & _
        "BlootstellingsData" & Now.ToString("yyyyMMddHHmm") & ".BLR" 'dit is uniek
        'Write Headerline
        Dim strHeaderLine As String 'bevat de headerlijn.
        ' Header layout: "1|<title>|<from yyyyMMdd>|<to yyyyMMdd>|<layout>|". The trailing '|'
        ' closes the last field.
        strHeaderLine = "1|" + tbTitel.Text + "|" + _
        dtpVan.Value.ToString("yyyyMMdd") + "|" + dtpTot.Value.ToString("yyyyMMdd") + "|" + _
        cmbScriptFile.SelectedItem + "|"
        'DataLines
        Dim listSelectedDias As New List(Of String)
        For Each strDiaItem As String In chbDias.CheckedItems
            listSelectedDias.Add(strDiaItem)
        Next
        Dim listDataLines As List(Of String)
        ' Passing .Date drops the time of day, so both ends of the period are whole days.
        listDataLines = getDataLines(gsDirDatabase, _
              dtpVan.Value.Date, dtpTot.Value.Date, listSelectedDias)
        ' Propose Append = true
        Dim objSR As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(strTxtFile, _
        True)
        ' The writer opens in append mode, so lines left in an existing file with this name stay
        ' ahead of this header.
        objSR.WriteLine(strHeaderLine)
        For Each line In listDataLines
            objSR.WriteLine(line)
        Next
        objSR.Close()

        'Procesinroepen Asbestrapportage Bloostelling. Call AsbestRpNet.Exe
        'Opstarten asbestrapportage 
        If gbMakeDataDump Then ToDump("")
        If gbMakeDataDump Then ToDump("Blootstelling_Click Start")
        Dim strAruments As String
        strAruments = ""
        ' One argument string with fields in this order: mode, config dir, data file, layout list,
        ' ini name, each ending in '|'.
        strAruments = "-BLO" & "|"              ' -What for instance -BLO for Blootstellingsregistratie
        strAruments = strAruments & gsDirConfig & "|" ' - gsDirConfig
        strAruments = strAruments & strTxtFile & "|"        ' - File for blootstellingsegistratie
        strAruments = strAruments & ProperPath(gsDirConfigCentraal) & "Blootstellingregistratie Rapporttype.lst|" ' - Outputfile
        strAruments = strAruments & "Asbestrp.ini|" ' - Asbestrp.Ini
        ' Name, Arguments
        Dim psi As ProcessStartInfo = StartInfoHulpprogramma(ProperPath(gsDirProgram) & "asbestrpnet.exe", strAruments)

        ' Redirecting output requires UseShellExecute = False, which is set below.
        psi.RedirectStandardOutput = True
        psi.WindowStyle = ProcessWindowStyle.Normal
        psi.UseShellExecute = False
        If gbMakeDataDump Then ToDump("Blootstelling_Click after ProcessStart")
        Dim proc As Process = Process.Start(psi)
        ' This blocks the dialog until the report program exits. The data file must exist until
        ' then, so it is deleted only afterwards.
        proc.StandardOutput.ReadToEnd()
        proc.WaitForExit()
        proc.Dispose()
        If gbMakeDataDump Then ToDump("Blootstelling_Click after WaitForExit")

        'delete temp file
        Try
            ' A failed delete is only logged when dumping is on. The export itself is still
            ' treated as done.
            If File.Exists(strTxtFile) Then
                File.Delete(strTxtFile)
            End If
        Catch myError As Exception
            ' Error deleting file
            If gbMakeDataDump Then ToDump("Blootstelling_Click Deletefile Error: " & myError.Message)
        End Try

    End Sub

    Private Sub tbTitel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbTitel.KeyPress
        If e.KeyChar = "|" Or e.KeyChar = "#" Then
            'All strings with '|' and '#' (hash) chars will be ignored.
            e.Handled = True
        End If
    End Sub

    Private Sub cmbScriptFile_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbScriptFile.KeyPress
        e.Handled = True 'Onderdruk alle tekens, maar laat tabs, clearcomboBox en Entry nog functioneren.
    End Sub

    Private Sub tbTitel_TextChanged(sender As Object, e As EventArgs) Handles tbTitel.TextChanged
        gsRALVORIAAlgemeen.CheckPipeAndHashInText(sender)
    End Sub
End Class
