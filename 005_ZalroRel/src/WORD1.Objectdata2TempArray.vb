' Rebuilds the per-row source tables, held in global two-dimensional string arrays indexed by row
' and then source slot. Afterwards each row keeps only the sources that a 5-record links, by
' ObjectIndex and BronNummer, to one of the 3-records, grouped in 3-record order. The method first
' snapshots the row count, the per-row counts in giNrRecord2 and every table into Old copies. Only
' for a complex with at least one 3-record does it clear the globals and refill them from those
' copies, growing the second dimension whenever the largest per-row count rises. Most fields are
' carried over from the old slot, while HoeveelheidMethode, OppAsbest, Bevestiging,
' Bereikbaarheid, NaamInspecteur and DatumInspectie come from the matching 5-record; when
' gsExtraVeldenPerAdres is "1", the structure, condition and risk-class fields do too. giNrRecord2
' ends with the new per-row counts, and lsBronAdresID holds the 3-record position behind each
' entry.
Imports Microsoft.Office.Interop.Word
Partial Module WORD1

    ''' <summary>
    ''' Callers must have filled giNrRecord1, giNrRecord2 and the tables with slots
    ''' 1..giNrRecord2(row) for rows 1..giNrRecord1, and gs3Records and gs5Records with giNr3Records
    ''' and giNr5Records entries. Every loop below runs from 1 to those counts, and index 0 is never
    ''' read.
    ''' </summary>
    Public Sub Objectdata2TempArray(ByRef lsSorterenBronnummer As String)
        Dim lsBronNummerSource As String
        Dim liCounter As Integer
        Dim liCounter2aantalVelden As Integer
        Dim liCounter3Records As Integer
        Dim liCounterBronIndex As Integer
        Dim lsBronIndex As String
        ' Largest per-row count reached so far across every row. It starts at 0, so the first
        ' match grows the tables to one slot, and later matches grow them only when some row
        ' passes every earlier row.
        Dim liMaxAantalBronnenPerAdres As Integer
        ' The row count and the per-row counts are copied first because giNrRecord2 is reset and
        ' recounted below, while the loops still need the old bounds. The copy in liNrRecord2Old
        ' drives the slot loop.
        liNrRecord1Old = giNrRecord1
        liNrRecord2Old = DirectCast(giNrRecord2.Clone(), Short())
        ' iAantal becomes 1 at the first row with at least one source. Slot 0 of the counts is not
        ' looked at.
        Dim iAantal As Integer = 0
        For I As Integer = 1 To liNrRecord1Old
            ' In this single-line If, both the increment and Exit For belong to the Then part, so
            ' the loop stops at the first row with a positive count.
            If liNrRecord2Old(I) > 0 Then iAantal += 1 : Exit For
        Next I
        ' When no row has any source, the method leaves before the snapshots, so the tables and
        ' their Old copies keep their earlier contents. Only liNrRecord1Old and liNrRecord2Old
        ' have been refreshed.
        If iAantal <= 0 Then Exit Sub
        'aantal bronadressen
        lsObjectBronnummerOld = DirectCast(gsObjectBronnummer.Clone(), String(,))
        lsObjectIndexOld = DirectCast(gsObjectIndex.Clone(), String(,))
        lsObjectBevestigingVermoedenAsbest = DirectCast(gsObjectBevestigingVermoedenAsbest.Clone(), String(,))
        lsObjectTechnischeInstallatie = DirectCast(gsObjectTechnischeInstallatie.Clone(), String(,))
        lsObjectHoeveelheidMethodeOld = DirectCast(gsObjectHoeveelheidMethode.Clone(), String(,))
        lsObjectNaamOld = DirectCast(gsObjectNaam.Clone(), String(,))
        lsObjectOmschrijvingOld = DirectCast(gsObjectOmschrijving.Clone(), String(,))
        lsObjectBevestigingOld = DirectCast(gsObjectBevestiging.Clone(), String(,))
        lsObjectBereikbaarheidOld = DirectCast(gsObjectBereikbaarheid.Clone(), String(,))
        lsObjectOppAsbestOld = DirectCast(gsObjectOppAsbest.Clone(), String(,))
        lsObjectOpmerkingConclusieOld = DirectCast(gsObjectOpmerkingConclusie.Clone(), String(,))
        lsObjectVerwijderingsmethodeOld = DirectCast(gsObjectVerwijderingsmethode.Clone(), String(,))
        lsRisicoklasseOld = DirectCast(gsRisicoklasse.Clone(), String(,))
        lsRisicoklasseVoettekstOld = DirectCast(gsRisicoklasseVoettekst.Clone(), String(,))
        lsObjectRisicoKlasseToelOld = DirectCast(gsObjectRisicoKlasseToel.Clone(), String(,))
        lsObjectRisicoKlasseBinnenBuitensaneringOld = DirectCast(gsObjectRisicoKlasseBinnenBuitensanering.Clone(), String(,))
        lsObjectDestructiefWerkenOld = DirectCast(gsObjectDestructiefWerken.Clone(), String(,))
        lsObjectDestructiefWerkenToelichtingOld = DirectCast(gsObjectDestructiefWerkenToelichting.Clone(), String(,))
        lsObjectOppConditieOld = DirectCast(gsObjectOppConditie.Clone(), String(,))
        lsObjectVervolgAanpakOld = DirectCast(gsObjectVervolgAanpak.Clone(), String(,))
        lsObjectSaneringsUrgentieOld = DirectCast(gsObjectSaneringsUrgentie.Clone(), String(,))
        lsObjectSaneringsUrgentieTekstOld = DirectCast(gsObjectSaneringsUrgentieTekst.Clone(), String(,))
        lsObjectFunctieBronOld = DirectCast(gsObjectFunctieBron.Clone(), String(,))
        lsObjectBouwjaarOld = DirectCast(gsObjectBouwjaar.Clone(), String(,))
        lsObjectOppStructuurOld = DirectCast(gsObjectOppStructuur.Clone(), String(,))
        lsObjectRedenNietBemonsterdOld = DirectCast(gsObjectRedenNietBemonsterd.Clone(), String(,))
        lsObjectPotentieelRisicoOld = DirectCast(gsObjectPotentieelRisico.Clone(), String(,))
        lsObjectPotentieelRisicoAanbevelingenOld = DirectCast(gsObjectPotentieelRisicoAanbevelingen.Clone(), String(,))
        lsObjectVerdiepingOld = DirectCast(gsObjectVerdieping.Clone(), String(,))
        lsObjectBarcodeOld = DirectCast(gsObjectBarcode.Clone(), String(,))
        lsBronECAllRemovedOld = DirectCast(gsBronECAllRemoved.Clone(), String(,))
        lsBronECRemovedAangelegenDelenOld = DirectCast(gsBronECRemovedAangelegenDelen.Clone(), String(,))
        lsBronECRemovedOndergelegenDelenOld = DirectCast(gsBronECRemovedOndergelegenDelen.Clone(), String(,))
        lsBronECAsbestLeftBehindOld = DirectCast(gsBronECAsbestLeftBehind.Clone(), String(,))
        lsBronECRemediationOKOld = DirectCast(gsBronECRemediationOK.Clone(), String(,))
        lsBronECRemediationExplanationOld = DirectCast(gsBronECRemediationExplanation.Clone(), String(,))
        lsObjectCodeOverzichtOld = DirectCast(gsObjectCodeOverzicht.Clone(), String(,))
        lsObjectInspecteerbaarheidOld = DirectCast(gsObjectInspecteerbaarheid.Clone(), String(,))
        lsObjectTypeAsbestOld = DirectCast(gsObjectTypeAsbest.Clone(), String(,))
        lsObjectHechtOld = DirectCast(gsObjectHecht.Clone(), String(,))
        lsObjectTypeSaneringOld = DirectCast(gsObjectTypeSanering.Clone(), String(,))
        lsObjectSoortAsbestOld = DirectCast(gsObjectSoortAsbest.Clone(), String(,))
        lsObjectNaamInspecteurOld = DirectCast(gsObjectNaamInspecteur.Clone(), String(,))
        lsObjectDatumInspectieOld = DirectCast(gsObjectDatumInspectie.Clone(), String(,))
        lsObjectHoofdgroepOld = DirectCast(gsObjectHoofdgroep.Clone(), String(,))
        lsObjectAspectOld = DirectCast(gsObjectAspect.Clone(), String(,))
        lsObjectVoorstelAfTeBakenenGebiedOld = DirectCast(gsObjectVoorstelAfTeBakenenGebied.Clone(), String(,))
        lsObjectStatusInComplexOld = DirectCast(gsObjectStatusInComplex.Clone(), String(,))
        lssObjectWaardeGebruiktVoorBRLRisicobeoordelingOld = DirectCast(gsObjectWaardeGebruiktVoorBRLRisicobeoordeling.Clone(), String(,))
        ' The rebuild runs only when gbComplex is set and there is at least one 3-record.
        ' Otherwise the globals stay as they were, and only the snapshots have been refreshed.
        If gbComplex And giNr3Records > 0 Then
            ' Each table is replaced by a fresh array with rows 0..liNrRecord1Old and a single
            ' column 0, so no earlier entry survives in it. Column 0 stays unused, and entries
            ' start at column 1.
            ReDim gsObjectIndex(liNrRecord1Old, 0)
            ReDim gsObjectBronnummer(liNrRecord1Old, 0)
            ReDim gsObjectBevestigingVermoedenAsbest(liNrRecord1Old, 0)
            ReDim gsObjectTechnischeInstallatie(liNrRecord1Old, 0)
            ReDim gsObjectHoeveelheidMethode(liNrRecord1Old, 0)
            ReDim gsObjectNaam(liNrRecord1Old, 0)
            ReDim gsObjectOmschrijving(liNrRecord1Old, 0)
            ReDim gsObjectBevestiging(liNrRecord1Old, 0)
            ReDim gsObjectBereikbaarheid(liNrRecord1Old, 0)
            ReDim gsObjectOppAsbest(liNrRecord1Old, 0)
            ReDim gsObjectOpmerkingConclusie(liNrRecord1Old, 0)
            ReDim gsObjectVerwijderingsmethode(liNrRecord1Old, 0)
            ReDim gsRisicoklasse(liNrRecord1Old, 0)
            ReDim gsRisicoklasseVoettekst(liNrRecord1Old, 0)
            ReDim gsObjectRisicoKlasseToel(liNrRecord1Old, 0)
            ReDim gsObjectRisicoKlasseBinnenBuitensanering(liNrRecord1Old, 0)
            ReDim gsObjectDestructiefWerken(liNrRecord1Old, 0)
            ReDim gsObjectDestructiefWerkenToelichting(liNrRecord1Old, 0)
            ReDim gsObjectOppConditie(liNrRecord1Old, 0)
            ReDim gsObjectVervolgAanpak(liNrRecord1Old, 0)
            ReDim gsObjectSaneringsUrgentie(liNrRecord1Old, 0)
            ReDim gsObjectSaneringsUrgentieTekst(liNrRecord1Old, 0)
            ReDim gsObjectFunctieBron(liNrRecord1Old, 0)
            ReDim gsObjectBouwjaar(liNrRecord1Old, 0)
            ReDim gsObjectOppStructuur(liNrRecord1Old, 0)
            ReDim gsObjectRedenNietBemonsterd(liNrRecord1Old, 0)
            ReDim gsObjectPotentieelRisico(liNrRecord1Old, 0)
            ReDim gsObjectPotentieelRisicoAanbevelingen(liNrRecord1Old, 0)
            ReDim gsObjectVerdieping(liNrRecord1Old, 0)
            ReDim gsObjectBarcode(liNrRecord1Old, 0)
            ReDim gsBronECAllRemoved(liNrRecord1Old, 0)
            ReDim gsBronECRemovedAangelegenDelen(liNrRecord1Old, 0)
            ReDim gsBronECRemovedOndergelegenDelen(liNrRecord1Old, 0)
            ReDim gsBronECAsbestLeftBehind(liNrRecord1Old, 0)
            ReDim gsBronECRemediationOK(liNrRecord1Old, 0)
            ReDim gsBronECRemediationExplanation(liNrRecord1Old, 0)
            ReDim gsObjectTypeAsbest(liNrRecord1Old, 0)
            ReDim gsObjectHecht(liNrRecord1Old, 0)
            ReDim gsObjectTypeSanering(liNrRecord1Old, 0)
            ReDim gsObjectSoortAsbest(liNrRecord1Old, 0)
            ReDim gsObjectNaamInspecteur(liNrRecord1Old, 0)
            ReDim gsObjectDatumInspectie(liNrRecord1Old, 0)
            ReDim gsObjectCodeOverzicht(liNrRecord1Old, 0)
            ReDim gsObjectInspecteerbaarheid(liNrRecord1Old, 0)
            ReDim gsObjectHoofdgroep(liNrRecord1Old, 0)
            ReDim gsObjectAspect(liNrRecord1Old, 0)
            ReDim gsObjectVoorstelAfTeBakenenGebied(liNrRecord1Old, 0)
            ReDim gsObjectStatusInComplex(liNrRecord1Old, 0)
            ReDim gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liNrRecord1Old, 0)
            ' lsBronAdresID gets the same shape as the tables but has no Old copy. It is filled
            ' fresh with the 3-record position of each new entry.
            ReDim lsBronAdresID(liNrRecord1Old, 0)
            ' With no 5-records nothing can match, so each row count is set to 0 and the tables
            ' keep only their unused column 0.
            If giNr5Records < 1 Then
                For liCounter = 1 To liNrRecord1Old
                    giNrRecord2(liCounter) = 0
                Next
            Else
                ' The 3-records form the outer loop, so each row's new entries come grouped in
                ' 3-record order: all matches for the first 3-record, then those for the second,
                ' and so on.
                For liCounter3Records = 1 To giNr3Records
                    ' BronNummer of the current 3-record; a 5-record yields an entry only when its
                    ' own BronNummer equals this value.
                    lsBronNummerSource = gsRALVORIAGeneral.GetField(gs3Records(liCounter3Records), FieldName._3_BronNummer)

                    For liCounter = 1 To liNrRecord1Old
                        ' Row counts are zeroed during the first 3-record pass only, so later
                        ' passes append after the entries already added for the row instead of
                        ' overwriting them.
                        If liCounter3Records = 1 Then
                            giNrRecord2(liCounter) = 0
                        End If
                        ' The bound comes from the snapshot, so raising giNrRecord2(liCounter)
                        ' inside this loop does not change how many old slots are visited. An old
                        ' slot that no 5-record matches is dropped from the row.
                        For liCounterBronIndex = 1 To liNrRecord2Old(liCounter)
                            ' The old slot's ObjectIndex is the key looked up among the 5-records,
                            ' read from the snapshot because gsObjectIndex was cleared above.
                            lsBronIndex = lsObjectIndexOld(liCounter, liCounterBronIndex)
                            ' Every 5-record is checked against each old slot. An old slot matched
                            ' by several 5-records, or by 5-records for two 3-records with the
                            ' same BronNummer, yields one new entry per match, each copying the
                            ' same old-slot fields.
                            For liCounter2aantalVelden = 1 To giNr5Records
                                ' Both keys must match: the 5-record's ObjectIndex against the old
                                ' slot and its BronNummer against the current 3-record.
                                If gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_ObjectIndex) = lsBronIndex AndAlso gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_BronNummer) = lsBronNummerSource Then
                                    ' Worked example: row 1 has old slots X and Y, the 3-records
                                    ' carry BronNummer A then B, and the 5-records are (X,B),
                                    ' (Y,A), (X,A). Pass A adds X from the third 5-record, then Y
                                    ' from the second; pass B adds X from the first. Row 1 ends
                                    ' with count 3, entries X, Y, X, and lsBronAdresID 1, 1, 2.
                                    giNrRecord2(liCounter) += 1
                                    ' Tables grow only when this row's count passes the largest
                                    ' count in any row, so their second dimension always equals
                                    ' that maximum. Rows with fewer entries leave their upper
                                    ' columns as Nothing.
                                    If liMaxAantalBronnenPerAdres < giNrRecord2(liCounter) Then
                                        liMaxAantalBronnenPerAdres = CInt(giNrRecord2(liCounter))
                                        ' ReDim Preserve keeps existing contents but may change
                                        ' only the last dimension, so the first bound must stay
                                        ' liNrRecord1Old. Every table and lsBronAdresID must grow
                                        ' together, or the writes below run past the end of any
                                        ' array left behind.
                                        ReDim Preserve gsObjectIndex(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectBronnummer(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectBevestigingVermoedenAsbest(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectTechnischeInstallatie(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectHoeveelheidMethode(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectNaam(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectOmschrijving(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectBevestiging(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectBereikbaarheid(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectOppAsbest(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectOpmerkingConclusie(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectVerwijderingsmethode(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsRisicoklasse(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsRisicoklasseVoettekst(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectRisicoKlasseToel(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectRisicoKlasseBinnenBuitensanering(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectDestructiefWerken(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectDestructiefWerkenToelichting(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectOppConditie(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectVervolgAanpak(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectSaneringsUrgentie(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectSaneringsUrgentieTekst(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectFunctieBron(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectBouwjaar(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectOppStructuur(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectRedenNietBemonsterd(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectPotentieelRisico(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectPotentieelRisicoAanbevelingen(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectVerdieping(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectBarcode(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsBronECAllRemoved(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsBronECRemovedAangelegenDelen(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsBronECRemovedOndergelegenDelen(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsBronECAsbestLeftBehind(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsBronECRemediationOK(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsBronECRemediationExplanation(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectTypeAsbest(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectHecht(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectTypeSanering(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectSoortAsbest(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectNaamInspecteur(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectDatumInspectie(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectCodeOverzicht(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectInspecteerbaarheid(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectHoofdgroep(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectAspect(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectVoorstelAfTeBakenenGebied(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectStatusInComplex(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liNrRecord1Old, giNrRecord2(liCounter))
                                        ReDim Preserve lsBronAdresID(liNrRecord1Old, giNrRecord2(liCounter))
                                    End If
                                    ' The target column is the freshly incremented
                                    ' giNrRecord2(liCounter), while the source is column
                                    ' liCounterBronIndex in the Old copies. Entries therefore
                                    ' shift columns as unmatched slots are dropped and matched
                                    ' slots repeat.
                                    gsObjectIndex(liCounter, giNrRecord2(liCounter)) = lsObjectIndexOld(liCounter, liCounterBronIndex)
                                    gsObjectBronnummer(liCounter, giNrRecord2(liCounter)) = lsObjectBronnummerOld(liCounter, liCounterBronIndex)
                                    gsObjectBevestigingVermoedenAsbest(liCounter, giNrRecord2(liCounter)) = lsObjectBevestigingVermoedenAsbest(liCounter, liCounterBronIndex)
                                    gsObjectTechnischeInstallatie(liCounter, giNrRecord2(liCounter)) = lsObjectTechnischeInstallatie(liCounter, liCounterBronIndex)
                                    ' HoeveelheidMethode is taken from the matching 5-record, not
                                    ' from the old slot.
                                    gsObjectHoeveelheidMethode(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Hoeveelheidmethode)
                                    gsObjectNaam(liCounter, giNrRecord2(liCounter)) = lsObjectNaamOld(liCounter, liCounterBronIndex)
                                    gsObjectOmschrijving(liCounter, giNrRecord2(liCounter)) = lsObjectOmschrijvingOld(liCounter, liCounterBronIndex)
                                    gsObjectOpmerkingConclusie(liCounter, giNrRecord2(liCounter)) = lsObjectOpmerkingConclusieOld(liCounter, liCounterBronIndex)
                                    gsObjectVerwijderingsmethode(liCounter, giNrRecord2(liCounter)) = lsObjectVerwijderingsmethodeOld(liCounter, liCounterBronIndex)
                                    gsObjectDestructiefWerken(liCounter, giNrRecord2(liCounter)) = lsObjectDestructiefWerkenOld(liCounter, liCounterBronIndex)
                                    gsObjectDestructiefWerkenToelichting(liCounter, giNrRecord2(liCounter)) = lsObjectDestructiefWerkenToelichtingOld(liCounter, liCounterBronIndex)
                                    gsObjectVervolgAanpak(liCounter, giNrRecord2(liCounter)) = lsObjectVervolgAanpakOld(liCounter, liCounterBronIndex)
                                    gsObjectSaneringsUrgentie(liCounter, giNrRecord2(liCounter)) = lsObjectSaneringsUrgentieOld(liCounter, liCounterBronIndex)
                                    gsObjectSaneringsUrgentieTekst(liCounter, giNrRecord2(liCounter)) = lsObjectSaneringsUrgentieTekstOld(liCounter, liCounterBronIndex)
                                    gsObjectFunctieBron(liCounter, giNrRecord2(liCounter)) = lsObjectFunctieBronOld(liCounter, liCounterBronIndex)
                                    gsObjectBouwjaar(liCounter, giNrRecord2(liCounter)) = lsObjectBouwjaarOld(liCounter, liCounterBronIndex)
                                    gsObjectRedenNietBemonsterd(liCounter, giNrRecord2(liCounter)) = lsObjectRedenNietBemonsterdOld(liCounter, liCounterBronIndex)
                                    gsObjectPotentieelRisico(liCounter, giNrRecord2(liCounter)) = lsObjectPotentieelRisicoOld(liCounter, liCounterBronIndex)
                                    gsObjectPotentieelRisicoAanbevelingen(liCounter, giNrRecord2(liCounter)) = lsObjectPotentieelRisicoAanbevelingenOld(liCounter, liCounterBronIndex)
                                    gsObjectVerdieping(liCounter, giNrRecord2(liCounter)) = lsObjectVerdiepingOld(liCounter, liCounterBronIndex)
                                    gsObjectBarcode(liCounter, giNrRecord2(liCounter)) = lsObjectBarcodeOld(liCounter, liCounterBronIndex)
                                    gsBronECAllRemoved(liCounter, giNrRecord2(liCounter)) = lsBronECAllRemovedOld(liCounter, liCounterBronIndex)
                                    gsBronECRemovedAangelegenDelen(liCounter, giNrRecord2(liCounter)) = lsBronECRemovedAangelegenDelenOld(liCounter, liCounterBronIndex)
                                    gsBronECRemovedOndergelegenDelen(liCounter, giNrRecord2(liCounter)) = lsBronECRemovedOndergelegenDelenOld(liCounter, liCounterBronIndex)
                                    gsBronECAsbestLeftBehind(liCounter, giNrRecord2(liCounter)) = lsBronECAsbestLeftBehindOld(liCounter, liCounterBronIndex)
                                    gsBronECRemediationOK(liCounter, giNrRecord2(liCounter)) = lsBronECRemediationOKOld(liCounter, liCounterBronIndex)
                                    gsBronECRemediationExplanation(liCounter, giNrRecord2(liCounter)) = lsBronECRemediationExplanationOld(liCounter, liCounterBronIndex)
                                    gsObjectTypeAsbest(liCounter, giNrRecord2(liCounter)) = lsObjectTypeAsbestOld(liCounter, liCounterBronIndex)
                                    gsObjectHecht(liCounter, giNrRecord2(liCounter)) = lsObjectHechtOld(liCounter, liCounterBronIndex)
                                    gsObjectTypeSanering(liCounter, giNrRecord2(liCounter)) = lsObjectTypeSaneringOld(liCounter, liCounterBronIndex)
                                    gsObjectSoortAsbest(liCounter, giNrRecord2(liCounter)) = lsObjectSoortAsbestOld(liCounter, liCounterBronIndex)
                                    gsObjectCodeOverzicht(liCounter, giNrRecord2(liCounter)) = lsObjectCodeOverzichtOld(liCounter, liCounterBronIndex)
                                    gsObjectInspecteerbaarheid(liCounter, giNrRecord2(liCounter)) = lsObjectInspecteerbaarheidOld(liCounter, liCounterBronIndex)
                                    ' OppAsbest is built from the 5-record's Hoeveelheid, Eenheid
                                    ' and Typemateriaal, and gsSpatiesinHoeveelheid "0" leaves out
                                    ' the spaces around the x. For Hoeveelheid "12", Eenheid "m2"
                                    ' and Typemateriaal "plaat" this gives "12xm2 plaat"; any
                                    ' other setting gives "12 x m2 plaat".
                                    If gsSpatiesinHoeveelheid = "0" Then
                                        gsObjectOppAsbest(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Hoeveelheid) & "x" & gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Eenheid) & " " & gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Typemateriaal)
                                    Else
                                        gsObjectOppAsbest(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Hoeveelheid) & " x " & gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Eenheid) & " " & gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Typemateriaal)
                                    End If
                                    ' These four fields also come from the 5-record, so two
                                    ' entries made from one old slot by different 5-records can
                                    ' differ here.
                                    gsObjectBevestiging(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_BezichtigingBemonstering)
                                    gsObjectBereikbaarheid(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Bereikbaarheid)
                                    gsObjectNaamInspecteur(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_insp)
                                    gsObjectDatumInspectie(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_datum)
                                    ' These six fields are first copied from the old slot, so they
                                    ' hold a value whichever setting is active.
                                    gsObjectOppStructuur(liCounter, giNrRecord2(liCounter)) = lsObjectOppStructuurOld(liCounter, liCounterBronIndex)
                                    gsObjectOppConditie(liCounter, giNrRecord2(liCounter)) = lsObjectOppConditieOld(liCounter, liCounterBronIndex)
                                    gsRisicoklasse(liCounter, giNrRecord2(liCounter)) = lsRisicoklasseOld(liCounter, liCounterBronIndex)
                                    gsRisicoklasseVoettekst(liCounter, giNrRecord2(liCounter)) = lsRisicoklasseVoettekstOld(liCounter, liCounterBronIndex)
                                    gsObjectRisicoKlasseToel(liCounter, giNrRecord2(liCounter)) = lsObjectRisicoKlasseToelOld(liCounter, liCounterBronIndex)
                                    gsObjectRisicoKlasseBinnenBuitensanering(liCounter, giNrRecord2(liCounter)) = lsObjectRisicoKlasseBinnenBuitensaneringOld(liCounter, liCounterBronIndex)
                                    ' When gsExtraVeldenPerAdres is "1", the 5-record overwrites
                                    ' the six fields just set; any other value keeps the old-slot
                                    ' values.
                                    If gsExtraVeldenPerAdres = "1" Then
                                        gsObjectOppStructuur(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Structuur)
                                        gsObjectOppConditie(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Conditie)
                                        gsRisicoklasse(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_Risicoklasse)
                                        gsRisicoklasseVoettekst(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_RisicoklasseVoettekst)
                                        gsObjectRisicoKlasseToel(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_RisicoklasseToel)
                                        gsObjectRisicoKlasseBinnenBuitensanering(liCounter, giNrRecord2(liCounter)) = gsRALVORIAGeneral.GetField(gs5Records(liCounter2aantalVelden), FieldName._5_RisicoklasseBinnenBuitensanering)
                                    End If
                                    ' The fields from here on are carried over unchanged from the
                                    ' old slot.
                                    gsObjectHoofdgroep(liCounter, giNrRecord2(liCounter)) = lsObjectHoofdgroepOld(liCounter, liCounterBronIndex)
                                    gsObjectAspect(liCounter, giNrRecord2(liCounter)) = lsObjectAspectOld(liCounter, liCounterBronIndex)
                                    gsObjectVoorstelAfTeBakenenGebied(liCounter, giNrRecord2(liCounter)) = lsObjectVoorstelAfTeBakenenGebiedOld(liCounter, liCounterBronIndex)
                                    gsObjectStatusInComplex(liCounter, giNrRecord2(liCounter)) = lsObjectStatusInComplexOld(liCounter, liCounterBronIndex)
                                    gsObjectWaardeGebruiktVoorBRLRisicobeoordeling(liCounter, giNrRecord2(liCounter)) = lssObjectWaardeGebruiktVoorBRLRisicobeoordelingOld(liCounter, liCounterBronIndex)
                                    ' Records the position in gs3Records of the 3-record whose
                                    ' pass produced this entry, so entries of one row can be told
                                    ' apart by 3-record.
                                    lsBronAdresID(liCounter, giNrRecord2(liCounter)) = liCounter3Records
                                End If
                            Next
                        Next
                    Next
                Next
            End If
        End If
    End Sub

End Module
