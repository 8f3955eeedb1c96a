' Turns the sample grid on this form into one lab request per distinct analysis package, registers
' each request through CommunicatieDetect, and records it locally. The handler checks the input in
' one pass (lab settings file, general tab, sample codes, packages, volumes, duplicates), then
' reads the lab login from the laboratories ini file and decrypts the password. For each package
' it builds an AnalyseAanvraagRequest from the contact fields and the matching grid rows, sends
' it, and writes a positional order file. When a request is created but not sent, it also copies
' that file and writes an .OINF file to the not-sent folder. Every request is then printed and
' appended to lsResultSessie, which is shared state reset at the start of the run.
Imports System.IO

Partial Public Class frmLabOpdrachtDetect
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves the button and both menu items, so saving from any of them runs the same
    ''' validation, send and file steps. Every early exit re-enables the form. Only the normal end
    ''' closes it.
    ''' </summary>
    Private Sub AanmakenOpdrachtEnVerzenden_Click(sender As Object, e As EventArgs) Handles btnAanmaken.Click, tstrpSaveAndClose.Click, OpslaanEnDoorgaanToolStripMenuItem.Click
        ' Monsternummer is a scratch string reused for whatever cell is being read: sample code,
        ' package, volume, source object or room. Read it as the last cell read, not as a sample
        ' number.
        Dim Monsternummer, Monsternummer2 As String
        Dim TestWaarde As Boolean
        Dim liMonsterIndex As Integer
        Dim OpdrachtFileStream As FileStream
        Dim OpdrachtWriter As StreamWriter
        Dim j, i As Integer
        Dim GUIDOpdracht As Guid
        Dim ActiefGemeten As Boolean
        Dim AdministratiefContactpersoon As New DetectWebserviceKoppeling.Contactpersoon
        Dim TechnischContactpersoon As New DetectWebserviceKoppeling.Contactpersoon
        Dim AnalyseMethode As DetectWebserviceKoppeling.AnalyseMethode
        Dim ProjectReferentie As New DetectWebserviceKoppeling.ProjectReferentie
        Dim OpdrachtDatumMonsternames As Date = Nothing
        Dim HulpMonsterDatum As String
        Dim OK As Boolean
        Dim HulpMonsterLocatie As String
        Dim HulpMonsterCode As String
        Dim HulpMonsterVoorbehandeling As String
        Dim HulpMonsterToelichtingMonsterLocatie As String
        Dim HulpMonsterOmstandigheden As String
        Dim HulpMonsterWaterverdamming As String
        Dim HulpMonsterPompsnelheid As String
        Dim HulpMonsterHoeveelheid As String
        Dim HulpMonsterHandelingen As String
        Dim HulpMonsterBewaaromstandigheden As String
        Dim HulpMonsterBroncode As String
        Dim HulpMonstercodes As String
        Dim HulpMonstercodesMetGelijkeMateriaalcodes As String

        Dim ExtraGegevensIndex As Integer
        Dim LaboAanvraag As DetectWebserviceKoppeling.AnalyseAanvraagRequest
        Dim MateriaalMonsters() As DetectWebserviceKoppeling.Materiaalmonster
        Dim LuchtMonsters() As DetectWebserviceKoppeling.Luchtmonster
        Dim NrMateriaalMonsters As Integer
        Dim CDetect As CommunicatieDetect
        Dim ResultTemp As String
        Dim BestandsNaam As String
        Dim HulpTekst As String
        Dim Opmerking As String
        Dim LabAanvraag As MelleRia.InzienLabOpdracht
        Dim Verzendstatus As String
        Dim OpdrachtDatumString As String
        Dim NrResultSessieBackup As Integer
        Dim BewaarStatusCode As String
        Dim VoortgangScherm As Voortgang
        Dim VrijeCodeID As Integer

        Dim User As String
        Dim Passw As String
        ' PasswDecrypt keeps the password exactly as the ini file holds it, before decryption, and
        ' it is that raw value that goes into the .OINF file.
        Dim PasswCrypt As String
        Dim PasswDecrypt As String
        ' AnalyseMethodes is filled from index 1 upward. Index 0 is never used, so loops run from
        ' 1 to NrAnalyseMethodes.
        Dim AnalyseMethodes() As String
        Dim NrAnalyseMethodes As Integer
        Dim TestWaardeOK As Boolean
        Dim j2 As Integer
        Dim HulpMonstercodesFiltered As String

        ToDump("Start Aanmaken Détect laboratoriumopdracht")
        ' The form stays disabled for the whole run. Every exit re-enables it; the normal path
        ' then closes the form.
        Me.Enabled = False
        ' DoEvents lets the disabled state repaint before the long, UI-thread-blocking work that
        ' follows.
        Application.DoEvents()

        '/// Controleer of de laboratoriuminfo ingevuld is
        If Not File.Exists(lsBestandLaboratoriumInformatie) Then
            MsgBox(lvTekst.TEKST(81, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)

            Me.Enabled = True
            Application.DoEvents()
            Exit Sub
        End If

        ToDump("Valideer de invoer")
        ' ValideerAlgemeneTabblad shows its own message when passed "ShowMessage"; here only the
        ' False result matters.
        If Not ValideerAlgemeneTabblad("ShowMessage") Then
            Me.Enabled = True
            Application.DoEvents()
            Exit Sub
        End If

        ' Contact persons are saved to the ini file before the grid is checked, so they are kept
        ' even if a later check aborts the run.
        SaveContactpersonenIniBestand()

        TabOpdracht.Focus()


        TestWaarde = True
        ' Grid loops read rows 0 to Count-2 and never the last row. Fewer than two rows therefore
        ' means no sample to send.
        If dgvMonstersAanmelden.Rows.Count < 2 Then
            TestWaarde = False
        End If

        If TestWaarde = False Then
            MsgBox(lvTekst.TEKST(82, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)

            Me.Enabled = True
            Application.DoEvents()
            Exit Sub
        End If

        '/// Check if all Monster codes and all materiaalcodes have been filled in.
        '/// Check Invoerdata
        For liMonsterIndex = 1 To dgvMonstersAanmelden.Rows.Count - 1
            Monsternummer = dgvMonstersAanmelden.Rows(liMonsterIndex - 1).Cells("Monstercode").Value

            If Monsternummer = "" Then
                MsgBox(lvTekst.TEKST(83, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
                Me.Enabled = True
                Application.DoEvents()
                Exit Sub
            End If

            Monsternummer = dgvMonstersAanmelden.Rows(liMonsterIndex - 1).Cells("Analysepakket").Value
            If Monsternummer = "" Then
                MsgBox(lvTekst.TEKST(84, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
                Me.Enabled = True
                Application.DoEvents()
                Exit Sub
            End If

            ' Only the two air-type packages (case-insensitive) need a sampled volume. The same
            ' two are later sent as Luchtmonster items with BemonsterdVolume.
            If Monsternummer.ToLower = "ISO14966Lucht".ToLower Or Monsternummer.ToLower = "ISO14966KeramischCristobaliet".ToLower Then
                Monsternummer = dgvMonstersAanmelden.Rows(liMonsterIndex - 1).Cells(BemonsterdVolume.Index).Value

                If Monsternummer = "" Then
                    MsgBox(lvTekst.TEKST(85, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
                    Me.Enabled = True
                    Application.DoEvents()
                    Exit Sub
                End If

                '/// Check whether volume is countable
                Dim liVol As Integer = -1
                ' -1 works as a "not parsed" marker: if CInt throws, liVol keeps -1 and the first
                ' check rejects the row. For example, "abc" stays -1 and is rejected, while "500"
                ' passes on to the range check.
                Try
                    liVol = CInt(Monsternummer)
                Catch ex As Exception

                End Try
                If liVol = -1 Then
                    MsgBox(lvTekst.TEKST(86, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
                    Me.Enabled = True
                    Application.DoEvents()
                    Exit Sub
                End If

                ' The range is inclusive. 75 and 6480 pass, while 74 or 6481 are rejected with the
                ' same message as unparsable input.
                If Not (liVol >= 75 And liVol <= 6480) Then
                    MsgBox(lvTekst.TEKST(86, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)
                    Me.Enabled = True
                    Application.DoEvents()
                    Exit Sub
                End If
            End If

            Monsternummer = dgvMonstersAanmelden.Rows(liMonsterIndex - 1).Cells("Monstercode").Value

            ' Each row is compared only with the rows after it, so each pair is checked once. The
            ' same code may appear twice only if the packages differ, because each package becomes
            ' a separate request.
            If liMonsterIndex < dgvMonstersAanmelden.Rows.Count - 1 Then
                For j = liMonsterIndex + 1 To dgvMonstersAanmelden.Rows.Count - 1
                    Monsternummer2 = dgvMonstersAanmelden.Rows(j - 1).Cells("Monstercode").Value
                    If Monsternummer.ToLower = Monsternummer2.ToLower Then
                        If dgvMonstersAanmelden.Rows(liMonsterIndex - 1).Cells("Analysepakket").Value.ToString.ToLower = dgvMonstersAanmelden.Rows(j - 1).Cells("Analysepakket").Value.ToString.ToLower Then
                            MsgBox(lvTekst.TEKST(87, TEKSTENDETECT, "0"), MsgBoxStyle.Information, lsSoftwarenaam)

                            Me.Enabled = True
                            Application.DoEvents()
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Next

        ' The progress window is shown only after all input checks have passed. Every later exit
        ' closes and disposes it before re-enabling the form.
        VoortgangScherm = New Voortgang
        With VoortgangScherm
            .lblVoortganghead.Text = lvTekst.TEKST(88, TEKSTENDETECT, "0")
            .lblVoortgang.Text = ""

            .BringToFront()
            .Show()
        End With
        AddVoortgang(lvTekst.TEKST(89, TEKSTENDETECT, "0"), VoortgangScherm)
        ' The sleeps run on the UI thread and block it for half a second so the progress text can
        ' be seen.
        System.Threading.Thread.Sleep(500)

        ToDump("Bepaal User en password")
        ' Login data comes from the ini section named "Laboratorium" plus the active lab index.
        ' For example, lab 3 reads section Laboratorium3, with "" as the default when a key is
        ' missing.
        User = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "FTPUser", "")
        Passw = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "FTPPassword", "")

        PasswCrypt = Passw
        PasswDecrypt = PasswCrypt
        InitialiseerKeyEnIV("YOUR_ENCRYPTION_KEY")
        ' Decryption needs the key and IV set by InitialiseerKeyEnIV first. The result is trimmed
        ' before use.
        PasswCrypt = Trim(OntsleutelTekst(PasswCrypt))
        ' OntsleutelTekst signals failure with "ERROR". In that case the ini value is used as it
        ' stands, so both encrypted and plain passwords work.
        If PasswCrypt = "ERROR" Then PasswCrypt = PasswDecrypt
        Passw = PasswCrypt

        '/// Detect testwaarden
        ToDump("Bepaal monstertypes")
        ' Collects the distinct packages with a trimmed, case-insensitive match, keeping the first
        ' spelling seen. For example, rows "ISO14966Lucht", "iso14966lucht " and
        ' "NEN5896Materiaal" give a count of 2, holding "ISO14966Lucht" and "NEN5896Materiaal".
        NrAnalyseMethodes = 0
        ReDim AnalyseMethodes(NrAnalyseMethodes)
        For j = 1 To dgvMonstersAanmelden.Rows.Count - 1
            Monsternummer = dgvMonstersAanmelden.Rows(j - 1).Cells("Analysepakket").Value

            TestWaardeOK = True
            If NrAnalyseMethodes > 0 Then
                For i = 1 To NrAnalyseMethodes
                    If AnalyseMethodes(i).ToLower.Trim = Monsternummer.ToLower.Trim Then
                        TestWaardeOK = False
                    End If
                Next
            End If

            If TestWaardeOK = True Then
                NrAnalyseMethodes = NrAnalyseMethodes + 1
                ReDim Preserve AnalyseMethodes(NrAnalyseMethodes)
                AnalyseMethodes(NrAnalyseMethodes) = Monsternummer
            End If
        Next

        ' lsResultSessie is shared state that is cleared for this run. Entry 0 stays empty, and
        ' each request adds one entry from index 1 upward.
        liNrResultSessie = 0
        ReDim lsResultSessie(liNrResultSessie)
        ToDump("Doorloop de aan te maken opdracht. Aantal=" & NrAnalyseMethodes.ToString)


        ' One pass per distinct package. Each pass gets a fresh GUID, which serves both as the
        ' request id and as part of the file names.
        For i = 1 To NrAnalyseMethodes
            GUIDOpdracht = System.Guid.NewGuid
            ToDump("Guid=" + GUIDOpdracht.ToString)

            ' ProjectReferentie and the two contact objects are created once, before the loop.
            ' Every pass sets their fields again on the same instances, and Locatie is set only
            ' when the text box is not blank.
            With ProjectReferentie
                .Adres = lsProjectAdres
                .Plaats = lsProjectPlaats
                If Not IsNothing(txtLocatie.Text) Then
                    If txtLocatie.Text.Trim <> "" Then .Locatie = txtLocatie.Text.Trim
                End If
            End With


            ' Initials and infixes are set only when filled, so they stay Nothing when blank. The
            ' file writer later replaces Nothing with "" on these same objects.
            With AdministratiefContactpersoon
                If txtAdmContVoorletters.Text.Trim <> "" Then
                    .Voorletters = CheckLength(txtAdmContVoorletters.Text.Trim, 20)
                End If
                If txtAdmContTussenvoegsel.Text.Trim <> "" Then
                    .Tussenvoegsels = CheckLength(txtAdmContTussenvoegsel.Text.Trim, 20)
                End If
                .Achternaam = CheckLength(txtAdmContAchternaam.Text.Trim, 50)
                .EmailAdres = CheckLength(txtAdmContEmail.Text.Trim, 100)
                .Telefoonnummer = CheckLength(txtAdmContTelefoon.Text.Trim, 50)
            End With
            With TechnischContactpersoon
                If txtTechContVoorletters.Text.Trim <> "" Then
                    .Voorletters = CheckLength(txtTechContVoorletters.Text.Trim, 20)
                End If
                If txtTechContTussenvoegsel.Text.Trim <> "" Then
                    .Tussenvoegsels = CheckLength(txtTechContTussenvoegsel.Text.Trim, 20)
                End If
                .Achternaam = CheckLength(txtTechContAchternaam.Text.Trim, 50)
                .EmailAdres = CheckLength(txtTechContEmail.Text.Trim, 100)
                .Telefoonnummer = CheckLength(txtTechContTelefoon.Text.Trim, 50)
            End With

            ' The match ignores case. Any package text not listed here becomes NEN5896Materiaal.
            If AnalyseMethodes(i).ToLower = "ISO14966Lucht".ToLower Then
                AnalyseMethode = DalneRia.DetectWebserviceKoppeling.AnalyseMethode.ISO14966Lucht
            ElseIf AnalyseMethodes(i).ToLower = "ISO14966Kleef".ToLower Then
                AnalyseMethode = DalneRia.DetectWebserviceKoppeling.AnalyseMethode.ISO14966Kleef
            ElseIf AnalyseMethodes(i).ToLower = "ISO14966Materiaal".ToLower Then
                AnalyseMethode = DalneRia.DetectWebserviceKoppeling.AnalyseMethode.ISO14966Materiaal
            ElseIf AnalyseMethodes(i).ToLower = "ISO1600027Kleef".ToLower Then
                AnalyseMethode = DalneRia.DetectWebserviceKoppeling.AnalyseMethode.ISO1600027Kleef
            ElseIf AnalyseMethodes(i).ToLower = "NEN5896GrondZand".ToLower Then
                AnalyseMethode = DalneRia.DetectWebserviceKoppeling.AnalyseMethode.NEN5896GrondZand
            ElseIf AnalyseMethodes(i).ToLower = "ISO14966KeramischCristobaliet".ToLower Then
                AnalyseMethode = DalneRia.DetectWebserviceKoppeling.AnalyseMethode.ISO14966KeramischCristobaliet
            Else
                AnalyseMethode = DalneRia.DetectWebserviceKoppeling.AnalyseMethode.NEN5896Materiaal
            End If

            ' ActiefGemeten can be True only for the two air methods with the Yes option checked.
            ' For every other method it is sent as False.
            VrijeCodeID = -1
            ActiefGemeten = False
            If AnalyseMethode = DetectWebserviceKoppeling.AnalyseMethode.ISO14966Lucht Or AnalyseMethode = DetectWebserviceKoppeling.AnalyseMethode.ISO14966KeramischCristobaliet Then
                If optActiefGemetenJa.Checked = True Then
                    ActiefGemeten = True
                End If
            End If

            ' Accumulators are reset for each package. The pipe-list ones start as "|", so each
            ' code is stored as "|code|" and can be found without matching inside a longer code.
            HulpMonstercodes = "|"
            HulpMonsterLocatie = "|"
            HulpMonsterCode = ""
            HulpMonsterHoeveelheid = "|"
            HulpMonsterDatum = ""
            HulpMonsterToelichtingMonsterLocatie = ""
            HulpMonsterOmstandigheden = ""
            HulpMonsterWaterverdamming = ""
            HulpMonsterPompsnelheid = ""
            HulpMonsterHandelingen = ""
            HulpMonsterVoorbehandeling = "|"
            HulpMonsterBroncode = ""
            HulpMonsterBewaaromstandigheden = ""
            NrMateriaalMonsters = 0
            HulpMonstercodesFiltered = "|"

            If AnalyseMethode = DetectWebserviceKoppeling.AnalyseMethode.ISO14966Lucht Or AnalyseMethode = DetectWebserviceKoppeling.AnalyseMethode.ISO14966KeramischCristobaliet Then

                ' The air branch adds one Luchtmonster for every grid row whose trimmed package
                ' equals this pass's package, ignoring case.
                For j2 = 1 To dgvMonstersAanmelden.Rows.Count - 1
                    Monsternummer = dgvMonstersAanmelden.Rows(j2 - 1).Cells("Analysepakket").Value

                    If Monsternummer.ToLower.Trim = AnalyseMethodes(i).ToLower.Trim Then

                        NrMateriaalMonsters = NrMateriaalMonsters + 1
                        ' The count restarts at 0 for each package, and ReDim Preserve sizes the
                        ' array to exactly that count. If a previous pass had 3 samples and this
                        ' one has 1, the array shrinks to one element before it is overwritten.
                        ReDim Preserve LuchtMonsters(NrMateriaalMonsters - 1)
                        LuchtMonsters(NrMateriaalMonsters - 1) = New DetectWebserviceKoppeling.Luchtmonster

                        With LuchtMonsters(NrMateriaalMonsters - 1)
                            Monsternummer = dgvMonstersAanmelden.Rows(j2 - 1).Cells("Monstercode").Value
                            .Monsternummer = CheckLength(Monsternummer, 20)

                            '/// Alleen monstercodes opnemen in de combinatie waar voor de wordt voorbereid
                            If HulpMonstercodesFiltered.ToLower.IndexOf("|" & Monsternummer.ToLower & "|") = -1 Then
                                HulpMonstercodesFiltered += Monsternummer & "|"
                            End If

                            ' The date, sample-taker list and code read after the loops are set
                            ' nowhere else in this handler, so they come only from this call.
                            GetExtraInformatie(Monsternummer, ExtraGegevensIndex, HulpMonstercodes, HulpMonsterLocatie,
                                HulpMonsterHoeveelheid, HulpMonsterVoorbehandeling, HulpMonsterCode, HulpMonsterDatum,
                                HulpMonsterToelichtingMonsterLocatie, HulpMonsterOmstandigheden, HulpMonsterWaterverdamming,
                                HulpMonsterPompsnelheid, HulpMonsterHandelingen, HulpMonsterBroncode, HulpMonsterBewaaromstandigheden)

                            ' For air samples, Locatie comes from the source-object column, while
                            ' material samples take it from the room column.
                            Monsternummer = dgvMonstersAanmelden.Rows(j2 - 1).Cells(BronObject.Index).Value

                            .Locatie = CheckLength(Monsternummer, 100)
                            Monsternummer = dgvMonstersAanmelden.Rows(j2 - 1).Cells(BemonsterdVolume.Index).Value

                            ' A failed CInt leaves BemonsterdVolume at its default. For these two
                            ' methods the validation above has already required an integer between
                            ' 75 and 6480.
                            Try
                                .BemonsterdVolume = CInt(Monsternummer)
                            Catch ex As Exception
                            End Try

                        End With
                    End If
                Next
            Else

                For j2 = 1 To dgvMonstersAanmelden.Rows.Count - 1
                    Monsternummer = dgvMonstersAanmelden.Rows(j2 - 1).Cells("Analysepakket").Value

                    If Monsternummer.ToLower.Trim = AnalyseMethodes(i).ToLower.Trim Then

                        NrMateriaalMonsters = NrMateriaalMonsters + 1
                        ' Same sizing rule as the air branch, applied to the Materiaalmonster
                        ' array.
                        ReDim Preserve MateriaalMonsters(NrMateriaalMonsters - 1)
                        MateriaalMonsters(NrMateriaalMonsters - 1) = New DetectWebserviceKoppeling.Materiaalmonster

                        With MateriaalMonsters(NrMateriaalMonsters - 1)
                            Monsternummer = dgvMonstersAanmelden.Rows(j2 - 1).Cells("Monstercode").Value
                            .Monsternummer = CheckLength(Monsternummer, 20)

                            '/// Alleen monstercodes opnemen in de combinatie waar voor de wordt voorbereid
                            If HulpMonstercodesFiltered.ToLower.IndexOf("|" & Monsternummer.ToLower & "|") = -1 Then
                                HulpMonstercodesFiltered += Monsternummer & "|"
                            End If

                            GetExtraInformatie(Monsternummer, ExtraGegevensIndex, HulpMonstercodes, HulpMonsterLocatie,
                                HulpMonsterHoeveelheid, HulpMonsterVoorbehandeling, HulpMonsterCode, HulpMonsterDatum,
                                HulpMonsterToelichtingMonsterLocatie, HulpMonsterOmstandigheden, HulpMonsterWaterverdamming,
                                HulpMonsterPompsnelheid, HulpMonsterHandelingen, HulpMonsterBroncode, HulpMonsterBewaaromstandigheden)

                            ' For material samples the room column gives Locatie, and the source
                            ' object becomes Toepassing.
                            Monsternummer = dgvMonstersAanmelden.Rows(j2 - 1).Cells(RuimteMonster.Index).Value

                            .Locatie = CheckLength(Monsternummer, 100)
                            HulpMonsterBroncode = dgvMonstersAanmelden.Rows(j2 - 1).Cells(BronObject.Index).Value

                            ' Toepassing falls back in order: source-object cell, then
                            ' HulpMonsterCode, then a fixed localized text. It is therefore never
                            ' empty.
                            If HulpMonsterBroncode = "" And HulpMonsterCode <> "" Then HulpMonsterBroncode = HulpMonsterCode

                            If HulpMonsterBroncode = "" Then HulpMonsterBroncode = lvTekst.TEKST(90, TEKSTENDETECT, "0")

                            .Toepassing = CheckLength(HulpMonsterBroncode, 100)

                        End With
                    End If
                Next
            End If

            ' If the date text does not convert, the variable stays Nothing, and the check below
            ' then leaves DatumMonstername unset.
            OpdrachtDatumMonsternames = Nothing
            Try
                OpdrachtDatumMonsternames = CDate(HulpMonsterDatum)
            Catch ex As Exception
            End Try
            Opmerking = txtOpmerking.Text

            ToDump("Maak AnalyseAanvraagRequest aan")

            LaboAanvraag = New DetectWebserviceKoppeling.AnalyseAanvraagRequest
            With LaboAanvraag

                ' Spoed is set from the Yes option only, so any other state of the option group
                ' sends False.
                If optSpoedJa.Checked = True Then
                    .Spoed = True
                Else
                    .Spoed = False
                End If
                .AanvraagId = GUIDOpdracht
                .ProjectCode = CheckLength(lsProjectCode, 120)
                .ProjectReferentie = ProjectReferentie

                .ActiefGemeten = ActiefGemeten
                .AdministratiefContactpersoon = AdministratiefContactpersoon
                .TechnischContactpersoon = TechnischContactpersoon
                .AnalyseMethode = AnalyseMethode

                ' Monsters gets the array that matches the method, so the file writer below can
                ' cast each item to the same type.
                If AnalyseMethode = DetectWebserviceKoppeling.AnalyseMethode.ISO14966Lucht Or AnalyseMethode = DetectWebserviceKoppeling.AnalyseMethode.ISO14966KeramischCristobaliet Then
                    .Monsters = LuchtMonsters
                Else
                    .Monsters = MateriaalMonsters
                End If

                ' Comparing with Nothing catches only the default date, which is what a failed
                ' CDate leaves.
                If OpdrachtDatumMonsternames <> Nothing Then
                    .DatumMonstername = OpdrachtDatumMonsternames
                End If

                ' The value is skipped when it is still the initial "|", meaning no sample added
                ' anything to it. Otherwise it goes through OpmaakPipe and CheckLength(…, 50) into
                ' Monsternemer.
                If HulpMonsterHoeveelheid <> "" And HulpMonsterHoeveelheid <> "|" Then
                    .Monsternemer = CheckLength(OpmaakPipe(HulpMonsterHoeveelheid), 50)
                End If

                If Opmerking <> "" Then
                    .Opmerkingen = Opmerking
                End If

            End With

            ToDump("Verstuur aanvraag aan laboratorium")

            ' A new CommunicatieDetect is made for each request, with activation and dump file set
            ' before RegistreerAanvraagDetect is called.
            CDetect = New CommunicatieDetect
            CDetect.Activation = "YOUR_ACTIVATION_CODE"
            CDetect.DatadumpFile = lsDatadumpFile
            ResultTemp = CDetect.RegistreerAanvraagDetect(User, Passw, lsRemoteAddressActive, LaboAanvraag)

            ToDump("Resultaat=" + ResultTemp)

            ' "1", "2" and "4" mean the request is stored as created but not sent. Any other
            ' result, except a "3|" prefix, counts as sent.
            If ResultTemp = "2" Then
                Verzendstatus = lsModusWelAangemaaktNietVerzonden
            Else
                ' A "3|" result aborts the whole run and shows the text after the prefix. Requests
                ' from earlier passes have already been sent and their files written, and the form
                ' stays open.
                If ResultTemp.StartsWith("3|") Then
                    VoortgangScherm.Close()
                    VoortgangScherm.Dispose()
                    VoortgangScherm = Nothing

                    MsgBox(lvTekst.TEKST(91, TEKSTENDETECT, "0") & " " & ResultTemp.Substring(2), MsgBoxStyle.Information, lsSoftwarenaam)

                    Me.Enabled = True
                    Application.DoEvents()
                    Exit Sub
                End If

                If ResultTemp = "4" Then
                    Verzendstatus = lsModusWelAangemaaktNietVerzonden
                Else
                    If ResultTemp = "1" Then
                        Verzendstatus = lsModusWelAangemaaktNietVerzonden
                    Else
                        Verzendstatus = lsModusCorrectVerzonden
                    End If

                End If

            End If

            '/// create de opdracht
            ToDump("Maak XML aan")
            ' For example, project code P12 gives "O_P12_<guid>_DETECT.XML" in the project folder.
            ' Despite the extension, the content below is written as plain lines, one value each.
            BestandsNaam = "O_" + lsProjectCode + "_" & GUIDOpdracht.ToString & "_DETECT.XML"
            ToDump("Naam=" & lsDirProjectAktueel & BestandsNaam)
            Try
                ' Any old file is removed because FileMode.CreateNew throws if the file exists. A
                ' failed delete is ignored, and the open below then fails.
                If File.Exists(lsDirProjectAktueel & BestandsNaam) Then File.Delete(lsDirProjectAktueel & BestandsNaam)
            Catch ex As Exception

            End Try

            ' If the file can't be opened, nothing is written and the pass goes on: it still
            ' copies, prints and records the request.
            OK = True
            Try
                OpdrachtFileStream = New FileStream(lsDirProjectAktueel & BestandsNaam, FileMode.CreateNew)
                OpdrachtWriter = New System.IO.StreamWriter(OpdrachtFileStream, System.Text.Encoding.Default) With {.NewLine = vbCrLf}
            Catch ex As Exception
                OK = False
            End Try

            If OK Then

                Try
                    With LaboAanvraag
                        ' The layout is positional, so anything reading it counts lines. Order:
                        ' id, project code, address, place, active flag 1/0, five administrative
                        ' contact fields, five technical contact fields, date, sample taker,
                        ' remarks, location, urgent flag.
                        OpdrachtWriter.WriteLine(.AanvraagId.ToString)
                        OpdrachtWriter.WriteLine(.ProjectCode.ToString.Replace(vbCrLf, "##"))

                        OpdrachtWriter.WriteLine(.ProjectReferentie.Adres.ToString.Replace(vbCrLf, "##"))
                        OpdrachtWriter.WriteLine(.ProjectReferentie.Plaats.ToString.Replace(vbCrLf, "##"))

                        If .ActiefGemeten = True Then
                            OpdrachtWriter.WriteLine("1")
                        Else
                            OpdrachtWriter.WriteLine("0")
                        End If

                        ' Nothing fields are replaced with "" on the request itself before
                        ' ToString, so an unset optional field writes an empty line instead of
                        ' throwing.
                        If IsNothing(.AdministratiefContactpersoon.Voorletters) Then .AdministratiefContactpersoon.Voorletters = ""
                        OpdrachtWriter.WriteLine(.AdministratiefContactpersoon.Voorletters.ToString.Replace(vbCrLf, "##"))
                        If IsNothing(.AdministratiefContactpersoon.Tussenvoegsels) Then .AdministratiefContactpersoon.Tussenvoegsels = ""
                        OpdrachtWriter.WriteLine(.AdministratiefContactpersoon.Tussenvoegsels.ToString.Replace(vbCrLf, "##"))
                        If IsNothing(.AdministratiefContactpersoon.Achternaam) Then .AdministratiefContactpersoon.Achternaam = ""
                        OpdrachtWriter.WriteLine(.AdministratiefContactpersoon.Achternaam.ToString.Replace(vbCrLf, "##"))

                        If IsNothing(.AdministratiefContactpersoon.EmailAdres) Then .AdministratiefContactpersoon.EmailAdres = ""
                        OpdrachtWriter.WriteLine(.AdministratiefContactpersoon.EmailAdres.ToString.Replace(vbCrLf, "##"))

                        If IsNothing(.AdministratiefContactpersoon.Telefoonnummer) Then .AdministratiefContactpersoon.Telefoonnummer = ""
                        OpdrachtWriter.WriteLine(.AdministratiefContactpersoon.Telefoonnummer.ToString.Replace(vbCrLf, "##"))

                        If IsNothing(.TechnischContactpersoon.Voorletters) Then .TechnischContactpersoon.Voorletters = ""
                        OpdrachtWriter.WriteLine(.TechnischContactpersoon.Voorletters.ToString.Replace(vbCrLf, "##"))
                        If IsNothing(.TechnischContactpersoon.Tussenvoegsels) Then .TechnischContactpersoon.Tussenvoegsels = ""
                        OpdrachtWriter.WriteLine(.TechnischContactpersoon.Tussenvoegsels.ToString.Replace(vbCrLf, "##"))
                        If IsNothing(.TechnischContactpersoon.Achternaam) Then .TechnischContactpersoon.Achternaam = ""
                        OpdrachtWriter.WriteLine(.TechnischContactpersoon.Achternaam.ToString.Replace(vbCrLf, "##"))

                        If IsNothing(.TechnischContactpersoon.EmailAdres) Then .TechnischContactpersoon.EmailAdres = ""
                        OpdrachtWriter.WriteLine(.TechnischContactpersoon.EmailAdres.ToString.Replace(vbCrLf, "##"))

                        If IsNothing(.TechnischContactpersoon.Telefoonnummer) Then .TechnischContactpersoon.Telefoonnummer = ""
                        OpdrachtWriter.WriteLine(.TechnischContactpersoon.Telefoonnummer.ToString.Replace(vbCrLf, "##"))

                        If IsNothing(.DatumMonstername) Then .DatumMonstername = Now

                        HulpTekst = ""
                        Try
                            HulpTekst = Format(.DatumMonstername, "dd-MM-yyyy")
                        Catch ex As Exception

                        End Try
                        OpdrachtWriter.WriteLine(HulpTekst)

                        If IsNothing(.Monsternemer) Then .Monsternemer = ""
                        OpdrachtWriter.WriteLine(.Monsternemer.ToString.Replace(vbCrLf, "##"))

                        If IsNothing(.Opmerkingen) Then .Opmerkingen = ""
                        OpdrachtWriter.WriteLine(.Opmerkingen.ToString.Replace(vbCrLf, "##"))

                        If IsNothing(.ProjectReferentie.Locatie) Then
                            OpdrachtWriter.WriteLine("")
                        Else
                            OpdrachtWriter.WriteLine(.ProjectReferentie.Locatie.ToString)
                        End If

                        If .Spoed = True Then
                            OpdrachtWriter.WriteLine("TRUE")
                        Else
                            OpdrachtWriter.WriteLine("FALSE")
                        End If

                        ' These eight empty lines are fixed slots in the layout. Removing any of
                        ' them shifts the lines that follow.
                        OpdrachtWriter.WriteLine("")
                        OpdrachtWriter.WriteLine("")
                        OpdrachtWriter.WriteLine("")
                        OpdrachtWriter.WriteLine("")
                        OpdrachtWriter.WriteLine("")
                        OpdrachtWriter.WriteLine("")
                        OpdrachtWriter.WriteLine("")
                        OpdrachtWriter.WriteLine("")


                        ' The method is written by its enum name, followed by the sample count. A
                        ' reader uses the count to know how many blocks of ten lines follow.
                        OpdrachtWriter.WriteLine(.AnalyseMethode.ToString)

                        OpdrachtWriter.WriteLine(.Monsters.Count.ToString)


                        ' Each sample takes ten lines: location, sample number, then the volume
                        ' (air) or Toepassing (material), then seven empty slots.
                        If .AnalyseMethode = DetectWebserviceKoppeling.AnalyseMethode.ISO14966Lucht Or .AnalyseMethode = DetectWebserviceKoppeling.AnalyseMethode.ISO14966KeramischCristobaliet Then
                            Dim lmMonster As DetectWebserviceKoppeling.Luchtmonster
                            For Each lmMonster In .Monsters

                                OpdrachtWriter.WriteLine(lmMonster.Locatie.ToString.Replace(vbCrLf, "##"))

                                OpdrachtWriter.WriteLine(lmMonster.Monsternummer.ToString.Replace(vbCrLf, "##"))

                                OpdrachtWriter.WriteLine(lmMonster.BemonsterdVolume.ToString)

                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                            Next

                        Else
                            Dim mmMonster As DetectWebserviceKoppeling.Materiaalmonster

                            For Each mmMonster In .Monsters

                                OpdrachtWriter.WriteLine(mmMonster.Locatie.ToString.Replace(vbCrLf, "##"))

                                OpdrachtWriter.WriteLine(mmMonster.Monsternummer.ToString.Replace(vbCrLf, "##"))

                                OpdrachtWriter.WriteLine(mmMonster.Toepassing.ToString)

                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")
                                OpdrachtWriter.WriteLine("")

                            Next
                        End If


                    End With

                    OpdrachtWriter.Close()
                    OpdrachtFileStream.Close()

                Catch ex As Exception
                    ' On a write error the partial file is closed and deleted so no incomplete
                    ' order file remains. Then the run stops with the exception text.
                    Try
                        OpdrachtWriter.Close()
                    Catch ex2 As Exception
                    End Try
                    Try
                        File.Delete(lsDirProjectAktueel & BestandsNaam)
                    Catch ex2 As Exception
                    End Try
                    ToDump("Schrijven opdrachtbestand mislukt: " & ex.Message)

                    VoortgangScherm.Close()
                    VoortgangScherm.Dispose()
                    VoortgangScherm = Nothing

                    MsgBox(ex.Message, MsgBoxStyle.Information, lsSoftwarenaam)

                    Me.Enabled = True
                    Application.DoEvents()
                    Exit Sub
                End Try

            End If


            ' The filtered list "|M1|M2|" becomes "M1#M2" here. This is stored as MonstersRuw,
            ' while OpmaakPipe reformats the filtered list for the .OINF file and the result
            ' entry.
            HulpMonstercodesMetGelijkeMateriaalcodes = HulpMonstercodesFiltered
            If HulpMonstercodesMetGelijkeMateriaalcodes.StartsWith("|") Then HulpMonstercodesMetGelijkeMateriaalcodes = HulpMonstercodesMetGelijkeMateriaalcodes.Substring(1)
            If HulpMonstercodesMetGelijkeMateriaalcodes.EndsWith("|") Then HulpMonstercodesMetGelijkeMateriaalcodes = HulpMonstercodesMetGelijkeMateriaalcodes.Substring(0, HulpMonstercodesMetGelijkeMateriaalcodes.Length - 1)
            HulpMonstercodesMetGelijkeMateriaalcodes = HulpMonstercodesMetGelijkeMateriaalcodes.Replace("|", "#")

            HulpMonstercodesFiltered = OpmaakPipe(HulpMonstercodesFiltered)

            ' Only not-sent requests get a copy in the not-sent folder, with an existing copy
            ' overwritten, plus an .OINF file next to it.
            If Verzendstatus = lsModusWelAangemaaktNietVerzonden Then
                Try
                    File.Copy(lsDirProjectAktueel & BestandsNaam, lsDirAanmeldingenNietVerzonden & BestandsNaam, True)
                Catch ex As Exception

                End Try
                ' The last four characters (".XML") are cut off. For example,
                ' "O_P12_<guid>_DETECT.XML" gives "O_P12_<guid>_DETECT.OINF".
                Monsternummer2 = BestandsNaam.Substring(0, BestandsNaam.Length - 4) & ".OINF"
                Try
                    If File.Exists(lsDirAanmeldingenNietVerzonden & Monsternummer2) Then File.Delete(lsDirAanmeldingenNietVerzonden & Monsternummer2)
                Catch ex As Exception

                End Try

                ' As with the order file, an existing .OINF is deleted first because CreateNew
                ' refuses to overwrite. If opening fails, the .OINF file is skipped.
                OK = True
                Try
                    OpdrachtFileStream = New FileStream(lsDirAanmeldingenNietVerzonden & Monsternummer2, FileMode.CreateNew)
                    OpdrachtWriter = New System.IO.StreamWriter(OpdrachtFileStream, System.Text.Encoding.Default) With {.NewLine = vbCrLf}
                Catch ex As Exception
                    OK = False
                End Try

                ' OINF layout, one value per line: project code, project name, project folder, lab
                ' index, lab name, empty line, user, password as the ini holds it (encrypted where the
                ' lab settings stored it so), "1", creation date, filtered sample codes, request id,
                ' empty status code, location, urgent flag. The order is positional like the order file.
                If OK Then
                    OpdrachtWriter.WriteLine(lsProjectCode)
                    OpdrachtWriter.WriteLine(lsProjectNaam)
                    OpdrachtWriter.WriteLine(lsDirProjectAktueel)
                    OpdrachtWriter.WriteLine(liLaboActief.ToString)
                    OpdrachtWriter.WriteLine(lblLaboratoriumValue.Text.ToString)
                    OpdrachtWriter.WriteLine("")
                    OpdrachtWriter.WriteLine(User)
                    OpdrachtWriter.WriteLine(PasswDecrypt)
                    OpdrachtWriter.WriteLine("1")
                    OpdrachtWriter.WriteLine(Format(Now, "dd-MM-yyyy"))
                    OpdrachtWriter.WriteLine(HulpMonstercodesFiltered)
                    OpdrachtWriter.WriteLine(LaboAanvraag.AanvraagId.ToString)
                    BewaarStatusCode = ""
                    OpdrachtWriter.WriteLine(BewaarStatusCode)

                    If IsNothing(LaboAanvraag.ProjectReferentie.Locatie) OrElse LaboAanvraag.ProjectReferentie.Locatie.ToString = "" Then
                        OpdrachtWriter.WriteLine("")
                    Else
                        OpdrachtWriter.WriteLine(LaboAanvraag.ProjectReferentie.Locatie.ToString)
                    End If

                    If LaboAanvraag.Spoed = True Then
                        OpdrachtWriter.WriteLine("TRUE")
                    Else
                        OpdrachtWriter.WriteLine("FALSE")
                    End If


                    OpdrachtWriter.Close()
                    OpdrachtFileStream.Close()
                End If
            End If

            ' Today's date in dd-MM-yyyy is used for both the print and the result entry of this
            ' request.
            OpdrachtDatumString = Format(Now, "dd-MM-yyyy")
            NrResultSessieBackup = 0

            OK = True
            ' If the print object can't be created, printing is skipped and the request is still
            ' recorded below.
            Try
                LabAanvraag = New MelleRia.InzienLabOpdracht
            Catch ex As Exception
                OK = False
            End Try
            If OK = True Then
                With LabAanvraag
                    .BestandsnaamOpdrachtbestand = lsDirProjectAktueel & BestandsNaam
                    .Status = Verzendstatus
                    .DatumAanmaak = OpdrachtDatumString
                    .Laboratorium = lblLaboratoriumValue.Text.ToString
                    .Projnaam = lsProjectNaam
                    ' The return value of PrintLabopdracht is not used; printing does not change
                    ' the flow.
                    If LabAanvraag.PrintLabopdracht("PRINT", lsDirConfigCentraal) = "OK" Then
                    End If
                End With
                LabAanvraag.Dispose()
            End If

            ' Each request adds one entry. After N packages, lsResultSessie runs from 1 to N, with
            ' entry 0 left empty.
            liNrResultSessie += 1
            ReDim Preserve lsResultSessie(liNrResultSessie)

            With lsResultSessie(liNrResultSessie)
                ' Result code "4" is marked OK_TIME, and every other result that got this far is
                ' marked OK.
                If ResultTemp = "4" Then
                    .Result = "OK_TIME"
                Else
                    .Result = "OK"
                End If
                .Bestandsnaam = BestandsNaam
                .BestandsLocatie = lsDirProjectAktueel
                .Status = Verzendstatus
                .DatumOpdracht = OpdrachtDatumString
                .IDOpdracht = LaboAanvraag.AanvraagId.ToString
                .Monsters = HulpMonstercodesFiltered
                ' MonstersIndexen "-1" and the two empty folder fields are fixed values written
                ' here for every entry.
                .MonstersIndexen = "-1"
                .Laboratorium = lblLaboratoriumValue.Text.ToString
                .MeldingCommMap = ""
                .CommunicatiemapLaboratorium = ""
                ' MonstersRuw holds the "#"-joined sample codes built above, not the OpmaakPipe
                ' version.
                .MonstersRuw = HulpMonstercodesMetGelijkeMateriaalcodes
            End With

        Next

        ' The progress window is closed only after all packages have been processed.
        AddVoortgang(lvTekst.TEKST(92, TEKSTENDETECT, "0"), VoortgangScherm)
        System.Threading.Thread.Sleep(500)

        VoortgangScherm.Close()
        VoortgangScherm.Dispose()
        VoortgangScherm = Nothing

        ' The form is enabled again before closing, since the whole run kept it disabled.
        Me.Enabled = True
        Me.Close()

    End Sub

End Class
