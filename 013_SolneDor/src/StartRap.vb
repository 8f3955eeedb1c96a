Imports SolneDor.Opstarten
Imports System.IO

Partial Module StartRap
    Public SCRFILE As String                'SCRFILE: Line Input Script file
    Public DOCMODE As String                'DOCMODE: RAPPORT, VOORONDERZOEK, OFFERTE, BRIEF
    Public RECCODE(400) As String           'RECCODE: Array met unieke sleutels: de record lines
    Public RECCODEUK(400) As String         'RECCODE: Array met unieke sleutels: de record lines in Engels voor UK toepassingen
    Public REQRUB(400) As Integer           'REQRUB: Aantal velden per record line (Requirements)
    Public HSNUM As Integer
    Public HSOZS As String
    Public RECUT As String
    Public TABLEON As Boolean
    Public TABELRIJ As String

    ''' <summary>
    ''' Finds the script for TYPEONDERZOEK and DOCMODE and runs it in two passes. IERR is 0 only
    ''' when both passes succeed. When no type is chosen, tree node "N1" is selected.
    ''' </summary>
    Public Sub STARTVALIDATIE(ByRef IERR As Integer, ByRef lsTabRetour As String)

        Const PROCEDURE As String = "STARTVALIDATIE"

        'Script controle per dagrapport

        If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Start")

        Dim TN() As TreeNode
        Dim lsKey As String
        Dim lsVtlScr As String
        Dim lsExt As String
        Dim liTtlScr As Integer
        Dim FFile As Integer

        'Geen typeonderzoek?
        'Gewenste opmaak rapportage moet ingevuld zijn!
        If Trim(TYPEONDERZOEK) = "" Then
            MsgBox("Gewenste opmaak rapportage moet ingevuld zijn! Pas dit aan en probeer opnieuw.",
                   MsgBoxStyle.Information,
                   gsSoftwareNaam)
            lsKey = "N1"
            If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Exit A")
            GoTo L1
        End If

        'Zoek naam van script file afhankelijk van TYPEONDERZOEK en staat in array TOZ

        SCRFILE = ""
        liTtlScr = 0

        Select Case TEXTVERW
            Case "1", "4"      'IN TEMPLATE   (Optie kan wegvallen in versie 10)
                lsVtlScr = ".WW"
                lsExt = ".LSW" 'ext required by Script
            Case "2", "5"      'Word   (Optie kan wegvallen in versie 10)
                lsVtlScr = ".WP"
                lsExt = ".LSP" 'ext required by Script
            Case "3"       'WordTable
                lsVtlScr = ".IN"
                lsExt = ".LSI" 'ext required by Script
        End Select
        ' Custom script names always get ".WW", and lsExt only applies to the BASIS default
        ' scripts. When TEXTVERW matches none of the cases, lsExt stays empty and the default name
        ' has no extension.
        lsVtlScr = ".WW"     'Forceer
        If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " TYPEONDERZOEK$=" & TYPEONDERZOEK)
        ' Only the first matching TOZ entry is used. With no match, or with a DOCMODE other than
        ' the four handled, SCRFILE stays empty and the message below is shown.
        For Iy As Integer = 1 To Opstarten.NTOZ
            If TYPEONDERZOEK = Opstarten.TOZ(Iy) Then
                If DOCMODE = "RAPPORT" Then
                    If Opstarten.TOZREPSCR(Iy) = "" Then
                        SCRFILE = AlgemeenGebruiktAsbestSoftware.CheckCfgMap("BASISRAP" & lsExt)
                    Else
                        SCRFILE = AlgemeenGebruiktAsbestSoftware.CheckCfgMap(Opstarten.TOZREPSCR(Iy) & lsVtlScr)
                    End If
                ElseIf DOCMODE = "VOORONDERZOEK" Then
                    If Opstarten.TOZVOORSCR(Iy) = "" Then
                        SCRFILE = AlgemeenGebruiktAsbestSoftware.CheckCfgMap("BASISVST" & lsExt)
                    Else
                        SCRFILE = AlgemeenGebruiktAsbestSoftware.CheckCfgMap(Opstarten.TOZVOORSCR(Iy) & lsVtlScr)
                    End If
                ElseIf DOCMODE = "OFFERTE" Then
                    If Opstarten.TOZOFFSCR(Iy) = "" Then
                        SCRFILE = AlgemeenGebruiktAsbestSoftware.CheckCfgMap("BASISOFF" & lsExt)
                    Else
                        SCRFILE = AlgemeenGebruiktAsbestSoftware.CheckCfgMap(Opstarten.TOZOFFSCR(Iy) & lsVtlScr)
                    End If
                ElseIf DOCMODE = "BRIEF" Then
                    If Opstarten.TOZCOVSCR(Iy) = "" Then
                        SCRFILE = AlgemeenGebruiktAsbestSoftware.CheckCfgMap("BASISCOV" & lsExt)
                    Else
                        SCRFILE = AlgemeenGebruiktAsbestSoftware.CheckCfgMap(Opstarten.TOZCOVSCR(Iy) & lsVtlScr)
                    End If
                End If
                IERR = 1
                If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Test SCRFILE$=" & Trim(SCRFILE))
                If File.Exists(SCRFILE) Then
                    IERR = 0
                    FFile = FreeFile()

                    ' A failed open jumps to L3, which sets IERR = 1 and resumes, so the script
                    ' counts as not found.
                    On Error GoTo L3
                    FileOpen(FFile, SCRFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                    On Error GoTo 0
                End If
                If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Test IERR=" & Trim(CStr(IERR)))
                If IERR = 0 Then     'Wanneer gevonden, scriptbestand openen.
                    ' The open above only tests that the file is readable. It is closed here
                    ' because WWSCRIPT opens the file again under the fixed file number 5.
                    FileClose(FFile)
                    ' Pass 4 checks keys and field counts for the whole file. Pass 3 validates the
                    ' entered data only when that check returned IERR = 0, so field counts are
                    ' within limits by then.
                    Call SolneDor.WWSCRIPT(4, SCRFILE, IERR, WAIT, lsTabRetour)
                    If IERR <> 0 Then
                        'Reset the Cursor  
                        Cursor.Current = Cursors.Default
                        If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Exit B")
                        Exit Sub
                    End If
                    Call SolneDor.WWSCRIPT(3, SCRFILE, IERR, WAIT, lsTabRetour)
                    If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Exit C")
                    Exit Sub
                Else
                    SCRFILE = ""      'Het scriptbestand is niet gevonden
                    liTtlScr = 1
                End If
                Exit For      'Exit for-loop. 
            End If
        Next
        If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " SCRFILE$=" & Trim(SCRFILE))
        If Trim(SCRFILE) = "" Then       'Exit from Script processing when no Script file found
            MsgBox("Scriptbestand is niet correct te openen! Controleer uw configuratie en probeer opnieuw",
                   MsgBoxStyle.Information,
                   gsSoftwareNaam)
            IERR = 1
            If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Exit D")
            Exit Sub
        End If
        If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Einde")
        Exit Sub
