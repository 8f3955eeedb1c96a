' Creates a lab analysis order from the samples entered on this form and delivers it to the
' selected laboratory, either by FTP upload or by copying it into the laboratory's communication
' folder. The click handler validates the input and builds the order file through MaakOpdrachtXML
' in the general project folder. It then sends or copies the file, copies it to the current
' project folder and prints it. When sending failed, it also queues the order with a .OINF
' settings file in the not-sent folder. It rewrites the shared lsProjectNaam when that is too long
' and fills lsResultSessie before closing the form. Every early exit re-enables the form, and
' exits after the order file is built also delete that file from the general project folder.
Option Strict Off
Option Explicit On

Imports System.IO
Imports RALVORIA

Partial Public Class frmLabOpdracht
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by the create button, the save-and-close toolbar button and the save-and-continue
    ''' menu item, so all three run the same validation and delivery. Disabling the form blocks
    ''' further clicks while the steps below run, and DoEvents lets the disabled state paint before
    ''' the slow work starts.
    ''' </summary>
    Private Sub AanmakenOpdrachtEnVerzenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAanmaken.Click, tstrpSaveAndClose.Click, OpslaanEnDoorgaanToolStripMenuItem.Click
        'Ga verder
        Enabled = False
        System.Windows.Forms.Application.DoEvents()

        Dim lsTempMonstercode As String
        Dim lsTempMonstercode2 As String
        Dim lsMonsters As String
        Dim lsMonstersRuw As String
        Dim lsMonstersIndexen As String
        Dim lsMonstersRuwLijst As String
        Dim lsConversieBestand As String
        Dim lsFTPDir As String
        Dim lsFTPAccount As String
        Dim lsFTPPassword As String
        Dim lsFTPFingerprint As String
        Dim lsFTPAddUserToPath As String
        Dim lsAlleenNaarCommMap As String
        Dim lsDirCommLab As String
        Dim lsAfnemer As String
        Dim lsTempWachtwoord As String
        Dim lsResult As String
        Dim lsHulp As StreamWriter
        Dim lsRecvFiles As FileStream
        Dim lsModus As String
        Dim lsMeldingCommMap As String
        Dim lstempDir As String
        Dim lsModusBevestiging As String
        Dim VoortgangsScherm As Voortgang
        Dim lsTEMP As String
        Dim InzienLabOpdrachtObject As MelleRia.InzienLabOpdracht

        'Controleer aanwezigheid laboratoriumdefinitiebstand
        '***************************************************
        If Not File.Exists(lsBestandLaboratoriumInformatie) Then
            MsgBox("Het laboratoriumdefinitiebestand is niet te vinden! Zorg dat dit beschikbaar komt en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
            Enabled = True
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        'Valideer de ingevoerde basisgegevens
        '************************************
        If Not ValideerAlgemeneTabblad("ShowMessage") Then
            ' A failed check of the general tab stops here with the form re-enabled and nothing
            ' written.
            Enabled = True
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If
        TabOpdracht.Focus()

        'Controleer of er minimaal 1 monster aanwezig is voorinvoer
        '**********************************************************
        Dim blMonstersAanwezig As Boolean = True
        ' Fewer than two grid rows counts as no samples, because the checks below read rows 0 to
        ' Count-2 and never the last grid row, so a single row would leave nothing to check.
        If dgvMonstersAanmelden.Rows.Count < 2 Then blMonstersAanwezig = False
        If Not blMonstersAanwezig Then
            MsgBox("Er moet tenminste één monster voor analyse gedefinieerd zijn voordat er een opdracht aangemaakt kan worden! Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
            Enabled = True
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        'Controleer of alle monsters een monstercode hebben en of deze uniek zijn.
        '*************************************************************************
        For meetpunten As Integer = 1 To dgvMonstersAanmelden.Rows.Count - 1
            ' Each checked row needs both a sample code and an analysis package, and the first
            ' empty value aborts with a message. lsTempMonstercode is reused as a scratch string
            ' for both values.
            lsTempMonstercode = CStr(dgvMonstersAanmelden.Rows(meetpunten - 1).Cells("Monstercode").Value)
            If lsTempMonstercode = "" Then
                MsgBox("Voor tenminste een van de monsters is geen monstercode ingevoerd! Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
                Enabled = True
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If
            lsTempMonstercode = CStr(dgvMonstersAanmelden.Rows(meetpunten - 1).Cells("Analysepakket").Value)
            If lsTempMonstercode = "" Then
                MsgBox("Voor tenminste een van de monsters is uit te voeren analysepakket ingevoerd! Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
                Enabled = True
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If

            'Controleer of de monstercode uniek is
            lsTempMonstercode = CStr(dgvMonstersAanmelden.Rows(meetpunten - 1).Cells("Monstercode").Value)
            ' Each row is compared with every later row. A pair is rejected only when both the
            ' sample code and the package match case-insensitively: rows M1/PakA and m1/paka
            ' abort, while M1/PakA and M1/PakB are accepted as two packages for one sample.
            If meetpunten < dgvMonstersAanmelden.Rows.Count - 1 Then
                For meetpuntenvergelijk As Integer = meetpunten + 1 To dgvMonstersAanmelden.Rows.Count - 1
                    lsTempMonstercode2 = CStr(dgvMonstersAanmelden.Rows(meetpuntenvergelijk - 1).Cells("Monstercode").Value)

                    If lsTempMonstercode.ToLower() = LCase(lsTempMonstercode2) Then
                        If dgvMonstersAanmelden.Rows(meetpunten - 1).Cells("Analysepakket").Value.ToString.ToLower = Convert.ToString(dgvMonstersAanmelden.Rows(meetpuntenvergelijk - 1).Cells("Analysepakket").Value).ToLower Then
                            MsgBox("Voor tenminste een van de monsters is hetzelfde analysepakket meerdere keren geselecteerd! Pas dit aan en probeer opnieuw.", MsgBoxStyle.Information, lsSoftwarenaam)
                            Enabled = True
                            System.Windows.Forms.Application.DoEvents()
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Next


        'Controleer of de projectnaam niet te lang is
        '********************************************
        If lsProjectNaam.Length > liLengthProjectnaam Then
            ' A project name longer than liLengthProjectnaam must be shortened for this order. The
            ' dialog is prefilled with the first liLengthProjectnaam characters, for example the
            ' first 20 of a 25-character name, and its input is capped at that length.
            Dim inputNewProjname As Inputb = New Inputb
            With inputNewProjname
                .Text = "Projectnaam te lang!"
                .lblQuestion.Text = "Projectnaam is meer dan " & liLengthProjectnaam.ToString & " karakters! Pas dit tijdelijk aan voor deze opdracht. Huidige code: " & lsProjectNaam
                .txtAnswer.Text = Strings.Left(lsProjectNaam, liLengthProjectnaam)
                .BringToFront()
                .txtAnswer.MaxLength = liLengthProjectnaam
                ' The cancel button is hidden and the confirm button moved into its place, so the
                ' dialog offers no cancel.
                .Button1.Left = .btnCancel.Left
                .btnCancel.Visible = False
                ' The dialog is shown again until the trimmed answer is non-empty and within the
                ' limit. An empty answer restores the truncated name as the suggestion.
                Do
                    .ShowDialog()
                    lsTempMonstercode = .txtAnswer.Text.Trim

                    If Not lsTempMonstercode = "" AndAlso Not lsTempMonstercode.Length > liLengthProjectnaam Then Exit Do
                    If lsTempMonstercode = "" Then .txtAnswer.Text = Strings.Left(lsProjectNaam, liLengthProjectnaam)
                Loop
            End With

            Try
                inputNewProjname.Dispose()
                inputNewProjname = Nothing
            Catch ex As Exception

            End Try
            ' The shortened name replaces lsProjectNaam itself, so it is used for the order file,
            ' the printout and the queued settings below.
            lsProjectNaam = lsTempMonstercode
        End If

        'Kijk of laboratorium FTP-ondersteunt en welke instellingen hierbij moeten worden gehanteerd
        '*******************************************************************************************
        VoortgangsScherm = New Voortgang
        ' From here on, every exit path closes and disposes this progress window.
        With VoortgangsScherm
            .lblVoortganghead.Text = "Analyseopdracht aanmaken"
            .lblVoortgang.Text = ""
            .BringToFront()
            .Show()
        End With

        Call AddVoortgang("Opdrachtbestand aanmaken", VoortgangsScherm)
        ' The sleeps between progress steps only pause the UI thread so each message can be read;
        ' they change no result.
        System.Threading.Thread.Sleep(500)

        'Maak de opdracht
        lsResult = MaakOpdrachtXML(liLaboActief, lsProjectCode, lsProjectNaam, lsConversieBestand, lsMonsters, lsMonstersRuw, lsMonstersIndexen, lsMonstersRuwLijst)

        ' The later steps read the file name in lsConversieBestand and the sample strings passed
        ' to MaakOpdrachtXML. Any result other than "OK" deletes a partly written order file from
        ' the general project folder and aborts.
        If Not lsResult = "OK" Then
            'Verwijder opdrachtbestand uit projectmap
            If File.Exists(lsDirProjectAlgemeen & lsConversieBestand) Then
                Try
                    System.IO.File.Delete(lsDirProjectAlgemeen & lsConversieBestand)
                Catch ex As Exception
                End Try
            End If
            VoortgangsScherm.Close()
            VoortgangsScherm.Dispose()
            VoortgangsScherm = Nothing
            MsgBox("De opdracht is niet aan te maken (ERR01)! Neem contact op met uw Helpdesk voor meer informatie", MsgBoxStyle.Information, lsSoftwarenaam)
            Enabled = True
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        'FTP-ondersteuning
        '********************
        Call AddVoortgang("Opdrachtbestand verzenden", VoortgangsScherm)
        System.Threading.Thread.Sleep(300)

        'Haal gemeenschappelijke gegevens voor het versturen op
        lsModusBevestiging = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "CommunicatieMethode", "1")
        ' CommunicatieMethode selects delivery: "2" and "3" upload by FTP, and "1", the default,
        ' copies the file into the laboratory communication folder. Any other value does neither
        ' and leaves the status empty.
        lsDirCommLab = gsRALVORIAAlgemeen.GetLaboratoryCommunicationFolder("Requests", gsDirCommunication)
        Dim blSucces As Boolean = True
        lsMeldingCommMap = ""
        lsAlleenNaarCommMap = ""

        ' FTP settings are read from the section Laboratorium<n>, for example Laboratorium2 for
        ' liLaboActief 2. Missing keys give empty strings, and FTPAddUserToPath defaults to "0".
        If lsModusBevestiging = "2" Or lsModusBevestiging = "3" Then
            lsFTPDir = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "FTPPath", "")
            lstempDir = lsFTPDir
            lsFTPAccount = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "FTPUser", "")
            lsFTPPassword = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "FTPPassword", "")
            lsModus = lsModusBevestiging
            lsFTPFingerprint = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "FTPFingerprint", "")
            lsFTPAddUserToPath = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "FTPAddUserToPath", "0")
            lsAfnemer = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "Naam", "")

            ' The stored password is tried as encrypted text, and when decryption reports "ERROR"
            ' the stored value is used unchanged. lsTempWachtwoord keeps the stored form for the
            ' queued settings file.
            lsTEMP = lsFTPPassword
            lsTempWachtwoord = lsTEMP
            Algemeen.InitialiseerKeyEnIV("YOUR_ENCRYPTION_KEY")
            lsTEMP = Trim(Algemeen.OntsleutelTekst(lsTEMP))
            If lsTEMP = "ERROR" Then
                lsTEMP = lsTempWachtwoord
            End If
            lsFTPPassword = lsTEMP
            Dim lsExtraDir As String = "/"
            Dim FTPConnection As New Communicatie
            ' In mode 3 the remote folder is built in lsExtraDir: "/", then the account name when
            ' FTPAddUserToPath is "1", then "opdracht/". For example, account lab1 with the flag
            ' set gives "/lab1/opdracht/".
            If lsModus = "3" Then
                If lsFTPAddUserToPath = "1" Then lsExtraDir = lsExtraDir & lsFTPAccount & "/"

                'Voeg "opdracht" toe
                lsExtraDir = lsExtraDir & "opdracht/"

            End If

            'Verstuur bestand
            '*****************
            Dim tempDirRecvfiles As Integer
            Dim lsfile() As String
            Dim alleenUserAcc As String = ""
            Dim gevondenOpdrDir As Boolean = False

            ' Walks down the server folders looking for an order folder named opdracht or
            ' opdrachten, in any case. When a listing has no such folder but has one named like
            ' the account, that folder is appended and listed again. The loop ends once an order
            ' folder is found, or when neither folder is present or the listing fails.
            Do
                lsResult = FTPConnection.FTPGetDirectoryList(lsFTPDir, lsFTPDir, lsFTPAccount, lsFTPPassword, lsModus, lsFTPFingerprint, tempDirRecvfiles, lsfile, lsExtraDir, True)
                If Not lsResult = "OK" Then

                Else

                    If tempDirRecvfiles > 0 Then
                        For i As Integer = 1 To tempDirRecvfiles
                            ' The listing array is 1-based, running from 1 to tempDirRecvfiles.
                            ' The matched account name is stored as listed, so it is added to
                            ' the path with the case used on the server.
                            If lsfile(i).ToLower = lsFTPAccount.ToLower Then
                                alleenUserAcc = lsfile(i)
                            ElseIf lsfile(i).ToLower = "opdracht" Or lsfile(i).ToLower = "opdrachten" Then
                                ' An order folder ends the scan even if an account folder was
                                ' matched earlier in the same listing. Mode 3 extends lsExtraDir,
                                ' and mode 2 extends lsFTPDir.
                                gevondenOpdrDir = True
                                If lsModusBevestiging = "3" Then
                                    lsExtraDir = lsExtraDir & lsfile(i) & "/"
                                Else
                                    lsFTPDir = lsFTPDir & lsfile(i) & "/"
                                End If
                                Exit For
                            End If
                        Next
                    End If

                End If
                'Tijdelijke opdrachtmap toevoegen
                If Not (Not gevondenOpdrDir And alleenUserAcc <> "") Then Exit Do

                If lsModusBevestiging = "3" Then
                    lsExtraDir = lsExtraDir & alleenUserAcc & "/"
                Else
                    lsFTPDir = lsFTPDir & alleenUserAcc & "/"
                End If
                ' The account match and entry count are reset before the next listing, so a stale
                ' match cannot trigger another descent.
                alleenUserAcc = ""
                tempDirRecvfiles = 0
                ReDim lsfile(tempDirRecvfiles)
            Loop

            ' Log code 30 records the laboratory, project, local file and target path before the
            ' upload is tried.
            gsRALVORIAAlgemeen.ToDumpLaboVerzonden("30|" & lsAfnemer & "|" & lsProjectCode & "|" & lsDirProjectAlgemeen & lsConversieBestand & "|" & lsFTPDir & lsConversieBestand)
            If lsModusBevestiging = "3" Then
                lsResult = FTPConnection.FTPUploadFile(lsDirProjectAlgemeen & lsConversieBestand, lsExtraDir, lsFTPDir, lsFTPAccount, lsFTPPassword, lsModus, lsFTPFingerprint, lsDirConfigCentraal)
            Else
                ' In mode 2 an unchanged lsFTPDir means no order folder was found. No upload is
                ' made, and because the message set here does not start with "OK:", it is handled
                ' as a failed send below.
                If lsFTPDir = lstempDir Then

                    lsResult = "Het bestand is in de Root geplaatst"
                Else
                    lsResult = FTPConnection.FTPUploadFile(lsDirProjectAlgemeen & lsConversieBestand, lsFTPDir & lsConversieBestand, lsFTPDir, lsFTPAccount, lsFTPPassword, lsModus, lsFTPFingerprint, lsDirConfigCentraal)

                End If

            End If
            ' The result prefix decides the outcome. Without "OK:", the order counts as created
            ' but not sent and is logged as 33. "OK:X" is logged as 32 with the text after its
            ' four characters, and any other "OK:" result is logged as 31 with the text after
            ' "OK:"; for example, "OK:1234" logs "1234".
            If Not lsResult.StartsWith("OK:") Then
                gsRALVORIAAlgemeen.ToDumpLaboVerzonden("33|Fout bij verzenden opdracht!|" & lsResult)
                'Opdracht mislukt!
                VoortgangsScherm.Hide()
                ' The progress window is hidden while the message box is open and shown again
                ' afterwards, since creation continues after a failed send.
                MsgBox("De opdracht is op dit moment niet naar de server van het laboratorium te versturen. Opdracht wordt aangehouden. U kunt deze op een later moment alsnog versturen", MsgBoxStyle.Information, lsSoftwarenaam)
                lsMeldingCommMap = lsModusWelAangemaaktNietVerzonden

                VoortgangsScherm.Show()
                System.Windows.Forms.Application.DoEvents()
                blSucces = False
            ElseIf lsResult.StartsWith("OK:X") Then
                gsRALVORIAAlgemeen.ToDumpLaboVerzonden("32|OK, maar:" & lsResult.Substring(4) & "|" & lsResult.Substring(4))
                lsMeldingCommMap = lsModusCorrectVerzonden
            Else
                gsRALVORIAAlgemeen.ToDumpLaboVerzonden("31|OK en file grootte gevalideerd|" & lsResult.Substring(3))
                lsMeldingCommMap = lsModusCorrectVerzonden

            End If

        End If

        ' Mode 1 removes any old copy and then copies the order into the communication folder.
        ' Copy errors are swallowed, and success is judged only by the file existing after a
        ' half-second pause.
        If lsModusBevestiging = "1" Then
            'Copy bestand naar communicatiemap laboratorium
            '**********************************************
            Try
                If File.Exists(lsDirCommLab & lsConversieBestand) Then File.Delete(lsDirCommLab & lsConversieBestand)
                File.Copy(lsDirProjectAlgemeen & lsConversieBestand, lsDirCommLab & lsConversieBestand, True)
            Catch ex As Exception
            End Try
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(500)
            ' If the copy is missing, the order is abandoned: the general file is deleted and the
            ' form re-enabled.
            If Not File.Exists(lsDirCommLab & lsConversieBestand) Then
                If File.Exists(lsDirProjectAlgemeen & lsConversieBestand) Then
                    Try
                        System.IO.File.Delete(lsDirProjectAlgemeen & lsConversieBestand)
                    Catch ex As Exception
                    End Try
                End If
                VoortgangsScherm.Close()
                VoortgangsScherm.Dispose()
                VoortgangsScherm = Nothing
                MsgBox("Gereedzetten in communicatiemap niet gelukt! Opdracht wordt niet aangemaakt. Neem contact op met uw Helpdesk voor meer informatie.", MsgBoxStyle.Information, lsSoftwarenaam)
                Enabled = True
                System.Windows.Forms.Application.DoEvents()
                Exit Sub
            End If
            If Not blSucces Then
                lsMeldingCommMap = "FTP niet gelukt! Opdracht is gereedgezet in communicatiemap"
            Else
                lsMeldingCommMap = "Gereedgezet in communicatiemap"
            End If

            ' A value of "1" here reaches lsResultSessie.MeldingCommMap and marks an order that
            ' was only placed in the communication folder.
            lsAlleenNaarCommMap = "1"
        End If

        Call AddVoortgang("Aanmaken afronden", VoortgangsScherm)
        System.Threading.Thread.Sleep(300)

        'Opdracht naar aktuele map kopiëren
        '***********************************
        Try
            ' The current project folder gets its own copy for every delivery mode, including a
            ' failed send. If that copy is missing afterwards, the general file is deleted and
            ' creation aborts, even when an FTP upload has already taken place.
            If File.Exists(lsDirProjectAktueel & lsConversieBestand) Then File.Delete(lsDirProjectAktueel & lsConversieBestand)
        Catch ex As Exception
        End Try
        Try
            File.Copy(lsDirProjectAlgemeen & lsConversieBestand, lsDirProjectAktueel & lsConversieBestand, True)
        Catch ex As Exception

        End Try

        If Not File.Exists(lsDirProjectAktueel & lsConversieBestand) Then
            If File.Exists(lsDirProjectAlgemeen & lsConversieBestand) Then
                Try
                    System.IO.File.Delete(lsDirProjectAlgemeen & lsConversieBestand)
                Catch ex As Exception
                End Try
            End If
            VoortgangsScherm.Close()
            VoortgangsScherm.Dispose()
            VoortgangsScherm = Nothing
            MsgBox("Gereedzetten in projectmap niet gelukt! Opdracht wordt niet aangemaakt. Neem contact op met uw Helpdesk voor meer informatie.", MsgBoxStyle.Information, lsSoftwarenaam)
            Enabled = True
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        'Bepaal ruw nummer en sorteernummer
        Dim ruwnummer As Integer = -1
        Dim sortnummer As Integer = 0
        Dim lblnRes As Boolean = True
        ' A failure to construct the viewer object only skips the printout; the order is still
        ' completed.
        Try
            InzienLabOpdrachtObject = New MelleRia.InzienLabOpdracht()
        Catch ex As Exception
            lblnRes = False
        End Try

        If lblnRes Then
            With InzienLabOpdrachtObject
                ' The viewer gets the copy in the current project folder, the delivery status, and
                ' the laboratory's schema and offer-file settings. The offer file is passed by
                ' name only, with its path removed.
                .BestandsnaamOpdrachtbestand = lsDirProjectAktueel & lsConversieBestand
                .Status = lsMeldingCommMap
                .DatumAanmaak = lblDatumOpdrachtValue.Text
                .Laboratorium = cmbLaboratorium.Text
                .XSDOpdrachtbestandToUse = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "XSDOpdracht", "")
                .Projnaam = lsProjectNaam
                Dim tempAlgemeen As MelleRia.Algemeen = New MelleRia.Algemeen
                tempAlgemeen.Activation = "YOUR_ACTIVATION_KEY"
                .Aanbodbestand = tempAlgemeen.RemovePath(IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "Aanbodbestand", ""))
                .AanbodbestandXSD = IniFileLaboratoriums.GetString("Laboratorium" & liLaboActief.ToString, "XSDAanbod", "")

                ' The print result is not acted upon, so a failed printout does not stop creation.
                If .PrintLabopdracht("PRINT", gsDirConfigCentral) = "OK" Then
                    'Ga verder
                End If
            End With
            InzienLabOpdrachtObject.Dispose()
        End If

        ' An order that was created but not sent is queued: the order file goes into the not-sent
        ' folder, with a settings file beside it that has the same base name and extension .OINF.
        ' The name drops the last four characters, so "P100.xml" becomes "P100.OINF".
        If lsMeldingCommMap = lsModusWelAangemaaktNietVerzonden Then
            Try
                System.IO.File.Copy(lsDirProjectAlgemeen & lsConversieBestand, lsDirAanmeldingenNietVerzonden & lsConversieBestand, True)
            Catch ex As Exception
                MsgBox("De opdracht kon niet in de map voor niet verzonden opdrachten worden geplaatst. Neem contact op met uw Helpdesk voor meer informatie.", MsgBoxStyle.Information, lsSoftwarenaam)

            End Try
            lsTempMonstercode = lsConversieBestand.Substring(0, lsConversieBestand.Length - 4) & ".OINF"
            Try
                ' Any earlier settings file is removed first because FileMode.CreateNew fails when
                ' the file already exists. If opening still fails, no settings file is written.
                If File.Exists(lsDirAanmeldingenNietVerzonden & lsTempMonstercode) Then File.Delete(lsDirAanmeldingenNietVerzonden & lsTempMonstercode)
            Catch ex As Exception

            End Try
            Dim lblnresult As Boolean = True
            Try
                lsRecvFiles = New FileStream(lsDirAanmeldingenNietVerzonden & lsTempMonstercode, FileMode.CreateNew)
                lsHulp = New StreamWriter(lsRecvFiles, System.Text.Encoding.Default)
            Catch ex As Exception
                lblnresult = False
            End Try
            If lblnresult Then
                ' One value per line in this fixed order, which a reader of the queued order
                ' depends on. The password line holds the password as stored in the lab settings,
                ' not the decrypted one.
                lsHulp.WriteLine(lsProjectCode)
                lsHulp.WriteLine(lsProjectNaam)
                lsHulp.WriteLine(lsDirProjectAktueel)
                lsHulp.WriteLine(liLaboActief.ToString)
                lsHulp.WriteLine(cmbLaboratorium.Text)
                lsHulp.WriteLine(lsFTPDir)
                lsHulp.WriteLine(lsFTPAccount)
                lsHulp.WriteLine(lsTempWachtwoord)
                lsHulp.WriteLine("-1")
                lsHulp.WriteLine(lblDatumOpdrachtValue.Text)
                lsHulp.WriteLine(lsMonstersRuw)
                lsHulp.WriteLine(lsMonsters)
                lsHulp.WriteLine(lblKlantcodeValue.Text)
                lsHulp.WriteLine(lsFTPFingerprint)
                lsHulp.WriteLine(lsModusBevestiging)
                lsHulp.WriteLine(lsFTPAddUserToPath)
                lsHulp.Close()
                lsRecvFiles.Close()
            End If
        End If

        'Retourneer gegevens globale resultvariabele
        '*******************************************
        With lsResultSessie
            ' Results are left in the shared lsResultSessie. Result is "OK" on every path that
            ' reaches here, including a failed send, so Status carries the delivery outcome.
            .Result = "OK"
            .Bestandsnaam = lsConversieBestand
            .BestandsLocatie = lsDirProjectAktueel
            .Status = lsMeldingCommMap
            .DatumOpdracht = lblDatumOpdrachtValue.Text
            .IDOpdracht = lsMonsters
            .Klantcode = lblKlantcodeValue.Text
            .Monsters = lsMonstersRuw
            .MonstersIndexen = lsMonstersIndexen
            .Laboratorium = cmbLaboratorium.Text
            .MeldingCommMap = lsAlleenNaarCommMap
            .CommunicatiemapLaboratorium = lsDirCommLab
            .MonstersRuw = lsMonstersRuwLijst
        End With

        Try

            ' The general project copy is deleted in every case except a queued order whose copy
            ' into the not-sent folder is missing; in that case the general copy is kept. Deletion
            ' errors are ignored.
            If Not (lsMeldingCommMap = lsModusWelAangemaaktNietVerzonden AndAlso Not File.Exists(lsDirAanmeldingenNietVerzonden & lsConversieBestand)) Then System.IO.File.Delete(lsDirProjectAlgemeen & lsConversieBestand)
        Catch ex As Exception
        End Try
        ' The final progress step stays visible for half a second, and then the window is disposed
        ' and this form re-enabled and closed.
        Call AddVoortgang("Gereed", VoortgangsScherm)
        System.Threading.Thread.Sleep(500)
        VoortgangsScherm.Close()
        VoortgangsScherm.Dispose()
        VoortgangsScherm = Nothing
        Enabled = True
        Close()
        Exit Sub

    End Sub

End Class
