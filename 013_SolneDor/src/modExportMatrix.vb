' Exports the complex inventory grid to a CSV file and builds an Excel report from an APEX XML
' file. In the CSV each grid column after the first becomes a pair of asbestos-containing and
' non-asbestos columns, and a cell's red background picks its slot in the pair. Both Excel entry
' points run the same sequence: resolve the template named in ConfigAlgemeen.ini, check it exists,
' have frmInspectie produce the XML, then rebuild the reporter with all inputs and call
' Execute(WriterType). ExportToExcelForRepport returns a prefixed status string, while
' ExportToExcel reports through message boxes. Two private helpers read pipe-separated tags and
' gs3Records entries for labels and addresses.
Imports System.Collections.Generic
Imports RALVORIA.General
Imports System.Windows.Forms
Imports RALVORIA.Applications
Imports SolneDor.AlgemeenGebruiktAsbestSoftware

Module modExportMatrix
    Public gsFlagComplexmatrixExport As String = "0"
    Public gsFlagApexReport As String = "0"
    Sub ExportMatrix(ByVal dgvComplexInventory As DataGridView)

        Dim objComplexMatrixFile As System.IO.StreamWriter
        Dim sCompexmatrixName As String

        ' The file sits in the current project folder and is opened with append False, so each
        ' export overwrites the previous one. If it cannot be opened, the user is told and nothing
        ' is written.
        sCompexmatrixName = gsDirProjectAktueel & "\" & gsProjnaam & " Complexmatrix.csv"
        Try
            objComplexMatrixFile = My.Computer.FileSystem.OpenTextFileWriter(sCompexmatrixName, False)
        Catch ex As Exception
            MsgBox("het bestand " & sCompexmatrixName & " kan niet (opnieuw) worden aangemaakt, wellicht is het in gebruik door een andere applicatie.", MsgBoxStyle.Exclamation, gsSoftwareNaam)
            Exit Sub
        End Try

        Dim sRegel2 As String = "Adres" & gsExcelDelimiter
        Dim sRegel3 As String = gsExcelDelimiter & gsExcelDelimiter

        'create the first 2 lines 
        For Each objCol As DataGridViewColumn In dgvComplexInventory.Columns

            If objCol.Index = 0 Then
                sRegel2 &= "Code" & gsExcelDelimiter
            Else
                ' The label is written twice so both columns of the pair carry the same room and
                ' source title.
                sRegel2 &= GetRuimte_Bron(objCol.Tag) & gsExcelDelimiter
                sRegel2 &= GetRuimte_Bron(objCol.Tag) & gsExcelDelimiter
                sRegel3 &= "asbesthoudend" & gsExcelDelimiter & "niet asbesthoudend" & gsExcelDelimiter
            End If

        Next

        objComplexMatrixFile.WriteLine(sRegel2)
        objComplexMatrixFile.WriteLine(sRegel3)

        Dim sRegel As String = ""

        Try
        For Each objRow As DataGridViewRow In dgvComplexInventory.Rows
            ' The column-0 branch assigns rather than appends, so it relies on the first cell
            ' being visited first to start the row with address and code.
            sRegel = ""

            For Each obj As DataGridViewCell In objRow.Cells
                If obj.ColumnIndex = 0 Then
                    Dim sOne As String = obj.Tag
                    ' Field 1 of the first cell's Tag is an index into gs3Records. Integer.Parse
                    ' throws if it is not numeric, which aborts the export after the file is
                    ' closed.
                    sRegel = GetAdresFrom3Records(Integer.Parse(AlgemeenGebruiktAsbestSoftware.GetField(obj.Tag, 1))) & gsExcelDelimiter & (obj.Value.ToString) & gsExcelDelimiter
                Else
                    ' An empty or Nothing value still emits two delimiters, which keeps later
                    ' cells under the right header pair.
                    If String.IsNullOrEmpty(obj.Value) Then
                        sRegel &= gsExcelDelimiter & gsExcelDelimiter
                    Else
                        ' The test compares Color.Name with the ARGB hex text for pure red. A red
                        ' cell's value goes in the asbestos-containing slot (value, then two
                        ' delimiters). Any other colour puts it in the non-asbestos slot
                        ' (delimiter, value, delimiter).
                        If obj.Style.BackColor.Name = "ffff0000" Then
                            sRegel &= obj.Value.ToString & gsExcelDelimiter & gsExcelDelimiter
                        Else
                            sRegel &= gsExcelDelimiter & obj.Value.ToString & gsExcelDelimiter
                        End If

                    End If
                End If
            Next
            objComplexMatrixFile.WriteLine(sRegel)
        Next
        Finally
            ' Closing in Finally releases the file handle on every exit from the row loop.
            objComplexMatrixFile.Close()
        End Try
        MsgBox("In de project folder is het bestand ComplexMatrix.csv aangemaakt.", MsgBoxStyle.Information, gsSoftwareNaam)

    End Sub

    ''' <summary>
    ''' Returns "FILE:" plus the workbook path on success. It returns "FOUT:" plus a message for a
    ''' missing template, a failed XML export, an undeletable old export or a non-OK reporter
    ''' result. If Execute throws, that catch only logs and the empty string is returned. ParamDict
    ''' is passed unchanged to the reporter.
    ''' </summary>
    Public Function ExportToExcelForRepport(ByVal WriterType As String, ByVal ParamDict As Dictionary(Of String, String)) As String
        Dim FuncResult As String = ""
        Dim XMLLocation As String
        Dim ExcelLocation As String
        Dim Resultaat As String
        Dim gIniFile As New iniFile(gsDirConfigCentraal & "ConfigAlgemeen.ini")
        Dim Template As String = gIniFile.GetAppSetting("ApexReporter", "template", "")
        ' A value without a backslash is treated as a file name in the central config folder, so
        ' "Matrix.xlsx" becomes gsDirConfigCentraal & "Matrix.xlsx". An empty setting yields the
        ' folder path itself, which fails File.Exists below.
        If Template.Contains("\") = False Then Template = gsDirConfigCentraal & Template

        ' This first reporter instance only serves WriteDebug until it is rebuilt with the real
        ' inputs.
        Dim GCP_APEX_XML As New RALVORIA_APEXReporter_Functions(gsDirConfig)
        GCP_APEX_XML.WriteDebug("*** Start ExporttoExcel ***")
        GCP_APEX_XML.WriteDebug("Template: " & Template)

        If System.IO.File.Exists(Template) = False Then
            Dim sMessage As String = "Het template Excel bestand: " & Template & " kan niet gevonden worden. Herstel dit en probeer het opnieuw."
            FuncResult = "FOUT:" & sMessage
            GCP_APEX_XML.WriteDebug(sMessage)
        Else
            Dim oFormProgress As New Voortgang
            oFormProgress.ProgressFormShow("Export naar Excel", "Voorbereiden project informatie")

            ' DoEvents lets the progress form paint before the blocking XML export.
            Application.DoEvents()
            Try
                Dim iFileCount As Integer = 0
                ' With an upper bound of 0, FileArray starts with one element.
                Dim FileArray(iFileCount) As String
                GCP_APEX_XML.WriteDebug("Export APEX start")

                ''================================================
                frmInspectie.mnExportAPEXExportSub("ExportToExcel", iFileCount, FileArray, "", XMLLocation, Nothing, False)
                ''================================================
                If String.IsNullOrEmpty(XMLLocation) Then
                    ' An empty XMLLocation after the export call is the only failure signal
                    ' checked here. The progress form is closed before returning.
                    GCP_APEX_XML.WriteDebug("Error while creating APEX, stop ExcelExport")
                    oFormProgress.Close()
                    oFormProgress = Nothing
                    Return "FOUT:Error while creating APEX, stop ExcelExport"
                Else
                    GCP_APEX_XML.WriteDebug("Export APEX Finished: " & XMLLocation)
                End If

                Resultaat = ""

            Catch ex As Exception
                oFormProgress.Close()
                FuncResult = ex.Message
                If gbMakeDataDump Then ToDump("Error mnExportAPEXGeneral=" & ex.Message.ToString)
                GCP_APEX_XML.WriteDebug("Er is iets misgegaan bij het aanmaken van het XML bestand. " & FuncResult)
                Return "FOUT:Er is iets misgegaan bij het aanmaken van het XML bestand. " & FuncResult
            End Try

            ''====================================================================
            oFormProgress.ProgressFormShow("Export naar Excel", "Aanmaken Excel bestand")
            Application.DoEvents()
            GCP_APEX_XML.WriteDebug("Write Excel start")
            ' The output name always ends in _1, whatever files existed before.
            ExcelLocation = gsDirProjectAktueel & gsProjnaam & "ComplexMatrix_1.xlsx"

            'verwijderen van all versions 
            Try
            ' Every existing ComplexMatrix_*.xlsx of this project is deleted so the reporter never
            ' meets an old file. If any delete fails, the export stops with a FOUT result.
            Dim ExpFiles As String() = System.IO.Directory.GetFiles(gsDirProjectAktueel, gsProjnaam & "ComplexMatrix_*.xlsx")
            'verwijder alle
            For Each ExpFile In ExpFiles

                IO.File.Delete(ExpFile)
            Next
            Catch dex As Exception
                oFormProgress.Close()
                oFormProgress = Nothing
                GCP_APEX_XML.WriteDebug("Error in ExportToExcel: " & dex.Message)
                Return "FOUT:Het bestaande Excel bestand kan niet worden verwijderd, wellicht is het in gebruik. " & dex.Message
            End Try


            ' The rebuilt reporter gets the XML from the first step, the template, the target
            ' path, the config folder and ParamDict. Execute returns "OK" on success, and any
            ' other text counts as failure.
            GCP_APEX_XML = New RALVORIA_APEXReporter_Functions(XMLLocation, Template, ExcelLocation, gsDirConfig, ParamDict)
            Try
                Dim uitkomst As String
                uitkomst = GCP_APEX_XML.Execute(WriterType)

                oFormProgress.Close()
                Application.DoEvents()
                If uitkomst = "OK" Then
                    FuncResult = "FILE:" & ExcelLocation
                Else
                    FuncResult = "FOUT: bij aanmaken Excel rapport"
                End If
            Catch mex As Exception
                ' Only logged, so FuncResult keeps its last value and the progress form is still
                ' closed below.
                GCP_APEX_XML.WriteDebug("Error in ExportToExcel: " & mex.Message)
            End Try
            GCP_APEX_XML.WriteDebug("*** ExportToExcel finished ***")
            ' Reached on every path that did not return early, including after the Close inside
            ' the Try.
            oFormProgress.Close()
            oFormProgress = Nothing
        End If
        Return FuncResult

    End Function


    ''' <summary>
    ''' Interactive counterpart of ExportToExcelForRepport, with the same template lookup, XML
    ''' export and reporter run. It passes an empty ParamDict, shows outcomes in message boxes and
    ''' does not delete earlier ComplexMatrix_*.xlsx files. WriterType defaults to "AAB".
    ''' </summary>
    Public Sub ExportToExcel(Optional ByRef WriterType As String = "AAB")
        Dim ParamDict As New Dictionary(Of String, String)

        Dim XMLLocation As String
        Dim ExcelLocation As String

        Dim gIniFile As New iniFile(gsDirConfigCentraal & "ConfigAlgemeen.ini")
        Dim Template As String = gIniFile.GetAppSetting("ApexReporter", "template", "")
        If Template.Contains("\") = False Then Template = gsDirConfigCentraal & Template

        Dim GCP_APEX_XML As New RALVORIA_APEXReporter_Functions(gsDirConfig)
        GCP_APEX_XML.WriteDebug("*** Start ExporttoExcel ***")
        GCP_APEX_XML.WriteDebug("Template: " & Template)

        If System.IO.File.Exists(Template) = False Then
            Dim sMessage As String = "Het template Excel bestand: " & Template & " kan niet gevonden worden. Herstel dit en probeer het opnieuw."
            MessageBox.Show(sMessage, "aanmaken Excel rapport", MessageBoxButtons.OK, MessageBoxIcon.Error)
            GCP_APEX_XML.WriteDebug(sMessage)
        Else
            Dim Resultaat As String = ""
            Dim oFormProgress As New Voortgang
            oFormProgress.ProgressFormShow("Export naar Excel", "Voorbereiden project informatie")

            Application.DoEvents()
            Try
                Dim iFileCount As Integer = 0
                Dim FileArray(iFileCount) As String
                GCP_APEX_XML.WriteDebug("Export APEX start")
                frmInspectie.mnExportAPEXExportSub("ExportToExcel", iFileCount, FileArray, "", XMLLocation, Nothing, False)

                ' An empty XMLLocation ends the export silently, leaving only the debug log line.
                If String.IsNullOrEmpty(XMLLocation) Then
                    GCP_APEX_XML.WriteDebug("Error while creating APEX, stop ExcelExport")
                    oFormProgress.Close()
                    oFormProgress = Nothing
                    Exit Sub
                Else
                    GCP_APEX_XML.WriteDebug("Export APEX Finished: " & XMLLocation)
                End If
                Dim sResult As String = ""
            Catch ex As Exception
                oFormProgress.Close()
                Resultaat = ex.Message
                If gbMakeDataDump Then ToDump("Error mnExportAPEXGeneral=" & ex.Message.ToString)
                MsgBox("Er is iets misgegaan bij het aanmaken van het XML bestand. " & Resultaat, MsgBoxStyle.Information, gsSoftwareNaam)
                GCP_APEX_XML.WriteDebug("Er is iets misgegaan bij het aanmaken van het XML bestand. " & Resultaat)
                Exit Sub
            End Try
            ''====================================================================
            oFormProgress.ProgressFormShow("Export naar Excel", "Aanmaken Excel bestand")
            Application.DoEvents()
            GCP_APEX_XML.WriteDebug("Write Excel start")
            ExcelLocation = gsDirProjectAktueel & gsProjnaam & "ComplexMatrix_1.xlsx"
            GCP_APEX_XML = New RALVORIA_APEXReporter_Functions(XMLLocation, Template, ExcelLocation, gsDirConfig, ParamDict)
            Try
                Dim uitkomst As String
                uitkomst = GCP_APEX_XML.Execute(WriterType)

                oFormProgress.Close()
                Application.DoEvents()
                If uitkomst = "OK" Then
                    MessageBox.Show("het bestand " & ExcelLocation & " is aangemaakt in de project folder.", "Aanmaken Excel rapport", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' On a non-OK result, the reporter's returned text itself is shown as the
                    ' error.
                    MessageBox.Show(uitkomst, "aanmaken Excel rapport", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Catch mex As Exception
                ' An exception from Execute is only logged, with no message box, and the progress
                ' form is closed below.
                GCP_APEX_XML.WriteDebug("Error in ExportToExcel: " & mex.Message)
            End Try
            GCP_APEX_XML.WriteDebug("*** ExportToExcel finished ***")
            oFormProgress.Close()
            oFormProgress = Nothing
        End If
    End Sub

    Public Function ExportTOApex() As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Splits the tag on "|" and joins zero-based fields 4 and 5, so "a|b|c|d|Kelder|2" gives
    ''' "Kelder (Bron 2)". An empty tag or fewer than five fields gives "Error". Exactly five fields
    ''' gives only field 4, because reading arrField(5) throws before the second assignment.
    ''' </summary>
    Private Function GetRuimte_Bron(ByVal Tag As String) As String
        Dim FuncResult As String = "Error"
        If String.IsNullOrEmpty(Tag) Then Return FuncResult
        Dim arrField() As String = Tag.Split("|"c)

        Try
            FuncResult = arrField(4)
            FuncResult = FuncResult & " (Bron " & arrField(5) & ")"
        Catch ex As Exception

        End Try
        Return FuncResult
    End Function

    ''' <summary>
    ''' Builds an address from fields 3, 4 and 5 of gs3Records(index): field 4 follows a space, and
    ''' field 5 is appended directly. Fields "Dorpsstraat", "12", "b" give "Dorpsstraat 12b". An
    ''' index outside gs3Records is caught and returns "Error".
    ''' </summary>
    Private Function GetAdresFrom3Records(ByVal index As Integer) As String
        Dim FuncResult As String = "Error"
        Try
            FuncResult = AlgemeenGebruiktAsbestSoftware.GetField(gs3Records(index), 3)
            If Not String.IsNullOrEmpty(AlgemeenGebruiktAsbestSoftware.GetField(gs3Records(index), 4)) Then
                FuncResult = FuncResult & " " & AlgemeenGebruiktAsbestSoftware.GetField(gs3Records(index), 4)
            End If
            If Not String.IsNullOrEmpty(AlgemeenGebruiktAsbestSoftware.GetField(gs3Records(index), 5)) Then
                FuncResult = FuncResult & AlgemeenGebruiktAsbestSoftware.GetField(gs3Records(index), 5)
            End If

        Catch ex As Exception

        End Try
        Return FuncResult
    End Function

End Module
