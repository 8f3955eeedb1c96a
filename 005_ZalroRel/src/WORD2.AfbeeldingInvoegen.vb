' Works out which image file a document field asks for and passes it to AfbeeldingInvoegenSub,
' with RUBRIEK(2) choosing the source. For selectors 1/2, the code looks up a client or owner logo
' by base name in a Logos folder next to the database named in KISCFG.INI. Person selectors build
' a 1-based name table from globals or from the gsObjectNaamInspecteur grid, and then resolve one
' image per name. Any other value is treated as a path that may contain placeholders. Person
' selectors call AfbeeldingInvoegenSub once per name and return early, while the other selectors
' share the single call at the end.
Imports System.IO.File 'File.Exists()
Imports System.io
Imports System.Text
Imports System.Runtime.InteropServices
Imports RALVORIA.General

Partial Module WORD2
    ''' <summary>
    ''' RUBRIEK is the caller's array: RUBRIEK(6) and RUBRIEK(7) are overwritten for single calls
    ''' and restored right after, so the caller sees them unchanged once this returns. WAIT is only
    ''' forwarded to OUTSTR and AfbeeldingInvoegenSub.
    ''' </summary>
    Public Sub AfbeeldingInvoegen(ByVal RUBRIEK() As String, ByVal WAIT As Boolean)
        Dim j As Integer
        Dim tweedeLezer As String
        Dim bestand, uitvoerderssca As String
        Dim dTekenHoogte As Double
        Dim mapNaam, temp, logoFilename As String
        Dim uitvoerdersTabel() As String
        Dim uitvoerdersLijnen() As String
        Dim tweedeLezerOfProjectLeider As Boolean
        Dim uitvoerdersCol, uitvoerderNaamCol, uitvoerderscolomnaam, tweedeLezerCol, deelUitvoerderNr, aantalUitvoerders As Integer

        bestand = ""
        tweedeLezer = ""
        uitvoerderssca = ""
        mapNaam = ""

        ' Only the client and owner selectors need the Logos folder; every other selector skips
        ' this block and leaves mapNaam empty.
        If RUBRIEK(2) = "1" OrElse RUBRIEK(2).ToUpper = "OPDRACHTGEVER" OrElse RUBRIEK(2) = "2" OrElse RUBRIEK(2).ToUpper = "EIGENAAR" Then
            'Toegevoegd op 23-09-2010
            'Aanpassing op 24/12/2019
            'In geval van logo van opdrachtgever moet checken of er een sas_logo_opdrachtgever bestaat
            Try
                ' Any failure while reading the ini file or cutting the path is swallowed, leaving
                ' mapNaam empty so that the text fallback below is used.
                If [File].Exists(CheckCfgMap("KISCFG.INI")) Then
                    Dim cfgFile As New iniFile(CheckCfgMap("KISCFG.INI"))
                    Dim LogoMapNaam, TEMPSTR As String
                    TEMPSTR = Trim(cfgFile.GetAppSetting("KIS", "Database", ""))
                    ' Keeps the database path up to and including its last backslash, e.g.
                    ' "D:\Data\kis.mdb" gives "D:\Data\Logos\"; a value with no backslash gives
                    ' Substring(0, 0) and so the relative "Logos\".
                    LogoMapNaam = TEMPSTR.Substring(0, TEMPSTR.LastIndexOf("\") + 1) & "Logos\"
                    If Not Directory.Exists(LogoMapNaam) Then LogoMapNaam = ""
                    mapNaam = LogoMapNaam
                End If
            Catch ex As Exception
            End Try
            ' Without a Logos folder no image is inserted: the RUBRIEK(7) text, if any, is written
            ' instead and AfbeeldingInvoegenSub is not called.
            If mapNaam = "" Then
                If RUBRIEK(7) <> "" Then OUTSTR(RUBRIEK(7), WAIT)
                Exit Sub
            End If
        End If

        logoFilename = ""
        tweedeLezerOfProjectLeider = False

        Select Case RUBRIEK(2).ToUpper
            Case "1", "OPDRACHTGEVER"
                ' Extensionless default, replaced below when some file in the folder matches the
                ' base name with an extension.
                logoFilename = mapNaam & gsOpdrachtgeverLogoNaam
                ' mapNaam ends in a backslash, so GetDirectoryName returns the Logos folder itself
                ' rather than its parent.
                Dim directoryName = System.IO.Path.GetDirectoryName(mapNaam)
                Dim directory As System.IO.DirectoryInfo
                directory = New System.IO.DirectoryInfo(directoryName)

                ' Any extension matches; when several files share the base name, the first entry
                ' GetFiles returns is used.
                Dim Files() As System.IO.FileInfo = directory.GetFiles(gsOpdrachtgeverLogoNaam & ".*", SearchOption.TopDirectoryOnly)
                If Not IsNothing(Files) AndAlso Files.Length > 0 Then
                    logoFilename = Files(0).FullName
                End If

                ' Clears the path so AfbeeldingInvoegenSub receives an empty name rather than a
                ' missing file.
                If Not [File].Exists(logoFilename) Then
                    logoFilename = ""
                End If
            Case "2", "EIGENAAR"
                ' Same lookup as for the client logo, with gsEigenaarLogoNaam as the base name.
                logoFilename = mapNaam & gsEigenaarLogoNaam
                Dim directoryName = System.IO.Path.GetDirectoryName(mapNaam)
                Dim directory As System.IO.DirectoryInfo
                directory = New System.IO.DirectoryInfo(directoryName)
                Dim Files() As System.IO.FileInfo = directory.GetFiles(gsEigenaarLogoNaam & ".*", SearchOption.TopDirectoryOnly)
                If Not IsNothing(Files) AndAlso Files.Length > 0 Then
                    logoFilename = Files(0).FullName
                End If

                If Not [File].Exists(logoFilename) Then
                    logoFilename = ""
                End If
            ' Person selectors fill uitvoerdersTabel as a 1-based list of names, leaving index 0
            ' unused, and then look up one image per name.
            Case "TV", "TECHNISCHVERANTWOORDELIJKE", "3", "PJL", "PJ", "PROJECTLEIDER", "4", "AUT", "AUTEUR", "5", "UITV", "UITVOERDER", "6", "DIA", "UITV1", "UITV2", "UITVOERDER1", "7", "DIA1", "8", "TWLZ", "TWEEDELEZER", "9", "TWLZ1", "TWEEDELEZER1"
                ' A bound of -1 gives an empty array, and the count -1 marks "no names yet" for
                ' the inspector collection and the output loop below.
                aantalUitvoerders = -1
                ReDim uitvoerdersTabel(aantalUitvoerders)
                Select Case RUBRIEK(2).ToUpper
                    ' Single-name selectors set exactly one entry from a global, so the output
                    ' loop runs once for them.
                    Case "TV", "TECHNISCHVERANTWOORDELIJKE", "3"
                        uitvoerderssca = gsDirConfigCentraal & "uitvoerderssca.dat"
                        uitvoerderscolomnaam = 1
                        uitvoerderNaamCol = 5
                        aantalUitvoerders = 1
                        ReDim uitvoerdersTabel(aantalUitvoerders)
                        uitvoerdersTabel(aantalUitvoerders) = gsTechnischVerantwoordelijke
                        'Niet meerdere TV's
                    Case "8", "TWLZ", "TWEEDELEZER", "9", "TWLZ1", "TWEEDELEZER1"
                        uitvoerderssca = gsDirConfigCentraal & "uitvoerderssca.dat"
                        uitvoerderscolomnaam = 1
                        uitvoerderNaamCol = 5
                        aantalUitvoerders = 1
                        ReDim uitvoerdersTabel(aantalUitvoerders)
                        uitvoerdersTabel(aantalUitvoerders) = gsTweedeLezer
                        ' These variants also write the name as text after the image.
                        If RUBRIEK(2).ToUpper = "9" Or RUBRIEK(2).ToUpper = "TWLZ1" Or RUBRIEK(2).ToUpper = "TWEEDELEZER1" Then
                            tweedeLezerOfProjectLeider = True
                        End If
                    Case "PJL", "PJ", "PROJECTLEIDER", "4"
                        aantalUitvoerders = 1
                        ReDim uitvoerdersTabel(aantalUitvoerders)
                        uitvoerdersTabel(aantalUitvoerders) = gsProjectleider
                        uitvoerderssca = gsDirConfigCentraal & "uitvoerderssca.dat"
                        uitvoerderscolomnaam = 1
                        uitvoerderNaamCol = 5
                    Case "AUT", "AUTEUR", "5"
                        aantalUitvoerders = 1
                        ReDim uitvoerdersTabel(aantalUitvoerders)
                        uitvoerdersTabel(aantalUitvoerders) = gsAuteur
                        uitvoerderssca = gsDirConfigCentraal & "uitvoerderssca.dat"
                        uitvoerderscolomnaam = 1
                        uitvoerderNaamCol = 5
                    Case "UITV2"
                        uitvoerderssca = gsDirConfigCentraal & "uitvoerderssca.dat"
                        uitvoerderscolomnaam = 1
                        uitvoerderNaamCol = 5
                        aantalUitvoerders = 1
                        ReDim uitvoerdersTabel(aantalUitvoerders)
                        uitvoerdersTabel(aantalUitvoerders) = gsNaamInspecteurs

                    ' Inspector selectors collect distinct names from the gsObjectNaamInspecteur
                    ' grid; if giNrRecord1 is 0 the table stays empty and nothing is inserted for
                    ' the field.
                    Case "UITV", "UITVOERDER", "6", "DIA", "UITV1", "UITVOERDER1", "7", "DIA1"
                        uitvoerderssca = gsDirConfigCentraal & "uitvoerderssca.dat"
                        uitvoerderscolomnaam = 1
                        uitvoerderNaamCol = 5

                        If giNrRecord1 > 0 Then
                            'loop inspecteurs
                            temp = "|"
                            For uitvoerdersCol = 1 To giNrRecord1
                                If giNrRecord2(uitvoerdersCol) > 0 Then
                                    For deelUitvoerderNr = 1 To giNrRecord2(uitvoerdersCol)
                                        Dim ok As Boolean = True
                                        Dim field As Integer = 0
                                        Dim FIELDTEXT As String
                                        Dim NEWTEXT As Boolean
                                        ' An entry may hold several names separated by "#";
                                        ' turning these into "|" lets GetField return them one by
                                        ' one by position, and the first empty field ends the
                                        ' loop.
                                        Dim UITVOERDERNAMESTRING As String = gsObjectNaamInspecteur(uitvoerdersCol, deelUitvoerderNr).Replace("#", "|")
                                        Do
                                            field += 1
                                            FIELDTEXT = gsRALVORIAGeneral.GetField(
                                                    UITVOERDERNAMESTRING, field)
                                            If FIELDTEXT = "" Then Exit Do
                                            NEWTEXT = True
                                            ' temp holds every name seen so far between pipes,
                                            ' such as "|a|b|". The lower-cased, pipe-wrapped
                                            ' lookup therefore makes the duplicate test exact and
                                            ' case-insensitive, so "a" does not match inside "ab".
                                            If temp.ToLower.IndexOf("|" & FIELDTEXT.ToLower & "|") > -1 Then NEWTEXT = False
                                            If NEWTEXT Then
                                                temp &= FIELDTEXT & "|"
                                                If (aantalUitvoerders > 0) Then
                                                    For tweedeLezerCol = 1 To aantalUitvoerders
                                                        If uitvoerdersTabel(tweedeLezerCol).ToLower = FIELDTEXT.ToLower Then
                                                            ok = False
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                                If ok Then
                                                    ' Moves the count from the -1 marker to 0 before
                                                    ' incrementing, so the first name lands at index 1.
                                                    If aantalUitvoerders = -1 Then aantalUitvoerders = 0
                                                    aantalUitvoerders += 1
                                                    ReDim Preserve uitvoerdersTabel(aantalUitvoerders)
                                                    uitvoerdersTabel(aantalUitvoerders) = FIELDTEXT
                                                End If
                                            End If
                                        Loop
                                    Next
                                End If
                            Next
                        End If
                        ' These inspector variants also write each name as text beside its image.
                        If RUBRIEK(2).ToUpper = "UITV1" Or RUBRIEK(2).ToUpper = "UITVOERDER1" Or RUBRIEK(2).ToUpper = "7" Or RUBRIEK(2).ToUpper = "DIA1" Then
                            tweedeLezerOfProjectLeider = True
                        End If
                End Select

                ' Runs zero times when the count is still -1, so no call at all is made for an
                ' empty inspector list.
                For uitvoerdersCol = 1 To aantalUitvoerders

                    tweedeLezer = uitvoerdersTabel(uitvoerdersCol)
                    logoFilename = ""
                    bestand = ""
                    ' Attempt 1 uses the name itself as a file key. Attempt 2 first maps the name
                    ' through uitvoerderssca.dat and then searches again.
                    For poging As Integer = 1 To 2
                        If poging = 2 Then
                            ' The file is opened with FileShare.ReadWrite so it can be read while
                            ' another process writes to it; any read error is ignored.
                            Try
                                'Bestand lezen uit SCA
                                Dim myFileStream = New FileStream(uitvoerderssca, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                                ' Encoding.Default reads the file in the system ANSI code page,
                                ' and lines are split on CRLF only.
                                Dim oStreamReader = New StreamReader(myFileStream, System.Text.Encoding.Default)
                                'Lijnen opsplitsen in tabel
                                uitvoerdersLijnen = Split(oStreamReader.ReadToEnd, vbCrLf)
                                oStreamReader.Close()
                                myFileStream.Close()
                            Catch e As Exception
                            End Try
                            If Not IsNothing(uitvoerdersLijnen) AndAlso uitvoerdersLijnen.Length > 0 Then
                                For j = 0 To uitvoerdersLijnen.Length - 1
                                    ' Column 1 is matched case-insensitively; a matching line with
                                    ' an empty column 5 is skipped and the scan continues.
                                    If gsRALVORIAGeneral.GetField(uitvoerdersLijnen(j), uitvoerderscolomnaam).ToLower = tweedeLezer.ToLower Then
                                        If gsRALVORIAGeneral.GetField(uitvoerdersLijnen(j), uitvoerderNaamCol) <> "" Then
                                            tweedeLezer = gsRALVORIAGeneral.GetField(uitvoerdersLijnen(j), uitvoerderNaamCol)
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        ' Each later existing candidate overwrites bestand, so the last hit wins.
                        ' Any extension candidate beats a file named exactly as given, and CFDIR
                        ' beats gsDirConfigCentraal, which beats the bare name. If "X.jpg" exists
                        ' both in the current folder and under CFDIR, the CFDIR copy is used.
                        If [File].Exists(tweedeLezer) Then
                            bestand = tweedeLezer
                        End If
                        If [File].Exists(gsDirConfigCentraal & tweedeLezer) Then
                            bestand = gsDirConfigCentraal & tweedeLezer
                        End If
                        If [File].Exists(ProperPath(CFDIR) & tweedeLezer) Then
                            bestand = ProperPath(CFDIR) & tweedeLezer
                        End If
                        If [File].Exists(tweedeLezer & ".jpg") Then
                            bestand = tweedeLezer & ".jpg"
                        End If
                        If [File].Exists(tweedeLezer & ".png") Then
                            bestand = tweedeLezer & ".png"
                        End If
                        If [File].Exists(tweedeLezer & ".gif") Then
                            bestand = tweedeLezer & ".gif"
                        End If
                        If [File].Exists(tweedeLezer & ".bmp") Then
                            bestand = tweedeLezer & ".bmp"
                        End If
                        If [File].Exists(gsDirConfigCentraal & tweedeLezer & ".jpg") Then
                            bestand = gsDirConfigCentraal & tweedeLezer & ".jpg"
                        End If
                        If [File].Exists(gsDirConfigCentraal & tweedeLezer & ".png") Then
                            bestand = gsDirConfigCentraal & tweedeLezer & ".png"
                        End If
                        If [File].Exists(gsDirConfigCentraal & tweedeLezer & ".gif") Then
                            bestand = gsDirConfigCentraal & tweedeLezer & ".gif"
                        End If
                        If [File].Exists(gsDirConfigCentraal & tweedeLezer & ".bmp") Then
                            bestand = gsDirConfigCentraal & tweedeLezer & ".bmp"
                        End If
                        If [File].Exists(ProperPath(CFDIR) & tweedeLezer & ".jpg") Then
                            bestand = ProperPath(CFDIR) & tweedeLezer & ".jpg"
                        End If
                        If [File].Exists(ProperPath(CFDIR) & tweedeLezer & ".png") Then
                            bestand = ProperPath(CFDIR) & tweedeLezer & ".png"
                        End If
                        If [File].Exists(ProperPath(CFDIR) & tweedeLezer & ".gif") Then
                            bestand = ProperPath(CFDIR) & tweedeLezer & ".gif"
                        End If
                        If [File].Exists(ProperPath(CFDIR) & tweedeLezer & ".bmp") Then
                            bestand = ProperPath(CFDIR) & tweedeLezer & ".bmp"
                        End If

                        ' Stops after attempt 1 when a file was found, so uitvoerderssca.dat is
                        ' read only for names that are not themselves image keys.
                        If bestand <> "" Then
                            logoFilename = bestand
                            Exit For
                        End If
                    Next

                    ' With no image and several names, the name is appended to the RUBRIEK(7) text
                    ' with a "~" suffix and an empty path is passed; e.g. an empty RUBRIEK(7) and
                    ' name "a" give "a~".
                    If logoFilename = "" AndAlso aantalUitvoerders > 1 Then
                        'Toevoegen om meerdere uitvoerders in te voegen
                        Dim RUBRIEKbackup As String
                        RUBRIEKbackup = RUBRIEK(7)
                        RUBRIEK(7) = (RUBRIEK(7) & " " & uitvoerdersTabel(uitvoerdersCol)).Trim & "~" 'Trim enkel voeg PJ toe als key ipv value
                        AfbeeldingInvoegenSub("ONE", logoFilename, RUBRIEK, WAIT)
                        RUBRIEK(7) = RUBRIEKbackup
                    ElseIf logoFilename <> "" AndAlso aantalUitvoerders > 1 AndAlso uitvoerdersCol < aantalUitvoerders Then
                        'Toevoegen om meerdere uitvoerders in te voegen
                        Dim RUBRIEKbackup As String
                        ' With an image found for a name that is not the last of several,
                        ' RUBRIEK(6) is set only for this call: "2" when names are also written as
                        ' text, "1" otherwise.
                        RUBRIEKbackup = RUBRIEK(6)
                        If tweedeLezerOfProjectLeider Then
                            RUBRIEK(6) = "2"
                        Else
                            RUBRIEK(6) = "1"
                        End If
                        AfbeeldingInvoegenSub("ONE", logoFilename, RUBRIEK, WAIT)
                        If tweedeLezerOfProjectLeider Then
                            ' After every image but the last, the name follows with a "~" suffix.
                            OUTSTR(uitvoerdersTabel(uitvoerdersCol).Trim & "~", WAIT)
                        End If
                        RUBRIEK(6) = RUBRIEKbackup
                    Else
                        ' A single name, or the last of several, is passed with RUBRIEK unchanged,
                        ' even with an empty path. When names are written as text, the name
                        ' follows with a "+~" prefix.
                        AfbeeldingInvoegenSub("ONE", logoFilename, RUBRIEK, WAIT)
                        If tweedeLezerOfProjectLeider Then
                            OUTSTR("+~" & uitvoerdersTabel(uitvoerdersCol).Trim, WAIT)
                        End If
                    End If
                Next
                ' Every name has already been passed to AfbeeldingInvoegenSub, so the shared call
                ' at the end is skipped; otherwise the last image would be inserted twice.
                Exit Sub
            Case Else
                ' Any other selector is itself the image path, possibly containing placeholders.
                logoFilename = RUBRIEK(2)
                'Bij Search & Replace geen problemen wanneer verwijzingen worden opgenomen in de oorspronkelijke naam
                If InStr(LCase(logoFilename), "[config]") > 0 Then
                    Do
                        logoFilename = Left(logoFilename, InStr(LCase(logoFilename), "[config]") - 1) & ProperPath(CFDIR) & Mid(logoFilename, InStr(LCase(logoFilename), "[config]") + Len("[config]"))
                        If InStr(LCase(logoFilename), "[config]") <= 0 Then Exit Do
                    Loop
                End If
                ' Same replacement, for "[configcentraal]" with gsDirConfigCentraal.
                If InStr(LCase(logoFilename), "[configcentraal]") > 0 Then
                    Do
                        logoFilename = Left(logoFilename, InStr(LCase(logoFilename), "[configcentraal]") - 1) & ProperPath(gsDirConfigCentraal) & Mid(logoFilename, InStr(LCase(logoFilename), "[configcentraal]") + Len("[configcentraal]"))
                        If InStr(LCase(logoFilename), "[configcentraal]") <= 0 Then Exit Do
                    Loop
                End If
                ' Same replacement, for "[project]" with gsDirProject.
                If InStr(LCase(logoFilename), "[project]") > 0 Then
                    Do
                        logoFilename = Left(logoFilename, InStr(LCase(logoFilename), "[project]") - 1) & ProperPath(gsDirProject) & Mid(logoFilename, InStr(LCase(logoFilename), "[project]") + Len("[project]"))
                        If InStr(LCase(logoFilename), "[project]") <= 0 Then Exit Do
                    Loop
                End If
                ' Extensions are tried only when the path as given does not exist, in the order
                ' jpg, gif, png, bmp, and the first hit wins. The person lookup above lets the
                ' last hit win instead.
                If Not [File].Exists(logoFilename) Then
                    If [File].Exists(logoFilename & ".jpg") Then
                        logoFilename = logoFilename & ".jpg"
                    ElseIf [File].Exists(logoFilename & ".gif") Then
                        logoFilename = logoFilename & ".gif"
                    ElseIf [File].Exists(logoFilename & ".png") Then
                        logoFilename = logoFilename & ".png"
                    ElseIf [File].Exists(logoFilename & ".bmp") Then
                        logoFilename = logoFilename & ".bmp"
                    End If
                End If

                ' A path that still does not exist becomes empty before the shared call.
                If Not [File].Exists(logoFilename) Then logoFilename = ""
        End Select

        ' Shared call for the client, owner and plain-path selectors; logoFilename may be empty
        ' here.
        AfbeeldingInvoegenSub("ONE", logoFilename, RUBRIEK, WAIT)
    End Sub

End Module
