' Reads the user-defined forms from the EigenFormulier_*.INI files in the central configuration
' directory into the global gsFormulierData array. Each question is flattened into one
' pipe-delimited record, and gbFlagEigenFormulierenIngelezen is set once reading is done. The
' module also holds a set of helpers. Two log routines pass the licence and company data from
' gsRALVORIAAlgemeen to an Algemeen object. A choice-list input dialog returns the typed or picked
' text. Two routines encrypt or decrypt text with a key derived from a company ID. One routine
' creates the global graphics-marker instance and reports whether that worked. gsRALVORIAAlgemeen
' must be filled before the logging and encrypt routines run, because they read its fields
' directly.
Imports System.IO

#Region "Namespace"

#End Region ' Namespace


Partial Module Opstarten

#Region "variables filepaths"

#End Region ' variables filepaths

#Region "variables software"

#End Region ' variables software

#Region "Variables Eigen formulieren"

#End Region ' Variables Eigen formulieren

#Region "instanced classes in main module"


#End Region ' instanced classes in main module

#Region "variables algemeen"

#End Region ' variables algemeen

    ''' <summary>
    ''' Rebuilds gsFormulierData from scratch on every call, so earlier entries are discarded. Files
    ''' are handled in the order GetFiles returns them. A file only becomes an entry when it has a
    ''' Name, is not hidden with ShowRap=0, and yields at least one stored question.
    ''' </summary>
    Public Sub ReadOwnForms()
        giNrFormulierData = 0
        Dim lsWaarde, lsTekst As String
        Dim lbFlag As Boolean = True
        ' Slot 0 is a placeholder and real forms live at 1..giNrFormulierData, so with no usable
        ' files the array still has length 1 and the count is 0.
        ReDim gsFormulierData(giNrFormulierData)
        ' GetDirectoryName takes the parent of the configured path: "C:\Cfg\" gives "C:\Cfg", but
        ' "C:\Cfg" without a trailing separator gives "C:\", so the setting's trailing separator
        ' decides which folder is searched.
        Dim lsDir As String = Path.GetDirectoryName(gsDirConfigCentraal)
        Dim loDirInfo As New DirectoryInfo(lsDir)
        Dim loFiles As FileInfo() = loDirInfo.GetFiles("EigenFormulier_*.INI", SearchOption.TopDirectoryOnly)
        If loFiles.Length > 0 Then
            For liTeller As Integer = 1 To loFiles.Length
                lsWaarde = loFiles(liTeller - 1).Name
                lsWaarde = lsWaarde.Substring(lsWaarde.IndexOf("_") + 1)
                Dim loIni As New iniFile(loFiles(liTeller - 1).FullName)
                lsTekst = loIni.GetString("General", "Name", "")
                Dim lsShowRap As String = "1"
                lsShowRap = loIni.GetString("General", "ShowRap", "1")
                ' A missing or empty Name skips the file entirely, as does ShowRap "0"; any other
                ' ShowRap value, including a typo, keeps the form.
                If lsTekst <> "" And lsShowRap <> "0" Then
                    ' The pipe is the field separator of the question records and category list,
                    ' so it is replaced by a space in every free text stored here.
                    lsTekst = lsTekst.Replace("|", " ")
                    giNrFormulierData += 1
                    ReDim Preserve gsFormulierData(giNrFormulierData)
                    ' Volgnummer always equals the array index, because a form that ends up
                    ' without questions gives its slot back before the next file is read.
                    gsFormulierData(giNrFormulierData).Volgnummer = giNrFormulierData
                    gsFormulierData(giNrFormulierData).Naam = lsTekst
                    gsFormulierData(giNrFormulierData).NaamLang = loIni.GetString("General", "NameLong", "").Replace("|", " ")
                    If gsFormulierData(giNrFormulierData).NaamLang = "" Then
                        gsFormulierData(giNrFormulierData).NaamLang = lsTekst
                    End If
                    gsFormulierData(giNrFormulierData).NaamFile = loFiles(liTeller - 1).Name
                    gsFormulierData(giNrFormulierData).NEN2991 = "0"
                    ' Only an exact "1" marks the form; "yes", " 1" or any other value stays "0".
                    If loIni.GetString("General", "NEN2991", "0") = "1" Then
                        gsFormulierData(giNrFormulierData).NEN2991 = "1"
                    End If
                    ' The -1 sentinel works with Resume Next: if CInt throws on text such as
                    ' "abc", the assignment is skipped, liWaarde stays -1 and becomes 0. An
                    ' explicit -1 in the INI also ends up as 0.
                    Dim liWaarde As Integer = -1
                    On Error Resume Next
                    ' Defaults when the key is absent are 30 for Vraag, 0 for Aanwezig and
                    ' Locatie, 50 for Antwoord and 17 for NaderOnderzoek.
                    liWaarde = CInt(loIni.GetString("LayoutGrid", "Vraag", "30"))
                    If liWaarde = -1 Then
                        liWaarde = 0
                    End If
                    gsFormulierData(giNrFormulierData).OpmaakVraag = liWaarde
                    liWaarde = -1
                    liWaarde = CInt(loIni.GetString("LayoutGrid", "Aanwezig", "0"))
                    If liWaarde = -1 Then
                        liWaarde = 0
                    End If
                    gsFormulierData(giNrFormulierData).OpmaakAanwezig = liWaarde
                    liWaarde = -1
                    liWaarde = CInt(loIni.GetString("LayoutGrid", "Locatie", "0"))
                    If liWaarde = -1 Then
                        liWaarde = 0
                    End If
                    gsFormulierData(giNrFormulierData).OpmaakLocatie = liWaarde
                    liWaarde = -1
                    liWaarde = CInt(loIni.GetString("LayoutGrid", "Antwoord", "50"))
                    If liWaarde = -1 Then
                        liWaarde = 0
                    End If
                    gsFormulierData(giNrFormulierData).OpmaakAntwoord = liWaarde
                    liWaarde = -1
                    liWaarde = CInt(loIni.GetString("LayoutGrid", "NaderOnderzoek", "17"))
                    If liWaarde = -1 Then
                        liWaarde = 0
                    End If
                    gsFormulierData(giNrFormulierData).OpmaakNaderOnderzoek = liWaarde
                    ' Stored as the raw INI text with no check against "0"/"1", unlike the
                    ' question flags below.
                    lsTekst = loIni.GetString("LayoutGrid", "ToonButtonDirectInvullenDefaultAntwoorden", "0")
                    gsFormulierData(giNrFormulierData).ToonButtonDirectInvullenDefaultAntwoorden = lsTekst
                    On Error Resume Next
                    gsFormulierData(giNrFormulierData).LabelVraag = loIni.GetString("LayoutFormulier", "LabelVraag", "")
                    gsFormulierData(giNrFormulierData).lblAanwezig = loIni.GetString("LayoutFormulier", "LabelAanwezig", "")
                    gsFormulierData(giNrFormulierData).lblVoorkomenIn = loIni.GetString("LayoutFormulier", "LabelVoorkomenIn", "")
                    gsFormulierData(giNrFormulierData).lblAntwoord = loIni.GetString("LayoutFormulier", "LabelAntwoord", "")
                    gsFormulierData(giNrFormulierData).lblAanvullendOnderzoek = loIni.GetString("LayoutFormulier", "LabelAanvullendOnderzoek", "")
                    gsFormulierData(giNrFormulierData).NrDefaultSets = 0
                    ' Both default-set arrays are indexed from 1 like the forms array, and the two
                    ' stay the same length because they grow together in the loop below.
                    ReDim gsFormulierData(giNrFormulierData).DefaultSets(gsFormulierData(giNrFormulierData).NrDefaultSets)
                    ReDim gsFormulierData(giNrFormulierData).DefaultSetsVraagOmVervangenAlIngevulde(gsFormulierData(giNrFormulierData).NrDefaultSets)
                    Dim liSet As Integer = 0
                    Dim lsCategorie1 As String
                    Dim liVraag As Integer
                    Dim lsCategorien, lsCategorie As String
                    Dim liCategorie As Integer
                    Dim lsDefault, lsLabelOpmerkingenLang, lsLabelToelichtingenLang As String
                    Dim liSetNr As Integer
                    Dim lsDefaultSet As String
                    Dim loForm As Form
                    Dim loGraphics As Graphics
                    Dim loSize As SizeF
                    Dim loForm2 As Form
                    Dim loGraphics2 As Graphics
                    Dim loSize2 As SizeF
                    ' Reads Set1, Set2, … and stops at the first missing or blank key, so Set1 and
                    ' Set3 without a Set2 yields only one set.
                    Do
                        liSet += 1
                        lsTekst = loIni.GetString("DefaultSets", "Set" & liSet.ToString(), "")
                        If IsNothing(lsTekst) OrElse lsTekst.Trim() = "" Then
                            Exit Do
                        End If
                        gsFormulierData(giNrFormulierData).NrDefaultSets += 1
                        ReDim Preserve gsFormulierData(giNrFormulierData).DefaultSets(gsFormulierData(giNrFormulierData).NrDefaultSets)
                        gsFormulierData(giNrFormulierData).DefaultSets(gsFormulierData(giNrFormulierData).NrDefaultSets) = lsTekst
                        ReDim Preserve gsFormulierData(giNrFormulierData).DefaultSetsVraagOmVervangenAlIngevulde(gsFormulierData(giNrFormulierData).NrDefaultSets)
                        ' Each set has a companion key, for example
                        ' Set2VraagOmVervangenAlIngevulde for Set2, and defaults to "0" when that
                        ' key is absent.
                        gsFormulierData(giNrFormulierData).DefaultSetsVraagOmVervangenAlIngevulde(gsFormulierData(giNrFormulierData).NrDefaultSets) = loIni.GetString("DefaultSets", "Set" & liSet.ToString() & "VraagOmVervangenAlIngevulde", "0")
                    Loop
                    ' A single set counts as no choice. Its text stays in DefaultSets(1), but
                    ' NrDefaultSets becomes 0, and that sends the question defaults below down the
                    ' single-value branch.
                    If gsFormulierData(giNrFormulierData).NrDefaultSets = 1 Then
                        gsFormulierData(giNrFormulierData).NrDefaultSets = 0
                    End If
                    gsFormulierData(giNrFormulierData).nrData = 0
                    lsCategorie1 = loIni.GetString("Categorien", "Categorie1", "")
                    If Not String.IsNullOrEmpty(lsCategorie1) Then
                        ' Position 0 is always the fixed "Vragen zonder Categorie" entry:
                        ' Categorie1=X and Categorie2=Y give "Vragen zonder Categorie|X|Y|".
                        ' Reading stops at the first missing number, and with no Categorie1 the
                        ' list is empty.
                        lsCategorien = "Vragen zonder Categorie|" & lsCategorie1 & "|"
                        liCategorie = 2
                        lsCategorie = loIni.GetString("Categorien", "Categorie" & liCategorie.ToString(), "")
                        While lsCategorie <> ""
                            lsCategorien = lsCategorien & lsCategorie & "|"
                            liCategorie += 1
                            lsCategorie = loIni.GetString("Categorien", "Categorie" & liCategorie.ToString(), "")
                        End While
                        gsFormulierData(giNrFormulierData).Categorien = lsCategorien
                    Else
                        gsFormulierData(giNrFormulierData).Categorien = ""
                    End If
                    gsFormulierData(giNrFormulierData).UniekeCode = loIni.GetString("General", "UniekeCode", "")
                    liVraag = 0
                    ' Questions are read from sections Vraag1, Vraag2, … and the loop ends at the
                    ' first section whose Vraag text is empty. A question without Variabele is
                    ' skipped but does not end the loop.
                    Do
                        liVraag += 1
                        lsTekst = loIni.GetString("Vraag" & liVraag, "Vraag", "").Replace("|", " ")
                        lsWaarde = loIni.GetString("Vraag" & liVraag, "Variabele", "").Replace("|", " ")
                        If lsTekst = "" Then
                            Exit Do
                        End If
                        If lsWaarde <> "" Then
                            ' The record fields, each closed by "|", are: Vraag, Variabele, Type,
                            ' Keuzes, VraagAanvullendOnderzoek, VraagVoorkomenIn,
                            ' VraagVoorkomenInKeuzes, VraagAanwezig, VerplWvb, VerplInv, VerplRap,
                            ' default(s), Categorie, VraagLang, ToonOpmerkingen, LabelOpmerkingen,
                            ' MultiSelect, ToonToelichtingen, LabelToelichtingen,
                            ' StandaardTekstenOpmerkingen, StandaardTekstenToelichtingen,
                            ' InformatieToelichtingen, InformatieOpmerkingen. Readers split on
                            ' position, so this order must not change.
                            lsTekst &= "|"
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "Type", "1")
                            ' Each flag below follows the same pattern: a value outside its
                            ' allowed set falls back to that key's default, so Type "4" is stored
                            ' as "1".
                            If lsWaarde <> "1" And lsWaarde <> "2" And lsWaarde <> "3" Then
                                lsWaarde = "1"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsTekst = lsTekst & loIni.GetStringFull("Vraag" & liVraag, "Keuzes", "").Replace("|", " ") & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "VraagAanvullendOnderzoek", "1")
                            If lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "1"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "VraagVoorkomenIn", "0")
                            If lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "0"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsTekst = lsTekst & loIni.GetString("Vraag" & liVraag, "VraagVoorkomenInKeuzes", "").Replace("|", " ") & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "VraagAanwezig", "0")
                            If lsWaarde <> "2" And lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "0"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "VerplWvb", "0")
                            If lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "0"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "VerplInv", "0")
                            If lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "0"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "VerplRap", "0")
                            If lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "0"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = ""
                            ' Default wins over Default1 for the single-value case; Default1 is
                            ' only read when Default is empty.
                            lsDefault = loIni.GetString("Vraag" & liVraag, "Default", "")
                            If lsDefault = "" Then
                                lsDefault = loIni.GetString("Vraag" & liVraag, "Default1", "")
                            End If
                            ' With several sets, each set's value is joined with "#". Example with
                            ' two sets: Default="A", Default1 empty and Default2="B". Set 1 falls
                            ' back to Default and gives "A", set 2 gives "B", and the field is
                            ' "A#B#". A set with no own value takes lsDefault.
                            If gsFormulierData(giNrFormulierData).NrDefaultSets > 1 Then
                                For liSetNr = 1 To gsFormulierData(giNrFormulierData).NrDefaultSets
                                    lsDefaultSet = loIni.GetString("Vraag" & liVraag, "Default" & liSetNr.ToString(), "")
                                    If liSetNr = 1 AndAlso lsDefaultSet = "" Then
                                        lsDefaultSet = loIni.GetString("Vraag" & liVraag, "Default", "")
                                    End If
                                    If lsDefaultSet = "" Then
                                        lsDefaultSet = lsDefault
                                    End If
                                    lsWaarde = lsWaarde & lsDefaultSet & "#"
                                Next
                            Else
                                lsWaarde = lsDefault
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            ' When no Categorie is given, "0" is stored, which points at the
                            ' "Vragen zonder Categorie" entry at position 0 of Categorien.
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "Categorie", "")
                            If Not String.IsNullOrEmpty(lsWaarde) Then
                                lsTekst = lsTekst & lsWaarde & "|"
                            Else
                                lsTekst &= "0|"
                            End If
                            lsWaarde = loIni.GetStringFull("Vraag" & liVraag, "VraagLang", "").Replace("|", " ")
                            If Not String.IsNullOrEmpty(lsWaarde) Then
                                lsTekst = lsTekst & lsWaarde & "|"
                            Else
                                lsTekst &= "|"
                            End If
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "ToonOpmerkingen", "0")
                            If lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "0"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "LabelOpmerkingen", "").Replace("|", " ")
                            lsLabelOpmerkingenLang = ""
                            If String.IsNullOrEmpty(lsWaarde) Then
                                lsWaarde = ""
                            End If
                            ' Only labels longer than 25 characters are measured, which saves
                            ' creating a form and Graphics for short labels. Resume Next keeps a
                            ' failed measurement from aborting the read, and the label is then
                            ' kept as it is.
                            If lsWaarde <> "" AndAlso lsWaarde.Length > 25 Then
                                On Error Resume Next
                                loForm = New Form()
                                loGraphics = loForm.CreateGraphics()
                                Dim loFont As New Font("Microsoft Sans Serif", 11.25!)
                                loSize = loGraphics.MeasureString(lsWaarde, loFont)
                                ' The label is measured at 11.25 pt. When it is wider than 350,
                                ' the full text without a trailing colon is kept for the
                                ' InformatieOpmerkingen field, and the label itself becomes the
                                ' fixed text TEKST(4073).
                                If loSize.Width > 350 Then
                                    lsLabelOpmerkingenLang = lsWaarde
                                    If lsLabelOpmerkingenLang.EndsWith(":") Then
                                        lsLabelOpmerkingenLang = lsLabelOpmerkingenLang.Substring(0, lsLabelOpmerkingenLang.Length - 1)
                                    End If
                                    lsWaarde = AlgemeenGebruiktAsbestSoftware.TEKST(4073)
                                End If
                                ' The temporary form, its Graphics and the font are disposed for
                                ' every long label, because one set is created per measured
                                ' question.
                                loFont.Dispose()
                                loGraphics.Dispose()
                                loForm.Dispose()
                                On Error GoTo 0
                            End If
                            If Not String.IsNullOrEmpty(lsWaarde) Then
                                lsTekst = lsTekst & lsWaarde & "|"
                            Else
                                lsTekst &= "|"
                            End If
                            ' Unlike the other flags, MultiSelect defaults to "1", and so does an
                            ' invalid value.
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "MultiSelect", "1")
                            If lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "1"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "ToonToelichtingen", "0")
                            If lsWaarde <> "1" And lsWaarde <> "0" Then
                                lsWaarde = "0"
                            End If
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "LabelToelichtingen", "").Replace("|", " ")
                            lsLabelToelichtingenLang = ""
                            If String.IsNullOrEmpty(lsWaarde) Then
                                lsWaarde = ""
                            End If
                            ' Same measuring rule as for LabelOpmerkingen, but the replacement is
                            ' TEKST(4074) and the long text goes to InformatieToelichtingen.
                            If lsWaarde <> "" AndAlso lsWaarde.Length > 25 Then
                                On Error Resume Next
                                loForm2 = New Form()
                                loGraphics2 = loForm2.CreateGraphics()
                                Dim loFont2 As New Font("Microsoft Sans Serif", 11.25!)
                                loSize2 = loGraphics2.MeasureString(lsWaarde, loFont2)
                                If loSize2.Width > 350 Then
                                    lsLabelToelichtingenLang = lsWaarde
                                    If lsLabelToelichtingenLang.EndsWith(":") Then
                                        lsLabelToelichtingenLang = lsLabelToelichtingenLang.Substring(0, lsLabelToelichtingenLang.Length - 1)
                                    End If
                                    lsWaarde = AlgemeenGebruiktAsbestSoftware.TEKST(4074)
                                End If
                                loFont2.Dispose()
                                loGraphics2.Dispose()
                                loForm2.Dispose()
                                On Error GoTo 0
                            End If
                            If Not String.IsNullOrEmpty(lsWaarde) Then
                                lsTekst = lsTekst & lsWaarde & "|"
                            Else
                                lsTekst &= "|"
                            End If
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "StandaardTekstenOpmerkingen", "").Replace("|", " ")
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "StandaardTekstenToelichtingen", "").Replace("|", " ")
                            lsTekst = lsTekst & lsWaarde & "|"
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "InformatieToelichtingen", "").Replace("|", " ")
                            If String.IsNullOrEmpty(lsWaarde) Then
                                lsWaarde = ""
                            End If
                            ' A moved long label comes first, then a CRLF, then any configured
                            ' information text. A label of 400 wide with info "Zie foto" gives
                            ' "<label>" & vbCrLf & "Zie foto".
                            If lsLabelToelichtingenLang <> "" Then
                                If lsWaarde <> "" Then
                                    lsWaarde = lsLabelToelichtingenLang & vbCrLf & lsWaarde
                                Else
                                    lsWaarde = lsLabelToelichtingenLang
                                End If
                            End If
                            If Not String.IsNullOrEmpty(lsWaarde) Then
                                lsTekst = lsTekst & lsWaarde & "|"
                            Else
                                lsTekst &= "|"
                            End If
                            lsWaarde = loIni.GetString("Vraag" & liVraag, "InformatieOpmerkingen", "").Replace("|", " ")
                            If String.IsNullOrEmpty(lsWaarde) Then
                                lsWaarde = ""
                            End If
                            ' Same merge as for the Toelichtingen field, using the label moved out
                            ' of LabelOpmerkingen.
                            If lsLabelOpmerkingenLang <> "" Then
                                If lsWaarde <> "" Then
                                    lsWaarde = lsLabelOpmerkingenLang & vbCrLf & lsWaarde
                                Else
                                    lsWaarde = lsLabelOpmerkingenLang
                                End If
                            End If
                            If Not String.IsNullOrEmpty(lsWaarde) Then
                                lsTekst = lsTekst & lsWaarde & "|"
                            Else
                                lsTekst &= "|"
                            End If
                            gsFormulierData(giNrFormulierData).nrData += 1
                            ' Data is indexed from 1 like the other arrays; for a new form it
                            ' starts as Nothing and the first ReDim Preserve creates it.
                            ReDim Preserve gsFormulierData(giNrFormulierData).Data(gsFormulierData(giNrFormulierData).nrData)
                            gsFormulierData(giNrFormulierData).Data(gsFormulierData(giNrFormulierData).nrData) = lsTekst
                        End If
                    Loop
                    ' A form whose questions all lack a Variabele is dropped, and the array
                    ' shrinks back so the next form reuses the slot.
                    If gsFormulierData(giNrFormulierData).nrData = 0 Then
                        giNrFormulierData -= 1
                        ReDim Preserve gsFormulierData(giNrFormulierData)
                    End If
                End If
            Next
        End If
        ' Set even when no file was found or none qualified, so the flag means the read was done,
        ' not that forms exist.
        gbFlagEigenFormulierenIngelezen = True
    End Sub

    ''' <summary>
    ''' Creates a fresh Algemeen object per call and passes the program's name, version, licence
    ''' serial, company name and company ID with the caller's title, remarks, type, severity and
    ''' gsLogPermission. gsRALVORIAAlgemeen must already be set.
    ''' </summary>
    Public Sub LogToWebsiteDatabaseSub(lsTitle As String, lsRemarks As String, liLogType As Integer, loLogSeverity As Integer)
        Dim loAlgemeen As New MelleRia.Algemeen
        loAlgemeen.Activation = "YOUR_ACTIVATION_KEY"
        loAlgemeen.LogToWebsiteDatabase(gsSoftwareNaam, gsVersieFull, gsSerienumLicentie, gsRALVORIAAlgemeen.CompanyName, gsRALVORIAAlgemeen.CompanyGCSID, lsTitle, lsRemarks, liLogType, loLogSeverity, gsLogPermission)
        loAlgemeen = Nothing
    End Sub

    ''' <summary>
    ''' Identical to LogToWebsiteDatabaseSub except that it calls LogToDBdirect on the Algemeen
    ''' object.
    ''' </summary>
    Public Sub LogToDBdirectSub(lsTitle As String, lsRemarks As String, liLogType As Integer, loLogSeverity As Integer)
        Dim loAlgemeen As New MelleRia.Algemeen
        loAlgemeen.Activation = "YOUR_ACTIVATION_KEY"
        loAlgemeen.LogToDBdirect(gsSoftwareNaam, gsVersieFull, gsSerienumLicentie, gsRALVORIAAlgemeen.CompanyName, gsRALVORIAAlgemeen.CompanyGCSID, lsTitle, lsRemarks, liLogType, loLogSeverity, gsLogPermission)
        loAlgemeen = Nothing
    End Sub

    ''' <summary>
    ''' Shows a modal choice-list dialog and returns the combo text, or "" when the dialog is closed
    ''' with anything other than OK.
    ''' </summary>
    Public Function RALVORIAInputboxKeuzelijst(lsTitle As String, lsQuestion As String, lsDefault As String, lsKeuzelijst As String, Optional lsModusToegestandeInvoer As String = "", Optional liMaxLength As Integer = -1) As String
        Dim lsResult As String
        ' The current cursor is saved and the default arrow is shown while the dialog is open.
        ' DoEvents lets the cursor change take effect before the dialog appears.
        Dim loCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.Default
        Application.DoEvents()
        lsResult = ""
        Dim loForm As New InputbKeuzelijst
        With loForm
            .lblAlleenGetallen.Text = ""
            ' Only the mode value "1" sets this label to "1"; the dialog receives the mode through
            ' the label text.
            If lsModusToegestandeInvoer = "1" Then .lblAlleenGetallen.Text = "1"
            .cmbAnswer.MaxLength = 255
            ' MaxLength is 255 unless the caller passes a positive limit; 0 or the default -1
            ' keeps 255.
            If liMaxLength > 0 Then .cmbAnswer.MaxLength = liMaxLength
            FillComboLijst(.cmbAnswer, lsKeuzelijst, False, False)
            .Label1.Visible = False
            .Text = Trim(lsTitle)
            .lblQuestion.Text = Trim(lsQuestion)
            ' The default is set after the list is filled, so it can be text that is not in the
            ' list.
            .cmbAnswer.Text = Trim(lsDefault)
            .TopMost = True
            If .ShowDialog() = DialogResult.OK Then lsResult = .cmbAnswer.Text
        End With
        ' Any exception from Dispose is swallowed, so the result is returned even if cleanup
        ' fails.
        Try
            loForm.Dispose()
            loForm = Nothing
        Catch ex As Exception
        End Try
        ' Restores the cursor saved on entry, so a wait cursor set by the caller comes back.
        Cursor.Current = loCursor
        Application.DoEvents()
        Return lsResult
    End Function

    ''' <summary>
    ''' Returns the input unchanged when either the text or BedrijfsID is empty. Otherwise it
    ''' decrypts with a key initialised from a fixed prefix plus the trimmed, upper-cased
    ''' BedrijfsID, so " ab12 " and "AB12" give the same key.
    ''' </summary>
    Public Function PostcodeNLOntsleutelKeys(TekstOmTeOntsleutelen As String, BedrijfsID As String) As String
        Dim lsResult As String = TekstOmTeOntsleutelen
        If lsResult <> "" AndAlso BedrijfsID <> "" Then
            Dim lsTekst As String = lsResult
            Dim lsOrigineel As String = lsTekst
            ' The key and IV are initialised right before each decrypt so they match this company
            ' ID.
            Algemeen.InitialiseerKeyEnIV("YOUR_KEY_PREFIX_" & BedrijfsID.Trim().ToUpper())
            lsTekst = Trim(Algemeen.OntsleutelTekst(lsTekst))
            ' A decrypt that reports "ERROR" falls back to the original text, so callers get input
            ' that was never encrypted back unchanged.
            If lsTekst = "ERROR" Then lsTekst = lsOrigineel
            lsResult = lsTekst
        End If
        Return lsResult
    End Function

    ''' <summary>
    ''' Returns the input unchanged when it is empty. The key is built from
    ''' gsRALVORIAAlgemeen.CompanyGCSID, trimmed and upper-cased, so gsRALVORIAAlgemeen must be set.
    ''' </summary>
    Public Function PostcodeNLVersleutelKeys(TekstOmTeVersleutelen As String, BedrijfsID As String) As String
        Dim lsResult As String = TekstOmTeVersleutelen
        If lsResult <> "" Then
            Dim lsTekst As String = lsResult
            Dim lsOrigineel As String = lsTekst
            Algemeen.InitialiseerKeyEnIV("YOUR_KEY_PREFIX_" & gsRALVORIAAlgemeen.CompanyGCSID.Trim().ToUpper())
            lsTekst = Trim(Algemeen.VersleutelTekst(lsTekst))
            ' As with decryption, "ERROR" returns the plain input, so a failed encrypt cannot be
            ' told apart from its input by the caller.
            If lsTekst = "ERROR" Then lsTekst = lsOrigineel
            lsResult = lsTekst
        End If
        Return lsResult
    End Function

    ''' <summary>
    ''' Returns True only when the graphics-marker instance was created and its constructor reported
    ''' success through lbResult. Any exception yields False.
    ''' </summary>
    Public Function LoadInstanceGraphicsMarkerPlusDLL(DirConfigCentral As String) As Boolean
        Dim lbResult As Boolean
        Try
            ' The library type is referenced only inside the Sub. A missing assembly therefore
            ' fails when that Sub is compiled at call time, inside this Try, and this function
            ' does not fail itself.
            LoadInstanceGraphicsMarkerPlusDLLSub(DirConfigCentral, lbResult)
            If Not lbResult Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub LoadInstanceGraphicsMarkerPlusDLLSub(DirConfigCentral As String, ByRef lbResult As Boolean)
        ' Replaces the global instance on each call. lbResult is filled by the constructor itself
        ' through its ByRef parameter.
        gsRALVORIAGraphicsMarkerPlusGeneral = New RALVORIA.GraphicsMarkerPlus.RALVORIA_GraphicsMarkerPlus_Functions("YOUR_GRAPHICSMARKERPLUS_LICENSE_KEY", lbResult, DirConfigCentral, 0, RALVORIA.GraphicsMarkerPlus.RALVORIA_GraphicsMarkerPlus_Functions.Modus_Choice.Normal, "")
    End Sub

    Public Structure DefKoppelAnalysemonstersGenomenmonsters
        Public Monstercode As String
        Public AnalyseMonsterNaam As String
    End Structure

    ''' <summary>
    ''' Holds one user-defined form as built by ReadOwnForms. The Opmaak fields hold the column
    ''' sizes read from LayoutGrid, and the lbl/Label fields hold header texts from LayoutFormulier.
    ''' </summary>
    Public Structure StandaardFormulier
        Public Volgnummer As Integer
        Public Naam As String
        Public NaamLang As String
        Public NaamFile As String
        Public NEN2991 As String
        Public OpmaakVraag As Integer
        Public OpmaakAanwezig As Integer
        Public OpmaakLocatie As Integer
        Public OpmaakAntwoord As Integer
        Public OpmaakNaderOnderzoek As Integer
        Public LabelVraag As String
        Public lblAanwezig As String
        Public lblVoorkomenIn As String
        Public lblAntwoord As String
        Public lblAanvullendOnderzoek As String
        Public ToonButtonDirectInvullenDefaultAntwoorden As String
        Public Categorien As String
        Public UniekeCode As String
        ''' <summary>
        ''' NrDefaultSets is 0 when there are no sets and also when there is exactly one, so only
        ''' values above 1 mean the user can choose a set.
        ''' </summary>
        Public NrDefaultSets As Integer
        Public DefaultSets() As String
        Public DefaultSetsVraagOmVervangenAlIngevulde() As String
        Public nrData As Integer
        ''' <summary>
        ''' Data holds the pipe-delimited question records at 1..nrData; the field order is the one
        ''' built in ReadOwnForms.
        ''' </summary>
        Public Data() As String
    End Structure

    ''' <summary>
    ''' Pairs a description with a type value as two plain strings.
    ''' </summary>
    Public Structure TypeItem
        Public Omschrijving As String
        Public Type As String
    End Structure
End Module
