' Helpers for the laboratory side of the report: exposure-time and sample-count totals, lookups
' that link analysed samples to their results, an exclusion check on analysis names, path and
' folder helpers, and a one-time split of the old laboratory configuration file into two new
' files. The totals and lookups work only on class-level fields and arrays that other code must
' fill first; they return or store results in those same fields instead of taking parameters. The
' configuration conversion reads the old file, writes the new files only where they are still
' missing, and calls GetLaboratoryCommunicationFolder once per laboratory section to fill its
' folder settings.
Imports System
Imports RALVORIA.General
Imports System.Data
Imports AxTx4oleLib

Imports System.Windows.Forms

Partial Public Class Algemeen
  ''' <summary>
  ''' Recomputes every time and sample-count total from the count fields and the exposure strings,
  ''' so it must run after those fields are set and again whenever any of them changes. Each result
  ''' field is overwritten, so calling it twice gives the same values.
  ''' </summary>
  Private Sub Calculatetotals()
    ' Int32.TryParse sets its target to 0 when the string is empty, Nothing or not a whole number,
    ' so an unusable exposure setting gives a per-sample time of 0 and a zero time total for that
    ' matrix.
    Int32.TryParse(lsBlootstellingNietHechtgebondenMateriaal, liNrNietHechtgebondenTijdPerMonsterMateriaal)
    Int32.TryParse(lsBlootstellingNietHechtgebondenLucht, liNrNietHechtgebondenTijdPerMonsterLucht)
    Int32.TryParse(lsBlootstellingNietHechtgebondenKleef, liNrNietHechtgebondenTijdPerMonsterKleef)
    Int32.TryParse(lsBlootstellingNietHechtgebondenVeeg, liNrNietHechtgebondenTijdPerMonsterVeeg)
    ' The not-asbestos-containing per-sample times are parsed from the same four strings as the
    ' lines above. Both groups therefore always share one per-sample time per matrix.
    Int32.TryParse(lsBlootstellingNietHechtgebondenMateriaal, liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal)
    Int32.TryParse(lsBlootstellingNietHechtgebondenLucht, liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht)
    Int32.TryParse(lsBlootstellingNietHechtgebondenKleef, liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef)
    Int32.TryParse(lsBlootstellingNietHechtgebondenVeeg, liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg)

    ' Same scheme for the bound category. Each of the four strings feeds both its
    ' asbestos-containing and its not-asbestos-containing per-sample time.
    Int32.TryParse(lsBlootstellingHechtgebondenMateriaal, liNrHechtgebondenTijdPerMonsterMateriaal)
    Int32.TryParse(lsBlootstellingHechtgebondenLucht, liNrHechtgebondenTijdPerMonsterLucht)
    Int32.TryParse(lsBlootstellingHechtgebondenKleef, liNrHechtgebondenTijdPerMonsterKleef)
    Int32.TryParse(lsBlootstellingHechtgebondenVeeg, liNrHechtgebondenTijdPerMonsterVeeg)
    Int32.TryParse(lsBlootstellingHechtgebondenMateriaal, liNrNietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal)
    Int32.TryParse(lsBlootstellingHechtgebondenLucht, liNrNietAsbestHoudendHechtgebondenTijdPerMonsterLucht)
    Int32.TryParse(lsBlootstellingHechtgebondenKleef, liNrNietAsbestHoudendHechtgebondenTijdPerMonsterKleef)
    Int32.TryParse(lsBlootstellingHechtgebondenVeeg, liNrNietAsbestHoudendHechtgebondenTijdPerMonsterVeeg)

    ' For the unknown category the per-sample fields carry "Hechtgebonden" in their name but are
    ' read from the Onbekend strings.
    Int32.TryParse(lsBlootstellingOnbekendMateriaal, liNrOnbekendHechtgebondenTijdPerMonsterMateriaal)
    Int32.TryParse(lsBlootstellingOnbekendLucht, liNrOnbekendHechtgebondenTijdPerMonsterLucht)
    Int32.TryParse(lsBlootstellingOnbekendKleef, liNrOnbekendHechtgebondenTijdPerMonsterKleef)
    Int32.TryParse(lsBlootstellingOnbekendVeeg, liNrOnbekendHechtgebondenTijdPerMonsterVeeg)
    Int32.TryParse(lsBlootstellingOnbekendMateriaal, liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal)
    Int32.TryParse(lsBlootstellingOnbekendLucht, liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht)
    Int32.TryParse(lsBlootstellingOnbekendKleef, liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef)
    Int32.TryParse(lsBlootstellingOnbekendVeeg, liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg)

    ' Time total per category and matrix is sample count times per-sample time. For example, 3
    ' material samples at 15 give 45, and a count of 0 gives 0 whatever the time.
    liNrNietHechtgebondenTijdTotaalMateriaal = liNrNietHechtgebondenMateriaal * liNrNietHechtgebondenTijdPerMonsterMateriaal
    liNrNietHechtgebondenTijdTotaalLucht = liNrNietHechtgebondenLucht * liNrNietHechtgebondenTijdPerMonsterLucht
    liNrNietHechtgebondenTijdTotaalKleef = liNrNietHechtgebondenKleef * liNrNietHechtgebondenTijdPerMonsterKleef
    liNrNietHechtgebondenTijdTotaalVeeg = liNrNietHechtgebondenVeeg * liNrNietHechtgebondenTijdPerMonsterVeeg
    liNrHechtgebondenTijdTotaalMateriaal = liNrHechtgebondenMateriaal * liNrHechtgebondenTijdPerMonsterMateriaal
    liNrHechtgebondenTijdTotaalLucht = liNrHechtgebondenLucht * liNrHechtgebondenTijdPerMonsterLucht
    liNrHechtgebondenTijdTotaalKleef = liNrHechtgebondenKleef * liNrHechtgebondenTijdPerMonsterKleef
    liNrHechtgebondenTijdTotaalVeeg = liNrHechtgebondenVeeg * liNrHechtgebondenTijdPerMonsterVeeg
    liNrOnbekendHechtgebondenTijdTotaalMateriaal = liNrOnbekendHechtgebondenMateriaal * liNrOnbekendHechtgebondenTijdPerMonsterMateriaal
    liNrOnbekendHechtgebondenTijdTotaalLucht = liNrOnbekendHechtgebondenLucht * liNrOnbekendHechtgebondenTijdPerMonsterLucht
    liNrOnbekendHechtgebondenTijdTotaalKleef = liNrOnbekendHechtgebondenKleef * liNrOnbekendHechtgebondenTijdPerMonsterKleef
    liNrOnbekendHechtgebondenTijdTotaalVeeg = liNrOnbekendHechtgebondenVeeg * liNrOnbekendHechtgebondenTijdPerMonsterVeeg

    ' The same count-times-time step for the twelve not-asbestos-containing counterparts, using
    ' the per-sample times parsed from the shared strings.
    liNrNietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal = liNrNietAsbestHoudendNietHechtgebondenMateriaal * liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal
    liNrNietAsbestHoudendNietHechtgebondenTijdTotaalLucht = liNrNietAsbestHoudendNietHechtgebondenLucht * liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht
    liNrNietAsbestHoudendNietHechtgebondenTijdTotaalKleef = liNrNietAsbestHoudendNietHechtgebondenKleef * liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef
    liNrNietAsbestHoudendNietHechtgebondenTijdTotaalVeeg = liNrNietAsbestHoudendNietHechtgebondenVeeg * liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg
    liNrNietAsbestHoudendHechtgebondenTijdTotaalMateriaal = liNrNietAsbestHoudendHechtgebondenMateriaal * liNrNietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal
    liNrNietAsbestHoudendHechtgebondenTijdTotaalLucht = liNrNietAsbestHoudendHechtgebondenLucht * liNrNietAsbestHoudendHechtgebondenTijdPerMonsterLucht
    liNrNietAsbestHoudendHechtgebondenTijdTotaalKleef = liNrNietAsbestHoudendHechtgebondenKleef * liNrNietAsbestHoudendHechtgebondenTijdPerMonsterKleef
    liNrNietAsbestHoudendHechtgebondenTijdTotaalVeeg = liNrNietAsbestHoudendHechtgebondenVeeg * liNrNietAsbestHoudendHechtgebondenTijdPerMonsterVeeg
    liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal = liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal * liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal
    liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht = liNrNietAsbestHoudendOnbekendHechtgebondenLucht * liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht
    liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef = liNrNietAsbestHoudendOnbekendHechtgebondenKleef * liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef
    liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg = liNrNietAsbestHoudendOnbekendHechtgebondenVeeg * liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg

    ' Sums the twelve asbestos-containing time totals, three categories by four matrices, into one
    ' figure. The next line does the same for the not-asbestos-containing totals.
    liNrAsbestHoudendTijdTotaal = liNrNietHechtgebondenTijdTotaalMateriaal + liNrNietHechtgebondenTijdTotaalLucht + liNrNietHechtgebondenTijdTotaalKleef + liNrNietHechtgebondenTijdTotaalVeeg + liNrHechtgebondenTijdTotaalMateriaal + liNrHechtgebondenTijdTotaalLucht + liNrHechtgebondenTijdTotaalKleef + liNrHechtgebondenTijdTotaalVeeg + liNrOnbekendHechtgebondenTijdTotaalMateriaal + liNrOnbekendHechtgebondenTijdTotaalLucht + liNrOnbekendHechtgebondenTijdTotaalKleef + liNrOnbekendHechtgebondenTijdTotaalVeeg
    liNrNietAsbestHoudendTijdTotaal = liNrNietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal + liNrNietAsbestHoudendNietHechtgebondenTijdTotaalLucht + liNrNietAsbestHoudendNietHechtgebondenTijdTotaalKleef + liNrNietAsbestHoudendNietHechtgebondenTijdTotaalVeeg + liNrNietAsbestHoudendHechtgebondenTijdTotaalMateriaal + liNrNietAsbestHoudendHechtgebondenTijdTotaalLucht + liNrNietAsbestHoudendHechtgebondenTijdTotaalKleef + liNrNietAsbestHoudendHechtgebondenTijdTotaalVeeg + liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal + liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht + liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef + liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg

    ' The overall time is the sum of the two group totals, so it always equals the sum of all
    ' twenty-four per-matrix totals.
    liNrTijdTotaal = liNrAsbestHoudendTijdTotaal + liNrNietAsbestHoudendTijdTotaal

    ' Counts only the twelve asbestos-containing sample counts. The next sum counts the twelve
    ' not-asbestos-containing ones.
    liNrAsbestHoudendAantalMonstersTotaal = liNrNietHechtgebondenMateriaal + liNrNietHechtgebondenLucht + liNrNietHechtgebondenKleef + liNrNietHechtgebondenVeeg + liNrHechtgebondenMateriaal + liNrHechtgebondenLucht + liNrHechtgebondenKleef + liNrHechtgebondenVeeg + liNrOnbekendHechtgebondenMateriaal + liNrOnbekendHechtgebondenLucht + liNrOnbekendHechtgebondenKleef + liNrOnbekendHechtgebondenVeeg

    liNrNietAsbestHoudendAantalMonstersTotaal = liNrNietAsbestHoudendNietHechtgebondenMateriaal + liNrNietAsbestHoudendNietHechtgebondenLucht + liNrNietAsbestHoudendNietHechtgebondenKleef + liNrNietAsbestHoudendNietHechtgebondenVeeg + liNrNietAsbestHoudendHechtgebondenMateriaal + liNrNietAsbestHoudendHechtgebondenLucht + liNrNietAsbestHoudendHechtgebondenKleef + liNrNietAsbestHoudendHechtgebondenVeeg + liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal + liNrNietAsbestHoudendOnbekendHechtgebondenLucht + liNrNietAsbestHoudendOnbekendHechtgebondenKleef + liNrNietAsbestHoudendOnbekendHechtgebondenVeeg

    ' Writes out all twenty-four counts again instead of adding the two group totals. The result
    ' is the same value, so any count added to one of the group sums must also be added here.
    liNrAantalMonstersTotaal = liNrNietHechtgebondenMateriaal + liNrNietHechtgebondenLucht + liNrNietHechtgebondenKleef + liNrNietHechtgebondenVeeg + liNrHechtgebondenMateriaal + liNrHechtgebondenLucht + liNrHechtgebondenKleef + liNrHechtgebondenVeeg + liNrOnbekendHechtgebondenMateriaal + liNrOnbekendHechtgebondenLucht + liNrOnbekendHechtgebondenKleef + liNrOnbekendHechtgebondenVeeg + liNrNietAsbestHoudendNietHechtgebondenMateriaal + liNrNietAsbestHoudendNietHechtgebondenLucht + liNrNietAsbestHoudendNietHechtgebondenKleef + liNrNietAsbestHoudendNietHechtgebondenVeeg + liNrNietAsbestHoudendHechtgebondenMateriaal + liNrNietAsbestHoudendHechtgebondenLucht + liNrNietAsbestHoudendHechtgebondenKleef + liNrNietAsbestHoudendHechtgebondenVeeg + liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal + liNrNietAsbestHoudendOnbekendHechtgebondenLucht + liNrNietAsbestHoudendOnbekendHechtgebondenKleef + liNrNietAsbestHoudendOnbekendHechtgebondenVeeg

  End Sub

  ''' <summary>
  ''' Returns True when some analysis sample has the given name, after trimming both sides, and at
  ''' least one analysis result points to that sample's Index through IndexKoppelAnalysemonsters.
  ''' </summary>
  Private Function AreThereAnalysesForThisSample(psSampleName As String) As Boolean
    Dim liIndex As Integer = 0
    Dim liIndex2 As Integer = 0
    Dim llIndexKoppelAnalyseMonsters As Integer

    ' The function name doubles as the result variable and as the "found" flag that the loop below
    ' checks.
    AreThereAnalysesForThisSample = False
    If lsAnalyseResultaten IsNot Nothing Then
      ' When several samples share the name, each is tried in turn until one with a linked result
      ' is found. A first match without results does not end the search.
      For liIndex = 0 To lsAnalyseMonsters.Length - 1
        ' Once the flag is set, the next pass of the outer loop reaches Else and leaves. The inner
        ' Exit For only ends the scan of the results.
        If AreThereAnalysesForThisSample = False Then
          ' StrComp returns 0 on equality. The names are trimmed so that padding from stored
          ' fields does not prevent a match.
          If StrComp(Trim(psSampleName), Trim(lsAnalyseMonsters(liIndex).AnlMons)) = 0 Then
            llIndexKoppelAnalyseMonsters = lsAnalyseMonsters(liIndex).Index
            ' Linear scan of all results for each matching sample, so the cost grows with samples
            ' times results.
            For liIndex2 = 0 To lsAnalyseResultaten.Length - 1
              If llIndexKoppelAnalyseMonsters = lsAnalyseResultaten(liIndex2).IndexKoppelAnalysemonsters Then
                AreThereAnalysesForThisSample = True
                ' Leaves only the results loop. The outer loop still runs once more to reach the
                ' Exit For in its Else branch.
                Exit For
              End If
            Next
          End If
        Else
          Exit For
        End If
      Next
    Else
      AreThereAnalysesForThisSample = False
    End If
  End Function

  ''' <summary>
  ''' Returns True when the name matches any entry of lsAnalyseExclusions. Both sides are trimmed,
  ''' and upper case is ignored through ToUpper together with a text comparison. If either the list
  ''' or the name is Nothing, the result is False.
  ''' </summary>
  Public Function CheckForAnalyseExclusionByName(psAnalyseName As String) As Boolean
    Dim liIndex As Integer = 0
    Dim lbAnalyseOK As Boolean = False

    CheckForAnalyseExclusionByName = False
    ' Uses And rather than AndAlso, so both Nothing tests are always evaluated. Neither test can
    ' throw, so the outcome is the same.
    If lsAnalyseExclusions IsNot Nothing And psAnalyseName IsNot Nothing Then
      While liIndex <> lsAnalyseExclusions.Length
        ' Stops at the first matching entry, so duplicates in the exclusion list do not change the
        ' result. For example, " pcb" matches "PCB".
        If StrComp(Trim(psAnalyseName.ToUpper), Trim(lsAnalyseExclusions(liIndex).ToUpper), vbTextCompare) = 0 Then
          CheckForAnalyseExclusionByName = True
          Exit While
        End If
        liIndex += 1
      End While
    Else
      CheckForAnalyseExclusionByName = False
    End If
    Return CheckForAnalyseExclusionByName
  End Function

  ''' <summary>
  ''' Pairs an OK or NOTOK state with a message, so that a routine can report failure and a reason
  ''' in one return value.
  ''' </summary>
  Structure ResultFunctionSubCall
    Public state As ResultFunctionSubCallState
    Public message As String
  End Structure

  Enum ResultFunctionSubCallState
    OK
    NOTOK
  End Enum

  ''' <summary>
  ''' Links a name to an integer method code. It is private to this class.
  ''' </summary>
  Private Structure DetermineMethodByInspector
    Dim Name As String
    Dim DetermineMethod As Integer
  End Structure

  ''' <summary>
  ''' Groups a status code with its display name, report text and colour text.
  ''' </summary>
  Structure StatusInformationStructure
    ''' <summary>
    ''' ReportStatus
    ''' </summary>
    ''' <remarks></remarks>
    Public Code As String
    Public Name As String
    Public ReportText As String
    Public Color As String
  End Structure

  ''' <summary>
  ''' One analysis result. IndexKoppelAnalysemonsters holds the Index of a DefAnalysemonsters1
  ''' entry; AreThereAnalysesForThisSample relies on this link.
  ''' </summary>
  Structure DefAnalyseResultaten1
    Dim Index As Integer
    ''' <summary>
    ''' Stored as Long, while the sample Index is Integer. The lookup compares them directly, so
    ''' values must stay within Integer range to match.
    ''' </summary>
    Dim IndexKoppelAnalysemonsters As Long
    Dim AnalyseNaam As String
    Dim Meetwaarde As String
  End Structure

  ''' <summary>
  ''' One analysed sample. AnlMons is the name that AreThereAnalysesForThisSample compares against,
  ''' and Index is the key that results refer to.
  ''' </summary>
  Structure DefAnalysemonsters1
    Dim Index As Integer
    Dim IndexKoppelAnalyseprojecten As Long
    '******************************************************************
    'Let op, voor archivering oude analyseprojecten moeten dan wel de
    'nieuwe velden idAnlMons en idAnlMOnsLaboratorium worden toegevoegd.
    'Enigste, zal dit verhaal via een ALTER database kunnen of niet
    '******************************************************************
    Dim idAnlMons As String
    Dim idAnlMonsLaboratorium As String
    Dim AnlMonsCertificaatNummer As String
    Dim AnlMons As String
  End Structure

  ''' <summary>
  ''' Header data of one analysis project, held as text except Index.
  ''' </summary>
  Structure DefAnalyseprojecten1
    Dim Bestandsnaam As String
    Dim IDOpdracht As String
    Dim IdOpdrachtLaboratorium As String
    Dim Klantcode As String
    Dim Certificaatnummer As String
    Dim CertificaatDatum As String
    Dim ProjectCode As String
    Dim ProjectNaam As String
    Dim ContactpersoonNaam As String
    Dim DatumLabopdracht As String
    Dim DatumOntvangstLabOpdracht As String
    Dim ProjectCoordinatorLab As String
    Dim Ordernummer As String
    Dim Opmerking As String
    Dim Status As String
    Dim Index As Long
  End Structure

  ''' <summary>
  ''' Returns the text after the last backslash. Nothing becomes "", and the input is trimmed first,
  ''' so " C:\a\b.txt " gives "b.txt" and "C:\a\" gives "". Only backslash counts as a separator.
  ''' </summary>
  Public Function RemovePath(File As String) As String
    If IsNothing(File) Then
      File = ""
    End If
    File = File.Trim
    If File = "" Then
    Else
      ' With no backslash the trimmed input is returned whole.
      If File.LastIndexOf("\") > -1 Then
        File = File.Substring(File.LastIndexOf("\") + 1)
      End If
    End If
    Return File
  End Function

  'Standardiseerd FTP folder voor communicatie met het lab regelen
  Public Function GetLaboratoryCommunicationFolder(Mode As String, DirCommunication As String) As String
    ' Builds the subfolder path from the base folder plus Mode, for example "Requests" or
    ' "Results", and normalises it with ProperPath.
    Dim FolderName As String = gsRALVORIAGeneral.ProperPath(DirCommunication & Mode)
    ' A failure to create the folder is swallowed on purpose; the existence check below decides
    ' the outcome instead.
    If Not IO.Directory.Exists(FolderName) Then
      Try
        IO.Directory.CreateDirectory(FolderName)
      Catch ex As Exception

      End Try
    End If
    ' If the subfolder still does not exist, the base communication folder itself is returned, so
    ' callers always receive some path rather than an error.
    If Not IO.Directory.Exists(FolderName) Then
      FolderName = gsRALVORIAGeneral.ProperPath(DirCommunication)
    End If
    Return FolderName
  End Function

  ''' <summary>
  ''' Splits the old Laboratorium.ini into LaboratoriumAlgemeen.ini, holding the contact person and
  ''' XSD folder, and LaboratoriumLogin.ini, holding one section per laboratory. The method is meant
  ''' to run at start-up and does nothing once the new files exist.
  ''' </summary>
  Public Sub ConvertLaboratoryINI(DirCommunication As String, DirConfig As String, DirConfigCentral As String)
    Dim lsTemp As String
    Dim lsPath As String
    Dim lsFile As String

    ' Stops if both new files already exist in either the local or the central folder, so the
    ' conversion is not repeated. It also stops when there is no old file to convert.
    If (IO.File.Exists(DirConfig & "LaboratoriumAlgemeen.ini") Or IO.File.Exists(DirConfigCentral & "LaboratoriumAlgemeen.ini")) And
      (IO.File.Exists(DirConfig & "LaboratoriumLogin.ini") Or IO.File.Exists(DirConfigCentral & "LaboratoriumLogin.ini")) Then
      'Er is iets onverwachts gebeurd eerste centr file is al weg/omgebouwd
      Return
    Else
      If IO.File.Exists(DirConfig & "Laboratorium.ini") = False And IO.File.Exists(DirConfigCentral & "Laboratorium.ini") = False Then
        'Geen laboratorium.ini
        Return
      End If
    End If

    Dim lIniFile As iniFile
    Dim sConfigFolder As String = ""
    ' The local configuration folder takes precedence over the central one. The new files are
    ' written next to whichever old file was found.
    If IO.File.Exists(DirConfig & "Laboratorium.ini") Then
      lIniFile = New iniFile(DirConfig & "Laboratorium.ini")
      sConfigFolder = DirConfig
    Else
      lIniFile = New iniFile(DirConfigCentral & "Laboratorium.ini")
      sConfigFolder = DirConfigCentral
    End If

    ' Converts only when the old file has both a contact name and a first laboratory name.
    ' Anything less is treated as an incomplete file and left alone.
    If lIniFile.GetString("General", "ContactpersoonNaam", "") = "" Or lIniFile.GetString("Laboratorium1", "Naam", "") = "" Then
      'Er is iets onverwachts gebeurd er is geen laboratorium.ini
      Return
    End If

    ' Each new file is written only when it is absent, so an existing file is never overwritten.
    ' The XSD folder falls back to the central configuration folder.
    If IO.File.Exists(sConfigFolder & "LaboratoriumAlgemeen.ini") = False Then
      Dim lAlgemeen As iniFile = New iniFile(sConfigFolder & "LaboratoriumAlgemeen.ini")
      lAlgemeen.WriteString("General", "ContactpersoonNaam", lIniFile.GetString("General", "ContactpersoonNaam", ""))
      lAlgemeen.WriteString("General", "ContactpersoonFunctie", lIniFile.GetString("General", "ContactpersoonFunctie", ""))
      lAlgemeen.WriteString("General", "ContactpersoonEmail", lIniFile.GetString("General", "ContactpersoonEmail", ""))
      lAlgemeen.WriteString("General", "ContactpersoonTelefoon", lIniFile.GetString("General", "ContactpersoonTelefoon", ""))
      lAlgemeen.WriteString("General", "XSDBestanden", lIniFile.GetString("General", "XSDBestanden", DirConfigCentral))
    End If
    ' Copies every laboratory section, Laboratorium1, Laboratorium2 and so on, key by key, using a
    ' default wherever the old file lacks a key.
    If IO.File.Exists(sConfigFolder & "LaboratoriumLogin.ini") = False Then
      Dim lLogin As iniFile = New iniFile(sConfigFolder & "LaboratoriumLogin.ini")
      Dim iId As Integer = 0

      ' Sections are read in order until one has no Naam. A gap, such as Laboratorium3 missing
      ' while Laboratorium4 exists, ends the copy at Laboratorium2.
      Do
        iId += 1
        ' lsTemp keeps the section's Naam so it can serve as the default for Naam and NaamRapport
        ' below.
        lsTemp = lIniFile.GetString("Laboratorium" & iId.ToString, "Naam", "")
        If lsTemp = "" Then
          Exit Do
        End If

        lLogin.WriteString("Laboratorium" & iId.ToString, "Naam", lIniFile.GetString("Laboratorium" & iId.ToString, "Naam", lsTemp))
        ' NaamRapport falls back to the laboratory name when the old file has none.
        lLogin.WriteString("Laboratorium" & iId.ToString, "NaamRapport", lIniFile.GetString("Laboratorium" & iId.ToString, "NaamRapport", lsTemp))
        lLogin.WriteString("Laboratorium" & iId.ToString, "Adres", lIniFile.GetString("Laboratorium" & iId.ToString, "Adres", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "Postcode", lIniFile.GetString("Laboratorium" & iId.ToString, "Postcode", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "Plaats", lIniFile.GetString("Laboratorium" & iId.ToString, "Plaats", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "DefaultLabo", lIniFile.GetString("Laboratorium" & iId.ToString, "DefaultLabo", "0"))

        lLogin.WriteString("Laboratorium" & iId.ToString, "KVKNummer", lIniFile.GetString("Laboratorium" & iId.ToString, "KVKNummer", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "VestigingID", lIniFile.GetString("Laboratorium" & iId.ToString, "VestigingID", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "DetectLaboratorium", lIniFile.GetString("Laboratorium" & iId.ToString, "DetectLaboratorium", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "Klantcode", lIniFile.GetString("Laboratorium" & iId.ToString, "Klantcode", ""))

        'Aanbodbestand

        lsTemp = lIniFile.GetString("Laboratorium" & iId.ToString, "Aanbodbestand", "")
        ' When the referenced offer file exists, it is copied into the central configuration
        ' folder unless a file of that name is already there. Only the bare file name is then
        ' stored. A path that does not exist is written unchanged.
        If lsTemp = "" = False Then
          If IO.File.Exists(lsTemp) Then
            lsPath = ""
            lsFile = ""
            On Error Resume Next
            ' With no backslash, LastIndexOf returns -1, so the path becomes "" and the file name
            ' is the whole value.
            lsPath = lsTemp.Substring(0, lsTemp.LastIndexOf("\") + 1)
            lsFile = lsTemp.Substring(lsTemp.LastIndexOf("\") + 1)
            On Error GoTo 0
            If lsFile = "" = False Then
              If IO.File.Exists(DirConfigCentral & lsFile) = False Then
                IO.File.Copy(lsPath & lsFile, DirConfigCentral & lsFile, True)
              End If
              ' Unlike the XSD keys below, this key stores just the file name, without the central
              ' folder.
              lsTemp = lsFile
            Else

            End If
          End If
        End If
        lLogin.WriteString("Laboratorium" & iId.ToString, "Aanbodbestand", lsTemp)
        lLogin.WriteString("Laboratorium" & iId.ToString, "AanbodbestandDateTimeStamp", lIniFile.GetString("Laboratorium" & iId.ToString, "AanbodbestandDateTimeStamp", ""))

        lLogin.WriteString("Laboratorium" & iId.ToString, "UrgentieStandaard", lIniFile.GetString("Laboratorium" & iId.ToString, "UrgentieStandaard", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "AnalyseStandaard", lIniFile.GetString("Laboratorium" & iId.ToString, "AnalyseStandaard", ""))

        lLogin.WriteString("Laboratorium" & iId.ToString, "AnalyseLuchtStandaard", lIniFile.GetString("Laboratorium" & iId.ToString, "AnalyseLuchtStandaard", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "AnalyseKleefStandaard", lIniFile.GetString("Laboratorium" & iId.ToString, "AnalyseKleefStandaard", ""))

        'XSDAanbod
        lsTemp = lIniFile.GetString("Laboratorium" & iId.ToString, "XSDAanbod", "")
        ' The XSD file is copied centrally in the same way, but the stored value is the full
        ' central path. The same steps repeat below for the order and result schemas.
        If lsTemp = "" = False Then
          If IO.File.Exists(lsTemp) Then
            lsPath = ""
            lsFile = ""
            On Error Resume Next
            lsPath = lsTemp.Substring(0, lsTemp.LastIndexOf("\") + 1)
            lsFile = lsTemp.Substring(lsTemp.LastIndexOf("\") + 1)
            On Error GoTo 0
            If lsFile = "" = False Then
              If IO.File.Exists(DirConfigCentral & lsFile) = False Then
                IO.File.Copy(lsPath & lsFile, DirConfigCentral & lsFile, True)
              End If
              ' Pointing at the central copy means later reads do not depend on the original
              ' location still existing.
              lsTemp = DirConfigCentral & lsFile
            End If
          End If
        End If
        lLogin.WriteString("Laboratorium" & iId.ToString, "XSDAanbod", lsTemp)
        'XSDOpdracht

        lsTemp = lIniFile.GetString("Laboratorium" & iId.ToString, "XSDOpdracht", "")
        If lsTemp = "" = False Then
          If IO.File.Exists(lsTemp) Then
            lsPath = ""
            lsFile = ""
            On Error Resume Next
            lsPath = lsTemp.Substring(0, lsTemp.LastIndexOf("\") + 1)
            lsFile = lsTemp.Substring(lsTemp.LastIndexOf("\") + 1)
            On Error GoTo 0
            If lsFile = "" = False Then
              If IO.File.Exists(DirConfigCentral & lsFile) = False Then
                IO.File.Copy(lsPath & lsFile, DirConfigCentral & lsFile, True)
              End If
              lsTemp = DirConfigCentral & lsFile
            End If
          End If
        End If
        lLogin.WriteString("Laboratorium" & iId.ToString, "XSDOpdracht", lsTemp)

        'XSDResultaat
        lsTemp = lIniFile.GetString("Laboratorium" & iId.ToString, "XSDResultaat", "")
        If lsTemp = "" = False Then
          If IO.File.Exists(lsTemp) Then
            lsPath = ""
            lsFile = ""
            On Error Resume Next
            lsPath = lsTemp.Substring(0, lsTemp.LastIndexOf("\") + 1)
            lsFile = lsTemp.Substring(lsTemp.LastIndexOf("\") + 1)
            On Error GoTo 0
            If lsFile = "" = False Then
              If IO.File.Exists(DirConfigCentral & lsFile) = False Then
                IO.File.Copy(lsPath & lsFile, DirConfigCentral & lsFile, True)
              End If
              lsTemp = DirConfigCentral & lsFile
            End If
          End If
        End If
        lLogin.WriteString("Laboratorium" & iId.ToString, "XSDResultaat", lsTemp)

        ' The communication method defaults to "1" when the old file has none.
        lLogin.WriteString("Laboratorium" & iId.ToString, "CommunicatieMethode", lIniFile.GetString("Laboratorium" & iId.ToString, "CommunicatieMethode", "1"))
        ' The request and result folders are not taken from the old file. They are derived from
        ' DirCommunication, so every laboratory section gets the same two folders, or the base
        ' folder if a subfolder cannot be created.
        lsTemp = GetLaboratoryCommunicationFolder("Requests", DirCommunication)
        lLogin.WriteString("Laboratorium" & iId.ToString, "CommunicatieMap", ProperPath(lsTemp))
        lsTemp = GetLaboratoryCommunicationFolder("Results", DirCommunication)
        lLogin.WriteString("Laboratorium" & iId.ToString, "CommunicatieMapResultaten", ProperPath(lsTemp))
        lLogin.WriteString("Laboratorium" & iId.ToString, "FTPPath", lIniFile.GetString("Laboratorium" & iId.ToString, "FTPPath", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "FTPUser", lIniFile.GetString("Laboratorium" & iId.ToString, "FTPUser", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "FTPPassword", lIniFile.GetString("Laboratorium" & iId.ToString, "FTPPassword", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "FTPFingerprint", lIniFile.GetString("Laboratorium" & iId.ToString, "FTPFingerprint", ""))
        lLogin.WriteString("Laboratorium" & iId.ToString, "FTPAddUserToPath", lIniFile.GetString("Laboratorium" & iId.ToString, "FTPAddUserToPath", "0"))
      Loop
    End If
  End Sub

  ''' <summary>
  ''' Returns True only when the configured software name, compared in lower case, equals one of
  ''' four fixed names.
  ''' </summary>
  Public Function IsyriLinrAsbestRapportage() As Boolean
    ' ToLower makes the comparison ignore case. lsSoftwarenaam must not be Nothing here, since
    ' ToLower is called on it directly.
    If lsSoftwarenaam.ToLower = "taldato asbest rapportage" Or
      lsSoftwarenaam.ToLower = "taldato asbest cloud rapportage 2014" Or
       lsSoftwarenaam.ToLower = "taldato asbest cloud rapportage 2014 plus" Or
      lsSoftwarenaam.ToLower = "taldato asbest rapportage 2014 plus" Then
      Return True
    End If
    Return False
  End Function
End Class
