' Reads an inventory XML export into a DataSet and turns its asbestos-containing sources into
' pipe-delimited records: one type 29 report header and a list of type 62 detail records, both
' handed back through ByRef parameters. GetEerderOnderzoekRecordsSub loads the tables by name
' through OpenTable and then joins them by comparing Id strings in nested loops: SubLocation to
' Source, Source to Sample, and Sample to AnalysisResult. For complex buildings it also joins
' SubLocation to Inventory to Location to find a street. CreateAPRFileFromApexXmlSub reads a
' schema number from the XSD file name and passes the work to the V1 or V2 converter.
Imports RALVORIA.General
Imports System.Globalization
Imports System.IO
Imports System.Xml

Partial Module Module1

    ''' <summary>
    ''' Returns OK unless the file cannot be opened or parsed, or OpenTable fails for a table. On
    ''' success Record29Sub holds the header, and Record62Sub holds Nr62RecordsSub detail records at
    ''' indexes 1 and up.
    ''' </summary>
    Public Function GetEerderOnderzoekRecordsSub(ByVal FileToConvert As String, ByVal myVoortGang As RALVORIA_ApeX_Functions.VoortGangStruct, ByRef Record29Sub As String, ByRef Nr62RecordsSub As Integer, ByRef Record62Sub() As String) As RALVORIA_ApeX_Functions.GetEerderOnderzoeken_Result
        Dim myResult As RALVORIA_ApeX_Functions.GetEerderOnderzoeken_Result
        Dim myOpenTableResult As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        myResult.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.OK
        myResult.Message = ""

        ' Keeps the text after the last backslash and drops its last four characters, which
        ' assumes an extension such as ".xml". For example "C:\data\job12.xml" becomes "job12.xml"
        ' and then "job12". With no backslash, LastIndexOf gives -1, so the whole string is kept.
        Dim filename As String = FileToConvert.Substring(FileToConvert.LastIndexOf("\") + 1)
        filename = filename.Substring(0, filename.Length - 4)

        Dim objFs As FileStream
        Try
            ' FileShare.ReadWrite lets the file open even while another process has it open for
            ' writing.
            objFs = New FileStream(FileToConvert, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Catch ex As Exception
            ' The dialog appears only when gbShowMessage is set. The caller always receives
            ' XMLCouldNotBeOpened and the exception text.
            If gbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & " '" & FileToConvert & "' " & gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, gsSoftwareName)
            End If
            myResult.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.XMLCouldNotBeOpened
            myResult.Message = ex.Message
            Return myResult
        End Try

        Dim myDataSet As DataSet = New DataSet
        myDataSet.Locale = CultureInfo.CurrentCulture
        Dim objXmlTextReader As XmlTextReader = New XmlTextReader(objFs)
        ' With no resolver, external resources that the document references are not fetched while
        ' it is read.
        objXmlTextReader.XmlResolver = Nothing
        Try
            ' Without a schema, ReadXml infers the tables from the element names. The table names
            ' requested below, such as "SubLocation" and "Source", must therefore match elements
            ' in the file.
            myDataSet.ReadXml(objXmlTextReader)
        Catch ex As Exception
            If gbShowMessage Then
                MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & " '" & FileToConvert & "' " & gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, gsSoftwareName)
            End If
            myResult.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.XMLCouldNotBeOpened
            ' A parse failure returns the same code as an open failure, but with an empty Message.
            myResult.Message = ""
            Return myResult
        Finally
            ' The Finally block closes the reader and the stream on both the success and the
            ' failure path, so the file is released before the early return.
            objXmlTextReader.Close()
            objFs.Close()
        End Try

        Dim mydt As Object
        ' mydt is declared as Object, so EndLoadData is late bound. Any exception it raises for a
        ' table is ignored.
        For Each mydt In myDataSet.Tables
            Try
                mydt.EndLoadData()
            Catch
            End Try
        Next

        Dim SampleDataRow As DataRow
        Dim SubLocationDataRow As DataRow
        Dim SourceDataRow As DataRow
        Dim ComplexDataRow As DataRow
        Dim LocationDataRow As DataRow
        Dim InventoryDataRow As DataRow
        Dim AnalysisResultDataRow As DataRow


        Dim mydtComplex As DataTable = Nothing
        ' Each OpenTable call that fails ends the method with that call's code and message. The
        ' order of the calls therefore decides which table's error gets reported.
        If OpenTable(myDataSet, mydtComplex, "Complex", "0", ComplexDataRow, 0, myOpenTableResult) = False Then
            myResult.Code = myOpenTableResult.Code
            myResult.Message = myOpenTableResult.Message
            Return myResult
        End If

        Dim mydtLocation As DataTable = Nothing
        If OpenTable(myDataSet, mydtLocation, "Location", "1", LocationDataRow, 0, myOpenTableResult) = False Then
            myResult.Code = myOpenTableResult.Code
            myResult.Message = myOpenTableResult.Message
            Return myResult
        End If

        Dim mydtInventory As DataTable = Nothing
        If OpenTable(myDataSet, mydtInventory, "Inventory", "1", InventoryDataRow, 0, myOpenTableResult) = False Then
            myResult.Code = myOpenTableResult.Code
            myResult.Message = myOpenTableResult.Message
            Return myResult
        End If

        Dim myDataTableSubLocation As DataTable = Nothing
        If OpenTable(myDataSet, myDataTableSubLocation, "SubLocation", "1", SubLocationDataRow, 0, myOpenTableResult) = False Then
            myResult.Code = myOpenTableResult.Code
            myResult.Message = myOpenTableResult.Message
            Return myResult
        End If

        Dim mydtSource As DataTable = Nothing
        If OpenTable(myDataSet, mydtSource, "Source", "1", SourceDataRow, 0, myOpenTableResult) = False Then
            myResult.Code = myOpenTableResult.Code
            myResult.Message = myOpenTableResult.Message
            Return myResult
        End If

        Dim mydtSample As DataTable = Nothing
        If OpenTable(myDataSet, mydtSample, "Sample", "0", SampleDataRow, 0, myOpenTableResult) = False Then
            myResult.Code = myOpenTableResult.Code
            myResult.Message = myOpenTableResult.Message
            Return myResult
        End If

        Dim myDataTableAnalysisResult As DataTable = Nothing
        If OpenTable(myDataSet, myDataTableAnalysisResult, "AnalysisResult", "0", AnalysisResultDataRow, 0, myOpenTableResult) = False Then
            myResult.Code = myOpenTableResult.Code
            myResult.Message = myOpenTableResult.Message
            Return myResult
        End If

        ' bComplex is set only when a Complex row exists and its IsComplex field equals "true",
        ' ignoring case. Otherwise no street prefix is added to the records.
        Dim bComplex As Boolean = False
        If Not IsNothing(ComplexDataRow) Then
            Dim IsComplex As String = gRALVORIAGeneralDll.GetDataField("IsComplex", ComplexDataRow)
            If IsComplex.ToLower = "true" Then
                bComplex = True
            End If
        End If
        Dim myAdministratienr As String = ""
        ' Gives a 14-digit local timestamp, from year down to seconds. It is used as the header
        ' time and as field 8 of every type 62 record.
        Dim TimeNow As String = Format(Now, "yyyyMMddHHmmss").ToString

        '29 Rapport subnr.1||||||+++
        Record29Sub = "29||||||||||||"
        ' The template string fixes how many fields the header has. SetField then writes into
        ' field positions 6, 9 and 12 of it.
        gRALVORIAGeneralDll.SetField(Record29Sub, 6, filename)
        gRALVORIAGeneralDll.SetField(Record29Sub, 9, "Inventarisatierapport voor " & filename)
        gRALVORIAGeneralDll.SetField(Record29Sub, 12, TimeNow)

        ' Index 0 is never filled, so Nr62RecordsSub is both the record count and the upper bound
        ' of the array. When no asbestos source is found, the count stays 0 and the array has one
        ' empty slot.
        Nr62RecordsSub = 0
        ReDim Record62Sub(Nr62RecordsSub)

        For i = 0 To myDataTableSubLocation.Rows.Count - 1
            SubLocationDataRow = myDataTableSubLocation.Rows(i)
            Dim SubLocation_Id As String = gRALVORIAGeneralDll.GetDataField("SubLocation_Id", SubLocationDataRow)
            Dim SubLocationName As String = gRALVORIAGeneralDll.GetDataField("Name", SubLocationDataRow)
            Dim Oppervlakte As String = gRALVORIAGeneralDll.GetDataField("SurfaceArea", SubLocationDataRow)
            Dim straatNaam As String = ""

            ' Finds the street through two joins: the SubLocation's Inventory_Id leads to an
            ' Inventory row, whose Location_Id leads to a Location row. A complex part uses only
            ' StreetName. Otherwise number, letter and addition are appended, so "Main Street",
            ' "12", "a", "" gives "Main Street 12a".
            If bComplex = True Then
                Dim Inventory_Id As String = gRALVORIAGeneralDll.GetDataField("Inventory_Id", SubLocationDataRow)

                For i2 = 0 To mydtInventory.Rows.Count - 1
                    InventoryDataRow = mydtInventory.Rows(i2)
                    Dim Inventory_Id2 As String = gRALVORIAGeneralDll.GetDataField("Inventory_Id", InventoryDataRow)

                    If Inventory_Id = Inventory_Id2 Then 'gevonden
                        Dim Location_Id As String = gRALVORIAGeneralDll.GetDataField("Location_Id", InventoryDataRow)
                        For i3 = 0 To mydtLocation.Rows.Count - 1
                            LocationDataRow = mydtLocation.Rows(i3)
                            Dim Location_Id2 As String = gRALVORIAGeneralDll.GetDataField("Location_Id", LocationDataRow)
                            If Location_Id = Location_Id2 Then 'gevonden
                                Dim IsComplexPart As String = gRALVORIAGeneralDll.GetDataField("IsComplexPart", LocationDataRow)
                                If IsComplexPart.ToLower = "true" Then
                                    straatNaam = gRALVORIAGeneralDll.GetDataField("StreetName", LocationDataRow)

                                Else
                                    straatNaam = gRALVORIAGeneralDll.GetDataField("StreetName", LocationDataRow)
                                    straatNaam &= " " & gRALVORIAGeneralDll.GetDataField("Number", LocationDataRow) & gRALVORIAGeneralDll.GetDataField("Letter", LocationDataRow) & gRALVORIAGeneralDll.GetDataField("Addition", LocationDataRow)
                                    straatNaam = straatNaam.Trim
                                End If

                                Exit For
                            End If
                        Next
                    End If
                    ' The inventory scan stops at the first match that yields a non-empty street.
                    ' When the street is empty it keeps looking through later inventories.
                    If straatNaam <> "" Then
                        Exit For
                    End If
                Next
            End If

            For j = 0 To mydtSource.Rows.Count - 1

                SourceDataRow = mydtSource.Rows(j)

                Dim Source_Id As String = gRALVORIAGeneralDll.GetDataField("Source_Id", SourceDataRow)
                Dim SubLocation_Id2 As String = gRALVORIAGeneralDll.GetDataField("SubLocation_Id", SourceDataRow)
                Dim SourceName As String = gRALVORIAGeneralDll.GetDataField("Name", SourceDataRow)
                Dim ContainingAsbestos As String = gRALVORIAGeneralDll.GetDataField("ContainingAsbestos", SourceDataRow)
                Dim AsbestosType As String


                ' A record is written only for a source whose SubLocation_Id equals the current
                ' sublocation's and whose ContainingAsbestos is "true", ignoring case.
                If SubLocation_Id2 = SubLocation_Id And ContainingAsbestos.ToLower = "true" Then
                    Nr62RecordsSub += 1
                    ' ReDim Preserve grows the array by one slot per record, copying the existing
                    ' entries each time.
                    ReDim Preserve Record62Sub(Nr62RecordsSub)
                    Record62Sub(Nr62RecordsSub) = "62|"
                    If bComplex = True And straatNaam <> "" Then
                        ' For a complex with a known street, field 2 reads "street: sublocation,
                        ' source". Otherwise it reads "sublocation, source".
                        gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 2, straatNaam & ": " & SubLocationName & ", " & SourceName)
                    Else
                        gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 2, SubLocationName & ", " & SourceName)
                    End If


                    AsbestosType = gRALVORIAGeneralDll.GetDataField("TypeOfAsbestos", SourceDataRow)
                    gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 3, AsbestosType)

                    '4   Samengesteld monster
                    Dim AnalysisResultX As String = ""
                    Dim SampleDataRow2 As DataRow
                    Dim AnalysisResultDataRow2 As DataRow

                    ' Field 4 gathers results from every sample of this source, matching
                    ' Sample.Source_Id and then AnalysisResult.Sample_Id. If either table is
                    ' missing or empty, the field stays empty.
                    If Not IsNothing(mydtSample) AndAlso Not IsNothing(myDataTableAnalysisResult) Then
                        If mydtSample.Rows.Count > 0 AndAlso myDataTableAnalysisResult.Rows.Count > 0 Then
                            For k = 0 To mydtSample.Rows.Count - 1
                                SampleDataRow2 = mydtSample.Rows(k)
                                Dim Sample_Id2 As String = gRALVORIAGeneralDll.GetDataField("Sample_Id", SampleDataRow2)
                                Dim Source_Id1 As String = gRALVORIAGeneralDll.GetDataField("Source_Id", SampleDataRow2)

                                If Source_Id1 = Source_Id Then
                                    For l = 0 To myDataTableAnalysisResult.Rows.Count - 1
                                        AnalysisResultDataRow2 = myDataTableAnalysisResult.Rows(l)
                                        Dim Sample_Id As String = gRALVORIAGeneralDll.GetDataField("Sample_Id", AnalysisResultDataRow2)
                                        If Sample_Id = Sample_Id2 Then
                                            Dim Result As String = gRALVORIAGeneralDll.GetDataField("Result", AnalysisResultDataRow2)
                                            ' Results that start with "<" are left out. Each kept
                                            ' result becomes "name result" and is added only if
                                            ' the list does not already hold it, ignoring case.
                                            ' For example, "Chrysotile 5%" seen twice gives
                                            ' "Chrysotile 5%##".
                                            If Not Result.StartsWith("<") Then
                                                Result = gRALVORIAGeneralDll.GetDataField("name", AnalysisResultDataRow2) & " " & Result
                                                ' Putting "##" before the list and on both sides of
                                                ' the candidate means only a whole entry counts as a
                                                ' match. A shorter result that is merely part of an
                                                ' existing entry is still added.
                                                If ("##" & AnalysisResultX.ToLower).IndexOf("##" & Result.ToLower & "##") < 0 Then
                                                    AnalysisResultX &= Result & "##"
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    End If
                    gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 4, AnalysisResultX)

                    '5   Aanhechting
                    Dim DegreeOfAdherence As String = gRALVORIAGeneralDll.GetDataField("DegreeOfAdherence", SourceDataRow)
                    ' Any adherence value other than "1" or "2", including an empty one, is
                    ' written as "0".
                    If DegreeOfAdherence <> "1" And DegreeOfAdherence <> "2" Then
                        DegreeOfAdherence = "0"
                    End If
                    gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 5, DegreeOfAdherence)
                    '6   Hoeveelheid (afm. monster)
                    Dim QuantityX As String = ""
                    ' The sublocation's surface area takes priority. Otherwise the quantity is
                    ' built as "NxV D", with a count of "1" left out. For example, number 3, value
                    ' 2 and dimension m2 give "3x2 m2", while number 1 gives "2 m2".
                    If Oppervlakte <> "" Then
                        QuantityX = Oppervlakte
                    Else
                        QuantityX = gRALVORIAGeneralDll.GetDataField("QuantityNumber", SourceDataRow)
                        If QuantityX = "1" Then QuantityX = ""
                        If QuantityX <> "" Then QuantityX &= "x"
                        QuantityX &= gRALVORIAGeneralDll.GetDataField("QuantityValue", SourceDataRow)
                        If QuantityX <> "" Then QuantityX &= " "
                        QuantityX &= gRALVORIAGeneralDll.GetDataField("QuantityDimension", SourceDataRow)
                    End If
                    gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 6, QuantityX)

                    '7   Toelichting
                    gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 7, gRALVORIAGeneralDll.GetDataField("RemarksConclusion", SourceDataRow))
                    '8   Datum bemonstering
                    gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 8, TimeNow)
                    '9   Type bevestiging
                    gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 9, gRALVORIAGeneralDll.GetDataField("TypeOfAttaching", SourceDataRow))
                    '10  Meetwaarde
                    gRALVORIAGeneralDll.SetField(Record62Sub(Nr62RecordsSub), 10, ValidateRiskClassToNumbers(gRALVORIAGeneralDll.GetDataField("RiskClass", SourceDataRow)))


                End If


            Next
        Next


        ' The result is still OK at this point. The records themselves travel back through the
        ' ByRef parameters.
        Return myResult
    End Function
    ''' <summary>
    ''' The schema number is the text between the last underscore and the last dot of the XSD name.
    ''' For example, "apex_2.1.xsd" gives "2.1", which is converted to 2.1 and truncated to 2,
    ''' selecting V2. If it cannot be parsed, it stays -1 and V1 is used. Only V2 receives
    ''' PathToSave.
    ''' </summary>
    Public Function CreateAPRFileFromApexXmlSub(ByVal lsFileToConvert As String, ByVal PathToSave As String, ByVal XSDFile As String, ByVal myVoortGang As RALVORIA_ApeX_Functions.VoortGangStruct, ByRef liCountFile As Integer, ByRef frmTcpVoortgang As TcpVoortgang) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result

        Dim sFileSchema As String = XSDFile.Substring(XSDFile.LastIndexOf("_") + 1)
        sFileSchema = sFileSchema.Substring(0, sFileSchema.LastIndexOf("."))
        Dim iFileSchema As Integer = -1
        Try
            iFileSchema = Fix(CDbl(gRALVORIAGeneralDll.CheckAndChangeDecimalSeparator(sFileSchema)))
        Catch ex As Exception

        End Try

        If iFileSchema >= 2 Then
            Return ModuleV20.CreateAPRFileFromApexXmlSubV2(lsFileToConvert, PathToSave, myVoortGang, liCountFile, frmTcpVoortgang)
        Else
            Return CreateAPRFileFromApexXmlSubV1(lsFileToConvert, myVoortGang, liCountFile, frmTcpVoortgang)
        End If


    End Function
End Module
