' Extends the five APRDataStructure types and AdditionalFilesInfo through Partial declarations,
' which the compiler joins with every other Partial declaration of the same name inside this class
' into one type, so the fields below become ordinary members of those types.
Partial Public Class RALVORIA_ApeX_Functions

    ' The members that the project database of the program (cloud mode, -DB) keeps beside those of
    ' the APEX export: the structures are the same, the database holds a few fields more.

    Partial Public Structure APRDataStructure_Inventory
        Public reportScriptType As String
        Public AnalyseresultatenBijlageMode As Integer
        Public AnalyseresultatenBijlageNrEmptyPages As String
        Public SMARTBijlageMode As Integer
        Public SMARTBijlageNrEmptyPages As String
        Public PurposeOfInventory As String
        ''' <summary>
        ''' Of the three Boolean flags, only SafetyPrecautions and RemediationConclusionEnd have a
        ''' String remarks field beside them; ToplaagInspectie has none.
        ''' </summary>
        Public ToplaagInspectie As Boolean
        Public SafetyPrecautions As Boolean
        Public SafetyPrecautionsRemarks As String
        Public RemediationConclusionEnd As Boolean
        Public RemediationConclusionEndRemarks As String
    End Structure

    Partial Public Structure APRDataStructure_Location
        Public IDSubComplex2 As Integer
        ''' <summary>
        ''' Each location value holds its own array of sub locations, so the ConclusionStandard
        ''' added below is kept per sub location within a location; as a field of a Structure, this
        ''' array is Nothing until it is assigned.
        ''' </summary>
        Public Sublocations() As APRDataStructure_SubLocation
    End Structure

    Partial Public Structure APRDataStructure_SubLocation
        Public ConclusionStandard As String
    End Structure

    Partial Public Structure APRDataStructure_Source
        Public LocationID As String
        Public SubLocationID As String
        Public RUBR38 As String
        Public RUBR41 As String
        Public RUBR51 As String
        Public RUBR52 As String
        Public RUBR53 As String
        Public RUBR64 As String
        Public RUBR65 As String
        Public RUBR66 As String
        Public RUBR68 As String
        Public RUBR69 As String
        Public RUBR70 As String
        Public RUBR75 As String
        Public RUBR76 As String
    End Structure

    Partial Public Structure APRDataStructure_Sample
        Public Code2 As String
        Public Code19 As String
        Public Code20 As String
        Public Code21 As String
    End Structure

    Partial Public Structure AdditionalFilesInfo
        Public OrgRecordNr As String
    End Structure
End Class
