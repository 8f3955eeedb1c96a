' Runs a configurable completion wizard for an inspection project. It reads, from
' CompletionWizardSteps.ini in the central config folder, the step set that matches the current
' client, restores each step's saved progress from the project's 81 records, and offers one
' function per kind of step. Every step function returns True at once for a step that is already
' completed and refuses a step whose ConditionMet is -1. On success it marks the step completed,
' ticks the matching grid row and copies the step's phase into the main form's phase box. Steps
' pass results forward through GeneratedDoc: a later step finds an earlier one by its Order and
' uses that document path for folders, attachments or uploads. Progress goes back into the 81
' records through wizardcompletionStatus, which SaveSetStatusAndClose calls before the main form
' saves and closes.
Imports System.Deployment
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.StartPanel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports IxdeRa
Imports RALVORIA.Email
Imports System.IO

Module modCompletionWizard

    Public gsCompletionWizardReportScript As String

    ''' <summary>
    ''' Opens the wizard form modally with the main inspection form's icon, so the call blocks until
    ''' the user closes the wizard.
    ''' </summary>
    Public Function ShowWizard() As Boolean
        Dim CompletionWizard As New frmCompletionWizard
        CompletionWizard.Icon = frmInspectie.Icon
        CompletionWizard.ShowDialog()
        CompletionWizard = Nothing
    End Function

    ''' <summary>
    ''' One configured step, filled by ReadStepsConfig from a "stepN" row of the ini file. It is
    ''' handed by reference to the step functions, which update Completed and GeneratedDoc on the
    ''' same object that sits in the shared step list.
    ''' </summary>
    Public Class CompletionWizardSteps
        ''' <summary>
        ''' The 1-based N of the "stepN" key. Other steps' parameters point at this step by this
        ''' number, it is matched against field 2 of an 81 record, and it is compared with the
        ''' grid's "stap" column.
        ''' </summary>
        Public Order As Integer
        ''' <summary>
        ''' First item of the config row, stored exactly as written.
        ''' </summary>
        Public procedure As String
        Public DisplayText As String
        ''' <summary>
        ''' Row items from the fifth item on, so Parameters(0) is the fifth item of the row. Each
        ''' step function gives these indexes its own meaning and reads them by fixed index.
        ''' </summary>
        Public Parameters As List(Of String)
        ''' <summary>
        ''' Once True, every step function returns True straight away without redoing any work. It
        ''' is saved as "1" or "0" in field 4 of the step's 81 record.
        ''' </summary>
        Public Completed As Boolean
        ''' <summary>
        ''' Restored from field 3 of the 81 record and written back there. None of the step
        ''' functions here reads it.
        ''' </summary>
        Public Execute As Boolean
        ''' <summary>
        ''' Phase text put into the main form's phase box when the step completes. ExportFiles also
        ''' uses it, compared in lower case, to choose the new file name for this step's document.
        ''' </summary>
        Public Fase As String
        Public ConditionMet As Integer
        ''' <summary>
        ''' Path of the document this step produced or the user selected. Later steps read it by
        ''' Order, and it is saved as field 5 of the step's 81 record.
        ''' </summary>
        Public GeneratedDoc As String
        '-1 Condition not met
        '0 no condition defined
        '1 condition met
    End Class

    ''' <summary>
    ''' Builds the step list in three stages: find the first STEPSSETn section whose Condition
    ''' matches the client, read its step1, step2 and following rows until one is missing, then
    ''' either create a fresh 81 record per step or copy saved progress from the existing records. A
    ''' missing ini file or no matching set gives an empty list. Any exception ends the reading and
    ''' returns the steps gathered so far.
    ''' </summary>
    Public Function ReadStepsConfig() As List(Of CompletionWizardSteps)
        Dim CompletionWizardStepsList As New List(Of CompletionWizardSteps)
        Try
            If Not System.IO.File.Exists(gsDirConfigCentraal & "CompletionWizardSteps.ini") Then
                Return CompletionWizardStepsList
            End If
            Dim IniFile As New RALVORIA.General.iniFile(gsDirConfigCentraal & "CompletionWizardSteps.ini")

            ' zoek de set bij de klant/bedrijf
            Dim CompletionWizardName As String = ""
            Dim CompletionWizardSetNummer As Short = 0
            Dim ConditionData As String = ""
            Dim ConditionDataMet As Boolean = False
            ' "**" is the default returned for a missing Condition key, so the search stops at the
            ' first section number without one. Example: sets 1 and 2 name other clients and set 3
            ' names this client, so the loop exits with the counter at 3. If no set matched,
            ' reading set 4 gives "**" and an empty list is returned.
            Do Until ConditionData = "**"
                CompletionWizardSetNummer += 1
                ConditionData = IniFile.GetString("STEPSSET" & CompletionWizardSetNummer.ToString, "Condition", "**")
                ' The condition has the form "opdrachtgever|<client name>". The word before the
                ' bar is compared without regard to case, while the name after it must equal
                ' gsKlantBedNaam exactly. The default "**" splits into a single item and matches
                ' no case.
                Dim Condition() As String = ConditionData.Split("|")
                Select Case Condition(0).ToLower
                    Case "opdrachtgever"
                        If Condition(1) = gsKlantBedNaam Then ConditionDataMet = True
                End Select
                ' The loop exits before the counter is incremented again, so the counter still
                ' names the matching set for the Title and step reads that follow.
                If ConditionDataMet Then Exit Do
            Loop
            If ConditionDataMet Then
                CompletionWizardName = IniFile.GetString("STEPSSET" & CompletionWizardSetNummer.ToString, "Title", "Afsluiten")
            Else
                Return CompletionWizardStepsList
            End If

            Dim StepNummer As Short = 1
            ' "*" is the default for a missing key, so reading stops at the first gap. With step1,
            ' step2 and step4 present, only two steps are read and step4 is ignored.
            Dim RowData As String = IniFile.GetString("STEPSSET" & CompletionWizardSetNummer.ToString, "step" & StepNummer.ToString, "*")
            Do While Not RowData = "*"
                ' Row layout is procedure|display text|phase|condition|parameters. The first four
                ' items are read by fixed index, so each row needs at least four bar-separated
                ' items.
                Dim CompletionStepRowItems() As String = RowData.Split("|")
                Dim CompletionStep As New CompletionWizardSteps
                CompletionStep.Order = StepNummer
                CompletionStep.procedure = CompletionStepRowItems(0)
                CompletionStep.DisplayText = CompletionStepRowItems(1)
                CompletionStep.Fase = CompletionStepRowItems(2)
                ' Two condition names are recognised. Each gives 1 when its global flag is "1" and
                ' -1 otherwise, and -1 makes every step function refuse the step. Any other text,
                ' including an empty item, gives 0.
                Select Case CompletionStepRowItems(3)
                    Case "IsMeterkastkaartControleur"
                        If gsIsMeterkastkaartControleur = "1" Then
                            CompletionStep.ConditionMet = 1
                        Else
                            CompletionStep.ConditionMet = -1
                        End If
                    Case "IsRapporteur"
                        If gsIsRapporteur = "1" Then
                            CompletionStep.ConditionMet = 1
                        Else
                            CompletionStep.ConditionMet = -1
                        End If
                    Case Else
                        CompletionStep.ConditionMet = 0
                End Select
                CompletionStep.Parameters = New List(Of String)
                ' Example: "P|Text|Phase||a|b|c" splits into seven items, and items 4 to 6 become
                ' Parameters(0) to (2), that is a, b and c. A row with exactly four items gives an
                ' empty parameter list.
                For ParamCount As Integer = 4 To CompletionStepRowItems.Length - 1
                    CompletionStep.Parameters.Add(CompletionStepRowItems(ParamCount))
                Next
                CompletionWizardStepsList.Add(CompletionStep)
                StepNummer += 1
                RowData = IniFile.GetString("STEPSSET" & CompletionWizardSetNummer.ToString, "step" & StepNummer.ToString, "*")
            Loop

            If giNr81Records = 0 Then
                ' op dit moment zijn er nog geen wizard stappen opgeslagen in het APR-bestand
                ' dit is nodig zodat de stappen bijgehouden re kunnen worden;
                giNr81Records = CompletionWizardStepsList.Count
                ' Sizing the array to count plus one lets indexes 1 to count line up with Order,
                ' leaving index 0 unused. Each record starts as "81|N|1|0|": field 3 is 1 and
                ' field 4 is 0. The step objects themselves keep Execute and Completed False and
                ' GeneratedDoc unset.
                ReDim gs81Records(giNr81Records)
                For Each CompletionStep As CompletionWizardSteps In CompletionWizardStepsList
                    gs81Records(CompletionStep.Order) = "81|" & CompletionStep.Order.ToString & "|1|0|"
                Next
            Else
                'ophalen van wizard stappen vanuit het APR-bestand
                ' (wijziging van project wegens latere toevoeging van een stap)
                For Each CompletionStep As CompletionWizardSteps In CompletionWizardStepsList
                    ' Every record is scanned for each step, and the field-2 comparison converts
                    ' the text to a number. A step without a record keeps its defaults. A record
                    ' whose order matches no configured step is left untouched. CBool turns the
                    ' stored "1" or "0" into True or False.
                    For StepNr As Integer = 1 To giNr81Records
                        If GetField(gs81Records(StepNr), 2) = CompletionStep.Order Then
                            CompletionStep.Execute = CBool(GetField(gs81Records(StepNr), 3))
                            CompletionStep.Completed = CBool(GetField(gs81Records(StepNr), 4))
                            CompletionStep.GeneratedDoc = GetField(gs81Records(StepNr), 5)
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
        End Try

        ' On an exception this returns whatever steps were added before the failing line.
        Return CompletionWizardStepsList

    End Function

    ''' <summary>
    ''' Runs an external report program that writes a .docx for the project into a folder derived
    ''' from an earlier step's document, then optionally prints its PDF twin. Parameters: 0 is
    ''' passed twice in the command, 1 is the file name prefix, 2 "PDF" adds the asPDF flag, 3
    ''' "print" prints the PDF, 4 is the order of the step whose document fixes the project root,
    ''' and 5 is the subfolder under that root.
    ''' </summary>
    Public Function CreateRepport(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Dim DocumentType As Short = wstep.Parameters(4)
        Dim DocumentName As String = wstep.Parameters(5)
        Dim ProjectrootFolder As String = ""

        Dim ProjectRootFolder2 As String = ""
        For Each StepItem As CompletionWizardSteps In llStepslist
            If StepItem.Order = DocumentType Then
                ' Example: the earlier document "D:\Proj\P100\Werk\form.pdf" puts lastIndex at the
                ' separator before "form.pdf" and lastIndex2 at the one before "Werk". That gives
                ' the root "D:\Proj\P100\", and with DocumentName "Rapport" the target folder is
                ' "D:\Proj\P100\Rapport\". When no step has that order the path stays empty and
                ' the folder check below fails.
                Dim lastIndex As Short = StepItem.GeneratedDoc.LastIndexOfAny({"\"c, "/"c})
                Dim lastIndex2 As Short = StepItem.GeneratedDoc.LastIndexOfAny({"\"c, "/"c}, lastIndex - 1)
                ProjectRootFolder2 = StepItem.GeneratedDoc.Substring(0, lastIndex2 + 1)
                ProjectRootFolder2 = ProjectRootFolder2 & DocumentName & "\"
                Exit For
            End If
        Next

        If gbMakeDataDump Then ToDump("completionwizard createRepport: B ")
        If gbMakeDataDump Then ToDump("completionwizard createRepport: ProjectRootFolder[" & ProjectRootFolder2 & "]")
        If IO.Directory.Exists(ProjectRootFolder2) Then
            ProjectrootFolder = ProjectRootFolder2
        Else
            Dim msgtxt As String = "De folder [" & ProjectRootFolder2 & "] waar Veldwerkformulier opgeslagen moet worden lijkt niet te bestaan" & vbNewLine
            msgtxt &= "Klik op Ok om de juiste folder op te zoeken."
            MessageBox.Show(msgtxt,
                    "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' An OpenFileDialog acts as a folder picker. With name validation and the file-exists
            ' check switched off, the preset text can be confirmed in any folder, and
            ' GetDirectoryName of the result gives that folder. Cancel ends the step with False
            ' before the data file is unlocked.
            Dim SelectAnotherfolder As New OpenFileDialog
            SelectAnotherfolder.ValidateNames = False
            SelectAnotherfolder.CheckFileExists = False
            SelectAnotherfolder.CheckPathExists = True
            SelectAnotherfolder.FileName = "Selecteer folder"

            If SelectAnotherfolder.ShowDialog = Windows.Forms.DialogResult.OK Then
                ProjectrootFolder = IO.Path.GetDirectoryName(SelectAnotherfolder.FileName) & "\"
            Else
                Return False
            End If
        End If

        Dim ReportName As String = wstep.Parameters(1)
        ' The project data file is unlocked so the external program can use it, and it is locked
        ' again after that program exits, whatever its exit code.
        Database.LockAprFile("UNLOCK", gsAPRFilenaam)

        ' The command is bar-separated. With config folder "C:\Cfg\", data file "P100.apr" and
        ' Parameters(0) "tmpl", it starts "-RAP|C:\Cfg\|P100.apr|||tmpl|". The report path
        ' follows, then "tmpl|" again, then "asPDF|" when Parameters(2) is "PDF".
        Dim llCommando As String = "-RAP|"
        llCommando &= gsDirConfig & "|"
        llCommando &= gsAPRFilenaam & "|"
        llCommando &= "||" & wstep.Parameters(0) & "|"
        ' Example: folder "D:\Proj\P100\Rapport\", prefix "Inv_" and project "P100" give
        ' "D:\Proj\P100\Rapport\Inv_P100.docx". The path is stored on the step before the program
        ' runs, so the step holds it even when generation then fails.
        Dim llRepportnaam As String = ProperPath(ProjectrootFolder) & ReportName & gsProjnaam & ".docx"
        wstep.GeneratedDoc = llRepportnaam
        llCommando &= llRepportnaam & "|" & wstep.Parameters(0) & "|"

        Select Case wstep.Parameters(2)
            Case "PDF"
                llCommando &= "asPDF|"
        End Select

        Dim lInfo As ProcessStartInfo = StartInfoHulpprogramma(ProperPath(gsDirProgram) & "asbestrpnet.exe", llCommando)
        lInfo.RedirectStandardOutput = True
        lInfo.WindowStyle = ProcessWindowStyle.Normal
        lInfo.UseShellExecute = False
        ' Standard output is read to its end before WaitForExit so the child cannot stall on a
        ' full output pipe. The text is discarded, and only the exit code decides the outcome,
        ' with 0 meaning success.
        Dim p As Process = Process.Start(lInfo)
        p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Dim retval As Short = p.ExitCode
        Database.LockAprFile("LOCK", gsAPRFilenaam)

        If retval <> 0 Then
            MessageBox.Show("taak " & wstep.DisplayText & " is niet correct uitgevoerd", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else

            ' The report is registered with the main form before any printing, so it is recorded
            ' even if printing then fails and the step stays open.
            frmInspectie.voegGegenereerdRapportToe(llRepportnaam)
            If wstep.Parameters(3) = "print" Then
                Dim dummy As Boolean = False
                Dim strExcension As String
                Dim PDFFilepath As String

                strExcension = System.IO.Path.GetExtension(llRepportnaam)
                ' Example: "…\Inv_P100.docx" becomes "…\Inv_P100.PDF". When that PDF does not
                ' exist nothing is printed, dummy stays False and the step is not completed.
                PDFFilepath = llRepportnaam.Replace(strExcension, ".PDF")
                If System.IO.File.Exists(PDFFilepath) Then
                    dummy = PrintDocumentOnPrinter(PDFFilepath)
                End If
                If Not dummy Then Return False
            End If
            wstep.Completed = True
            ' The step is completed only after the exit code and any printing succeed, and only
            ' then is the grid row ticked and the phase set.
            SetGridRowCompleted(grid, wstep)
            If Not String.IsNullOrEmpty(wstep.Fase) Then
                frmInspectie.tstrpCmbFase.Text = wstep.Fase
            End If

            Return True

        End If

    End Function

    ''' <summary>
    ''' Opens an earlier step's document with the shell and asks a yes/no question, and Yes
    ''' completes the step. Parameters: 0 is the question text and 1 is the order of the step whose
    ''' document is shown. A missing document is simply not opened, and the question is still asked.
    ''' </summary>
    Public Function ApproveRepport(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
                        "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Dim ReportNumber As Integer = wstep.Parameters(1)
        Dim ReportDocument As String = ""
        Dim strfilename As String
        Dim strExcension As String
        Dim strDocName As String

        For Each StepItem As CompletionWizardSteps In llStepslist
            If StepItem.Order = ReportNumber Then
                ReportDocument = StepItem.GeneratedDoc
                Exit For
            End If
        Next
        If System.IO.File.Exists(ReportDocument) Then
            gsRALVORIAGeneral.OpenWithShell(ReportDocument)
        End If

        Dim dialg As DialogResult

        dialg = MessageBox.Show(wstep.Parameters(0), "completion wizard", MessageBoxButtons.YesNo)

        ' No leaves the step open and returns False, so the user can answer again on a later run.
        If dialg = Windows.Forms.DialogResult.No Then
            Return False
        End If
        wstep.Completed = True
        SetGridRowCompleted(grid, wstep)
        If Not String.IsNullOrEmpty(wstep.Fase) Then
            frmInspectie.tstrpCmbFase.Text = wstep.Fase
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs the main form's APEX export behind a progress window. The step completes only when the
    ''' expected export file exists afterwards.
    ''' </summary>
    Public Function GenerateApex(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
                        "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Dim llvoortgang As New RALVORIA.General.Voortgang
        llvoortgang.ProgressFormShow("Uitvoeren taak ", wstep.DisplayText)
        Application.DoEvents()

        Dim ApexMessage As String = frmInspectie.ExportTOApex()

        llvoortgang.Close()
        llvoortgang.Dispose()
        llvoortgang = Nothing

        ' Expected path is the export folder, the project name as a subfolder, and the project
        ' name plus ".xml", for example "E:\Apex\P100\P100.xml". On success this path becomes the
        ' step's document for later steps.
        Dim ApexBestand As String = gsDirExportAPEX & gsProjnaam & "\" & gsProjnaam & ".xml"

        If Not System.IO.File.Exists(ApexBestand) Then
            ApexMessage = "het APEX bestand is niet gevonden"
            Return False
        End If
        wstep.GeneratedDoc = ApexBestand
        wstep.Completed = True
        SetGridRowCompleted(grid, wstep)
        If Not String.IsNullOrEmpty(wstep.Fase) Then
            frmInspectie.tstrpCmbFase.Text = wstep.Fase
        End If
        Return True

    End Function

    ''' <summary>
    ''' Copies documents of earlier steps into the user's temp folder under names built from the OGE
    ''' number, then uploads each copy. Parameters: 0 user, 1 password, 2 server, 3 "SFTP" to switch
    ''' the transfer mode, 4 port for that mode, 5 destination folder, and 6 a semicolon list of the
    ''' orders of the steps whose documents are sent.
    ''' </summary>
    Public Function ExportFiles(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' The OGE number is checked first because every new file name below is built from it.
        If String.IsNullOrEmpty(gsOGEnummer) Then
            MessageBox.Show("Het veld OGE-nummer is niet ingevuld. De wizard kan niet verder gaan." & vbNewLine &
            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Example: "2;5" gives two orders. Each is compared with a step's Order after converting
        ' the text to a number.
        Dim StepsWiththedoc() As String = wstep.Parameters(6).Split(";")

        Dim llBestandssource As String = ""
        Dim llTempFolder As String = System.IO.Path.GetTempPath()
        Dim NewFiles As New List(Of String)
        For Each DocStep As String In StepsWiththedoc

            For Each SourceStep As CompletionWizardSteps In llStepslist
                llBestandssource = ""
                If SourceStep.Order = DocStep Then
                    If System.IO.File.Exists(SourceStep.GeneratedDoc) Then
                        Dim docexcension As String = System.IO.Path.GetExtension(SourceStep.GeneratedDoc)
                        Dim docFilename As String = System.IO.Path.GetFileName(SourceStep.GeneratedDoc)
                        ' With OGE number "12345", the meter-cupboard phase and a ".pdf" source
                        ' give "Meterkastkaart_12345.pdf". The inventory-report phase turns "P100
                        ' Asbest.pdf" into "12345 Asbest.pdf" by replacing the text before the
                        ' first space. The APEX phase gives "12345_APEX.XML" whatever the source
                        ' extension.
                        Select Case SourceStep.Fase.ToLower
                            Case "meterkastkaart opgeven"
                                llBestandssource = "Meterkastkaart_" & gsOGEnummer & docexcension
                            Case "inventarisatierapport opgeven"
                                Dim DummyString As String
                                DummyString = docFilename.Substring(0, docFilename.IndexOf(" "))
                                llBestandssource = docFilename.Replace(DummyString, gsOGEnummer)
                            Case "apex is gegenereerd"
                                llBestandssource = gsOGEnummer & "_APEX.XML"
                            Case Else

                        End Select
                    End If
                    ' The copies go to the user's temp folder under their new names. The original
                    ' documents are left as they are. A missing document, or a phase that gives no
                    ' name, stops the step with a message before anything is uploaded.
                    llBestandssource = llTempFolder & llBestandssource
                    ' Copies are listed in the order of Parameters(6), and the Exit For below
                    ' stops at the first step that has the wanted order.
                    NewFiles.Add(llBestandssource)
                    Try
                        Call FileCopy(SourceStep.GeneratedDoc, llBestandssource)
                    Catch ex As Exception
                        MessageBox.Show("taak " & wstep.DisplayText & " is niet correct uitgevoerd" & vbNewLine & ex.Message, "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    End Try
                    Exit For
                End If
            Next
        Next

        Dim UploadMessage As String = ""
        Dim UploadResult As String = ""

        Dim llvoortgang As New RALVORIA.General.Voortgang
        llvoortgang.ProgressFormShow("Uitvoeren taak ", wstep.DisplayText)
        Application.DoEvents()

        ' Transfer mode "1" is the default. Mode "3" with a port number is used only when there
        ' are at least five parameters and item 3 reads SFTP in any case.
        Dim UserName = wstep.Parameters(0)
        Dim Password = wstep.Parameters(1)
        Dim Servername = wstep.Parameters(2)
        Dim Port = "1"
        Dim PortNumer = ""
        If wstep.Parameters.Count > 4 Then
            If wstep.Parameters(3).ToUpper = "SFTP" Then
                Port = "3"
                PortNumer = wstep.Parameters(4)
            End If
        End If
        Dim DestinationFolder = wstep.Parameters(5)

        Dim TempStr As String = Servername

        Dim tempstr2 As String = Servername

        ' Key and IV must be set before OntsleutelTekst is called. The server name is first
        ' treated as encrypted text, and when decryption returns "ERROR" the plain config value is
        ' used, so the config may hold either form.
        Call InitialiseerKeyEnIV("<ENCRYPTION_KEY>")

        Dim tempga As String = VersleutelTekst("<SECRET>")

        tempstr2 = Trim(OntsleutelTekst(tempstr2))

        If tempstr2 = "ERROR" Then tempstr2 = TempStr

        Servername = tempstr2

        Dim PdfUploadResult As New IxdeRa.Communicatie
        ' The uploads stop at the first that fails, so the check below sees that result, and an OK
        ' only when every file was sent. With no files it stays empty and the step fails.
        For Each Bestand As String In NewFiles
            ' FTPUploadFile returns text that starts with "OK" on success, and the same text is
            ' shown to the user when it does not.
            UploadResult = PdfUploadResult.FTPUploadFile(Bestand, DestinationFolder, Servername, UserName, Password,
                                                 Port, PortNumer, gsDirConfigCentraal)
            If Not UploadResult.StartsWith("OK") Then Exit For
        Next

        ' The progress window is closed before any message so the message is not hidden behind it.
        llvoortgang.Close()
        llvoortgang.Dispose()
        llvoortgang = Nothing

        If Not UploadResult.StartsWith("OK") Then
            MessageBox.Show("taak " & wstep.DisplayText & " is niet correct uitgevoerd" & vbNewLine & UploadResult, "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            wstep.Completed = True
            SetGridRowCompleted(grid, wstep)
            If Not String.IsNullOrEmpty(wstep.Fase) Then
                frmInspectie.tstrpCmbFase.Text = wstep.Fase
            End If
            Return True
        End If

    End Function

    ''' <summary>
    ''' Final step. It marks itself completed before the progress is written, so its own completion
    ''' is saved to the 81 records. It then asks the main form to save and close. Swapping those two
    ''' calls would save this step as not completed.
    ''' </summary>
    Public Function SaveSetStatusAndClose(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
                        "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        wstep.Completed = True
        SetGridRowCompleted(grid, wstep)

        'datgene opslaan in de 81 records
        wizardcompletionStatus(llStepslist)

        If Not String.IsNullOrEmpty(wstep.Fase) Then
            frmInspectie.tstrpCmbFase.Text = wstep.Fase
        End If

        Call frmInspectie.WizardSafeandClose()

        Return True
    End Function

    ''' <summary>
    ''' Lets the user pick an existing report file and records it as this step's document.
    ''' Parameters: 0 is the dialog title. The dialog repeats while the user rejects a file whose
    ''' folder lacks the project code. Cancel returns False with GeneratedDoc left empty.
    ''' </summary>
    Public Function AskforFile(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps) As Boolean

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
                        "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        wstep.GeneratedDoc = ""

        Dim FincFileDialog As New OpenFileDialog
        Dim Ingevuld As Boolean = True
        Do While Ingevuld
            With FincFileDialog
                .Title = wstep.Parameters(0)
                .CheckFileExists = True
                .Multiselect = False
                .RestoreDirectory = True
                .Filter = "Rapport bestanden|*.DOC;*.DOCX;*.pdf|alle bestanden|*.*"
                If FincFileDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                    Return False
                End If

                Dim ProjectRootFolder As String = IO.Path.GetDirectoryName(.FileName)
                ' The project code is matched from its fifth character on. For example, "ABC-1234"
                ' is searched as "1234" anywhere in the folder path, with case counting.
                Dim dummyshrt As Short = ProjectRootFolder.IndexOf(gsProjnaam.Substring(4))
                If dummyshrt = -1 Then
                    Dim msgtxt As String = "De naam van de folder [" & ProjectRootFolder & "] lijkt niet de projectcode [" & gsProjnaam & "]  te bevaten." & vbNewLine
                    msgtxt &= "Wilt u toch deze folder gebruiken, kies dan Ja, anders kies nee om een andere folder te selecteren. "

                    ' Yes accepts the file despite the warning. No leaves Ingevuld True, so the
                    ' dialog opens again.
                    If MessageBox.Show(msgtxt,
                        "completion wizard", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes Then
                        wstep.GeneratedDoc = .FileName
                        wstep.Completed = True
                        SetGridRowCompleted(grid, wstep)
                        If Not String.IsNullOrEmpty(wstep.Fase) Then
                            frmInspectie.tstrpCmbFase.Text = wstep.Fase
                        End If
                        Ingevuld = False
                    End If
                Else
                    wstep.GeneratedDoc = .FileName
                    wstep.Completed = True
                    SetGridRowCompleted(grid, wstep)
                    If Not String.IsNullOrEmpty(wstep.Fase) Then
                        frmInspectie.tstrpCmbFase.Text = wstep.Fase
                    End If
                    Ingevuld = False
                End If
            End With
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Parameters: 0 body template in gsDirConfigCentraal, 1 subject template, 2 To, 3 CC (sent as
    ''' blind copy), 4 the sender's name, 5
    ''' "order[;order]" of the report step and an optional second document, 6 "1" to attach them, 7
    ''' an optional sender and reply address.
    ''' </summary>
    Public Function SendEmail(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean
        If gbMakeDataDump Then ToDump("completionwizard SendEmail: start ")

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
                "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Dim llvoortgang As New RALVORIA.General.Voortgang
        llvoortgang.ProgressFormShow("Uitvoeren taak ", wstep.DisplayText)
        Application.DoEvents()
        Dim AutEmail As RALVORIA_Email_Functions

        If gbMakeDataDump Then ToDump("completionwizard SendEmail: 1 ")
        'init the email functions
        Dim EmailBodytemplate As String = wstep.Parameters(0)

        Dim licensestatus As Boolean = False
        ' A failed licence check only shows a message, and the send is still attempted afterwards.
        AutEmail = New RALVORIA_Email_Functions("<LICENSE_KEY>", licensestatus, gsDirConfigCentraal, gsDirConfig, gsDirDatabase)
        If Not licensestatus Then
            MsgBox(TEKST(3403), vbInformation, gsSoftwareNaam)
        End If
        If gbMakeDataDump Then ToDump("completionwizard SendEmail: 2 ")

        Dim EmailSubject As String
        Dim EmailBody As String = "Dit is een body tekst"
        Dim EmailFrom As String = gsKlantEmail
        Dim EmailReturnAdress As String = gsKlantEmail
        Dim EmailFileName As String = ""
        Dim EmailTo = wstep.Parameters(2)
        Dim EmailCC = wstep.Parameters(3)
        Dim SmtpSubject = wstep.Parameters(2)
        Dim SmtpFilename = wstep.Parameters(4)
        ' Parameters(4) is passed to the mail call as the sender name.
        Dim SmtpSender = wstep.Parameters(4)
        Dim voornaam As String

        ' The greeting "beste <first name>," is built only when the first name has no dot. "Jan"
        ' gives "beste Jan,", while the initial "J." leaves the text unset.
        If Not (gsContFore.Contains(".")) Then
            voornaam = "beste " & gsContFore & ","
        End If
        If gbMakeDataDump Then ToDump("completionwizard SendEmail: 3 ")

        If Not (System.IO.File.Exists(gsDirConfigCentraal & "\" & EmailBodytemplate)) Then
            MessageBox.Show("Het template bestand voor de email is niet gevonden. " & vbNewLine &
                            "[" & EmailBodytemplate & "]" & vbNewLine &
                            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' Street "Dorpsstraat", number "12", letter "a", empty addition and town "Utrecht" give
        ' "Dorpsstraat 12a te Utrecht" and, for the second form, "Dorpsstraat nr. 12a te Utrecht".
        ' The inner Trim drops the space left by an empty addition.
        Dim adrestekst As String = gsLocationStreet & " " & Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)) & " te " & gsPlaatsnaam
        Dim adrestekst2 As String = gsLocationStreet & " nr. " & Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)) & " te " & gsPlaatsnaam
        Dim Aanhef As String

        ' Any title containing a "d", in either case, selects "heer"; every other title selects
        ' "mevrouw".
        If gsContTitle.ToLower.Contains("d") Then
            Aanhef = "heer"
        Else
            Aanhef = "mevrouw"
        End If

        EmailBody = System.IO.File.ReadAllText(gsDirConfigCentraal & "\" & EmailBodytemplate)

        ' The OGE number is required only when the body template or the subject template actually
        ' uses its placeholder. The check runs before substitution, while the placeholder is still
        ' visible.
        If EmailBody.Contains("[OGE-nummer]") AndAlso String.IsNullOrEmpty(gsOGEnummer) Then
            MessageBox.Show("Het veld OGE-nummer is niet ingevuld. De wizard kan niet verder gaan." & vbNewLine &
                "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If wstep.Parameters(1).Contains("[OGE-nummer]") AndAlso String.IsNullOrEmpty(gsOGEnummer) Then
            MessageBox.Show("Het veld OGE-nummer is niet ingevuld. De wizard kan niet verder gaan." & vbNewLine &
                "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        EmailBody = EmailBody.Replace("[OGE-nummer]", gsOGEnummer)
        EmailBody = EmailBody.Replace("[projectcode]", gsProjnaam)
        ' The first letter of the short description is lowered, so "Inventarisatie woning" becomes
        ' "inventarisatie woning" inside a sentence.
        EmailBody = EmailBody.Replace("[korteomschrijving]", gsProjectOmschrijvingKort.Substring(0, 1).ToLower & gsProjectOmschrijvingKort.Substring(1))
        EmailBody = EmailBody.Replace("[adres]", adrestekst)
        EmailBody = EmailBody.Replace("[adres2]", adrestekst2)
        EmailBody = EmailBody.Replace("[aanhef]", Aanhef)
        EmailBody = EmailBody.Replace("[plaats]", gsPlaatsnaam)
        EmailBody = EmailBody.Replace("[straat]", gsLocationStreet)
        EmailBody = EmailBody.Replace("[huisnr]", Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)))
        ' The contact's surname gets a capital first letter, so "jansen" becomes "Jansen".
        EmailBody = EmailBody.Replace("[contactachternaam]", gsContLast.Substring(0, 1).ToUpper & gsContLast.Substring(1))
        EmailBody = EmailBody.Replace("[voornaam]", voornaam)

        ' The subject gets the same replacements as the body except [aanhef], [contactachternaam]
        ' and [voornaam], which stay as literal text if a subject template uses them.
        EmailSubject = wstep.Parameters(1).Replace("[OGE-nummer]", gsOGEnummer)
        EmailSubject = EmailSubject.Replace("[projectcode]", gsProjnaam)
        EmailSubject = EmailSubject.Replace("[korteomschrijving]", gsProjectOmschrijvingKort.Substring(0, 1).ToLower & gsProjectOmschrijvingKort.Substring(1))
        EmailSubject = EmailSubject.Replace("[adres]", adrestekst)
        EmailSubject = EmailSubject.Replace("[adres2]", adrestekst2)
        EmailSubject = EmailSubject.Replace("[plaats]", gsPlaatsnaam)
        EmailSubject = EmailSubject.Replace("[straat]", gsLocationStreet)
        EmailSubject = EmailSubject.Replace("[huisnr]", Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)))


        Dim Smtpres As String = ""
        If gbMakeDataDump Then ToDump("completionwizard SendEmail: A ")
        'bepaal de locatie voor ke kopie van de email
        Dim StepsWiththedoc() As String = wstep.Parameters(5).Split(";")

        ' The first order in Parameters(5) names the report step. The copy folder is "E-mail\"
        ' beside the report's folder, so "D:\Proj\P100\Rapport\r.pdf" gives
        ' "D:\Proj\P100\E-mail\".
        Dim EmailProjectRootFolder As String = StepsWiththedoc(0)
        Dim EmailCopyFolder As String = ""
        Dim ProjectFolderEmail As String = ""
        Dim DocumentnaamRapportProject As String = ""
        Dim DocumentnaamMeterkastProject As String = ""
        For Each StepItem As CompletionWizardSteps In llStepslist
            If StepItem.Order = EmailProjectRootFolder Then
                DocumentnaamRapportProject = StepItem.GeneratedDoc
                Dim lastIndex As Short = StepItem.GeneratedDoc.LastIndexOfAny({"\"c, "/"c})
                Dim lastIndex2 As Short = StepItem.GeneratedDoc.LastIndexOfAny({"\"c, "/"c}, lastIndex - 1)
                ProjectFolderEmail = StepItem.GeneratedDoc.Substring(0, lastIndex2 + 1)
                ProjectFolderEmail &= "E-mail\"
                Exit For
            End If
        Next

        ' A second order is optional. With only one order the second path stays empty.
        If StepsWiththedoc.Length = 2 Then
            For Each StepItem As CompletionWizardSteps In llStepslist
                If StepItem.Order = StepsWiththedoc(1) Then
                    DocumentnaamMeterkastProject = StepItem.GeneratedDoc
                    Exit For
                End If
            Next
        End If

        ' With "1", the attachment list is "report;second document". With only one document it
        ' ends in a bare ";". With any other value, no files are attached.
        If wstep.Parameters(6) = "1" Then
            EmailFileName = DocumentnaamRapportProject & ";" & DocumentnaamMeterkastProject
        End If

        ' A non-empty Parameters(7) replaces the client's address as both the sender and the
        ' reply-to address.
        If Not String.IsNullOrEmpty(wstep.Parameters(7)) Then
            EmailReturnAdress = wstep.Parameters(7)
            EmailFrom = wstep.Parameters(7)
        End If
        If gbMakeDataDump Then ToDump("completionwizard SendEmail: B ")

        If gbMakeDataDump Then ToDump("completionwizard SendEmail: ProjectRootFolder[" & ProjectFolderEmail & "]")
        If IO.Directory.Exists(ProjectFolderEmail) Then
            EmailCopyFolder = ProjectFolderEmail
        Else
            Dim msgtxt As String = "De folder [" & ProjectFolderEmail & "] waar een kopie van het e-mail bericht opgeslagen moet worden lijkt niet te bestaan" & vbNewLine
            msgtxt &= "Klik op Ok om de juiste folder op te zoeken."
            MessageBox.Show(msgtxt,
                    "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Dim SelectAnotherfolder As New OpenFileDialog
            SelectAnotherfolder.ValidateNames = False
            SelectAnotherfolder.CheckFileExists = False
            SelectAnotherfolder.CheckPathExists = True
            SelectAnotherfolder.FileName = "Selecteer folder"

            If SelectAnotherfolder.ShowDialog = Windows.Forms.DialogResult.OK Then
                EmailCopyFolder = IO.Path.GetDirectoryName(SelectAnotherfolder.FileName) & "\"
            Else
                llvoortgang.Close()
                llvoortgang.Dispose()
                llvoortgang = Nothing
                Return False
            End If
        End If

        'send email
        Try

            ' The mail call returns "0" on success, and any other text is shown to the user as the
            ' failure reason. The chosen copy folder is passed last.
            Smtpres = AutEmail.SendMailSMTPDirect(EmailSubject, EmailBody, EmailTo, "", EmailFileName,
                                                  gsEmailSMTP, gsEmailSMTPPort, EmailFrom, SmtpSender, EmailReturnAdress, gsEmailUseSSL,
                                                  gsEmailUseAuthentication, gsEmailCredentialsAccount, gsEmailCredentialsPassword,
                                                  EmailCC, "", EmailCopyFolder)

        Catch ex As Exception
            ' An exception from the mail call closes the progress window and returns False without
            ' showing a message.
            llvoortgang.Close()
            llvoortgang.Dispose()
            llvoortgang = Nothing
            Return False
        End Try

        llvoortgang.Close()
        llvoortgang.Dispose()
        llvoortgang = Nothing

        If Not Smtpres = "0" Then
            MessageBox.Show("Het verzenden van de e-mail is niet gelukt. [" & Smtpres & "]" & vbNewLine &
                        "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        wstep.Completed = True

        SetGridRowCompleted(grid, wstep)
        If Not String.IsNullOrEmpty(wstep.Fase) Then
            frmInspectie.tstrpCmbFase.Text = wstep.Fase
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same mail flow as SendEmail, but the two attachments are renamed copies. Parameters 0 to 4
    ''' mean the same as in SendEmail; 5 is the order of the report step, 6 the order of the second
    ''' document, and 7 the naming mode. The OGE check is absent, so an empty number simply removes
    ''' its placeholder, and sender and reply-to stay the client's address.
    ''' </summary>
    Public Function RenameAndSendEmail(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean
        If gbMakeDataDump Then ToDump("completionwizard RenameAndSendEmail: start ")

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
                "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Dim llvoortgang As New RALVORIA.General.Voortgang
        llvoortgang.ProgressFormShow("Uitvoeren taak ", wstep.DisplayText)
        Application.DoEvents()
        Dim AutEmail As RALVORIA_Email_Functions

        If gbMakeDataDump Then ToDump("completionwizard SendEmail: 1 ")
        'init the email functions
        Dim EmailBodytemplate As String = wstep.Parameters(0)

        Dim licensestatus As Boolean = False
        AutEmail = New RALVORIA_Email_Functions("<LICENSE_KEY>", licensestatus, gsDirConfigCentraal, gsDirConfig, gsDirDatabase)
        If Not licensestatus Then
            MsgBox(TEKST(3403), vbInformation, gsSoftwareNaam)
        End If
        If gbMakeDataDump Then ToDump("completionwizard SendEmail: 2 ")

        Dim EmailSubject As String
        Dim EmailBody As String = "Dit is een body tekst"
        Dim EmailFrom As String = gsKlantEmail
        Dim EmailReturnAdress As String = gsKlantEmail
        Dim EmailFileName As String = ""
        Dim EmailTo = wstep.Parameters(2)
        Dim EmailCC = wstep.Parameters(3)
        Dim SmtpSubject = wstep.Parameters(2)
        Dim SmtpFilename = wstep.Parameters(4)
        Dim SmtpSender = wstep.Parameters(4)
        Dim voornaam As String

        If Not (gsContFore.Contains(".")) Then
            voornaam = "beste " & gsContFore & ","
        End If
        If gbMakeDataDump Then ToDump("completionwizard SendEmail: 3 ")

        If Not (System.IO.File.Exists(gsDirConfigCentraal & "\" & EmailBodytemplate)) Then
            MessageBox.Show("Het template bestand voor de email is niet gevonden. " & vbNewLine &
                            "[" & EmailBodytemplate & "]" & vbNewLine &
                            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Dim adrestekst As String = gsLocationStreet & " " & Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)) & " te " & gsPlaatsnaam
        Dim adrestekst2 As String = gsLocationStreet & " nr. " & Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)) & " te " & gsPlaatsnaam
        Dim Aanhef As String

        If gsContTitle.ToLower.Contains("d") Then
            Aanhef = "heer"
        Else
            Aanhef = "mevrouw"
        End If

        EmailBody = System.IO.File.ReadAllText(gsDirConfigCentraal & "\" & EmailBodytemplate)
        EmailBody = EmailBody.Replace("[OGE-nummer]", gsOGEnummer)
        EmailBody = EmailBody.Replace("[projectcode]", gsProjnaam)
        EmailBody = EmailBody.Replace("[korteomschrijving]", gsProjectOmschrijvingKort.Substring(0, 1).ToLower & gsProjectOmschrijvingKort.Substring(1))
        EmailBody = EmailBody.Replace("[adres]", adrestekst)
        EmailBody = EmailBody.Replace("[adres2]", adrestekst2)
        EmailBody = EmailBody.Replace("[aanhef]", Aanhef)
        EmailBody = EmailBody.Replace("[plaats]", gsPlaatsnaam)
        EmailBody = EmailBody.Replace("[straat]", gsLocationStreet)
        EmailBody = EmailBody.Replace("[huisnr]", Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)))
        EmailBody = EmailBody.Replace("[contactachternaam]", gsContLast.Substring(0, 1).ToUpper & gsContLast.Substring(1))
        EmailBody = EmailBody.Replace("[voornaam]", voornaam)

        EmailSubject = wstep.Parameters(1).Replace("[OGE-nummer]", gsOGEnummer)
        EmailSubject = EmailSubject.Replace("[projectcode]", gsProjnaam)
        EmailSubject = EmailSubject.Replace("[korteomschrijving]", gsProjectOmschrijvingKort.Substring(0, 1).ToLower & gsProjectOmschrijvingKort.Substring(1))
        EmailSubject = EmailSubject.Replace("[adres]", adrestekst)
        EmailSubject = EmailSubject.Replace("[adres2]", adrestekst2)
        EmailSubject = EmailSubject.Replace("[plaats]", gsPlaatsnaam)
        EmailSubject = EmailSubject.Replace("[straat]", gsLocationStreet)
        EmailSubject = EmailSubject.Replace("[huisnr]", Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)))

        'Rename de beide files
        Dim Smtpres As String = ""
        If gbMakeDataDump Then ToDump("completionwizard SendEmail: A ")
        'bepaal de locatie voor ke kopie van de email

        Dim PdfGuideSchets As String = wstep.Parameters(5)
        Dim EmailProjectRootFolder As String = ""
        Dim ProjectRootFolder As String = ""
        Dim ProjectFolderEmail As String = ""
        Dim DocumentnaamMeterkastProject As String = ""
        Dim DocumentnaamRapportProject As String = ""
        For Each StepItem As CompletionWizardSteps In llStepslist
            If StepItem.Order = PdfGuideSchets Then
                ' The report step's document also fixes the project root, using the same
                ' two-separator derivation as CreateRepport. The renamed copies and the "E-mail\"
                ' copy folder both sit under that root.
                DocumentnaamRapportProject = StepItem.GeneratedDoc
                Dim lastIndex As Short = StepItem.GeneratedDoc.LastIndexOfAny({"\"c, "/"c})
                Dim lastIndex2 As Short = StepItem.GeneratedDoc.LastIndexOfAny({"\"c, "/"c}, lastIndex - 1)
                ProjectRootFolder = StepItem.GeneratedDoc.Substring(0, lastIndex2 + 1)
                ProjectFolderEmail = ProjectRootFolder & "E-mail\"
                Exit For
            End If
        Next

        PdfGuideSchets = wstep.Parameters(6)
        For Each StepItem As CompletionWizardSteps In llStepslist
            If StepItem.Order = PdfGuideSchets Then
                DocumentnaamMeterkastProject = StepItem.GeneratedDoc
                Exit For
            End If
        Next

        Dim NewFilename As String = ""
        Dim NewFilenameGuideschets As String = ""

        ' Only "Dalbedor" is handled. Both documents are copied into "Asbestrapport\" under the
        ' project root and named after the address, for example "Utrecht, Dorpsstraat 12a.PDF" and
        ' "Meterkastkaart_Utrecht, Dorpsstraat 12a.PDF". Any other value leaves both names empty,
        ' and the attachment list is just ";". A missing document or "Asbestrapport" folder stops the
        ' step with a message.
        Select Case wstep.Parameters(7)
            Case "Dalbedor"
                NewFilename = ProjectRootFolder & "Asbestrapport\" & gsPlaatsnaam & ", " & gsLocationStreet & " " & Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)) & ".PDF"
                Try
                    Call FileCopy(DocumentnaamRapportProject, NewFilename)

                    NewFilenameGuideschets = ProjectRootFolder & "Asbestrapport\" & "Meterkastkaart_" & gsPlaatsnaam & ", " & gsLocationStreet & " " & Trim(gsLocationNumber & Trim(gsLocationNumberLetter) & " " & Trim(gsLocationNumberAddition)) & ".PDF"
                    Call FileCopy(DocumentnaamMeterkastProject, NewFilenameGuideschets)
                Catch ex As Exception
                    llvoortgang.Close()
                    llvoortgang.Dispose()
                    llvoortgang = Nothing
                    MessageBox.Show("taak " & wstep.DisplayText & " is niet correct uitgevoerd" & vbNewLine & ex.Message, "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try
        End Select

        ' Both names are joined with ";" into the attachment list, whether or not the copies were
        ' made.
        EmailFileName = NewFilename & ";" & NewFilenameGuideschets

        If gbMakeDataDump Then ToDump("completionwizard SendEmail: B ")

        If gbMakeDataDump Then ToDump("completionwizard SendEmail: ProjectRootFolder[" & ProjectFolderEmail & "]")
        Dim ProjectRootFolder2 As String = ProjectFolderEmail
        ' An existing "E-mail\" folder is used directly. Otherwise the user picks a folder, and
        ' Cancel closes the progress window and returns False.
        If IO.Directory.Exists(ProjectRootFolder2) Then
            EmailProjectRootFolder = ProjectRootFolder2
        Else
            Dim msgtxt As String = "De folder [" & ProjectRootFolder & "] waar een kopie van het e-mail bericht opgeslagen moet worden lijkt niet te bestaan" & vbNewLine
            msgtxt &= "Klik op Ok om de juiste folder op te zoeken."
            MessageBox.Show(msgtxt,
                    "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Dim SelectAnotherfolder As New OpenFileDialog
            SelectAnotherfolder.ValidateNames = False
            SelectAnotherfolder.CheckFileExists = False
            SelectAnotherfolder.CheckPathExists = True
            SelectAnotherfolder.FileName = "Selecteer folder"

            If SelectAnotherfolder.ShowDialog = Windows.Forms.DialogResult.OK Then
                EmailProjectRootFolder = IO.Path.GetDirectoryName(SelectAnotherfolder.FileName) & "\"
            Else
                llvoortgang.Close()
                llvoortgang.Dispose()
                llvoortgang = Nothing
                Return False
            End If
        End If

        'send email
        Try

            Smtpres = AutEmail.SendMailSMTPDirect(EmailSubject, EmailBody, EmailTo, "", EmailFileName,
                                                  gsEmailSMTP, gsEmailSMTPPort, EmailFrom, SmtpSender, EmailReturnAdress, gsEmailUseSSL,
                                                  gsEmailUseAuthentication, gsEmailCredentialsAccount, gsEmailCredentialsPassword,
                                                  EmailCC, "", EmailProjectRootFolder)

        Catch ex As Exception
            llvoortgang.Close()
            llvoortgang.Dispose()
            llvoortgang = Nothing
            Return False
        End Try

        llvoortgang.Close()
        llvoortgang.Dispose()
        llvoortgang = Nothing

        ' As in SendEmail, only "0" counts as sent, and the step stays open otherwise.
        If Not Smtpres = "0" Then
            MessageBox.Show("Het verzenden van de e-mail is niet gelukt. [" & Smtpres & "]" & vbNewLine &
                        "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        wstep.Completed = True

        SetGridRowCompleted(grid, wstep)
        If Not String.IsNullOrEmpty(wstep.Fase) Then
            frmInspectie.tstrpCmbFase.Text = wstep.Fase
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes each step's progress into the 81 record with the same order. The record is reset to
    ''' "81|N", then fields 3 to 5 receive Execute and Completed as "1" or "0" and the document
    ''' path. Example: step 2 with Execute True, Completed True and "D:\r.pdf" fills fields 3 to 5
    ''' with "1", "1" and "D:\r.pdf". Only records 1 to giNr81Records are visited, so a step without
    ''' a record is not saved.
    ''' </summary>
    Public Sub wizardcompletionStatus(ByVal llStepslist As List(Of CompletionWizardSteps))

        For Each StepItem As CompletionWizardSteps In llStepslist
            For x As Short = 1 To giNr81Records
                If GetField(gs81Records(x), 2) = StepItem.Order Then
                    gs81Records(x) = "81|" & StepItem.Order.ToString
                    SetField(gs81Records(x), 3, GetsBoolean2string(StepItem.Execute))
                    SetField(gs81Records(x), 4, GetsBoolean2string(StepItem.Completed))
                    SetField(gs81Records(x), 5, StepItem.GeneratedDoc)
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Hands an earlier step's document to the main form's LAVS export by placing its path in the
    ''' form's report box, then runs that export. Parameters: 0 is the order of the report step. No
    ''' result is read back, and the step is completed once the call returns.
    ''' </summary>
    Public Function ExportToLAVS(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean

        'controleer de status van de taak
        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Dim llvoortgang As New RALVORIA.General.Voortgang
        llvoortgang.ProgressFormShow("Uitvoeren taak ", wstep.DisplayText)
        Application.DoEvents()

        'bepaal de locatie van het rapport document
        Dim ReportNumber As String = wstep.Parameters(0)
        Dim ReportDocument As String = ""
        Dim strfilename As String = ""
        Dim strExcension As String
        Dim strDocName As String

        ' With no step of that order the path stays empty, and the export still runs with an empty
        ' report box.
        For Each StepItem As CompletionWizardSteps In llStepslist
            If StepItem.Order = ReportNumber Then
                ReportDocument = StepItem.GeneratedDoc
                Exit For
            End If
        Next

        'kopieer het rapport document locatie
        frmInspectie.txtLAVSRapportdocument.Text = ReportDocument

        'export naar lavs
        frmInspectie.ExporttoLAVS()

        llvoortgang.Close()
        llvoortgang.Dispose()
        llvoortgang = Nothing

        wstep.Completed = True

        SetGridRowCompleted(grid, wstep)
        If Not String.IsNullOrEmpty(wstep.Fase) Then
            frmInspectie.tstrpCmbFase.Text = wstep.Fase
        End If

        Return True

    End Function

    ''' <summary>
    ''' Prints an earlier step's document through the shell. Parameters: 0 is the order of that
    ''' step. A missing document or a failed print returns False and leaves the step open.
    ''' </summary>
    Public Function PrintRepport(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean

        'controleer de status van de taak
        If wstep.Completed Then Return True
        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Dim llvoortgang As New RALVORIA.General.Voortgang
        llvoortgang.ProgressFormShow("Uitvoeren taak ", wstep.DisplayText)
        Application.DoEvents()

        'bepaal de locatie van het rapport document
        Dim ReportNumber As String = wstep.Parameters(0)
        Dim ReportDocument As String = ""

        For Each StepItem As CompletionWizardSteps In llStepslist
            If StepItem.Order = ReportNumber Then
                ReportDocument = StepItem.GeneratedDoc
                Exit For
            End If
        Next
        Dim dummybool As Boolean = False
        If System.IO.File.Exists(ReportDocument) Then dummybool = PrintDocumentOnPrinter(ReportDocument)

        If Not dummybool Then Return False

        llvoortgang.Close()
        llvoortgang.Dispose()
        llvoortgang = Nothing

        wstep.Completed = True

        SetGridRowCompleted(grid, wstep)
        If Not String.IsNullOrEmpty(wstep.Fase) Then
            frmInspectie.tstrpCmbFase.Text = wstep.Fase
        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies an earlier step's report beside itself, named after the project GUID with ".pdf", and
    ''' uploads that copy. Parameters 0 to 5 mean the same as in ExportFiles, and 6 is the order of
    ''' the report step.
    ''' </summary>
    Public Function PublishQRReport(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps, ByVal llStepslist As List(Of CompletionWizardSteps)) As Boolean

        If wstep.Completed Then Return True

        If wstep.ConditionMet = -1 Then
            MessageBox.Show("De taak: " & wstep.DisplayText & " is niet aan u toegewezen." & vbNewLine &
            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        Dim llvoortgang As New RALVORIA.General.Voortgang
        llvoortgang.ProgressFormShow("Uitvoeren taak ", wstep.DisplayText)
        Application.DoEvents()

        'bepaal de locatie van het rapport document
        Dim ReportNumber As String = wstep.Parameters(6)
        Dim ReportDocument As String = ""
        Dim ReportDocumentfolder As String = ""

        For Each StepItem As CompletionWizardSteps In llStepslist
            If StepItem.Order = ReportNumber Then
                ReportDocument = StepItem.GeneratedDoc
                Exit For
            End If
        Next
        Dim dummy2 As String = ""
        ReportDocumentfolder = System.IO.Path.GetDirectoryName(ReportDocument)
        ' Example: "D:\Proj\P100\Rapport\r.pdf" gets the copy "D:\Proj\P100\Rapport\<GUID>.pdf" in
        ' the same folder. The original file stays where it is.
        dummy2 = ReportDocumentfolder & "\" & gsProjectGUID & ".pdf"
        Try
            Call FileCopy(ReportDocument, dummy2)
        Catch ex As Exception
            MessageBox.Show("taak " & wstep.DisplayText & " is niet correct uitgevoerd" & vbNewLine & ex.Message, "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try


        Dim UploadMessage As String = ""
        Dim UploadResult As String = ""

        Dim UserName = wstep.Parameters(0)
        Dim Password = wstep.Parameters(1)
        Dim Servername = wstep.Parameters(2)
        Dim Port = "1"
        Dim PortNumer = ""
        If wstep.Parameters.Count > 4 Then
            If wstep.Parameters(3).ToUpper = "SFTP" Then
                Port = "3"
                PortNumer = wstep.Parameters(4)
            End If
        End If

        Dim DestinationFolder = wstep.Parameters(5)

        Dim TempStr As String = Servername

        Dim tempstr2 As String = Servername

        ' As in ExportFiles, the key is set before decryption, and on "ERROR" the server name is
        ' used as written in the config.
        Call InitialiseerKeyEnIV("<ENCRYPTION_KEY>")

        Dim tempga As String = VersleutelTekst("<SECRET>")

        tempstr2 = Trim(OntsleutelTekst(tempstr2))

        If tempstr2 = "ERROR" Then tempstr2 = TempStr

        Servername = tempstr2

        Dim PdfUploadResult As New IxdeRa.Communicatie

        UploadResult = PdfUploadResult.FTPUploadFile(dummy2, DestinationFolder, Servername, UserName, Password,
                                                 Port, PortNumer, gsDirConfigCentraal)
        llvoortgang.Close()
        llvoortgang.Dispose()
        llvoortgang = Nothing
        ' A result not starting with "OK" shows the returned text and leaves the step open.
        If Not UploadResult.StartsWith("OK") Then
            MessageBox.Show("taak " & wstep.DisplayText & " is niet correct uitgevoerd" & vbNewLine & UploadResult, "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        wstep.Completed = True
        SetGridRowCompleted(grid, wstep)
        If Not String.IsNullOrEmpty(wstep.Fase) Then
            frmInspectie.tstrpCmbFase.Text = wstep.Fase
        End If

        Return True

    End Function

    ''' <summary>
    ''' Ticks the "ok" cell of every row whose "stap" value equals the step's order. Only the grid
    ''' changes; saving is left to wizardcompletionStatus.
    ''' </summary>
    Private Sub SetGridRowCompleted(ByVal grid As DataGridView, ByRef wstep As CompletionWizardSteps)
        For Each RowItems As DataGridViewRow In grid.Rows
            If RowItems.Cells("stap").Value = wstep.Order Then
                RowItems.Cells("ok").Value = True
            End If

        Next
    End Sub

    ''' <summary>
    ''' Turns a flag into "1" or "0" for the 81 fields. The Boolean argument arrives as "True" or
    ''' "False" text, and the If converts it back.
    ''' </summary>
    Private Function GetsBoolean2string(ByVal boolval As String) As String
        If boolval Then Return "1"
        Return "0"
    End Function
    ''' <summary>
    ''' Prints through the shell "print" verb, so the program registered for the file type does the
    ''' printing. It returns True whenever no exception occurs, even when Start starts no new
    ''' process. An exception shows a message and returns False.
    ''' </summary>
    Private Function PrintDocumentOnPrinter(ByVal src As String) As Boolean
        Dim retval As Boolean

        retval = True
        Dim myIPrintProcess As Diagnostics.Process
        Try
            myIPrintProcess = New Diagnostics.Process
            myIPrintProcess.StartInfo.UseShellExecute = True
            myIPrintProcess.StartInfo.Verb = "print"
            myIPrintProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            myIPrintProcess.StartInfo.FileName = src
            myIPrintProcess.StartInfo.CreateNoWindow = True
            ' A wait of at most 15 seconds on the calling thread gives the application time to take
            ' the print job before its window is closed and the process is killed. A viewer that has
            ' exited by then, or an application already running that took the job (Start gives
            ' False), is left alone. The UI does not respond during the wait.
            If myIPrintProcess.Start() AndAlso Not myIPrintProcess.WaitForExit(15000) Then
                myIPrintProcess.CloseMainWindow()
                myIPrintProcess.Kill()
            End If


        Catch ex As Exception
            MessageBox.Show("Het printen is NIET geslaagd. Zorg ervoor dat Adobe Acrobat reader is geinstalleerd en dat dit in Windows het standaard programma voor PDF bestanden is. (windows fille associatie). " & vbNewLine &
                            "Sluit de wizard", "completion wizard", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            retval = False

        End Try
        Return retval
    End Function

End Module
