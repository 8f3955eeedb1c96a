Public Class RecordTests
    ' Photo records: 3 file, 4 description, 5 project photo, 6 shown in report, 10 location.
    Shared ReadOnly PhotoRecords() As String = {Nothing, "10|0|a.jpg|Gevel|1|1||||", "10|0|b.png|Kelder|0|0||||", "10|0|c.pdf|Dak|0|1||||L2", "11|0|d.jpg|Ander|0|1||||"}

    Shared Function Photos(ByVal Storage As TypeOfDataStorage, ByVal LocationID As String, ByRef Documents() As String) As AdditionalFilesInfo()
        Dim loApex = NewApex(NewFolder())
        Dim liNr, liNrDocuments As Integer
        Dim laInfo() As AdditionalFilesInfo = Nothing
        loApex.APEXAddPhotoRecord(Storage, 4, PhotoRecords, "10|0|", liNr, laInfo, loApex, liNrDocuments, Documents, "P\", LocationID)
        Assert.Equal(liNr, If(laInfo Is Nothing, 0, laInfo.Length - 1))
        Return laInfo
    End Function

    <Fact>
    Sub PhotoRecordsFollowStorageAndLocation()
        Dim laDocuments() As String = Nothing
        Dim laExport = Photos(TypeOfDataStorage.Export, "", laDocuments)
        Assert.Equal("a.jpg", laExport(1).Filename)
        Assert.Equal(2, laExport.Length)
        Assert.True(laExport(1).ProjectPhoto)
        Assert.Equal(AdditionalFilesInfoTypeEnum.JPG, laExport(1).Type)
        Assert.Equal(New String() {Nothing, "P\a.jpg"}, laDocuments)

        Dim laStorage = Photos(TypeOfDataStorage.InternalVariable, "", laDocuments)
        Assert.Equal(3, laStorage.Length)
        Assert.False(laStorage(2).ShowInReport)

        Dim laLocation = Photos(TypeOfDataStorage.DataStorage, "L2", Nothing)
        Assert.Equal(2, laLocation.Length)
        Assert.Equal(AdditionalFilesInfoTypeEnum.PDF, laLocation(1).Type)
    End Sub

    <Fact>
    Sub DocumentRecordSplitsPathAndReadsDrawingFields()
        Dim loApex = NewApex(NewFolder())
        Dim liNr, liNrDocuments As Integer
        Dim laInfo() As AdditionalFilesInfo = Nothing, laDocuments() As String = Nothing
        loApex.APEXAddDocumentRecord("C:\Docs\plan.pdf", "ProjectDrawings", True, liNr, laInfo, loApex, liNrDocuments, laDocuments, "P\", "1|Plattegrond|x|T-01|regel 1##regel 2")
        loApex.APEXAddDocumentRecord(" ", "Report", True, liNr, laInfo, loApex, liNrDocuments, laDocuments, "P\")
        loApex.APEXAddDocumentRecord("rapport.doc", "Report", False, liNr, laInfo, loApex, liNrDocuments, laDocuments, "P\", "1|Titel|x|C|D")
        Assert.Equal(2, liNr)
        Assert.Equal(New String() {Nothing, "C:\Docs\plan.pdf", "P\rapport.doc"}, laDocuments)
        Assert.Equal("Plattegrond", laInfo(1).Description)
        Assert.Equal("T-01", laInfo(1).Code)
        Assert.Equal("regel 1" & vbCrLf & "regel 2", laInfo(1).DescriptionLong)
        Assert.Equal("rapport.doc", laInfo(2).Description)
        Assert.Null(laInfo(2).Code)
        Assert.False(laInfo(2).ShowInReport)
    End Sub

    <Fact>
    Sub APEXAddKeepsValueWhenNewOneIsEmpty()
        Dim loApex = NewApex(NewFolder())
        Dim lsField As String = "oud"
        loApex.APEXAdd(lsField, Nothing)
        loApex.APEXAdd(lsField, "")
        Assert.Equal("oud", lsField)
        loApex.APEXAdd(lsField, "nieuw")
        Assert.Equal("nieuw", lsField)
    End Sub
End Class
