' Loads an ApeX XML export into a DataSet and finds its photo, sample, document and
' analysis-result tables, with helpers to read a row field with a fallback and to grow a string
' array. The prepare function checks activation, opens the file read-only, reads it into the
' DataSet, ends load mode on the tables, then calls OpenTable once per table name in a fixed
' order. A failure stores a result code in lsError and returns it. When every step passes, the
' return value stays Nothing and the outcome is reported only through the ByRef tables and
' availability flags.
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports RALVORIA.General


Partial Module Module1

    ' Global variables

    Public Function GetData(ByVal drRowInventory As DataRow, ByVal lsField As String, ByVal lsDefault As String) As String

        Dim ls As String
        ' The default is kept when lsField is empty or when the lookup throws, as for a missing
        ' column; a DBNull field yields "" rather than the default.
        ls = lsDefault
        If lsField <> vbNullString Then
            Try
                ls = drRowInventory(lsField).ToString
            Catch ex As Exception
            End Try
        End If
        GetData = ls

    End Function
    Public Function AddRowAPR(ByRef liNrAPRRows As Integer, ByRef lsAPRRows() As String, ByVal lsValue As String) As Boolean

        ' The count is raised before storing, so index 0 is never filled here: from a count of 0,
        ' the array grows to two slots and the value lands in slot 1.
        liNrAPRRows += 1
        ReDim Preserve lsAPRRows(liNrAPRRows)
        lsAPRRows(liNrAPRRows) = ""
        Try
            lsAPRRows(liNrAPRRows) = lsValue
        Catch ex As Exception
        End Try
    End Function


    Public Function CreateAPRASBFileFromApexXmlPrepare(ByVal lsFileToConvert As String,
        ByRef dsData As DataSet, ByRef dtTablePhoto As DataTable, ByRef dtTableSamples As DataTable, ByRef dtTableAnalyses As DataTable, ByRef lbTableAnalysesAvailable As Boolean,
        ByRef dtTableDocuments As DataTable, ByRef lbTableDocumentsAvailable As Boolean, ByRef lbTablePhotoAvailable As Boolean, ByRef lbTableSamplesAvailable As Boolean,
        ByRef lsError As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result
        ) As RALVORIA_ApeX_Functions.CreateASBFileFromApexXML_Result

        Dim fsData As FileStream
        Dim xmReader As XmlTextReader
        Dim dataRowCommon As DataRow = Nothing
        Dim objTable As Object
        Dim sFileName As String
        ' A Nothing return means success; each error path returns lsError instead.
        CreateAPRASBFileFromApexXmlPrepare = Nothing

        ' Activation is checked before any file access.
        If Not gbActivation Then
            lsError.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.NotActivated
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(1143, gsTranslationAPEX(1143), gsShowTranslationNumbers), vbInformation + vbOKOnly, gsSoftwareName)
            CreateAPRASBFileFromApexXmlPrepare = lsError
            Exit Function
        End If

        ' Get filename
        sFileName = lsFileToConvert
        ' LastIndexOf gives -1 when there is no backslash, so the whole name is kept;
        ' "C:\in\a.xml" becomes "a.xml". The result is only used in messages.
        Try
            sFileName = lsFileToConvert.Substring(lsFileToConvert.LastIndexOf("\") + 1)
        Catch ex As Exception
        End Try

        ' Open File
        Try
            ' FileShare.ReadWrite lets the file open even while another process still holds it for
            ' writing.
            fsData = New FileStream(lsFileToConvert, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Catch ex As Exception
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & " '" & sFileName & "' " & gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), vbInformation + vbOKOnly, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.XMLCouldNotBeOpened
            lsError.Message = ex.Message
            CreateAPRASBFileFromApexXmlPrepare = lsError
            Exit Function
        End Try

        ' Open DataSet
        dsData = New DataSet
        dsData.Locale = System.Globalization.CultureInfo.CurrentCulture
        xmReader = New XmlTextReader(DirectCast(fsData, Stream))
        ' With no resolver, external DTDs and entities named in the XML are not fetched.
        xmReader.XmlResolver = Nothing
        Try
            dsData.ReadXml(xmReader)
        Catch ex As Exception
            If gbShowMessage Then MsgBox(gRALVORIAGeneralDll.SetText(21, gsTranslationAPEX(21), gsShowTranslationNumbers) & " '" & sFileName & "' " & gRALVORIAGeneralDll.SetText(22, gsTranslationAPEX(22), gsShowTranslationNumbers), vbInformation + vbOKOnly, gsSoftwareName)
            lsError.Code = RALVORIA_ApeX_Functions.CreateASBFileFromApexXml_ResultCode.XMLCouldNotBeOpened
            ' Unlike an open failure, a parse failure returns an empty message instead of the
            ' exception text.
            lsError.Message = ""
            CreateAPRASBFileFromApexXmlPrepare = lsError
            Exit Function
        Finally
            ' Finally closes the reader and stream on both paths, including the early Exit
            ' Function in the Catch.
            xmReader.Close()
            fsData.Close()
        End Try

        ' objTable is typed Object, so EndLoadData is a late-bound call; an exception from one
        ' table is ignored and the loop moves on to the rest.
        For Each objTable In dsData.Tables
            Try
                objTable.EndLoadData()
            Catch ex As Exception
            End Try
        Next

        ' Photo Table
        If Not OpenTable(dsData, dtTablePhoto, "Photo", "0", dataRowCommon, 0, lsError) Then
            ' The tables open in the order Photo, Sample, Document, AnalysisResult, and the first
            ' failure stops the rest from being opened.
            CreateAPRASBFileFromApexXmlPrepare = lsError
            Exit Function
        Else
            ' dataRowCommon is shared by all four calls, so each check uses what the latest
            ' OpenTable left in it; flags are only ever set to True here.
            If Not IsNothing(dtTablePhoto) And Not IsNothing(dataRowCommon) Then
                If dtTablePhoto.Rows.Count > 0 Then lbTablePhotoAvailable = True
            End If
        End If

        ' Samples Table
        If Not OpenTable(dsData, dtTableSamples, "Sample", "0", dataRowCommon, 0, lsError) Then
            CreateAPRASBFileFromApexXmlPrepare = lsError
            Exit Function
        Else
            If Not IsNothing(dtTableSamples) And Not IsNothing(dataRowCommon) Then
                If dtTableSamples.Rows.Count > 0 Then lbTableSamplesAvailable = True
            End If
        End If

        ' Documents Table
        If Not OpenTable(dsData, dtTableDocuments, "Document", "0", dataRowCommon, 0, lsError) Then
            CreateAPRASBFileFromApexXmlPrepare = lsError
            Exit Function
        Else
            If Not IsNothing(dtTableDocuments) And Not IsNothing(dataRowCommon) Then
                If dtTableDocuments.Rows.Count > 0 Then lbTableDocumentsAvailable = True
            End If
        End If

        ' Analysis Table
        If Not OpenTable(dsData, dtTableAnalyses, "AnalysisResult", "0", dataRowCommon, 0, lsError) Then
            CreateAPRASBFileFromApexXmlPrepare = lsError
            Exit Function
        ElseIf Not IsNothing(dtTableAnalyses) And Not IsNothing(dataRowCommon) Then
            If dtTableAnalyses.Rows.Count > 0 Then lbTableAnalysesAvailable = True
        End If

    End Function


End Module
