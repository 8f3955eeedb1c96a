' Fills and reads the Windows Forms controls for choosing an investigation plan, the report
' purpose and the investigation scope. All of them work on a caller-owned array of
' InvestigationPlan records, and their plan loops run from index 1. GetInvestigationPlanSelected
' turns a stored description or UniqueID into an array index. SetInvestigationPlanToCombobox lists
' the plans that fit that index and the address or complex mode. The Pre2017 flag of that plan
' then decides whether the purpose and scope lists hold fixed texts or lines from .DAT files in
' the central config directory. DoelRapportLoadListbox must run before DoelRapportSetListbox and
' DoelRapportSaveListbox, because the Tag it leaves on the list box tells them whether the purpose
' is stored as texts after 'F=' or as number codes.
Option Strict Off
Option Explicit On

Imports RALVORIA.General
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class RALVORIA_Asbestos_Functions

    ''' <summary>
    ''' Rebuilds the plan combo box and picks its selection in three steps: first the plan at
    ''' giInvestigationPlanSelected, matched by description ignoring case; else the first
    ''' DefaultPlan plan whose description is listed; else the first item. A selected Pre2017 plan
    ''' limits the list to Pre2017 plans whatever Complex says. Otherwise the list is filtered by
    ''' UseForAddress or UseForComplex. giNrInvestigationPlans is ByRef but only read here.
    ''' </summary>
    Public Overridable Sub SetInvestigationPlanToCombobox(ByRef cmbOnderzoekOpzet As ComboBox, ByVal Complex As Boolean, ByVal giInvestigationPlanSelected As Integer, ByRef giNrInvestigationPlans As Integer, ByRef gsInvestigationPlan() As InvestigationPlan, ByVal Modus As String)
        Dim ONDTYPECODE As String, ONDERZOEKOPZET As String
        Dim gbNietReagerenSave As Boolean
        ONDTYPECODE = ""
        ONDERZOEKOPZET = ""
        ' The shared flag is raised only around Clear and then set back to its saved value, so a
        ' caller that had already raised it keeps it raised.
        gbNietReagerenSave = gbNietReageren
        gbNietReageren = True
        cmbOnderzoekOpzet.Items.Clear()
        gbNietReageren = gbNietReagerenSave

        ' The cut-over day for Pre2017 plans comes from the General section of the central
        ' ConfigAlgemeen.ini, with the code's default when the key is absent.
        Dim gsConfigFile As String = gsDirConfigCentral & "ConfigAlgemeen.ini"

        Dim Config As New RALVORIA.General.iniFile(gsConfigFile)
        Dim sDatNorm As String = Config.GetAppSetting("General", "DateNormChange", "20170301")

        Dim lDatNormChange As Long = -1
        Dim lNow As Long = -1
        ' Both values are yyyyMMdd numbers, so comparing them as Long orders them as calendar
        ' days. If the setting does not parse, the exception also skips the line that reads today,
        ' and both stay -1.
        Try
            lDatNormChange = CLng(sDatNorm)
            lNow = CLng(Format(Now, "yyyyMMdd"))
        Catch ex As Exception

        End Try
        ' Any value below the lower bound, including the -1 left by a failed parse, is replaced by
        ' the fallback, so the later comparison always works on two valid day numbers.
        If lDatNormChange < 20170201 Then
            lDatNormChange = 20170301
        End If
        If lNow < 20170201 Then
            lNow = 20170301
        End If

        ' The cleaned value is written back, so an absent or unreadable key is stored as the
        ' fallback for later runs.
        Config.WriteString("General", "DateNormChange", lDatNormChange.ToString)

        ' A plan already marked Pre2017 keeps its own family: only Pre2017 plans are listed and
        ' Complex is not looked at, so an existing old-style report can still show its plan.
        If giInvestigationPlanSelected > -1 AndAlso gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
            For i As Integer = 1 To giNrInvestigationPlans
                If gsInvestigationPlan(i).Pre2017 = "1" Then
                    cmbOnderzoekOpzet.Items.Add(gsInvestigationPlan(i).Description)
                End If
            Next
            ONDERZOEKOPZET = gsInvestigationPlan(giInvestigationPlanSelected).Description
        Else
            If Complex = False Then
                ONDTYPECODE = "ADDRESS"
            Else
                ONDTYPECODE = "COMPLEX"
            End If
            ' Address mode first lists the current address plans. Pre2017 plans are appended after
            ' them only while today is not past the cut-over day, so once that day passes they no
            ' longer appear for address reports that do not already use one.
            If ONDTYPECODE.ToLower = "ADDRESS".ToLower Then
                For i As Integer = 1 To giNrInvestigationPlans
                    If gsInvestigationPlan(i).UseForAddress = "1" And gsInvestigationPlan(i).Pre2017 <> "1" Then
                        cmbOnderzoekOpzet.Items.Add(gsInvestigationPlan(i).Description)
                    End If
                Next
                ' Equality counts as not yet passed, so on the cut-over day itself the Pre2017
                ' plans are still offered.
                If lNow <= lDatNormChange Then
                    For i As Integer = 1 To giNrInvestigationPlans
                        If gsInvestigationPlan(i).Pre2017 = "1" Then
                            cmbOnderzoekOpzet.Items.Add(gsInvestigationPlan(i).Description)
                        End If
                    Next
                End If
            Else
                ' Complex mode never offers Pre2017 plans, whatever the date.
                For i As Integer = 1 To giNrInvestigationPlans
                    If gsInvestigationPlan(i).UseForComplex = "1" And gsInvestigationPlan(i).Pre2017 <> "1" Then
                        cmbOnderzoekOpzet.Items.Add(gsInvestigationPlan(i).Description)
                    End If
                Next
            End If
            ' With no selected index, ONDERZOEKOPZET stays empty and matches no item unless an
            ' item's text is empty, so the default-plan search below decides.
            If giInvestigationPlanSelected > -1 Then
                ONDERZOEKOPZET = gsInvestigationPlan(giInvestigationPlanSelected).Description
            End If
        End If
        If cmbOnderzoekOpzet.Items.Count > 0 Then
            'Geselecteerde onderzoekopzet zetten
            For i As Integer = 0 To cmbOnderzoekOpzet.Items.Count - 1
                ' The comparison ignores case, and the first equal item wins, so duplicate
                ' descriptions always select the earlier one.
                If cmbOnderzoekOpzet.Items.Item(i).ToString.ToLower = ONDERZOEKOPZET.ToLower Then
                    cmbOnderzoekOpzet.Text = ONDERZOEKOPZET
                    cmbOnderzoekOpzet.SelectedIndex = i
                    Exit For
                End If
            Next
            ' giNietReagerenOpzetChange is -1 except during the programmatic selections below.
            ' There it carries the plan index being applied, or 0 for the first-item fallback, and
            ' it is set back to -1 after them.
            giNietReagerenOpzetChange = -1
            If cmbOnderzoekOpzet.SelectedIndex = -1 Then
                For i As Integer = 1 To giNrInvestigationPlans
                    ' Plan i is looked up in the combo by its description. If it is not listed,
                    ' the next plan flagged DefaultPlan is tried.
                    If gsInvestigationPlan(i).DefaultPlan = "1" AndAlso cmbOnderzoekOpzet.Items.IndexOf(gsInvestigationPlan(i).Description) > -1 Then
                        Try
                            ' In CHANGEOPTION mode the flag stays -1 while the default plan is
                            ' selected.
                            If Modus <> "CHANGEOPTION" Then
                                giNietReagerenOpzetChange = i
                            End If
                            ' IndexOf compares the description exactly, unlike the
                            ' case-insensitive search above. If setting the index throws, the next
                            ' DefaultPlan plan is tried; Exit For is reached only after a
                            ' selection succeeded.
                            cmbOnderzoekOpzet.SelectedIndex = cmbOnderzoekOpzet.Items.IndexOf(gsInvestigationPlan(i).Description)
                        Catch ex As Exception
                            Continue For
                        End Try
                        Exit For
                    End If
                Next
            End If
            ' The last resort is the first listed item; Items.Count > 0 is known here, so index 0
            ' exists.
            If cmbOnderzoekOpzet.SelectedIndex = -1 Then
                giNietReagerenOpzetChange = 0
                cmbOnderzoekOpzet.SelectedIndex = 0
            End If
            giNietReagerenOpzetChange = -1
        End If
    End Sub
    ''' <summary>
    ''' Returns the plan index for a stored plan text, searched in four tiers. First, a plan whose
    ''' Description or UniqueID equals TextValueSelectedPlan ignoring case. Then the first
    ''' DefaultPlan plan that is not Pre2017 and fits the mode. Then the first non-Pre2017 plan with
    ''' UniqueID AddDef or CmplxDef. Last, index 1. Example: the text is not found, ValueComplex is
    ''' '1', and plan 3 is the first with DefaultPlan '1', UseForComplex '1' and Pre2017 not '1'; so
    ''' 3 is returned and gbComplex stays True.
    ''' </summary>
    Public Overridable Function GetInvestigationPlanSelected(ByVal TextValueSelectedPlan As String, ByVal ValueComplex As String, ByRef gbComplex As Boolean, ByVal giNrInvestigationPlans As Integer, ByVal gsInvestigationPlan() As InvestigationPlan, ByVal TYPESINV As String) As Integer
        Dim bComplexEmpty As Boolean
        Dim i As Integer, NewindexOfTypeinv As Integer
        Dim giInvestigationPlanSelected As Integer
        ' gbComplex is an output. It is True only when ValueComplex is exactly '1', so an empty or
        ' any other value means address mode.
        gbComplex = False
        bComplexEmpty = False
        If ValueComplex = "" Then
            bComplexEmpty = True
        End If
        If ValueComplex = "1" Then gbComplex = True
        NewindexOfTypeinv = -1
        ' The Do loop runs once: every path either jumps to ZoekNew or reaches the index-1
        ' fallback, which is greater than 0 and exits.
        Do
            For i = 1 To giNrInvestigationPlans
                ' This tier checks neither Pre2017 nor the mode, so an exact name or id wins even
                ' for a plan of the other kind.
                If gsInvestigationPlan(i).Description.ToLower = TextValueSelectedPlan.ToLower Or gsInvestigationPlan(i).UniqueID.ToLower = TextValueSelectedPlan.ToLower Then
                    '23887
                    NewindexOfTypeinv = i
                    GoTo ZoekNew
                End If
            Next i
            'niet gevonden
            If NewindexOfTypeinv = -1 Then
                For i = 1 To giNrInvestigationPlans
                    If gsInvestigationPlan(i).DefaultPlan = "1" AndAlso gsInvestigationPlan(i).Pre2017 <> "1" Then
                        If gbComplex Then
                            If gsInvestigationPlan(i).UseForComplex = "1" Then
                                NewindexOfTypeinv = i
                                GoTo ZoekNew
                            End If
                        Else
                            If gsInvestigationPlan(i).UseForAddress = "1" Then
                                NewindexOfTypeinv = i
                                GoTo ZoekNew
                            End If
                        End If
                    End If
                Next
            End If
            'niet gevonden
            If NewindexOfTypeinv = -1 Then
                For i = 1 To giNrInvestigationPlans
                    If gsInvestigationPlan(i).Pre2017 <> "1" Then
                        If gbComplex Then
                            If gsInvestigationPlan(i).UniqueID.ToLower = "CmplxDef".ToLower Then
                                NewindexOfTypeinv = i
                                GoTo ZoekNew
                            End If
                        Else
                            If gsInvestigationPlan(i).UniqueID.ToLower = "AddDef".ToLower Then
                                NewindexOfTypeinv = i
                                GoTo ZoekNew
                            End If
                        End If
                    End If
                Next
            End If
            'niet gevonden
            If NewindexOfTypeinv = -1 Then
                ' The final fallback is the first plan, regardless of its Pre2017 flag or its
                ' mode.
                NewindexOfTypeinv = 1
            End If
            If NewindexOfTypeinv > 0 Then Exit Do
        Loop
ZoekNew:

        giInvestigationPlanSelected = NewindexOfTypeinv

        ' A Pre2017 result always clears gbComplex, so the caller gets address mode for any
        ' Pre2017 plan.
        If gsInvestigationPlan(NewindexOfTypeinv).Pre2017 = "1" Then gbComplex = False

        Return giInvestigationPlanSelected

    End Function

    ''' <summary>
    ''' Fills the report-purpose list box for the given plan; with index -1 the box is only cleared.
    ''' A Pre2017 plan gets six fixed texts with multi-selection and an empty Tag. Any other plan
    ''' gets single selection and the lines of Geschiktheid.DAT, and that file is created first when
    ''' it is absent. AllInfo adds whole lines instead of their first field.
    ''' </summary>
    Public Overridable Sub DoelRapportLoadListbox(ByRef ListboxDoel As System.Windows.Forms.ListBox, ByVal giInvestigationPlanSelected As Integer, ByVal giNrInvestigationPlans As Integer, ByVal gsInvestigationPlan() As InvestigationPlan, Optional ByVal AllInfo As Boolean = False)
        Dim objListDoel As System.Windows.Forms.ListBox
        objListDoel = ListboxDoel
        objListDoel.Items.Clear()
        If giInvestigationPlanSelected > -1 Then
            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                objListDoel.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
                objListDoel.Tag = ""
                objListDoel.Items.Add("Voor het verwijderen van uitsluitend in dit rapport onder type A geïnventariseerde asbesthoudende materialen")
                objListDoel.Items.Add("Voor aansluitend uitvoeren Type B onderzoek ter verificatie vermoedelijke aanwezig asbest in voorafgaande Type A onderzoek")
                objListDoel.Items.Add("Voor het vaststellen van de gebruiksintegriteit gehele gebouw met asbestinventarisatierapport Type-G")
                objListDoel.Items.Add("Voor de renovatie van een in de inleiding nader gespecificeerd deel van het onderzochte bouwwerk")
                objListDoel.Items.Add("Voor de renovatie van het gehele bouwwerk")
                objListDoel.Items.Add("Voor de sloop van het gehele bouwwerk")
            Else
                objListDoel.SelectionMode = System.Windows.Forms.SelectionMode.One
                objListDoel.Tag = ""
                ' Geschiktheid.DAT is created only when absent. Once it exists, ASBESTRP.TRA is
                ' not read here and edits to the file are what the list shows.
                If Not File.Exists(gsDirConfigCentral & "Geschiktheid.DAT") Then
                    Dim gsGeschiktheid(5) As String
                    Dim aFileStream As FileStream
                    Dim hFileStream As StreamWriter
                    For i As Integer = 0 To 4
                        gsGeschiktheid(i) = ""
                    Next
                    ' Each ASBESTRP.TRA line starting with 0531= to 0534= fills slot 1 to 4 with
                    ' the text after the five-character prefix. A later line with the same prefix
                    ' overwrites an earlier one, and slot 0 is never filled.
                    If File.Exists(gsDirConfigCentral & "ASBESTRP.TRA") Then
                        Dim sGeschiktheid() As String
                        ' With errors resumed, a failed open or read leaves sGeschiktheid Nothing,
                        ' which the IsNothing check skips, so every slot falls back to its
                        ' built-in text.
                        On Error Resume Next
                        aFileStream = New FileStream(gsDirConfigCentral & "ASBESTRP.TRA", FileMode.Open, FileAccess.Read)
                        Dim rFileStream As New System.IO.StreamReader(aFileStream, System.Text.Encoding.Default)
                        sGeschiktheid = Split(rFileStream.ReadToEnd, vbCrLf)
                        rFileStream.Close()
                        aFileStream.Close()
                        On Error GoTo 0
                        If Not IsNothing(sGeschiktheid) AndAlso sGeschiktheid.Length > 0 Then
                            For i As Integer = 0 To sGeschiktheid.Length - 1
                                Dim sGeschiktheidtemp As String = ""
                                If Not IsNothing(sGeschiktheid(i)) Then
                                    sGeschiktheidtemp = sGeschiktheid(i).Trim
                                End If
                                If sGeschiktheidtemp.StartsWith("0531=") Then
                                    gsGeschiktheid(1) = sGeschiktheidtemp.Substring(5)
                                ElseIf sGeschiktheidtemp.StartsWith("0532=") Then
                                    gsGeschiktheid(2) = sGeschiktheidtemp.Substring(5)
                                ElseIf sGeschiktheidtemp.StartsWith("0533=") Then
                                    gsGeschiktheid(3) = sGeschiktheidtemp.Substring(5)
                                ElseIf sGeschiktheidtemp.StartsWith("0534=") Then
                                    gsGeschiktheid(4) = sGeschiktheidtemp.Substring(5)
                                End If
                            Next i
                        End If
                    End If

                    ' Each created line has three fields joined by '|': the fixed list text first,
                    ' then the slot text (which falls back to that same text when ASBESTRP.TRA
                    ' gave none), then a short label. Only the first field is shown unless AllInfo
                    ' is set, so slot texts reach the list only through whole lines.
                    On Error Resume Next
                    aFileStream = New FileStream(gsDirConfigCentral & "Geschiktheid.DAT", FileMode.Create)
                    hFileStream = New StreamWriter(aFileStream, System.Text.Encoding.Default)
                    hFileStream.NewLine = vbCrLf
                    If gsGeschiktheid(1) = "" Then
                        gsGeschiktheid(1) = "Niet geschikt voor asbestverwijdering, risicobeoordeling noodzakelijk"
                    End If
                    hFileStream.WriteLine("Niet geschikt voor asbestverwijdering, risicobeoordeling noodzakelijk" & "|" & gsGeschiktheid(1) & "|niet geschikt voor verwijdering")
                    If gsGeschiktheid(2) = "" Then
                        gsGeschiktheid(2) = "Voor het verwijderen van uitsluitend in dit rapport genoemde asbesthoudende materiaal"
                    End If
                    hFileStream.WriteLine("Voor het verwijderen van uitsluitend in dit rapport genoemde asbesthoudende materiaal" & "|" & gsGeschiktheid(2) & "|verwijderen geïnventariseerde asbest")
                    If gsGeschiktheid(3) = "" Then
                        gsGeschiktheid(3) = "Voor renovatie zonder de bouwkundige integriteit aan te tasten"
                    End If
                    hFileStream.WriteLine("Voor renovatie zonder de bouwkundige integriteit aan te tasten" & "|" & gsGeschiktheid(3) & "|renovatie zonder aantasten gebruiksintegriteit")
                    If gsGeschiktheid(4) = "" Then
                        gsGeschiktheid(4) = "Voor volledige renovatie of totaalsloop"
                    End If
                    hFileStream.WriteLine("Voor volledige renovatie of totaalsloop" & "|" & gsGeschiktheid(4) & "|renovatie en totaalsloop")
                    hFileStream.Close()
                    On Error GoTo 0
                End If

                Dim sGeschiktheid1() As String
                ' The file is opened with FileShare.ReadWrite, so another open handle does not
                ' block the read. Splitting on CRLF matches the NewLine used when writing, and
                ' lines whose first field is empty are not added.
                On Error Resume Next
                Dim aFileStream1 As FileStream
                aFileStream1 = New FileStream(gsDirConfigCentral & "Geschiktheid.DAT", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Dim rFileStream1 As New System.IO.StreamReader(aFileStream1, System.Text.Encoding.Default)
                sGeschiktheid1 = Split(rFileStream1.ReadToEnd, vbCrLf)
                rFileStream1.Close()
                aFileStream1.Close()
                On Error GoTo 0
                If Not IsNothing(sGeschiktheid1) AndAlso sGeschiktheid1.Length > 0 Then
                    For i As Integer = 0 To sGeschiktheid1.Length - 1
                        If gsRALVORIAGeneral.GetField(sGeschiktheid1(i), 1) <> "" Then
                            If AllInfo Then
                                objListDoel.Items.Add(sGeschiktheid1(i))
                            Else
                                objListDoel.Items.Add(gsRALVORIAGeneral.GetField(sGeschiktheid1(i), 1))
                            End If
                        End If
                    Next i
                End If
                ' An empty result falls back to four built-in texts and leaves Tag empty. Only
                ' when the file gave items does Tag hold the file path, which
                ' DoelRapportSetListbox and DoelRapportSaveListbox test to choose text storage.
                If objListDoel.Items.Count = 0 Then
                    objListDoel.Items.Add("Niet geschikt voor asbestverwijdering, risicobeoordeling noodzakelijk")
                    objListDoel.Items.Add("Voor het verwijderen van uitsluitend in dit rapport genoemde asbesthoudende materiaal")
                    objListDoel.Items.Add("Voor renovatie zonder de bouwkundige integriteit aan te tasten")
                    objListDoel.Items.Add("Voor volledige renovatie of totaalsloop")
                Else
                    objListDoel.Tag = gsDirConfigCentral & "Geschiktheid.DAT"
                End If
            End If
        End If
        objListDoel = Nothing
    End Sub
    ''' <summary>
    ''' Selects the items named by a stored purpose string. After each '#' becomes '|', the string
    ''' is read field by field through GetField until the first empty field. The expected format
    ''' depends on the Tag left by DoelRapportLoadListbox and on the 'F=' prefix.
    ''' </summary>
    Public Overridable Sub DoelRapportSetListbox(ByVal gsDoelRapport As String, ByRef ListboxDoel As System.Windows.Forms.ListBox, ByVal giInvestigationPlanSelected As Integer, ByVal giNrInvestigationPlans As Integer, ByVal gsInvestigationPlan() As InvestigationPlan)
        Dim objListDoel As System.Windows.Forms.ListBox
        Dim WorkDoelrapport As String, Reden As String
        Dim field As String
        Dim i As Integer, e As Integer
        Dim bFound As Boolean
        objListDoel = ListboxDoel
        If objListDoel.Tag = gsDirConfigCentral & "Geschiktheid.DAT" Then
            If gsDoelRapport <> "" Then
                ' In the text format each text is matched ignoring case. A text not in the list is
                ' appended and selected, so a purpose no longer in Geschiktheid.DAT still shows
                ' for an old report. Example: 'F=A#' is cut to 'A|' and selects A.
                If gsDoelRapport.StartsWith("F=") Then
                    WorkDoelrapport = gsDoelRapport.Replace("#", "|")
                    WorkDoelrapport = WorkDoelrapport.Substring(2)
                    i = 0
                    Do
                        i = i + 1
                        Reden = gsRALVORIAGeneral.GetField(WorkDoelrapport, i)
                        If Reden = "" Then Exit Do
                        bFound = False
                        For e = 0 To objListDoel.Items.Count - 1
                            If objListDoel.Items.Item(e).ToString.ToLower = Reden.ToLower Then
                                objListDoel.SelectedIndices.Add(e)
                                bFound = True
                                Exit For
                            End If
                        Next
                        If bFound = False Then
                            objListDoel.Items.Add(Reden)
                            objListDoel.SelectedIndices.Add(objListDoel.Items.Count - 1)
                        End If
                    Loop
                Else
                    ' In the number format on a file-backed list, codes 7, 1, 4 and 5 map to the
                    ' four built-in texts in list order 1 to 4. Codes 2, 3 and 6, and non-numbers,
                    ' are passed over.
                    WorkDoelrapport = gsDoelRapport.Replace("#", "|")
                    i = 0
                    Do
                        i = i + 1
                        Reden = gsRALVORIAGeneral.GetField(WorkDoelrapport, i)
                        If Reden = "" Then Exit Do
                        e = -1
                        ' A non-numeric field leaves e at -1, because the conversion error is
                        ' resumed past.
                        On Error Resume Next
                        e = CInt(Reden)
                        On Error GoTo 0
                        If e > -1 Then
                            If e = 3 Or e = 2 Or e = 6 Then
                            Else
                                Reden = ""
                                If e = 5 Then
                                    e = 4
                                    Reden = "Voor volledige renovatie of totaalsloop"
                                ElseIf e = 4 Then
                                    e = 3
                                    Reden = "Voor renovatie zonder de bouwkundige integriteit aan te tasten"
                                ElseIf e = 1 Then
                                    e = 2
                                    Reden = "Voor het verwijderen van uitsluitend in dit rapport genoemde asbesthoudende materiaal"
                                ElseIf e = 7 Then
                                    e = 1
                                    Reden = "Niet geschikt voor asbestverwijdering, risicobeoordeling noodzakelijk"
                                End If
                                If Reden <> "" Then
                                    bFound = False
                                    For iItem As Integer = 0 To objListDoel.Items.Count - 1
                                        ' When the text is already listed, selecting it ends the
                                        ' whole Do loop, so later codes are not read; after an
                                        ' appended text the loop goes on.
                                        If objListDoel.Items.Item(iItem).ToString.ToLower = Reden.ToLower Then
                                            objListDoel.SelectedIndices.Add(iItem)
                                            bFound = True
                                            Exit Do
                                        End If
                                    Next
                                    If bFound = False Then
                                        objListDoel.Items.Add(Reden)
                                        objListDoel.SelectedIndices.Add(objListDoel.Items.Count - 1)
                                    End If
                                End If
                            End If
                        End If
                    Loop
                End If
            End If
        Else
            ' Without the file Tag, a Pre2017 plan stores 1-based item positions, so code n
            ' selects index n-1. Other plans use the same 7/1/4/5 mapping to get a position, and
            ' the first such code is selected before the loop ends. Example: '5#' maps to position
            ' 4 and selects index 3.
            If gsDoelRapport <> "" Then
                WorkDoelrapport = gsDoelRapport.Replace("#", "|")
                i = 0
                Do
                    i = i + 1
                    field = gsRALVORIAGeneral.GetField(WorkDoelrapport, i)
                    If field = "" Then Exit Do
                    e = -1
                    If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                        e = -1
                        On Error Resume Next
                        e = CInt(field)
                        On Error GoTo 0
                        If e > -1 Then
                            objListDoel.SelectedIndices.Add(e - 1)
                        End If
                    Else
                        e = -1
                        On Error Resume Next
                        e = CInt(field)
                        On Error GoTo 0
                        If e > -1 Then
                            ' Codes 2, 3 and 6 select nothing here, and the loop reads the next
                            ' field.
                            If e = 3 Or e = 2 Or e = 6 Then
                            Else
                                If e = 5 Then
                                    e = 4
                                ElseIf e = 4 Then
                                    e = 3
                                ElseIf e = 1 Then
                                    e = 2
                                ElseIf e = 7 Then
                                    e = 1
                                End If
                                objListDoel.SelectedIndices.Add(e - 1)
                                Exit Do
                            End If
                        End If
                    End If
                Loop
            End If
        End If
        objListDoel = Nothing
    End Sub


    ''' <summary>
    ''' Writes the selection back into gsDoelRapport, the reverse of DoelRapportSetListbox; no
    ''' selection gives an empty string. With the Geschiktheid.DAT Tag it stores 'F=' followed by
    ''' each selected text ending in '#'. Otherwise it stores number codes, each ending in '#'.
    ''' </summary>
    Public Overridable Sub DoelRapportSaveListbox(ByRef gsDoelRapport As String, ByVal ListboxDoel As System.Windows.Forms.ListBox, ByVal giInvestigationPlanSelected As Integer, ByVal giNrInvestigationPlans As Integer, ByVal gsInvestigationPlan() As InvestigationPlan)
        Dim i As Integer
        gsDoelRapport = ""
        If ListboxDoel.SelectedIndices.Count > 0 Then
            If ListboxDoel.Tag = gsDirConfigCentral & "Geschiktheid.DAT" Then
                gsDoelRapport = "F="
                For i = 1 To ListboxDoel.SelectedIndices.Count
                    ' Empty item texts are not written, so they cannot be read back.
                    Dim Reden As String = ListboxDoel.SelectedItems(i - 1)
                    If Not IsNothing(Reden) AndAlso Reden <> "" Then
                        gsDoelRapport = gsDoelRapport & Reden & "#"
                    End If
                Next i
            Else
                For i = 1 To ListboxDoel.SelectedIndices.Count
                    ' Pre2017 plans store each selected position plus one; for example, indices 0
                    ' and 2 give '1#3#'.
                    If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                        gsDoelRapport = gsDoelRapport & CStr(ListboxDoel.SelectedIndices(i - 1) + 1) & "#"
                    Else
                        ' Other plans map positions 1 to 4 to codes 7, 1, 4 and 5, matching the
                        ' reverse map in DoelRapportSetListbox, and only the first selected index
                        ' is written. Example: the fourth item (index 3) gives '5#', which
                        ' DoelRapportSetListbox turns back into index 3.
                        Dim securityLimitation As String
                        securityLimitation = CStr(ListboxDoel.SelectedIndices(i - 1) + 1)
                        If securityLimitation = "4" Then
                            securityLimitation = "5"
                        ElseIf securityLimitation = "3" Then
                            securityLimitation = "4"
                        ElseIf securityLimitation = "2" Then
                            securityLimitation = "1"
                        ElseIf securityLimitation = "1" Then
                            securityLimitation = "7"
                        End If
                        gsDoelRapport = gsDoelRapport & securityLimitation & "#"
                        Exit For
                    End If
                Next i
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a display text for the investigated location. For a complex, the parts come from
    ''' gs4Records through GetField: field 3 as the address, 5 as the place and 6 as the zip code,
    ''' and the loose address parameters are ignored. Otherwise the parts come from the parameters.
    ''' Any ShowInAnswer value not tested below gives the address alone.
    ''' </summary>
    Public Overridable Function GetLocationAddress(ByVal Complex As Boolean, ByVal gs4Records As String, ByVal LocationStreet As String, ByVal LocationNumber As String, ByVal LocationNumberLetter As String, _
                ByVal LocationNumberAddition As String, ByVal ZipCode As String, ByVal Place As String, ByVal ShowInAnswer As GetLocationAddress_Return) As String

        Dim RetValue As String = ""
        If Complex Then
            If ShowInAnswer = GetLocationAddress_Return.AddressAndPlace Then
                ' Trim removes the joining space when one of the two fields is empty.
                RetValue = (gsRALVORIAGeneral.GetField(gs4Records, 3) & " " & gsRALVORIAGeneral.GetField(gs4Records, 5)).Trim
            ElseIf ShowInAnswer = GetLocationAddress_Return.Place Then
                'Plaatsnaam
                RetValue = gsRALVORIAGeneral.GetField(gs4Records, 5)
            ElseIf ShowInAnswer = GetLocationAddress_Return.Zip Then
                'Postcode
                RetValue = gsRALVORIAGeneral.GetField(gs4Records, 6)
            ElseIf ShowInAnswer = GetLocationAddress_Return.ZipAndPlace Then
                RetValue = (gsRALVORIAGeneral.GetField(gs4Records, 6) & " " & gsRALVORIAGeneral.GetField(gs4Records, 5)).Trim
            Else
                RetValue = gsRALVORIAGeneral.GetField(gs4Records, 3)
            End If
        Else
            Try
                If ShowInAnswer = GetLocationAddress_Return.AddressAndPlace Then
                    ' Number, letter and addition are joined with no space, so number 12, letter b
                    ' and an empty addition give '12b' after the street. Trim drops the gap when
                    ' the street is empty, but Place is appended after the Trim.
                    RetValue = (LocationStreet & " " & LocationNumber & LocationNumberLetter & LocationNumberAddition).Trim & " " & Place
                ElseIf ShowInAnswer = GetLocationAddress_Return.Place Then
                    'Plaatsnaam
                    RetValue = Place
                ElseIf ShowInAnswer = GetLocationAddress_Return.Zip Then
                    'Postcode
                    RetValue = ZipCode
                ElseIf ShowInAnswer = GetLocationAddress_Return.ZipAndPlace Then
                    RetValue = ZipCode & " " & Place
                Else
                    RetValue = (LocationStreet & " " & LocationNumber & LocationNumberLetter & LocationNumberAddition).Trim
                End If
            Catch ex As Exception

            End Try

        End If

        Return RetValue
    End Function


    ''' <summary>
    ''' Fills the scope list box in the same way as DoelRapportLoadListbox: it is only cleared for
    ''' index -1, gets seven fixed texts with multi-selection for a Pre2017 plan, and otherwise gets
    ''' single selection and the lines of a .DAT file. When absent, the default Reikwijdte.DAT is
    ''' created with four lines, each repeating its text in three '|'-separated fields.
    ''' </summary>
    Public Overridable Sub OmvangLoadListbox(ByRef ListboxOmvang As System.Windows.Forms.ListBox, ByVal giInvestigationPlanSelected As Integer, ByVal giNrInvestigationPlans As Integer, ByVal gsInvestigationPlan() As InvestigationPlan, Optional ByVal AllInfo As Boolean = False)
        Dim objListOmvang As System.Windows.Forms.ListBox
        objListOmvang = ListboxOmvang
        objListOmvang.Items.Clear()
        If giInvestigationPlanSelected > -1 Then
            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                objListOmvang.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
                objListOmvang.Tag = ""
                objListOmvang.Items.Add("Gehele bouwwerk of object")
                objListOmvang.Items.Add("Gedeelte van bouwwerk of object")
                objListOmvang.Items.Add("Representatieve steekproef (bijvoorbeeld bij flatgebouwen, 10% voor vergunning)")
                objListOmvang.Items.Add("Aanvulling op representatieve steekproef")
                objListOmvang.Items.Add("Onvoorzien aanwezig asbest")
                objListOmvang.Items.Add("Bouwwerk of object en het gebied rondom het bouwwerk of object")
                objListOmvang.Items.Add("Uitsluitend het gebied rondom het bouwwerk of object")
            Else
                objListOmvang.SelectionMode = System.Windows.Forms.SelectionMode.One
                objListOmvang.Tag = ""
                Dim aFileStream As FileStream
                Dim ReikwijdteFile As String
                If Not File.Exists(gsDirConfigCentral & "Reikwijdte.DAT") Then
                    On Error Resume Next
                    aFileStream = New FileStream(gsDirConfigCentral & "Reikwijdte.DAT", FileMode.Create)
                    Dim hFileStream As StreamWriter
                    hFileStream = New StreamWriter(aFileStream, System.Text.Encoding.Default)
                    hFileStream.NewLine = vbCrLf
                    hFileStream.WriteLine("Gehele bouwwerk of object" & "|" & "Gehele bouwwerk of object" & "|" & "Gehele bouwwerk of object")
                    hFileStream.WriteLine("Gedeelte van bouwwerk of object" & "|" & "Gedeelte van bouwwerk of object" & "|" & "Gedeelte van bouwwerk of object")
                    hFileStream.WriteLine("Bouwwerk of object en het gebied rondom het bouwwerk of object" & "|" & "Bouwwerk of object en het gebied rondom het bouwwerk of object" & "|" & "Bouwwerk of object en het gebied rondom het bouwwerk of object")
                    hFileStream.WriteLine("Uitsluitend het gebied rondom het bouwwerk of object" & "|" & "Uitsluitend het gebied rondom het bouwwerk of object" & "|" & "Uitsluitend het gebied rondom het bouwwerk of object")
                    hFileStream.Close()
                    On Error GoTo 0
                End If
                ' A plan can name its own scope file. When that file does not exist yet it is
                ' seeded as a copy of Reikwijdte.DAT, and it is used only if it exists afterwards,
                ' so a failed copy falls back to the default file.
                ReikwijdteFile = "Reikwijdte.DAT"
                If giInvestigationPlanSelected > -1 Then
                    If gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile <> "" Then
                        Dim sReikwijdteFile As String = gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile
                        If Not File.Exists(gsDirConfigCentral & sReikwijdteFile) Then
                            On Error Resume Next
                            File.Copy(gsDirConfigCentral & ReikwijdteFile, gsDirConfigCentral & sReikwijdteFile)
                            On Error GoTo 0
                        End If
                        If File.Exists(gsDirConfigCentral & sReikwijdteFile) Then
                            ReikwijdteFile = sReikwijdteFile
                        End If
                    End If
                End If
                Dim sReikwijdte() As String
                ' Errors are resumed, so an unreadable file leaves sReikwijdte Nothing and the
                ' built-in texts below are used.
                On Error Resume Next
                aFileStream = New FileStream(gsDirConfigCentral & ReikwijdteFile, FileMode.Open, FileAccess.Read)
                Dim rFileStream As New System.IO.StreamReader(aFileStream, System.Text.Encoding.Default)
                sReikwijdte = Split(rFileStream.ReadToEnd, vbCrLf)
                rFileStream.Close()
                aFileStream.Close()
                On Error GoTo 0
                If Not IsNothing(sReikwijdte) AndAlso sReikwijdte.Length > 0 Then
                    For i As Integer = 0 To sReikwijdte.Length - 1
                        If gsRALVORIAGeneral.GetField(sReikwijdte(i), 1) <> "" Then
                            If AllInfo Then
                                objListOmvang.Items.Add(sReikwijdte(i))
                            Else
                                objListOmvang.Items.Add(gsRALVORIAGeneral.GetField(sReikwijdte(i), 1))
                            End If
                        End If
                    Next i
                End If
                ' Tag holds the path of the file actually read, which is the plan's own file when
                ' one was used; with the built-in fallback it stays empty.
                If objListOmvang.Items.Count = 0 Then
                    objListOmvang.Items.Add("Gehele bouwwerk of object")
                    objListOmvang.Items.Add("Gedeelte van bouwwerk of object")
                    objListOmvang.Items.Add("Bouwwerk of object en het gebied rondom het bouwwerk of object")
                    objListOmvang.Items.Add("Uitsluitend het gebied rondom het bouwwerk of object")
                Else
                    objListOmvang.Tag = gsDirConfigCentral & ReikwijdteFile
                End If
            End If
        End If
        objListOmvang = Nothing
    End Sub

End Class