L1:
        'Reset the Cursor  
        Cursor.Current = Cursors.Default
        IERR = 1
        ' Errors while finding or selecting the node are ignored so the error return still
        ' completes.
        On Error Resume Next
        TN = frmInspectie.treeProject.Nodes.Find(lsKey, True)
        If TN.Length > 0 Then
            frmInspectie.treeProject.SelectedNode = TN(0)
            TN(0).EnsureVisible()
        End If
        On Error GoTo 0
        If gbMakeDataDump Then Call Opstarten.ToDump(PROCEDURE & " Exit E")
        Exit Sub
L3:
        IERR = 1
        Resume Next
    End Sub

    ''' <summary>
    ''' Checks or validates a "|"-separated script file. IERR on return: 0 ok, 1 more than MAXFLD
    ''' fields or a failed validation, 2 unknown key or unsupported pass, 3 more fields than REQRUB
    ''' allows, 4 script file could not be opened.
    ''' </summary>
    Public Sub WWSCRIPT(ByVal IPASS As Integer, ByVal SCRFILE As String, ByRef IERR As Integer, ByVal WAIT As Boolean, ByRef lsTabRetour As String)

        Const PROCEDURE As String = "WWSCRIPT"

        ' Static, so values survive from earlier lines and earlier calls. A line with fewer fields
        ' leaves older values in the higher slots.
        Static CRDMSG(50) As String

        'Script file:
        'IPASS = 3 Validatie van de velden per scriptregel
        'IPASS = 4 Controle van sleutels en aantal velden per scriptregel

        Dim R1 As String       'Single line read from file, before parsing

        Dim ISEP As Integer    'No. of fields on line
        Dim ISP1 As Integer    'Start position of current field at line
        Dim ISP2 As Integer    'Position of next separator

        Dim MAXLEN As Integer  'Maximum number of record codes
        Dim MAXFLD As Integer  'Maximum number of fields at line

        Dim SEPRTR As String   'Single char used to separate fields

        Dim IRGKEY As Integer
        Dim IFLDS As Integer
        Dim IFLD1 As Integer
        Dim INIETZEKER As Boolean
        Dim IFILECODE As Boolean
        Dim WINTPUT As Boolean
        Dim lsFont As String
        Dim lsWlk As String

        MAXLEN = 400          'MAXLEN: Max aantal record codes. SCRIPT file
        MAXFLD = 50           'MAXFLD: Max Elementen Lengte in Cmdline array. SCRIPT file
        SEPRTR = "|"          'SEPRTR: Separator in script commando regel. SCRIPT file

        IRGKEY = 0          'Check van huidige lijnnummer waarin de fout wordt aangetroffen: word gebruikt voor foutmelding
        HSNUM = 0
        IFLDS = 0
        IFLD1 = 0
        INIETZEKER = 0
        IFILECODE = 0
        WINTPUT = 0

        lsFont = "12"
        lsWlk = "Times New Roman"

        IERR = 0
        ' A failed open jumps to L2, sets IERR = 1 and resumes, so the Else branch below reports
        ' it as IERR = 4.
        On Error GoTo L2
        FileOpen(5, SCRFILE, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
        On Error GoTo 0
        If IERR = 0 Then

            Do While Not EOF(5)           'Continue testen zolang er geen einde is aan het scriptbestand

                R1 = LineInput(5)
                R1 = Trim(R1)

                ' Blank and comment lines are counted too, so the number in messages is the
                ' physical line number in the script.
                IRGKEY = IRGKEY + 1     'Check van huidige lijnnummer waarin de fout wordt aangetroffen: word gebruikt voor foutmelding

                ISEP = 0
                ISP1 = 1

                Select Case R1
                    Case ""         'no lines processed or used as comment. 

                    Case Else : If Left$(R1, 1) = "'" Then Continue Do     'Een comment zonder niets is ook goed

                        Do     'Search for separator char in input string from position ISP1 onwards.

                            'INSTR(START, STRING1, STRING2, COMPARE): Object STRING2 in STRING1.

                            ISP2 = InStr(ISP1, R1, SEPRTR, CompareMethod.Binary)

                            If ISP2 >= ISP1 Then

                                ' Pass 4 allows at most MAXFLD (50) fields per line, which matches
                                ' the bounds of CRDMSG. Pass 3 skips this limit and relies on pass
                                ' 4 having accepted the file first.
                                If ISEP = MAXFLD And IPASS <> 3 Then 'MSC      114       REC030  : Maximum Nr. fields
                                    Call TRANSMSG(187, SCRFILE, Str(IRGKEY), Str(MAXFLD))
                                    IERR = 1
                                    FileClose(5)
                                    Exit Sub
                                End If

                                ISEP = ISEP + 1
                                ' Only text that ends in a separator becomes a field, so text
                                ' after the last "|" is dropped. "KOP|A|B|" gives ISEP=3 with
                                ' fields KOP, A and B, while "KOP|A|B" gives ISEP=2.
                                CRDMSG(ISEP) = Mid$(R1, ISP1, ISP2 - ISP1)
                                ISP1 = ISP2 + 1

                            Else

                                ' The key is trimmed and upper-cased before it is compared with
                                ' RECCODE and RECCODEUK. A line with no "|" has no key.
                                If ISEP = 0 Then CRDMSG(1) = SEPRTR
                                CRDMSG(1) = UCase(Trim(CRDMSG(1)))
                                ' Set on every pass, including the key check, from fields 3 and 4
                                ' of this line.
                                If CRDMSG(1) = "INVOEGENCOMPLEXXLSX" Then
                                    gbExcelComplexMatrixFlag = True
                                    On Error Resume Next
                                    giExcelComplexMatrixColumns = CRDMSG(3)
                                    giExcelComplexMatrixRows = CRDMSG(4)
                                    On Error GoTo 0
                                End If
                                If IPASS = 2 Then



                                ElseIf IPASS = 3 Then  'MSC        XXX       REC036  : Sleutel bij Veld<>, parameters ontbreken


                                    ' The loop does not stop at the first match, so a key listed
                                    ' under several indices in RECCODE or RECCODEUK is validated
                                    ' once for each.
                                    For Iy As Integer = 1 To MAXLEN

                                        If CRDMSG(1) = RECCODE(Iy) _
                                Or CRDMSG(1) = RECCODEUK(Iy) Then

                                            ' Lines with more fields than REQRUB are skipped here
                                            ' because pass 4 already rejects them.
                                            If ISEP > REQRUB(Iy) Then     'Waar zijn extra Record parameters?

                                            Else

                                                If ISEP < REQRUB(Iy) Then

                                                    ' Blank the missing trailing fields so validation
                                                    ' sees empty strings instead of values left in the
                                                    ' static array by earlier lines.
                                                    For Iz As Integer = ISEP + 1 To REQRUB(Iy)
                                                        CRDMSG(Iz) = ""
                                                    Next

                                                End If
                                                If IFILECODE = False Or CRDMSG(1) = "BOORSTATENBORINGEN" Then
                                                    IERR = 0
                                                    Dim CtlSetFocus As TextBox = Nothing
                                                    VALIDEERSCRCOMS(Iy, RECCODE, RECCODEUK, REQRUB, CRDMSG, IERR, lsTabRetour, CtlSetFocus)
                                                    ' On failure the script is closed, the tree node
                                                    ' named by lsTabRetour is shown and expanded, and
                                                    ' the control returned in CtlSetFocus gets focus.
                                                    ' Errors while doing so are ignored.
                                                    If IERR = 1 Then


                                                        FileClose(5)    'close script file



                                                        On Error Resume Next
                                                        Dim TN() As TreeNode
                                                        TN = Opstarten.frmInspectie.treeProject.Nodes.Find(lsTabRetour, True)
                                                        If TN.Length > 0 Then
                                                            TN(0).EnsureVisible()
                                                            TN(0).Expand()
                                                        End If
                                                        If IsNothing(CtlSetFocus) = False Then
                                                            Application.DoEvents()  ' to refresh first
                                                            CtlSetFocus.Focus()
                                                        End If
                                                        On Error GoTo 0
                                                        Exit Sub

                                                    End If

                                                End If   'de IFILECODE = 0

                                            End If

                                        End If   'Record code = zoeken

                                    Next
                                    ' Keys not in RECCODE or RECCODEUK are ignored in pass 3,
                                    ' because pass 4 reports them.
                                    Exit Do

                                ElseIf IPASS = 4 Then     'MSC        XXX       REC036  : Sleutel bij Veld<>, parameters ontbreken

                                    For Iy As Integer = 1 To MAXLEN
                                        If CRDMSG(1) = RECCODE(Iy) _
                                Or CRDMSG(1) = RECCODEUK(Iy) Then
                                            If ISEP > REQRUB(Iy) Then                       'REQRUB: Aantal velden per record line (Requirements)
                                                Call TRANSMSG(191, SCRFILE, _
                                                          Str(IRGKEY) & " (" & RECCODE(Iy) & ")", "")
                                                IERR = 3
                                                FileClose(5)
                                                Exit Sub
                                            End If
                                            GoTo L8
                                        End If
                                    Next

                                    Call TRANSMSG(195, SCRFILE, Str(IRGKEY) & " (" & R1 & ")", "")
                                    IERR = 2
                                    FileClose(5)
                                    Exit Sub

                                End If 'IPASS

                                ' Reached for any IPASS other than 3 or 4, including 2, so such a
                                ' pass stops with IERR = 2 at the first non-comment line.
                                Call TRANSMSG(195, SCRFILE, Str(IRGKEY), "")
                                IERR = 2
                                FileClose(5)
                                Exit Sub
L8:
                                Exit Do 'Line Input
                            End If
                        Loop      'for each field in line
                    Exit Select      '-------------------------------- Next Line in Script File -----------------------------
                End Select
            Loop                 'for all lines until end-of-file
            FileClose(5)     'close script file

            System.Windows.Forms.Application.DoEvents()
            If IPASS = 2 Then
            End If
        Else : Call TRANSMSG(196, SCRFILE, "", "")     'MSC      116         REC030  : Script file read error
            IERR = 4
        End If
        Exit Sub
L2:
        IERR = 1
        Resume Next
    End Sub

End Module
