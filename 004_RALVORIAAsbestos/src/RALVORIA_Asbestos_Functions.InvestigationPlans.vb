' Makes sure a central OnderzoeksOpzet.ini of investigation plans exists, then reads its numbered
' Plan sections into a 1-based array and checks them against a fixed series of rules. On the first
' run, when that file is missing, default plan sections are requested, two ShowHide switches are
' set to "0", and two script entries are added to the ASBESTTO.LST list if absent. Reading always
' restarts at the DoItAgain label, which clears the caller's count and array, whenever default or
' missing pre-2017 sections have been added. Every check shows its translated message and returns
' False on the first failure.
Option Strict Off
Option Explicit On

Imports System.Drawing.Bitmap
Imports System.IO
Imports System.Security.AccessControl
Imports RALVORIA.Applications.Filehandling

Partial Public Class RALVORIA_Asbestos_Functions

  ''' <summary>
  ''' Fills the ByRef count and array so that plans sit at indices 1 to giNrInvestigationPlans, with
  ''' index 0 unused; returns True only when every check below passes.
  ''' </summary>
  Public Overridable Function ReadInvestigationPlans(ByRef giNrInvestigationPlans As Integer, ByRef gsInvestigationPlan() As InvestigationPlan) As Boolean
    '****************************************************************************
    'Doel:              Investigation plans are read from the initialization file and checked.
    '****************************************************************************
    Dim liCounter As Integer
    Dim lsDataToUse As String
    Dim GCSini As RALVORIA.General.iniFile
    Dim InvestigationPlansFile As RALVORIA.General.iniFile
    Dim ExportFs As System.IO.FileStream
    Dim ImportFs As System.IO.FileStream
    Dim SW As StreamWriter
    Dim FR As StreamReader
    Dim ImportList As String()
    Dim lsDescription As String
    Dim lsShortDescription As String
    Dim lsOverview As String
    Dim lsFileName As String 'Name of the .STD file
    Dim lbInvestigationPlanExists As Boolean
    Dim liCounterLine_InvestigationPlans As Integer
    Dim liLineCount_InvestigationPlans As Integer
    Dim liCounterNummer As Integer
    Dim lbExport As Boolean

    ' This first-run block runs only when OnderzoeksOpzet.ini is absent, so the ShowHide changes
    ' and list additions happen once, not on every call.
    If Not System.IO.File.Exists(gsDirConfigCentral & "OnderzoeksOpzet.ini") Then
      InvestigationPlansCreatePre2017Section("Plan1", "TypeAPre2017", "Type A", "PRE2017TYPEA", "PRE2017TYPEA")
      InvestigationPlansCreatePre2017Section("Plan2", "TypeBPre2017", "Type B", "PRE2017TYPEB", "PRE2017TYPEB")
      InvestigationPlansCreateSection("Plan3", "Complex", "Complex", "CmplxDef")
      InvestigationPlansCreateSection("Plan4", "Address", "Address", "AddDef")

      ' Sets the BronRisicoKlasse3 keys to "0" in both ShowHide.ini and ShowHideRapportage.ini, in
      ' the central configuration directory.
      GCSini = New RALVORIA.General.iniFile(gsDirConfigCentral & "ShowHide.ini")
      GCSini.WriteString("BronRisicoKlasse3", "Show", "0")
      GCSini.WriteString("BronRisicoKlasse3", "VerplWvb", "0")
      GCSini.WriteString("BronRisicoKlasse3", "VerplInv", "0")
      GCSini = New RALVORIA.General.iniFile(gsDirConfigCentral & "ShowHideRapportage.ini")
      GCSini.WriteString("BronRisicoKlasse3", "Show", "0")
      GCSini.WriteString("BronRisicoKlasse3", "VerplRap", "0")

      'Read  ASBESTTO.LST into an importList
      If System.IO.File.Exists(gsDirConfigCentral & "ASBESTTO.LST") Then
        ' A missing list file is created empty first, so the reader below always has a stream; an
        ' empty file splits into one empty element and still takes the append path.
        ImportFs = New System.IO.FileStream(gsDirConfigCentral & "ASBESTTO.LST", IO.FileMode.Open)
      Else
        ImportFs = New System.IO.FileStream(gsDirConfigCentral & "ASBESTTO.LST", IO.FileMode.Create)
      End If
      FR = New StreamReader(ImportFs, System.Text.Encoding.Default)

      ' Splitting on vbCrLf leaves a trailing empty element when the file ends with a line break;
      ' such empty elements are dropped again when the list is written back.
      ImportList = Split(FR.ReadToEnd, vbCrLf)
      FR.Close()
      ImportFs.Close()
      On Error GoTo 0

      If IsNothing(ImportList) = False Then
        liLineCount_InvestigationPlans = ImportList.Length

        ' Two passes add the address entry (last field "0") and the complex entry (last field
        ' "1"), each in the pipe-separated form Description|ShortDescription|Overview|FileName.
        For liCounterNummer = 1 To 2
          If liCounterNummer = 1 Then
            lsDescription = "RALVORIA voorbeeld script asbestinventarisatie Adres"
            lsShortDescription = "RALVORIA Script Asbestinventarisatie Adres"
            lsOverview = "Inventarisatie_"
            lsFileName = "0"
          Else
            lsDescription = "RALVORIA voorbeeld script asbestinventarisatie Complex"
            lsShortDescription = "RALVORIA Script Asbestinventarisatie Complex"
            lsOverview = "Complex_"
            lsFileName = "1"
          End If

          ' Here True means no line matched yet, so the entry still has to be appended; a match
          ' sets it to False and stops the scan.
          lbInvestigationPlanExists = True
          For liCounterLine_InvestigationPlans = 0 To liLineCount_InvestigationPlans - 1
            If IsNothing(ImportList(liCounterLine_InvestigationPlans)) = False Then
              If ImportList(liCounterLine_InvestigationPlans) <> "" Then
                ' The match is on field 2 as returned by GetField, without regard to case, so an
                ' existing "ralvoria script asbestinventarisatie adres" line also prevents the
                ' append.
                If gsRALVORIAGeneral.GetField(ImportList(liCounterLine_InvestigationPlans), 2).ToLower = lsShortDescription.ToLower Then
                  lbInvestigationPlanExists = False
                  Exit For
                End If
              End If
            End If
          Next

          If lbInvestigationPlanExists = True Then
            liLineCount_InvestigationPlans = liLineCount_InvestigationPlans + 1
            ' Grows the list by one and puts the new entry in the last slot; for example, a list
            ' of 5 lines becomes 6 with the entry at index 5.
            ReDim Preserve ImportList(liLineCount_InvestigationPlans - 1)
            ImportList(liLineCount_InvestigationPlans - 1) = lsDescription & "|" & lsShortDescription & "|" & lsOverview & "|" & lsFileName
          End If
        Next

        ' FileMode.Create truncates the file, so the whole list, including the lines read in, is
        ' rewritten in its original order with empty lines skipped.
        ExportFs = New System.IO.FileStream(gsDirConfigCentral & "Asbestto.lst", IO.FileMode.Create)
        SW = New StreamWriter(ExportFs)
        SW.NewLine = vbCrLf
        For liCounterLine_InvestigationPlans = 0 To ImportList.Length - 1
          If ImportList(liCounterLine_InvestigationPlans) <> "" Then
            SW.WriteLine(ImportList(liCounterLine_InvestigationPlans))
          End If
        Next
        SW.Close()
        ExportFs.Close()

      End If
    End If

