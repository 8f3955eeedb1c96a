' Restores and saves the inspection-scope selection of a ListBox to and from a single string,
' builds the norm label for the selected investigation plan, and reads quantity, risk and surface
' fields for a source at an address from record lines. OmvangSetListbox and OmvangSaveListbox work
' as a pair. Both resolve the same scope file path from the selected plan and compare it with the
' ListBox Tag, so they agree on whether the string holds item names (the "F=" form) or item
' indices. The index form depends on the plan's Pre2017 flag. SetTypeInventarisaties reuses one
' ToolTip across calls through mToolTipNorm.
Imports RALVORIA.GraphicsMarkerPlus
Imports System.Data.SqlClient

Partial Public Class RALVORIA_Asbestos_Functions

    ''' <summary>
    ''' Created on the first SetTypeInventarisaties call and reused afterwards, so repeated calls
    ''' update one ToolTip instead of adding a new one each time.
    ''' </summary>
    Private mToolTipNorm As ToolTip


#Region "Inspectie bij"

    ''' <summary>
    ''' Selects entries in ListboxOmvang from the string that OmvangSaveListbox produced.
    ''' giInvestigationPlanSelected must be a valid index into gsInvestigationPlan, because it is
    ''' read here without a -1 check. An empty gsOmvangInspectie only clears the selection.
    ''' </summary>
    Public Overridable Sub OmvangSetListbox(ByVal gsOmvangInspectie As String,
                                            ByRef ListboxOmvang As ListBox,
                                            ByVal giInvestigationPlanSelected As Integer,
                                            ByVal giNrInvestigationPlans As Integer,
                                            ByVal gsInvestigationPlan() As InvestigationPlan)

        Dim GetField, FileReikwijdte, FileReikwijdteAlt As String
        Dim i As Integer

        With ListboxOmvang
            ' The selection mode stays as OmvangLoadListbox set it, so a multi-select list keeps
            ' every restored entry selected.
            .SelectedItems.Clear()

            ' The scope file defaults to Reikwijdte.DAT and is replaced by the plan's own
            ' ReikwijdteFile only if that file exists in gsDirConfigCentral. OmvangSaveListbox
            ' resolves the path the same way, so both methods test the Tag against the same path.
            FileReikwijdte = "Reikwijdte.DAT"

            If gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile <> "" Then
                FileReikwijdteAlt = gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile
                ' A missing plan-specific file is seeded as a copy of the default file. Copy
                ' errors are ignored, and the following Exists check falls back to the default
                ' name when the copy did not happen.
                If Not System.IO.File.Exists(gsDirConfigCentral & FileReikwijdteAlt) Then
                    On Error Resume Next
                    System.IO.File.Copy(gsDirConfigCentral & FileReikwijdte, gsDirConfigCentral & FileReikwijdteAlt)
                    On Error GoTo 0
                End If
                If System.IO.File.Exists(gsDirConfigCentral & FileReikwijdteAlt) Then
                    FileReikwijdte = FileReikwijdteAlt
                End If
            End If
            ' When the Tag equals the resolved path, the string may hold item names ("F=" form) or
            ' plain indices. Any other Tag takes the index-only branch below, which reads the
            ' string without converting "#".
            If .Tag = gsDirConfigCentral & FileReikwijdte Then
                If gsOmvangInspectie <> "" Then
                    ' Name form, e.g. "F=Dak#Kelder#" becomes "Dak|Kelder|" once "#" is replaced
                    ' and "F=" is cut off. Each name is then matched case-insensitively against
                    ' the existing items.
                    If gsOmvangInspectie.StartsWith("F=") Then
                        FileReikwijdteAlt = gsOmvangInspectie.Replace("#", "|")
                        FileReikwijdteAlt = FileReikwijdteAlt.Substring(2)
                        i = 0
                        Do While True
                            i = i + 1
                            ' Fields are numbered from 1, and the loop ends at the first empty
                            ' field. A trailing separator therefore ends the loop and adds no
                            ' empty entry.
                            GetField = gsRALVORIAGeneral.GetField(FileReikwijdteAlt, CStr(i))
                            If GetField = "" Then Exit Do
                            Dim Found As Boolean = False
                            For j = 0 To .Items.Count - 1
                                If .Items(j).ToString.ToLower = GetField.ToLower Then
                                    .SelectedIndices.Add(j)
                                    Found = True
                                    Exit For
                                End If
                            Next
                            ' A saved name that no longer appears in the list is appended and
                            ' selected, so the stored selection is kept even if the scope file
                            ' changed.
                            If Not Found Then
                                .Items.Add(GetField)
                                .SelectedIndices.Add(.Items.Count - 1)
                            End If
                        Loop
                    Else
                        FileReikwijdteAlt = gsOmvangInspectie.Replace("#", "|")
                        i = 0
                        Do While True
                            i = i + 1
                            GetField = gsRALVORIAGeneral.GetField(FileReikwijdteAlt, CStr(i))
                            If GetField = "" Then Exit Do
                            ' Pre2017 plans store raw ListBox indices. Otherwise the stored codes
                            ' "2", "3" and "4" select nothing, and "5" and "6" are mapped back to
                            ' indices 2 and 3, reversing the mapping in OmvangSaveListbox.
                            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                                On Error Resume Next
                                ' Resume Next makes a non-numeric field or an index outside the
                                ' list skip silently instead of raising.
                                .SelectedIndices.Add(CInt(GetField))
                                On Error GoTo 0
                            Else
                                If GetField <> "2" And GetField <> "3" And GetField <> "4" Then
                                    If GetField = "5" Then
                                        GetField = "2"
                                    ElseIf GetField = "6" Then
                                        GetField = "3"
                                    End If
                                    On Error Resume Next
                                    .SelectedIndices.Add(CInt(GetField))
                                    On Error GoTo 0
                                End If
                            End If
                        Loop
                    End If

                End If
            Else
                ' Same index decoding as above, but the string is passed to GetField unchanged,
                ' without replacing "#" by "|".
                If gsOmvangInspectie <> "" Then
                    i = 0
                    FileReikwijdteAlt = gsOmvangInspectie
                    Do While True
                        i = i + 1
                        GetField = gsRALVORIAGeneral.GetField(FileReikwijdteAlt, CStr(i))
                        If GetField = "" Then Exit Do
                        If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                            On Error Resume Next
                            .SelectedIndices.Add(CInt(GetField))
                            On Error GoTo 0
                        Else
                            If GetField <> "2" And GetField <> "3" And GetField <> "4" Then
                                If GetField = "5" Then
                                    GetField = "2"
                                ElseIf GetField = "6" Then
                                    GetField = "3"
                                End If
                                On Error Resume Next
                                .SelectedIndices.Add(CInt(GetField))
                                On Error GoTo 0
                            End If
                        End If
                    Loop
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds gsOmvangInspectie from the current selection in the format OmvangSetListbox reads
    ''' back. With nothing selected the result stays "".
    ''' </summary>
    Public Overridable Sub OmvangSaveListbox(ByRef gsOmvangInspectie As String,
                                             ByVal ListboxOmvang As ListBox,
                                             ByVal giInvestigationPlanSelected As Integer,
                                             ByVal giNrInvestigationPlans As Integer,
                                             ByVal gsInvestigationPlan() As InvestigationPlan)
        Dim FileReikwijdte, FileReikwijdteAlt As String

        gsOmvangInspectie = ""
        FileReikwijdte = "Reikwijdte.DAT"
        If gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile <> "" Then
            FileReikwijdteAlt = gsInvestigationPlan(giInvestigationPlanSelected).ReikwijdteFile
            If Not System.IO.File.Exists(gsDirConfigCentral & FileReikwijdteAlt) Then
                On Error Resume Next
                System.IO.File.Copy(gsDirConfigCentral & FileReikwijdte, gsDirConfigCentral & FileReikwijdteAlt)
                On Error GoTo 0
            End If
            If System.IO.File.Exists(gsDirConfigCentral & FileReikwijdteAlt) Then
                FileReikwijdte = FileReikwijdteAlt
            End If
        End If
        With ListboxOmvang
            If .SelectedIndices.Count > 0 Then
                ' Name form: "F=" followed by each selected item's text and a "#". For example,
                ' selecting Dak and Kelder gives "F=Dak#Kelder#". Items whose text is Nothing or
                ' empty are left out.
                If .Tag = gsDirConfigCentral & FileReikwijdte Then
                    gsOmvangInspectie = "F="
                    For giCounterScreendump = 1 To .SelectedIndices.Count
                        FileReikwijdteAlt = .SelectedItems(giCounterScreendump - 1)
                        If Not IsNothing(FileReikwijdteAlt) Then
                            If FileReikwijdteAlt <> "" Then
                                gsOmvangInspectie = gsOmvangInspectie & FileReikwijdteAlt & "#"
                            End If
                        End If
                    Next
                Else
                    For i = 1 To .SelectedIndices.Count
                        ' Pre2017 stores every selected index followed by "|"; for example,
                        ' indices 0 and 3 give "0|3|".
                        If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                            gsOmvangInspectie = gsOmvangInspectie & CStr(.SelectedIndices(i - 1)) & "|"
                        Else
                            ' For other plans only the first selected index is stored, and 2 and 3
                            ' are written as 5 and 6. For example, a first selected index of 3
                            ' gives "6|". The assignment replaces the string rather than
                            ' appending, and Exit For stops after that single entry.
                            FileReikwijdteAlt = .SelectedIndices(i - 1).ToString
                            If FileReikwijdteAlt = "2" Then
                                FileReikwijdteAlt = "5"
                            End If
                            If FileReikwijdteAlt = "3" Then
                                FileReikwijdteAlt = "6"
                            End If
                            gsOmvangInspectie = FileReikwijdteAlt & "|"
                            Exit For
                        End If
                    Next
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills NormLabel and its tooltip with the plan's Norm plus any recorded inventory types, and
    ''' OpzetLabel with the plan description. Both labels and the tooltip are cleared first, so with
    ''' giInvestigationPlanSelected = -1 they stay empty. OpzetLabel may be Nothing.
    ''' </summary>
    Public Overridable Sub SetTypeInventarisaties(ByRef NormLabel As Label,
                                                  ByRef OpzetLabel As Label,
                                                  ByVal giInvestigationPlanSelected As Integer,
                                                  ByVal giNrInvestigationPlans As Integer,
                                                  ByVal gsInvestigationPlan() As InvestigationPlan,
                                                  ByVal gsTypenInventarisatieUitgevoerd As String)
        Dim TextString As String
        Dim ToolTipNorm As ToolTip

        NormLabel.Text = ""
        If IsNothing(mToolTipNorm) Then mToolTipNorm = New ToolTip
        ToolTipNorm = mToolTipNorm
        ToolTipNorm.SetToolTip(NormLabel, "")
        If Not IsNothing(OpzetLabel) Then
            OpzetLabel.Text = ""
        End If
        If giInvestigationPlanSelected <> -1 Then
            TextString = ""
            ' Type texts are only collected for Pre2017 plans. Character 1 of
            ' gsTypenInventarisatieUitgevoerd picks at most one of texts 68, 69, 70 or 73. A "1"
            ' in character 2 adds text 71, and a "3" in character 3 adds text 72. Mid returns ""
            ' past the end, so a shorter string adds fewer texts.
            If gsInvestigationPlan(giInvestigationPlanSelected).Pre2017 = "1" Then
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "1" Then 'NVN Begrenzende
                    If TextString <> "" Then
                        TextString = TextString & ", "
                    End If
                    TextString = TextString & gsRALVORIAGeneral.SetText(68, gsTranslationRALVORIAAsbestos(68), gsShowTranslationNumbers)
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "2" Then 'NVN Verdiepende
                    If TextString <> "" Then
                        TextString = TextString & ", "
                    End If
                    TextString = TextString & gsRALVORIAGeneral.SetText(69, gsTranslationRALVORIAAsbestos(69), gsShowTranslationNumbers)
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "3" Then 'NVN Detail
                    If TextString <> "" Then
                        TextString = TextString & ", "
                    End If
                    TextString = TextString & gsRALVORIAGeneral.SetText(70, gsTranslationRALVORIAAsbestos(70), gsShowTranslationNumbers)
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 1, 1) = "4" Then 'Aanvullend
                    If TextString <> "" Then
                        TextString = TextString & ", "
                    End If
                    TextString = TextString & gsRALVORIAGeneral.SetText(73, gsTranslationRALVORIAAsbestos(73), gsShowTranslationNumbers)
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 2, 1) = "1" Then 'Asbestvermoedende
                    If TextString <> "" Then
                        TextString = TextString & ", "
                    End If
                    TextString = TextString & gsRALVORIAGeneral.SetText(71, gsTranslationRALVORIAAsbestos(71), gsShowTranslationNumbers)
                End If
                If Mid(gsTypenInventarisatieUitgevoerd, 3, 1) = "3" Then 'Volledige
                    If TextString <> "" Then
                        TextString = TextString & ", "
                    End If
                    TextString = TextString & gsRALVORIAGeneral.SetText(72, gsTranslationRALVORIAAsbestos(72), gsShowTranslationNumbers)
                End If
            End If
            ' For example, "213" yields texts 69, 71 and 72, shown as Norm followed by those three
            ' texts in parentheses, separated by commas. With no types, only Norm is shown.
            If TextString <> "" Then
                TextString = gsInvestigationPlan(giInvestigationPlanSelected).Norm & " (" & TextString & ")"
            Else
                TextString = gsInvestigationPlan(giInvestigationPlanSelected).Norm
            End If
            NormLabel.Text = TextString
            ToolTipNorm.SetToolTip(NormLabel, TextString)
            If Not IsNothing(OpzetLabel) Then
                OpzetLabel.Text = gsInvestigationPlan(giInvestigationPlanSelected).Description
            End If
        End If
    End Sub

