' Checks that a laboratory settings file and sample data are present before detection results are
' sent, and builds the sample records that go with them. ValideerDetect finds
' LaboratoriumLogin.ini, checks that the chosen detection lab has FTP login values, and fills the
' 1-based lsMonsters array with pipe-separated "14|" records, either built from the study fields
' or copied from existing 14 records. While it runs it shows a progress window, and it closes that
' window on every return it makes. BepaalAantalLabsEnDetect reads the same file to list the lab
' names and find the detection lab, and a caller can use its results to pick liLaboToUse and
' liDetectIndex.
Imports MelleRia
Public Class ValidatieDetect
    ''' <summary>
    ''' Shared text lookup; ValideerDetect sets its Activation before any TEKST call, and every
    ''' message the function returns comes from it.
    ''' </summary>
    Dim lvTekst As Algemeen


    Public Sub New()
        lvTekst = New Algemeen
    End Sub

    Public Function ValideerDetect(lsDirConfig As String,
                                lsDirConfigCentraal As String,
                                ByRef lsFileConfigLaboratorium As String,
                                lsSoftwareNaam As String,
                                ByRef lsMonsters() As String,
                                ByRef liNrMonsters As Integer,
                                giNr14Records As Integer,
                                gs14Records() As String,
                                NFLDS As Integer,
                                KEYFLD() As String,
                                FLDS() As String,
                                ByRef lsContactpersoonNaam As String,
                                ByRef lsContactpersoonFunctie As String,
                                ByRef lsContactpersoonEmail As String,
                                ByRef lsContactpersoonTelefoon As String,
                                ByRef giMonsterIndex As Integer,
                                liNrDetect As Integer,
                                liDetectIndex() As Integer,
                                liLaboToUse As Integer) As String

        Dim lsLabo As String
        Dim lsMonster As String

        Dim liRet As Integer

        ' Returns "False" until a later path assigns either a message text or "OK".
        ValideerDetect = CStr(False)

        lvTekst.Activation = "ACTIVATION_KEY_PLACEHOLDER"
        ' The detection text table has to be loaded before any TEKST(…, TEKSTENDETECT, …) call
        ' below, including the progress window title.
        AlgemeenDetect.LAADTEKSTDETECT(liRet, lsDirConfigCentraal)

        ' initieer voortgang scherm
        Dim lvfrmVoortgang As Voortgang
        lvfrmVoortgang = New Voortgang
        With lvfrmVoortgang
            .lblVoortganghead.Text = lvTekst.TEKST(20, AlgemeenDetect.TEKSTENDETECT, "0")
            .lblVoortgang.Text = ""
            .BringToFront()
            .Show()
        End With
        AlgemeenDetect.AddVoortgang(lvTekst.TEKST(21, AlgemeenDetect.TEKSTENDETECT, "0"), lvfrmVoortgang)


        'Vastleggen locatie INI file
        'Eerst lokaal
        lsFileConfigLaboratorium = ""
        ' The settings file in the local config folder wins; the central folder is only tried when
        ' no local file exists, so a local copy hides the central one completely.
        If System.IO.File.Exists(lsDirConfig & "LaboratoriumLogin.ini") Then
            lsFileConfigLaboratorium = lsDirConfig & "LaboratoriumLogin.ini"
        End If

        'Geen lokaal dan globaal
        If lsFileConfigLaboratorium = "" And System.IO.File.Exists(lsDirConfigCentraal & "LaboratoriumLogin.ini") Then
            lsFileConfigLaboratorium = lsDirConfigCentraal & "LaboratoriumLogin.ini"
        End If

        'Geen File dan afsluiten
        If lsFileConfigLaboratorium = "" Then
            lvfrmVoortgang.Close() : lvfrmVoortgang.Dispose() : lvfrmVoortgang = Nothing

            ValideerDetect = lvTekst.TEKST(22, AlgemeenDetect.TEKSTENDETECT, "0") 'Geen laboratorium(detectie)gegevens gevonden !
            Exit Function
        End If

        Dim lvIniFileLabo As iniFile
        lvIniFileLabo = New iniFile(lsFileConfigLaboratorium)

        ' Voortgang ProgressBar
        AlgemeenDetect.AddVoortgang(lvTekst.TEKST(21, AlgemeenDetect.TEKSTENDETECT, "0"), lvfrmVoortgang)


        'Vastleggen labo's per taak
        Dim liLL As Integer
        Dim lsFTPUser As String
        Dim lsFTPPassword As String

        ' Sections are read as Laboratorium1, Laboratorium2, … and the walk stops at the first one
        ' without a Naam, so numbering must have no gaps.
        liLL = 0
        'Vastleggen parameters laboratorium
        Do
            liLL += 1
            lsLabo = lvIniFileLabo.GetString("Laboratorium" & liLL.ToString, "Naam", "")
            If lsLabo = "" Then Exit Do

            ' Only the lab numbered liLaboToUse is checked, and only when that number also appears
            ' in liDetectIndex(1..liNrDetect); other labs are just walked past.
            If liLL = liLaboToUse Then

                Dim liLabOK As Boolean = False

                If liNrDetect > 0 Then
                    For liL2 As Integer = 1 To liNrDetect
                        If liDetectIndex(liL2) = liLL Then liLabOK = True
                    Next
                End If

                If liLabOK Then
                    lsFTPUser = lvIniFileLabo.GetString("Laboratorium" & liLL.ToString, "FTPUser", "")
                    lsFTPPassword = lvIniFileLabo.GetString("Laboratorium" & liLL.ToString, "FTPPassword", "")

                    ' This is only a presence check: a missing user or a missing password fails
                    ' the whole validation with a message that names the lab.
                    If lsFTPUser = "" Or lsFTPPassword = "" Then
                        lvfrmVoortgang.Close() : lvfrmVoortgang.Dispose() : lvfrmVoortgang = Nothing
                        ValideerDetect = lvTekst.TEKST(23, AlgemeenDetect.TEKSTENDETECT, "0") & " " & lsLabo & " " & lvTekst.TEKST(24, AlgemeenDetect.TEKSTENDETECT, "0")
                        Exit Function
                    End If

                End If

            End If

        Loop

        ' check labo
        AlgemeenDetect.AddVoortgang(lvTekst.TEKST(25, AlgemeenDetect.TEKSTENDETECT, "0"), lvfrmVoortgang)
        ' Blocks the calling thread for half a second while the progress window shows the
        ' lab-check message.
        System.Threading.Thread.Sleep(500)


        Dim lsMonster14 As String
        Dim liField As Integer
        Dim lsField As String

        Dim lbAttentie As Boolean
        Dim liInt As Integer

        'Array met monsters vullen vanuit onderzoeksrecords
        lbAttentie = False
        ' Needs at least one field with a value that is not marked as a key field (KEYFLD "1");
        ' otherwise there is nothing to build samples from.
        If NFLDS > 0 Then
            For liField = 1 To NFLDS
                If FLDS(liField) <> "" And KEYFLD(liField) <> "1" Then
                    lbAttentie = True
                    Exit For
                End If
            Next
        End If

        If lbAttentie = False Then
            lvfrmVoortgang.Close() : lvfrmVoortgang.Dispose() : lvfrmVoortgang = Nothing
            ValideerDetect = lvTekst.TEKST(26, AlgemeenDetect.TEKSTENDETECT, "0") 'Geen detectie records gevonden !
            Exit Function
        End If

        ' ReDim without Preserve clears whatever the caller passed in but keeps the size, so new
        ' records are stored from index liNrMonsters + 1 onward.
        ReDim lsMonsters(liNrMonsters)

        ' When no 14 records were passed in, sample records are built from the study fields;
        ' otherwise the given 14 records are reused.
        If giNr14Records = 0 Then
            If NFLDS > 0 Then
                ' Counts only the records built in this call, starting at 1; it is written as the
                ' last record field.
                giMonsterIndex = 0
                For liField = 1 To NFLDS
                    If FLDS(liField) <> "" And KEYFLD(liField) <> "1" Then

                        lsMonster = AlgemeenDetect.GetField(FLDS(liField), 10)
                        If lsMonster <> "" Then
                            ' Semicolons in field 10 become pipes so that GetField can step
                            ' through the parameter sets one by one. For example, "A;B" gives two
                            ' sample records for the same field. An empty entry ends the loop, so
                            ' with "A;;B" only A is used.
                            lsMonster = lsMonster.Replace(";", "|")

                            liInt = 0
                            Do
                                liInt += 1
                                lsField = AlgemeenDetect.GetField(lsMonster, liInt)
                                If lsField = "" Then Exit Do

                                ' Each record is "14|" followed by positions 01–18, each ending in
                                ' "|": patient name, barcode, parameter set, sample number, empty
                                ' date, fields 21 and 24 of the source, the medcod from field 6,
                                ' and "0" at position 16. Every other position is left empty.
                                lsMonster14 = "14|"                         '01
                                '01.
                                lsMonster14 = lsMonster14 & AlgemeenDetect.GetField(FLDS(liField), 37) & "|"        'PatientName
                                '02.
                                lsMonster14 = lsMonster14 & AlgemeenDetect.GetField(FLDS(liField), 20) & "|"       'BarcodeNr
                                '03.
                                lsMonster14 = lsMonster14 & lsField & "|"                           'Parameterset
                                '04.
                                lsMonster14 = lsMonster14 & (liNrMonsters + 1).ToString & "|"       'Monsternummer
                                '05.
                                lsMonster14 += "|"                                                  'Monsterdatum
                                '06.
                                lsMonster14 = lsMonster14 & AlgemeenDetect.GetField(FLDS(liField), 21) & "|"
                                '07.
                                lsMonster14 += "|"
                                '08.
                                lsMonster14 = lsMonster14 & AlgemeenDetect.GetField(FLDS(liField), 24) & "|"
                                '09.
                                lsMonster14 += "|"
                                '10.
                                lsMonster14 += "|"
                                '11.
                                lsMonster14 += "|"
                                '12.
                                lsMonster14 = lsMonster14 & AlgemeenDetect.GetField(FLDS(liField), 6) & "|"                     '--> medcod
                                '13.
                                lsMonster14 += "|"
                                '14.
                                lsMonster14 += "|"
                                '15.
                                lsMonster14 += "|"
                                '16.
                                lsMonster14 += "0|"
                                '17.
                                lsMonster14 += "|"
                                '18.
                                giMonsterIndex += 1
                                ' Position 04 holds liNrMonsters + 1, which is the array index
                                ' this record is about to get, while position 18 holds the count
                                ' within this call. These differ when the caller passed in
                                ' existing samples.
                                lsMonster14 = lsMonster14 & giMonsterIndex.ToString & "|"       'Monsternummer
                                liNrMonsters += 1

                                ReDim Preserve lsMonsters(liNrMonsters)
                                lsMonsters(liNrMonsters) = lsMonster14
                            Loop

                        End If


                    End If
                Next
            End If
        Else

            ' The given 14 records are copied in order, except those whose third field is "5".
            For liField = 1 To giNr14Records
                If AlgemeenDetect.GetField(gs14Records(liField), 3) <> "5" Then
                    liNrMonsters += 1
                    ReDim Preserve lsMonsters(liNrMonsters)
                    lsMonsters(liNrMonsters) = gs14Records(liField)
                End If
            Next
        End If

        ' This tests the total count, including any count passed in, so a caller that starts above
        ' zero gets past this check even when nothing was added.
        If liNrMonsters = 0 Then
            lvfrmVoortgang.Close() : lvfrmVoortgang.Dispose() : lvfrmVoortgang = Nothing
            ValideerDetect = lvTekst.TEKST(27, AlgemeenDetect.TEKSTENDETECT, "0") 'Geen monsters gevonden !
            Exit Function
        End If

        'Voortgang ProgressBar
        AlgemeenDetect.AddVoortgang(lvTekst.TEKST(28, AlgemeenDetect.TEKSTENDETECT, "0"), lvfrmVoortgang)
        System.Threading.Thread.Sleep(500)

        lvfrmVoortgang.Close() : lvfrmVoortgang.Dispose() : lvfrmVoortgang = Nothing
        ' "OK" is the only success result; callers must treat any other string as the message to
        ' show.
        ValideerDetect = "OK"
    End Function


    Public Function BepaalAantalLabsEnDetect(lsDirConfig As String,
                                lsDirConfigCentraal As String,
                                ByRef lsFileConfigLaboratorium As String,
                                ByRef liDetect As Integer,
                                ByRef lsLabNamen() As String) As Integer

        ' Stays -1 when there is no settings file, or when no lab has DetectLaboratorium set to
        ' "1".
        liDetect = -1

        'Vastleggen locatie INI file
        'Eerst lokaal
        lsFileConfigLaboratorium = ""
        If System.IO.File.Exists(lsDirConfig & "LaboratoriumLogin.ini") Then
            lsFileConfigLaboratorium = lsDirConfig & "LaboratoriumLogin.ini"
        End If

        'Geen lokaal dan globaal
        If lsFileConfigLaboratorium = "" And System.IO.File.Exists(lsDirConfigCentraal & "LaboratoriumLogin.ini") Then
            lsFileConfigLaboratorium = lsDirConfigCentraal & "LaboratoriumLogin.ini"
        End If

        'Geen File dan afsluiten
        If lsFileConfigLaboratorium = "" Then
            ' Returns -1 when no file is found, while zero means a file was found but it has no
            ' Laboratorium1 section with a Naam.
            BepaalAantalLabsEnDetect = -1 'Geen laboratorium(detectie)gegevens gevonden !
            Exit Function
        End If

        'Vastleggen labo's per taak
        Dim lvIniFileLabo As iniFile
        lvIniFileLabo = New iniFile(lsFileConfigLaboratorium)
        Dim lsID As String
        Dim liAantalLabo As Integer
        Dim lsLabo As String
        Dim liLL As Integer

        liAantalLabo = 0
        ' Element 0 stays empty and names are stored from index 1, matching the section numbers.
        ' For example, Laboratorium1 and Laboratorium2 give lsLabNamen(1) and lsLabNamen(2).
        ReDim lsLabNamen(liAantalLabo)

        liLL = 0
        'Vastleggen parameters laboratorium
        Do
            liLL += 1
            lsLabo = lvIniFileLabo.GetString("Laboratorium" & liLL.ToString, "Naam", "")
            If lsLabo = "" Then Exit Do

            liAantalLabo += 1
            ReDim Preserve lsLabNamen(liAantalLabo)
            lsLabNamen(liAantalLabo) = lsLabo

            lsID = lvIniFileLabo.GetString("Laboratorium" & liLL.ToString, "DetectLaboratorium", "0")

            ' Only the exact value "1" marks a detection lab; if several labs are marked, the one
            ' with the highest number wins because later sections overwrite liDetect.
            If lsID = "1" Then
                liDetect = liLL

            End If
        Loop

        ' The count ends at the first gap in the numbering: sections 1, 2 and 4 give 2, and lab 4
        ' is neither listed nor considered for detection.
        BepaalAantalLabsEnDetect = liAantalLabo
    End Function

End Class