DoItAgain:
    'Clear all settings
    giNrInvestigationPlans = 0
    ' Shrinks the array to no elements, so a jump back to DoItAgain starts from an empty array
    ' rather than from plans read earlier.
    ReDim Preserve gsInvestigationPlan(-1)

    'OnderzoeksOpzet.ini
    InvestigationPlansFile = New RALVORIA.General.iniFile(gsDirConfigCentral & "OnderzoeksOpzet.ini")

    liCounter = 0
    Do
      liCounter = liCounter + 1

      'Plan couter trough file to get number of plans.
      lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "Description", "")
      ' Reading stops at the first PlanN section without a Description, so numbering must be
      ' contiguous: with Plan1, Plan2 and Plan4 present, only two plans are read.
      If lsDataToUse = "" Then Exit Do


      'It must be plan 1, 2, 3, 4, etc. in the next line of code no increase is necessary!
      giNrInvestigationPlans = giNrInvestigationPlans + 1
      'Increase plans to read.
      ReDim Preserve gsInvestigationPlan(giNrInvestigationPlans)

      With gsInvestigationPlan(giNrInvestigationPlans)
        .UniqueID = InvestigationPlansFile.GetString("Plan" & liCounter, "UniqueID", "")
        .Type = InvestigationPlansFile.GetString("Plan" & liCounter, "Type", "")
        .Description = lsDataToUse
        ' When ShortDescription or Overview is missing it falls back to the Description, so these
        ' two are blank only when set explicitly to blank.
        .ShortDescription = InvestigationPlansFile.GetString("Plan" & liCounter, "ShortDescription", lsDataToUse)
        .Overview = InvestigationPlansFile.GetString("Plan" & liCounter, "Overview", lsDataToUse)

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "Pre2017", "0")
        .Pre2017 = "0"
        ' Pre2017 becomes "1" only when the key is "1" and the Type is one of the two pre-2017
        ' types, compared without regard to case; any other value gives "0".
        If lsDataToUse = "1" And (.Type.ToLower = "PRE2017TYPEA".ToLower Or .Type.ToLower = "PRE2017TYPEB".ToLower) Then .Pre2017 = "1"

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "UseForComplex", "0")
        .UseForComplex = "0"
        ' The Use flags are forced to "0" for pre-2017 types; for example Type pre2017typeb with
        ' UseForAddress=1 still ends with UseForAddress "0".
        If lsDataToUse = "1" And .Type.ToLower <> "PRE2017TYPEA".ToLower And .Type.ToLower <> "PRE2017TYPEB".ToLower Then .UseForComplex = "1"

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "UseForAddress", "0")
        .UseForAddress = "0"
        If lsDataToUse = "1" And .Type.ToLower <> "PRE2017TYPEA".ToLower And .Type.ToLower <> "PRE2017TYPEB".ToLower Then .UseForAddress = "1"

        ' A missing Norm key yields the default text shown here, so the later Norm check fails
        ' only on a Norm explicitly set to blank.
        .Norm = InvestigationPlansFile.GetString("Plan" & liCounter, "Norm", "SC540 2017")

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "Default", "0")
        .DefaultPlan = "0"
        If lsDataToUse = "1" Then .DefaultPlan = "1"

        'ShowHide
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "ShowHide", "")
        ' The ShowHide and translation names are stored as read; only the two ShowHide names are
        ' validated further down.
        .ShowHide = lsDataToUse

        'ShowHideRapportage
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "ShowHideRapportage", "")
        .ShowHideRapportage = lsDataToUse

        'Translation
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "TranslationINV", "")
        .TranslationINV = lsDataToUse

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "TranslationRAP", "")
        .TranslationRAP = lsDataToUse

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "TranslationRAPMOD", "")
        .TranslationRAPMOD = lsDataToUse

        'Own forms when found
        .NrOwnForms = 0
        ReDim .OwnForms(-1)
        ' Declared with an initializer inside the plan loop, so the counter restarts at 0 for each
        ' plan.
        Dim liCounterForm As Integer = 0
        Do
          liCounterForm = liCounterForm + 1
          lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "OwnForm" & liCounterForm.ToString, "")

          'If not found exit loop.
          If lsDataToUse = "" Then Exit Do
          ' Only names whose file exists in the central configuration directory are kept, packed
          ' from index 1; for example files found for OwnForm1 and OwnForm3 but not OwnForm2 give
          ' NrOwnForms 2 with OwnForm3's name at index 2.
          If IO.File.Exists(gsDirConfigCentral & lsDataToUse) Then
            .NrOwnForms += 1
            ReDim Preserve .OwnForms(.NrOwnForms)
            .OwnForms(.NrOwnForms) = lsDataToUse
          End If
        Loop

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "Prefix", "")
        .Voorloper = lsDataToUse

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "Postfix", "")
        .Achtervoegsel = lsDataToUse

        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "NEN2991", "0")
        ' Anything other than "1" is stored as "0", and NEN2991 = "1" clears Pre2017 even on a
        ' plan of a pre-2017 type.
        If lsDataToUse <> "1" Then lsDataToUse = "0"
        If lsDataToUse = "1" Then .Pre2017 = "0"
        .NEN2991 = lsDataToUse

        'ReikwijdteFile
        lsDataToUse = ""
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "ReikwijdteFile", "")
        .ReikwijdteFile = lsDataToUse

        'AanleidingFile
        lsDataToUse = ""
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "AanleidingFile", "")
        .AanleidingFile = lsDataToUse

        'TypeAsbestFile
        lsDataToUse = ""
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "TypeAsbestFile", "")
        .TypeAsbestFile = lsDataToUse

        'SoortAsbestFile
        lsDataToUse = ""
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "SoortAsbestFile", "")
        .SoortAsbestFile = lsDataToUse

        'OppervlakteStructuurFile
        lsDataToUse = ""
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "OppervlakteStructuurFile", "")
        .OppervlakteStructuurFile = lsDataToUse

        'OppervlakteConditieFile
        lsDataToUse = ""
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "OppervlakteConditieFile", "")
        .OppervlakteConditieFile = lsDataToUse

        'Show at project startup
        lsDataToUse = ""
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "ShowDocumentAtProjectStartup", "")
        .ShowDocumentAtProjectStartup = lsDataToUse
        lsDataToUse = ""
        lsDataToUse = InvestigationPlansFile.GetString("Plan" & liCounter, "ShowFormAtProjectStartup", "")
        .ShowFormAtProjectStartup = lsDataToUse
      End With
    Loop

    ' With no plans read, the default sections are requested and the file is read again from the
    ' start.
    If giNrInvestigationPlans = 0 Then
      InvestigationPlansCreatePre2017Section("Plan1", "TypeAPre2017", "Type A", "PRE2017TYPEA", "PRE2017TYPEA")
      InvestigationPlansCreatePre2017Section("Plan2", "TypeBPre2017", "Type B", "PRE2017TYPEB", "PRE2017TYPEB")
      InvestigationPlansCreateSection("Plan3", "Complex", "Complex", "CmplxDef")
      InvestigationPlansCreateSection("Plan4", "Address", "Address", "AddDef")
      ' Read again only when the defaults could be written, so an unwritable file does not loop.
      If InvestigationPlansFile.GetString("Plan1", "Description", "") <> "" Then GoTo DoItAgain
    End If

    'Every investigation plan must have a unique ID:
    Dim liCounter2 As Integer
    Dim lbExists As Boolean
    lbExists = False
    lbExport = True
    ' Every plan needs a UniqueID that is not blank after trimming; the first blank one stops the
    ' scan.
    For liCounter2 = 1 To giNrInvestigationPlans
      If gsInvestigationPlan(liCounter2).UniqueID.Trim = "" Then
        lbExport = False
        Exit For
      End If
    Next

    If lbExport = False Then
      MsgBox(gsRALVORIAGeneral.SetText(43, gsTranslationRALVORIAAsbestos(43), gsShowTranslationNumbers), vbOKOnly + vbInformation, gsSoftwarename)
      Return False
    Else
      'When pre 2017 plan type A not exist -> offer default translation file with pre 2017 plan type A.
      lbExists = False
      ' Without a plan of type PRE2017TYPEA, the user can accept having one appended as the next
      ' plan number, after which everything is re-read and rechecked; refusing returns False.
      For liCounter2 = 1 To giNrInvestigationPlans
        If gsInvestigationPlan(liCounter2).Type.ToLower = "PRE2017TYPEA".ToLower Then
          lbExists = True
          Exit For
        End If
      Next
      If lbExists = False Then
        If MessageBox.Show(gsRALVORIAGeneral.SetText(41, gsTranslationRALVORIAAsbestos(41), gsShowTranslationNumbers), gsSoftwarename, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          InvestigationPlansCreatePre2017Section("Plan" & (giNrInvestigationPlans + 1).ToString, "TypeAPre2017", "Type A", "PRE2017TYPEA", "PRE2017TYPEA")
          GoTo DoItAgain
        Else
          Return False
        End If
      End If
      'When pre 2017 plan type B not exist -> offer default translation file with pre 2017 plan type B.
      lbExists = False
      ' Same check for PRE2017TYPEB, run only after the type A check has passed, with the new
      ' section appended as the next plan number.
      For liCounter2 = 1 To giNrInvestigationPlans
        If gsInvestigationPlan(liCounter2).Type.ToLower = "PRE2017TYPEB".ToLower Then
          lbExists = True
          Exit For
        End If
      Next
      If lbExists = False Then
        If MessageBox.Show(gsRALVORIAGeneral.SetText(42, gsTranslationRALVORIAAsbestos(42), gsShowTranslationNumbers), gsSoftwarename, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          InvestigationPlansCreatePre2017Section("Plan" & (giNrInvestigationPlans + 1).ToString, "TypeBPre2017", "Type B", "PRE2017TYPEB", "PRE2017TYPEA")
          GoTo DoItAgain
        Else
          Return False
        End If
      End If
    End If

    'Investigation plan must have unique ID:
    Dim lsListOfExistingPlans As String
    Dim liCounter3 As Integer
    ' Builds a pipe-delimited list of the IDs seen so far and searches it for each ID; IDs "A",
    ' "B", "A" give "|A|B|", which already holds "|A|" at the third plan. The comparison is
    ' case-sensitive.
    lsListOfExistingPlans = "|"
    For liCounter3 = 1 To giNrInvestigationPlans
      Dim lsDescriptionOfInvestigationPlan As String
      lsDescriptionOfInvestigationPlan = gsInvestigationPlan(liCounter3).UniqueID
      If lsListOfExistingPlans.IndexOf("|" & lsDescriptionOfInvestigationPlan & "|") > -1 Then
        'Error in line
        MessageBox.Show(gsRALVORIAGeneral.SetText(40, gsTranslationRALVORIAAsbestos(40), gsShowTranslationNumbers), gsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
      Else
        'Add ID of investigation plan to list of existing plans
        lsListOfExistingPlans = lsListOfExistingPlans & lsDescriptionOfInvestigationPlan & "|"
      End If
    Next

    'Description, short description and overview must be entered.
    lbExists = True
    Dim liCounter4 As Integer
    For liCounter4 = 1 To giNrInvestigationPlans
      ' Fails when any one of Description, ShortDescription or Overview is blank after trimming.
      If gsInvestigationPlan(liCounter4).Description.Trim = "" Or gsInvestigationPlan(liCounter4).ShortDescription.Trim = "" Or gsInvestigationPlan(liCounter4).Overview.Trim = "" Then
        lbExists = False
        Exit For
      End If
    Next
    'If not entered
    If lbExists = False Then
      MsgBox(gsRALVORIAGeneral.SetText(44, gsTranslationRALVORIAAsbestos(44), gsShowTranslationNumbers), vbOKOnly + vbInformation, gsSoftwarename)
      Return False
    End If

    'Norm must be entered.
    lbExists = True
    Dim liCounter5 As Integer
    For liCounter5 = 1 To giNrInvestigationPlans
      ' The Norm value is checked after trimming, so a Norm of spaces only also fails.
      If gsInvestigationPlan(liCounter5).Norm.Trim = "" Then
        lbExists = False
        Exit For
      End If
    Next
    'If norm not entered
    If lbExists = False Then
      MsgBox(gsRALVORIAGeneral.SetText(45, gsTranslationRALVORIAAsbestos(45), gsShowTranslationNumbers), vbOKOnly + vbInformation, gsSoftwarename)
      Return False
    End If

    'Description must be unique
    lsListOfExistingPlans = "|"
    Dim liCounter6 As Integer
    For liCounter6 = 1 To giNrInvestigationPlans
      Dim lsDescriptionOfInvestigationPlan As String
      ' Descriptions are compared in lower case, so "Complex" and "complex" count as duplicates,
      ' unlike the case-sensitive ID check above.
      lsDescriptionOfInvestigationPlan = gsInvestigationPlan(liCounter6).Description.ToLower
      If lsListOfExistingPlans.ToLower.IndexOf("|" & lsDescriptionOfInvestigationPlan & "|") > -1 Then
        'Error In line
        MessageBox.Show(gsRALVORIAGeneral.SetText(48, gsTranslationRALVORIAAsbestos(48), gsShowTranslationNumbers), gsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return False
      Else
        'Add description to list of existing plans
        lsListOfExistingPlans = lsListOfExistingPlans & lsDescriptionOfInvestigationPlan & "|"
      End If
    Next

    'At least one plan for address
    lbExists = False
    Dim liCounter7 As Integer
    For liCounter7 = 1 To giNrInvestigationPlans
      ' At least one plan that is not pre-2017 must have UseForAddress "1"; pre-2017 plans cannot
      ' count here, since their Use flags were forced to "0".
      If gsInvestigationPlan(liCounter7).Pre2017 = "0" And gsInvestigationPlan(liCounter7).UseForAddress = "1" Then
        lbExists = True
        Exit For
      End If
    Next
    If lbExists = False Then
      'No plan for addres entered.
      MsgBox(gsRALVORIAGeneral.SetText(46, gsTranslationRALVORIAAsbestos(46), gsShowTranslationNumbers), vbOKOnly + vbInformation, gsSoftwarename)
      Return False
    End If

    'At least one plan for complex
    lbExists = False
    Dim liCounter8 As Integer
    For liCounter8 = 1 To giNrInvestigationPlans
      ' The same rule for complexes: at least one plan that is not pre-2017 must have
      ' UseForComplex "1".
      If gsInvestigationPlan(liCounter8).Pre2017 = "0" And gsInvestigationPlan(liCounter8).UseForComplex = "1" Then
        lbExists = True
        Exit For
      End If
    Next
    If lbExists = False Then
      'No plan for complex entered.
      MsgBox(gsRALVORIAGeneral.SetText(47, gsTranslationRALVORIAAsbestos(47), gsShowTranslationNumbers), vbOKOnly + vbInformation, gsSoftwarename)
      Return False
    End If

    'ShowHide file starts and ends correctly?
    lbExists = True
    Dim liCounter9 As Integer
    For liCounter9 = 1 To giNrInvestigationPlans
      Dim lsFileNameTmp As String
      lsFileNameTmp = gsInvestigationPlan(liCounter9).ShowHide
      If lsFileNameTmp <> "" Then
        ' A non-empty ShowHide name must start with "showhide_" and end with ".ini", without
        ' regard to case; an empty name is allowed.
        If Not lsFileNameTmp.ToLower.StartsWith("showhide_") OrElse Not lsFileNameTmp.ToLower.EndsWith(".ini") Then
          lbExists = False
          Exit For
        End If
      End If
    Next
    If lbExists = False Then
      MsgBox(gsRALVORIAGeneral.SetText(49, gsTranslationRALVORIAAsbestos(49), gsShowTranslationNumbers), vbOKOnly + vbInformation, gsSoftwarename)
      Return False
    End If

    'ShowHideRapportage file starts and ends correctly?
    lbExists = True
    Dim liCounter10 As Integer
    For liCounter10 = 1 To giNrInvestigationPlans
      Dim lsFileNameTmp As String
      lsFileNameTmp = gsInvestigationPlan(liCounter10).ShowHideRapportage
      If lsFileNameTmp <> "" Then
        ' The same name rule for ShowHideRapportage, with the prefix "showhiderapportage_".
        If Not lsFileNameTmp.ToLower.StartsWith("showhiderapportage_") OrElse Not lsFileNameTmp.ToLower.EndsWith(".ini") Then
          lbExists = False
          Exit For
        End If
      End If
    Next
    If lbExists = False Then
      MsgBox(gsRALVORIAGeneral.SetText(50, gsTranslationRALVORIAAsbestos(50), gsShowTranslationNumbers), vbOKOnly + vbInformation, gsSoftwarename)
      Return False
    End If


    'ShowHide file does not exist?
    For liCounter10 = 1 To giNrInvestigationPlans
      If gsInvestigationPlan(liCounter10).ShowHide <> "" Then
        If Not IO.File.Exists(gsDirConfigCentral & gsInvestigationPlan(liCounter10).ShowHide) Then
          MsgBox(gsRALVORIAGeneral.SetText(51, gsTranslationRALVORIAAsbestos(51), gsShowTranslationNumbers) & " " & gsDirConfigCentral & gsInvestigationPlan(liCounter10).ShowHide, vbOKOnly + vbInformation, gsSoftwarename)
          Return False
        End If
      End If
    Next

    'ShowHideRapportage file does not exist?
    For liCounter10 = 1 To giNrInvestigationPlans
      If gsInvestigationPlan(liCounter10).ShowHideRapportage <> "" Then
        ' Existence check for the report ShowHide file, using its own message number and also
        ' naming the missing path.
        If Not IO.File.Exists(gsDirConfigCentral & gsInvestigationPlan(liCounter10).ShowHideRapportage) Then
          MsgBox(gsRALVORIAGeneral.SetText(61, gsTranslationRALVORIAAsbestos(61), gsShowTranslationNumbers) & " " & gsDirConfigCentral & gsInvestigationPlan(liCounter10).ShowHideRapportage, vbOKOnly + vbInformation, gsSoftwarename)
          Return False
        End If
      End If
    Next

    'Each plan that is not a pre 2017 plan must be used for address and/or complex.
    lbExists = True
    For liCounter10 = 1 To giNrInvestigationPlans
      ' Plans whose Pre2017 is not "1" need at least one Use flag. A plan of type PRE2017TYPEA
      ' whose Pre2017 key is "0", or whose NEN2991 is "1", ends with Pre2017 "0" and both flags
      ' "0", so it fails here.
      If gsInvestigationPlan(liCounter10).Pre2017 <> "1" Then
        If gsInvestigationPlan(liCounter10).UseForAddress <> "1" And gsInvestigationPlan(liCounter10).UseForComplex <> "1" Then
          MsgBox(gsRALVORIAGeneral.SetText(62, gsTranslationRALVORIAAsbestos(62), gsShowTranslationNumbers), vbOKOnly + vbInformation, gsSoftwarename)
          Return False
        End If
      End If
    Next

    ' Reached only after every check has passed, with the count and array filled from the last
    ' read.
    Return True

  End Function

End Class