#End Region


#Region "Bron"
    ''' <summary>
    ''' Finds the first record in ls5Records(1..Nr5Records) whose field 2 equals IndexAddress and
    ''' whose field 3 equals IndexBron, and copies its fields into the ByRef outputs. Element 0 is
    ''' never read. If no record matches, or Nr5Records is 0, every output keeps the value the
    ''' caller passed in.
    ''' </summary>
    Public Sub GetDataBronAddress(ByVal IndexBron As String,
                                  ByVal IndexAddress As String,
                                  ByVal Nr5Records As Integer,
                                  ByVal ls5Records() As String,
                                  ByRef BronHoevNumAantal As String,
                                  ByRef BronHoevNumEenheid As String,
                                  ByRef BronHoevNumHoeveelheid As String,
                                  ByRef BronBevestiging As String,
                                  ByRef BronHoeveelheidMethode As String,
                                  ByRef RisicoKlasse As String,
                                  ByRef BronOppStructuur As String,
                                  ByRef BronOppConditie As String)

        If Nr5Records > 0 Then
            For i = 1 To Nr5Records
                If gsRALVORIAGeneral.GetField(ls5Records(i), CStr(2)) = IndexAddress Then
                    If gsRALVORIAGeneral.GetField(ls5Records(i), CStr(3)) = IndexBron Then
                        ' An empty count field (28) defaults to "1", so callers multiplying count
                        ' by quantity never get an empty count.
                        BronHoevNumAantal = gsRALVORIAGeneral.GetField(ls5Records(i), CStr(28))
                        If BronHoevNumAantal = "" Then
                            BronHoevNumAantal = "1"
                        End If
                        ' Field 26 is passed through CorrigeerDecimaal. A result ending in the
                        ' CHIDigit character gets a trailing "0" appended, so the value never ends
                        ' on that character.
                        BronHoevNumHoeveelheid = gsRALVORIAGeneral.GetField(ls5Records(i), CStr(26))
                        BronHoevNumHoeveelheid = gsRALVORIAAlgemeen.CorrigeerDecimaal(BronHoevNumHoeveelheid)
                        If BronHoevNumHoeveelheid.EndsWith(gsRALVORIAAlgemeen.CHIDigit) Then BronHoevNumHoeveelheid = BronHoevNumHoeveelheid & "0"
                        BronHoevNumEenheid = gsRALVORIAGeneral.GetField(ls5Records(i), CStr(27)).Replace("Â", "") 'UnitTot
                        If BronHoevNumAantal = "" Then
                            BronHoevNumAantal = "1"
                        End If
                        BronHoevNumHoeveelheid = gsRALVORIAAlgemeen.CorrigeerDecimaal(BronHoevNumHoeveelheid)
                        If BronHoevNumHoeveelheid.EndsWith(gsRALVORIAAlgemeen.CHIDigit) Then BronHoevNumHoeveelheid = BronHoevNumHoeveelheid & "0"
                        BronHoeveelheidMethode = gsRALVORIAGeneral.GetField(ls5Records(i), CStr(72))
                        BronBevestiging = gsRALVORIAGeneral.GetField(ls5Records(i), CStr(14))
                        RisicoKlasse = gsRALVORIAGeneral.GetField(ls5Records(i), CStr(29))
                        BronOppStructuur = gsRALVORIAGeneral.GetField(ls5Records(i), CStr(18))
                        BronOppConditie = gsRALVORIAGeneral.GetField(ls5Records(i), CStr(19))
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
#End Region

#Region "LAVS"
    Public Sub GetLAVSEndPointOfUrl(ByRef LAVSEndPointProdFromURL As String, ByRef LAVSEndPointInrFromURL As String, ByRef ErrorText As String)
    End Sub
#End Region

End Class
