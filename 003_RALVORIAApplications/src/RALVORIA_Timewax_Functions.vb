''' <summary>
''' Wraps the Timewax web API. The constructor must run first: it sets the activation flag, the
''' shared general helper and the config folders, which the other members read from module-level
''' globals. AddCalendarItem makes sure a company, project and activity exist, using a get, then
''' add, then get-again loop for each, and then writes one or more calendar entries. It can also set
''' a project status through SetStatusForProject, which posts an XML request to the project edit
''' endpoint. SelectProjectData builds template, manager and department lists from ini files, fills
''' single choices directly and shows a dialog only when a list has several entries.
''' </summary>
Public Class RALVORIA_Timewax_Functions
    ''' <summary>
    ''' The setter first appends a line to the given path. Only if that works does it keep the path
    ''' and hand it to the general helper. Every ToLog call in this class is guarded by gsLogFile
    ''' &lt;&gt; "", so an unusable path turns all logging off.
    ''' </summary>
    Public Overridable WriteOnly Property LogFile As String
        Set(value As String)
            Dim lsLogFile As String = value
            Try
                ' FreeFile returns a file number not currently in use, so the temporary append
                ' handle cannot collide with other open VB file handles.
                Dim fs As Integer = FreeFile()
                FileOpen(fs, lsLogFile, OpenMode.Append)
                PrintLine(fs, Now.ToString & ": Open RALVORIA.Timewax.Functions")
                FileClose(fs)
                ' Reached only after open, print and close succeeded, so a non-empty gsLogFile
                ' means the path accepted an append at the time it was set.
                gsLogFile = value
                gsRALVORIAGeneral.LogFile = gsLogFile
            Catch ex As Exception
                ' The empty string is the switch that disables every logging branch below;
                ' gsRALVORIAGeneral.LogFile keeps whatever it had before.
                gsLogFile = ""
            End Try
        End Set
    End Property
    Public WriteOnly Property SoftwareNaam() As String
        Set(value As String)
            lsSoftwarename = value
        End Set
    End Property
    ''' <summary>
    ''' Passed as the third argument to every SetText call in this class, together with the text
    ''' number and its translated text.
    ''' </summary>
    Public WriteOnly Property ShowTranslationNumbers() As String
        Set(value As String)
            gsShowTranslationNumbers = value
        End Set
    End Property
    ''' <summary>
    ''' ResultActivation is ByRef and reports the outcome to the caller; gbActivatedTimewax is the
    ''' flag that AddCalendarItem and SetStatusForProject check before contacting the API.
    ''' </summary>
    Sub New(ActivationCode As String, ByRef ResultActivation As Boolean, ConfigCentralFolder As String, ConfigUserFolder As String)
        gbActivatedTimewax = False
        ResultActivation = False
        If ActivationCode = "BWOIOVBIUWE8932JGML97656324&^%#SDJKE)" Then
            gbActivatedTimewax = True
            ResultActivation = True
        End If
        Dim bResult As Boolean
        ' A failure to create the general helper only clears ResultActivation; gbActivatedTimewax
        ' keeps the value set just above.
        Try
            gsRALVORIAGeneral = New General.RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", bResult)
        Catch ex As Exception
            ResultActivation = False
        End Try
        ' bResult is reused here, so the helper constructor's own outcome is replaced by the
        ' text-loading result.
        bResult = LoadTextRALVORIAApplication(ConfigCentralFolder)
        ' Both folders are later used as direct prefixes for ini file names (for example &
        ' "Timewax.ini"), so ProperPath's result must already end where a file name can be
        ' appended.
        gsDirConfigCentralTimewax = gsRALVORIAGeneral.ProperPath(ConfigCentralFolder)
        gsDirConfigUserTimewax = gsRALVORIAGeneral.ProperPath(ConfigUserFolder)
    End Sub
    ''' <summary>
    ''' Returns at the first failing stage, with ErrorCode naming that stage. AddNewProject is
    ''' in/out: on input "ReportDateTime" selects report mode. On output it is "1" when the project
    ''' had to be created and "" otherwise.
    ''' </summary>
    Function AddCalendarItem(lsData As TimewaxAddCalendarData, ByRef AddNewProject As String, Optional ByRef lvVoortgang As General.Voortgang = Nothing) As TimewaxAddCalendarData_Result
        'Add company, project, activity en calenderdata. Every item only when not exists
        'When CalendarData larger then 1 the calenderdata will be added multiple times

        Dim bReport As Boolean = False
        'Results text:
        ' project is added. In that case AddNewProject returns "1" Normally returns ""
        Dim Results As TimewaxAddCalendarData_Result
        ' Results is a structure, so ErrorCode starts as Unknown (0) and ErrorText as Nothing
        ' until a failure branch fills them.
        Results.Valid = True

        ' Exact, case-sensitive match; any other input value means normal mode.
        If AddNewProject = "ReportDateTime" Then
            'Add only a Calendar item for this project,  only report start time and hours
            bReport = True
        End If
        ' Cleared before any early return, so every failure path hands "" back to the caller.
        AddNewProject = ""
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("Start AddCalendarItem")
        End If
        ' The activation check comes before GetToken, so nothing is requested from the API when
        ' inactive; this exit leaves ErrorCode at Unknown.
        If Not gbActivatedTimewax Then
            Results.Valid = False
            Results.ErrorText = "Not activated"
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit A AddCalendarItem = " & Results.ErrorText)
            End If
            Return Results     'Not activated
        End If
        If Not IsNothing(lvVoortgang) Then
            ' Shows progress texts 77 and 78; the form is only touched when a progress object was
            ' passed.
            lvVoortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(77, gsTranslationRALVORIAApp(77), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(78, gsTranslationRALVORIAApp(78), gsShowTranslationNumbers))
        End If
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("AddCalendarItem GetToken")
        End If
        'Get the token to activate API
        Dim LocResults As ResultFunction = GetToken(lsData.Token)
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("AddCalendarItem GetToken UIT")
        End If
        If Not LocResults.Valid Then
            Results.Valid = False
            LocResults.ErrorCode = ResultFunctionErrorCodes.ErrorGetToken
            Results.ErrorCode = ResultFunctionErrorCodes.ErrorGetToken
            Results.ErrorText = LocResults.ErrorText
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit B AddCalendarItem = " & Results.ErrorText)
            End If
            Return Results
        End If

        Dim bCheckExists As Boolean
' A valid CompanyGet moves on to the project. ErrorGetCompany is treated as a read failure and
' ends the call. Any other failure is taken to mean the company is missing, so CompanyAdd runs and
' control jumps back here to read it again. The loop ends only when CompanyGet succeeds or one of
' the calls returns a failure.
restartCompany:
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("AddCalendarItem CompanyGet")
        End If
        LocResults = CompanyGet(lsData)
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("AddCalendarItem CompanyGet UIT")
        End If
        If LocResults.Valid Then
        ElseIf LocResults.ErrorCode = ResultFunctionErrorCodes.ErrorGetCompany Then
            Results.Valid = False
            Results.ErrorCode = ResultFunctionErrorCodes.ErrorGetCompany
            Results.ErrorText = LocResults.ErrorText
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit C AddCalendarItem = " & Results.ErrorText)
            End If
            Return Results     'Error reading company data from Timewax
        Else
            Dim LocResults2 As ResultFunction
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("AddCalendarItem CompanyAdd")
            End If
            LocResults2 = CompanyAdd(lsData)
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("AddCalendarItem CompanyAdd UIT")
            End If
            If LocResults2.Valid Then
                GoTo restartCompany
            Else
                Results.Valid = False
                Results.ErrorCode = ResultFunctionErrorCodes.ErrorAddingCompany
                Results.ErrorText = LocResults2.ErrorText
                If Not gsLogFile = "" Then
                    gsRALVORIAGeneral.ToLog("Exit D AddCalendarItem = " & Results.ErrorText)
                End If
                Return Results
            End If
        End If

        ' bCheckExists stays False unless the project is created below. It later decides whether
        ' AddNewProject becomes "1" and whether the project status is set.
        bCheckExists = False 'Mag nu niet meer direct na het toevoeging worden uitgevoerd. 17-10-2022
' Same get, add, get-again pattern as for the company, with ErrorGetProject as the read failure
' that ends the call.
restartProject:
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("AddCalendarItem ProjectGet")
        End If
        LocResults = ProjectGet(lsData)
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("AddCalendarItem ProjectGet UIT")
        End If
        If LocResults.Valid Then

        ElseIf LocResults.ErrorCode = ResultFunctionErrorCodes.ErrorGetProject Then
            Results.Valid = False
            Results.ErrorCode = ResultFunctionErrorCodes.ErrorGetProject
            Results.ErrorText = LocResults.ErrorText
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit E AddCalendarItem = " & Results.ErrorText)
            End If
            Return Results     'Error reading project data from Timewax
        Else
            ' A Nothing or empty template both take the plain ProjectAdd branch; otherwise the
            ' project is created from the named template.
            If Not IsNothing(lsData.Project.ProjectTemplate) AndAlso Not lsData.Project.ProjectTemplate = "" Then
                Dim LocResults2 As ResultFunction = ProjectAddFromTemplate(lsData)
                If LocResults2.Valid Then
                Else
                    Results.Valid = False
                    Results.ErrorCode = ResultFunctionErrorCodes.ErrorAddingProject
                    Results.ErrorText = LocResults2.ErrorText
                    If Not gsLogFile = "" Then
                        gsRALVORIAGeneral.ToLog("Exit F AddCalendarItem = " & Results.ErrorText)
                    End If
                    Return Results  'Error adding project data to Timewax
                End If
            Else
                Dim LocResults2 As ResultFunction = ProjectAdd(lsData)
                If LocResults2.Valid Then
                Else
                    Results.Valid = False
                    Results.ErrorCode = ResultFunctionErrorCodes.ErrorAddingProject
                    Results.ErrorText = LocResults2.ErrorText
                    If Not gsLogFile = "" Then
                        gsRALVORIAGeneral.ToLog("Exit G AddCalendarItem = " & Results.ErrorText)
                    End If
                    Return Results  'Error adding project data to Timewax
                End If
            End If
            ' Set before jumping back, so a project created in this call is remembered after the
            ' repeated ProjectGet succeeds.
            bCheckExists = True
            GoTo restartProject
        End If
        ' Counts successful ActivityAdd calls. Trace: get fails, add (count 1), get fails, add
        ' (count 2), get fails again, and the count check exits with ErrorAddingActivity, so at
        ' most two adds happen per call.
        Dim iCountAddActivity As Integer = 0
restartActivity:
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("AddCalendarItem ActivityGet")
        End If
        LocResults = ActivityGet(lsData)
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("AddCalendarItem ActivityGet UIT")
        End If
        If LocResults.Valid Then

        ElseIf LocResults.ErrorCode = ResultFunctionErrorCodes.ErrorGetActivity Then
            Results.Valid = False
            Results.ErrorCode = ResultFunctionErrorCodes.ErrorGetActivity
            Results.ErrorText = LocResults.ErrorText
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit H AddCalendarItem = " & Results.ErrorText)
            End If
            Return Results     'Error reading activity data from Timewax
        ElseIf LocResults.ErrorText.ToLower = "Meerdere breakdowns gevonden".ToLower Then
            Results.Valid = False
            Results.ErrorCode = ResultFunctionErrorCodes.ErrorGetActivityMoreBreakdowns
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit H1 AddCalendarItem = " & Results.ErrorText)
            End If
            Results.ErrorText = gsRALVORIAGeneral.SetText(80, gsTranslationRALVORIAApp(80), gsShowTranslationNumbers)
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit H1 AddCalendarItem = " & Results.ErrorText)
            End If
            Return Results     'Meerdere breakdowns
        Elseif iCountAddActivity>=2 then
            Results.Valid = False
            Results.ErrorCode = ResultFunctionErrorCodes.ErrorAddingActivity
            Results.ErrorText = "Er is een aantal maal geprobeerd de activiteit toe te voegen, dit is echter niet gelukt"
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit H2 AddCalendarItem = " & Results.ErrorText)
            End If
            Return Results     'Probeer een aantal maal/tijd de activiteit toe te voegen
        Else
            ' A successful add does not end the activity stage; control returns to ActivityGet,
            ' which must then find the activity.
            LocResults = ActivityAdd(lsData)
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("ActivityAdd result = " & LocResults.ErrorCode.ToString)
            End If
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("ActivityAdd result = " & LocResults.Valid.ToString)
            End If
            If LocResults.Valid Then
                iCountAddActivity = iCountAddActivity + 1
                GoTo restartActivity
            Else
                Results.Valid = False
                Results.ErrorCode = ResultFunctionErrorCodes.ErrorAddingActivity
                Results.ErrorText = LocResults.ErrorText
                If Not gsLogFile = "" Then
                    gsRALVORIAGeneral.ToLog("Exit I AddCalendarItem = " & Results.ErrorText)
                End If
                Return Results  'Error adding activity data to Timewax
            End If
        End If
        ' Switches the progress text to 79 for the calendar stage.
        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(77, gsTranslationRALVORIAApp(77), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(79, gsTranslationRALVORIAApp(79), gsShowTranslationNumbers))
        End If
        ' Passes the 1-based counter i to CalendarAdd. With NrCalendarData 0 or negative the loop
        ' body never runs and the call still ends Valid. With 3, the progress text gets the
        ' suffixes " 1", " 2" and " 3".
        For i = 1 To lsData.Project.NrCalendarData
            If lsData.Project.NrCalendarData > 1 Then
                If Not IsNothing(lvVoortgang) Then
                    lvVoortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(77, gsTranslationRALVORIAApp(77), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(79, gsTranslationRALVORIAApp(79), gsShowTranslationNumbers) & " " & i.ToString)
                End If
            End If
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("AddCalendarItem CalendarAdd")
            End If
            ' A failure on item i returns at once; items 1 to i-1 were already sent and nothing
            ' here removes them.
            Dim LocResults2 As ResultFunction = CalendarAdd(lsData, i)
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("AddCalendarItem CalendarAdd UIT")
            End If
            If LocResults2.Valid Then
            Else
                Results.Valid = False
                Results.ErrorCode = ResultFunctionErrorCodes.ErrorAddingCalendar
                Results.ErrorText = LocResults2.ErrorText
                If Not gsLogFile = "" Then
                    gsRALVORIAGeneral.ToLog("Exit J AddCalendarItem = " & Results.ErrorText)
                End If
                Return Results  'Error adding calendar data to Timewax
            End If
        Next
        ' The status is set when the project was created in this call or when the caller asked for
        ' report mode; AddNewProject is marked "1" only for creation.
        If bCheckExists Or bReport = True Then
            If bCheckExists = True Then
                AddNewProject = "1"
            End If
            If Not lsData.Project.TimewaxStatusCode = "" Then
                ' The returned status result is kept in LocResults2 and does not change Results,
                ' so the overall call still ends Valid when status setting fails.
                Dim LocResults2 As TimewaxAddCalendarData_Result = SetStatusForProject(lsData, lsData.Project.TimewaxStatusCode, lvVoortgang)
                If Not IsNothing(lvVoortgang) Then
                    If bReport = True Then

                    Else
                        ' SetStatusForProject switched the progress texts to 81/82; outside report
                        ' mode they are put back to 77/78.
                        lvVoortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(77, gsTranslationRALVORIAApp(77), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(78, gsTranslationRALVORIAApp(78), gsShowTranslationNumbers))
                    End If
                End If
            End If
        End If

        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("Exit AddCalendarItem")
        End If
        ' Reached only when every stage succeeded or was skipped.
        Results.Valid = True
        Return Results
    End Function
    ''' <summary>
    ''' Checks activation and gets a token like AddCalendarItem. It then posts the token, project
    ''' code and status code as an XML request and reads the first returned row to decide the
    ''' result.
    ''' </summary>
    Function SetStatusForProject(lsData As TimewaxAddCalendarData, StatusCode As String, Optional ByRef lvVoortgang As General.Voortgang = Nothing) As TimewaxAddCalendarData_Result
        Dim Results As TimewaxAddCalendarData_Result
        Results.Valid = True

        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("Start SetStatusForProject")
        End If
        ' Exits before any API traffic, with ErrorCode left at Unknown.
        If Not gbActivatedTimewax Then
            Results.Valid = False
            Results.ErrorText = "Not activated"
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit A SetStatusForProject = " & Results.ErrorText)
            End If
            Return Results     'Not activated
        End If
        If Not IsNothing(lvVoortgang) Then
            lvVoortgang.ProgressFormChange(gsRALVORIAGeneral.SetText(81, gsTranslationRALVORIAApp(81), gsShowTranslationNumbers), gsRALVORIAGeneral.SetText(82, gsTranslationRALVORIAApp(82), gsShowTranslationNumbers))
        End If
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("SetStatusForProject GetToken")
        End If
        'Get the token to activate API
        Dim LocResults As ResultFunction = GetToken(lsData.Token)
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("SetStatusForProject GetToken UIT")
        End If
        ' Same token handling as AddCalendarItem; a failed token maps to ErrorGetToken with the
        ' token call's error text.
        If LocResults.Valid Then
        Else
            Results.Valid = False
            LocResults.ErrorCode = ResultFunctionErrorCodes.ErrorGetToken
            Results.ErrorCode = ResultFunctionErrorCodes.ErrorGetToken
            Results.ErrorText = LocResults.ErrorText
            If Not gsLogFile = "" Then
                gsRALVORIAGeneral.ToLog("Exit B SetStatusForProject = " & Results.ErrorText)
            End If
            Return Results
        End If

        ' The token is read from lsData.Token.Token, and the project is identified by
        ' lsData.Project.Code; both values and StatusCode are placed into the request as element
        ' text.
        Dim XML_Bericht As String = ""
        XML_Bericht = "<request>"
        XML_Bericht &= "<token>" & lsData.Token.Token & "</token>"
        XML_Bericht &= "<project>" & lsData.Project.Code & "</project>"
        XML_Bericht &= "<item>"
        XML_Bericht &= "<status>" & StatusCode & "</status>"
        XML_Bericht &= "</item>"
        XML_Bericht &= "</request>"
        If Not gsLogFile = "" Then
            gsRALVORIAGeneral.ToLog("---------------- XML bericht start SetStatusForProject")
            gsRALVORIAGeneral.ToLog(XML_Bericht)
            gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
            gsRALVORIAGeneral.ToLog("")
        End If
        Dim Url As String = "https://api.timewax.com/project/edit/"
        Dim XML As String = XML_Bericht
        Dim Parameters As String = ""
        ' The query-string parameters are empty; the XML carries the whole request.
        Dim dtData As DataTable = SentAndReadTimewax(Url, XML, Parameters, Nothing)
        Dim drData As DataRow = Nothing
        ' The Try covers both a Nothing table and a table with no rows; in either case drData
        ' stays Nothing and the status is reported as not set with text 68.
        Try
            drData = dtData.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(drData) Then
            Results.Valid = False
            Results.ErrorCode = ResultFunctionErrorCodes.TimewaxStatusNotSet
            Results.ErrorText = gsRALVORIAGeneral.SetText(68, gsTranslationRALVORIAApp(68), gsShowTranslationNumbers)
            Return Results
        Else
            ' "valid" is compared in lower case, so "Yes" or "YES" also count as success. Any
            ' other value, including an empty field, returns the "errors" field as ErrorText.
            Dim LocValid As String = GetDataField("valid", drData)
            If LocValid.ToLower = "yes" Then
                Results.Valid = True
            Else
                Results.Valid = False
                Results.ErrorCode = ResultFunctionErrorCodes.TimewaxStatusNotSet
                Results.ErrorText = GetDataField("errors", drData)
            End If
            Return Results
        End If
    End Function
    ''' <summary>
    ''' Returns "OK" when values were filled, directly or through the dialog. Returns "" when
    ''' gbActivated is False or the dialog is cancelled. ProjectDataStructure is ByRef and receives
    ''' the chosen template, flags, manager code and organisational unit.
    ''' </summary>
    Overridable Function SelectProjectData(ByRef DataProject() As String, ByRef ProjectDataStructure As ProjectData, Optional ByRef FormParent As Form = Nothing, Optional ByRef lvVoortgang As General.Voortgang = Nothing) As String
        If gbActivated = False Then
            Return ""
        End If
        Dim Configuration_user As General.iniFile = New General.iniFile(gsDirConfigUserTimewax & "TimewaxUser.ini")
        Dim Configuration As New General.iniFile(gsDirConfigCentralTimewax & "Timewax.ini")
        Dim iNrLinesAddProjectData As Integer = 0
        Dim iCount As Integer = 0
        Dim sProjectTemplate() As String
        Dim sGenerateProjectPlanning() As String
        Dim sGenerateResourceRequests() As String
        ' Index 0 is never filled; each counter equals the last filled index, so the loops below
        ' run from 1 to that counter.
        ReDim sProjectTemplate(iNrLinesAddProjectData)
        ReDim sGenerateProjectPlanning(iNrLinesAddProjectData)
        ReDim sGenerateResourceRequests(iNrLinesAddProjectData)
        Dim locProjectTemplate As String
        Dim locGenerateProjectPlanning As String
        Dim locGenerateResourceRequests As String
GetNextProjectTemplate:
        iCount = iCount + 1
        ' Keys are read as Template1, Template2 and so on, and scanning stops at the first empty
        ' template. With Template1 and Template3 but no Template2, only Template1 is used. The two
        ' generate flags default to "0".
        locProjectTemplate = Configuration.GetAppSetting("Project", "Template" & iCount.ToString, "")
        locGenerateProjectPlanning = Configuration.GetAppSetting("Project", "GenerateProjectPlanning" & iCount.ToString, "0")
        locGenerateResourceRequests = Configuration.GetAppSetting("Project", "GenerateResourceRequests" & iCount.ToString, "0")
        If locProjectTemplate = "" Then GoTo GetNextProjectManager
        iNrLinesAddProjectData = iNrLinesAddProjectData + 1
        ReDim Preserve sProjectTemplate(iNrLinesAddProjectData)
        ReDim Preserve sGenerateProjectPlanning(iNrLinesAddProjectData)
        ReDim Preserve sGenerateResourceRequests(iNrLinesAddProjectData)
        sProjectTemplate(iNrLinesAddProjectData) = locProjectTemplate
        sGenerateProjectPlanning(iNrLinesAddProjectData) = locGenerateProjectPlanning
        sGenerateResourceRequests(iNrLinesAddProjectData) = locGenerateResourceRequests
        GoTo GetNextProjectTemplate
GetNextProjectManager:
        Dim iNrLinesProjectManager As Integer = 0
        Dim sProjectmanager() As String
        Dim sProjectmanagerCode() As String
        Dim locProjectManager As String
        Dim locProjectManagerCode As String
        ReDim sProjectmanager(iNrLinesProjectManager)
        ReDim sProjectmanagerCode(iNrLinesProjectManager)
        iCount = 0
GetNextProjectManager2:
        iCount = iCount + 1
        locProjectManager = Configuration.GetAppSetting("Project", "ProjectManagerName" & iCount.ToString, "")
        locProjectManagerCode = Configuration.GetAppSetting("Project", "ProjectManagerCode" & iCount.ToString, "")
        ' A manager entry may give only a code; the code then also serves as the display name. An
        ' entry with neither ends the scan.
        If locProjectManager = "" Then locProjectManager = locProjectManagerCode
        If locProjectManager = "" Then GoTo GetDepartment
        iNrLinesProjectManager = iNrLinesProjectManager + 1
        ReDim Preserve sProjectmanager(iNrLinesProjectManager)
        ReDim Preserve sProjectmanagerCode(iNrLinesProjectManager)
        sProjectmanager(iNrLinesProjectManager) = locProjectManager
        sProjectmanagerCode(iNrLinesProjectManager) = locProjectManagerCode
        GoTo GetNextProjectManager2
GetDepartment:
        ' The user ini supplies a single manager only when the central ini lists none.
        If iNrLinesProjectManager = 0 Then
            Dim lProjectmanagerCode As String = Configuration_user.GetAppSetting("User", "ProjectmanagerCode", "")
            Dim lProjectmanagerName As String = lProjectmanagerCode
            If lProjectmanagerName = "" Then lProjectmanagerName = lProjectmanagerCode
            If Not lProjectmanagerName = "" Then
                iNrLinesProjectManager = iNrLinesProjectManager + 1
                ReDim Preserve sProjectmanager(iNrLinesProjectManager)
                ReDim Preserve sProjectmanagerCode(iNrLinesProjectManager)
                sProjectmanager(iNrLinesProjectManager) = lProjectmanagerName
                sProjectmanagerCode(iNrLinesProjectManager) = lProjectmanagerCode
            End If
        End If
        ' Departments are read the same way as managers, from numbered DepartmentName and
        ' DepartmentCode keys in the central ini.
        Dim iNrLinesDepartment As Integer = 0
        Dim sDepartment() As String
        Dim sDepartmentCode() As String
        Dim locDepartment As String
        Dim locDepartmentCode As String
        ReDim sDepartment(iNrLinesDepartment)
        ReDim sDepartmentCode(iNrLinesDepartment)
        iCount = 0

GetNextDepartment:
        iCount = iCount + 1
        locDepartment = Configuration.GetAppSetting("Project", "DepartmentName" & iCount.ToString, "")
        locDepartmentCode = Configuration.GetAppSetting("Project", "DepartmentCode" & iCount.ToString, "")
        If locDepartment = "" Then locDepartment = locDepartmentCode
        If locDepartment = "" Then GoTo EndDepartmentDefined
        iNrLinesDepartment = iNrLinesDepartment + 1
        ReDim Preserve sDepartment(iNrLinesDepartment)
        ReDim Preserve sDepartmentCode(iNrLinesDepartment)
        sDepartment(iNrLinesDepartment) = locDepartment
        sDepartmentCode(iNrLinesDepartment) = locDepartmentCode
        GoTo GetNextDepartment

EndDepartmentDefined:
        ' With no departments in the central ini, the user's OrganisationalUnit becomes the single
        ' department.
        If iNrLinesDepartment = 0 Then
            Dim lOrganisationalUnitCode As String = Configuration_user.GetAppSetting("User", "OrganisationalUnit", "")
            Dim lOrganisationalUnitName As String = lOrganisationalUnitCode
            If lOrganisationalUnitName = "" Then lOrganisationalUnitName = lOrganisationalUnitCode
            If Not lOrganisationalUnitName = "" Then
                iNrLinesDepartment = iNrLinesDepartment + 1
                ReDim Preserve sDepartment(iNrLinesDepartment)
                ReDim Preserve sDepartmentCode(iNrLinesDepartment)
                sDepartment(iNrLinesDepartment) = lOrganisationalUnitName
                sDepartmentCode(iNrLinesDepartment) = lOrganisationalUnitCode
            End If
        End If
        ' Using disposes the dialog on every Return inside it, including the early "OK" when no
        ' question needs asking.
        Using Dialog01 As New TimewaxSelectProjectData
        Dim ReturnData As String = ""
        With Dialog01
            .Text = gsRALVORIAGeneral.SetText(84, gsTranslationRALVORIAApp(84), gsShowTranslationNumbers)
            .lblProjectsjabloon.Text = gsRALVORIAGeneral.SetText(85, gsTranslationRALVORIAApp(85), gsShowTranslationNumbers)
            .lblProjectmanager.Text = gsRALVORIAGeneral.SetText(86, gsTranslationRALVORIAApp(86), gsShowTranslationNumbers)
            .lblDepartment.Text = gsRALVORIAGeneral.SetText(87, gsTranslationRALVORIAApp(87), gsShowTranslationNumbers)
            .lblQuestion.Text = gsRALVORIAGeneral.SetText(88, gsTranslationRALVORIAApp(88), gsShowTranslationNumbers)
            ' Only non-blank templates reach the combo box, so the combo can hold fewer items than
            ' iNrLinesAddProjectData.
            With .cmbProjectsjabloon.Items
                .Clear()
                If iNrLinesAddProjectData > 0 Then
                    For i = 1 To iNrLinesAddProjectData
                        If Not IsNothing(sProjectTemplate(i)) Then
                            If Not sProjectTemplate(i).Trim = "" Then
                                .Add(sProjectTemplate(i))
                            End If
                        End If
                    Next
                End If
            End With
            ' The hidden list receives each manager code in the same order as the visible names in
            ' the combo, keeping names and codes side by side by position.
            .lstProjectmanager.Visible = False
            .lstProjectmanager.Items.Clear()
            With .cmbProjectmanager.Items
                .Clear()
                If iNrLinesProjectManager > 0 Then
                    For i = 1 To iNrLinesProjectManager
                        If Not IsNothing(sProjectmanager(i)) Then
                            If Not sProjectmanager(i).Trim = "" Then
                                .Add(sProjectmanager(i))
                                Dialog01.lstProjectmanager.Items.Add(sProjectmanagerCode(i))
                            End If
                        End If
                    Next
                End If
            End With
            .lstDepartment.Visible = False
            .lstDepartment.Items.Clear()
            With .cmbDepartment.Items
                .Clear()
                If iNrLinesDepartment > 0 Then
                    For i = 1 To iNrLinesDepartment
                        If Not IsNothing(sDepartment(i)) Then
                            If Not sDepartment(i).Trim = "" Then
                                .Add(sDepartment(i))
                                Dialog01.lstDepartment.Items.Add(sDepartmentCode(i))
                            End If
                        End If
                    Next
                End If
            End With

            ' The last used template is read from the central ini and preselected only if it is
            ' still one of the combo items.
            Dim LocLast As String = Configuration.GetAppSetting("Last", "Template", "")
            .cmbProjectsjabloon.Text = ""
            If Not IsNothing(LocLast) AndAlso Not LocLast = "" Then
                If .cmbProjectsjabloon.Items.Contains(LocLast) Then
                    Try
                        .cmbProjectsjabloon.Text = LocLast
                    Catch ex As Exception

                    End Try
                End If
            End If
            ' When templates exist but none ended up selected,
            ' SetDefaultValuesManagerAndDepartment is called with the dialog and index 0.
            If .cmbProjectsjabloon.Items.Count > 0 Then
                If .cmbProjectsjabloon.SelectedIndex = -1 Then
                    SetDefaultValuesManagerAndDepartment(Dialog01, 0)
                End If
            End If

            ' Layout starts at 45 pixels and each visible row adds 45, with the combo 2 pixels
            ' above its label. With template and manager rows shown: rows at 45 and 90, buttons at
            ' 135, height 135 + button height + 40.
            Dim locPosition As Integer = 45

            Dim bExtraQuestions As Boolean = False
            'Projectsjabloon
            .lblProjectsjabloon.Visible = False
            .cmbProjectsjabloon.Visible = False
            ' A single template is assigned without asking, together with its flags. With none,
            ' ProjectTemplate is not touched here.
            If iNrLinesAddProjectData = 1 Then
                ProjectDataStructure.ProjectTemplate = sProjectTemplate(1)
                If sGenerateProjectPlanning(1) = "1" Then ProjectDataStructure.GenerateProjectPlanning = "1"
                If sGenerateResourceRequests(1) = "1" Then ProjectDataStructure.generateResourceRequests = "1"
            ElseIf iNrLinesAddProjectData > 1 Then
                .lblProjectsjabloon.Top = locPosition
                .cmbProjectsjabloon.Top = locPosition - 2
                locPosition = locPosition + 45
                .lblProjectsjabloon.Visible = True
                .cmbProjectsjabloon.Visible = True
                bExtraQuestions = True
            End If
            .lblProjectmanager.Visible = False
            .cmbProjectmanager.Visible = False
            ' A single manager is assigned by code; only a list of two or more gets a visible row.
            If iNrLinesProjectManager = 1 Then
                ProjectDataStructure.Projectmanager = sProjectmanagerCode(1)
            ElseIf iNrLinesProjectManager > 1 Then
                .lblProjectmanager.Top = locPosition
                .cmbProjectmanager.Top = locPosition - 2
                locPosition = locPosition + 45
                .lblProjectmanager.Visible = True
                .cmbProjectmanager.Visible = True
                bExtraQuestions = True
            End If
            .lblDepartment.Visible = False
            .cmbDepartment.Visible = False
            If iNrLinesDepartment = 1 Then
                ProjectDataStructure.OrganisationalUnit = sDepartmentCode(1)
            ElseIf iNrLinesDepartment > 1 Then
                .lblDepartment.Top = locPosition
                .cmbDepartment.Top = locPosition - 2
                locPosition = locPosition + 45
                .lblDepartment.Visible = True
                .cmbDepartment.Visible = True
                bExtraQuestions = True
            End If
            .btnCancel.Top = locPosition
            .Button1.Top = locPosition
            locPosition = locPosition + .Button1.Height + 40
            .Height = locPosition
            ' When no list has more than one entry, the dialog is never shown and only the
            ' single-entry assignments above have been made.
            If bExtraQuestions = False Then
                Return "OK"
            End If

            ' Cursor and wait state are cleared and the progress form hidden while the modal
            ' dialog is open; they are restored only after a non-cancel result.
            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False
            If Not IsNothing(lvVoortgang) Then
                lvVoortgang.Hide()
            End If
            .BringToFront()
            Dim ResultDialog As DialogResult
            If Not IsNothing(FormParent) Then
                .StartPosition = FormStartPosition.CenterParent
                ResultDialog = .ShowDialog(FormParent)
            Else
                ResultDialog = .ShowDialog()
            End If
            ' Cancel returns "" with the progress form still hidden and the wait cursor off; any
            ' other dialog result counts as accepted.
            If ResultDialog = DialogResult.Cancel Then
                Return ""
            Else
                Cursor.Current = Cursors.WaitCursor
                Application.UseWaitCursor = True
                If Not IsNothing(lvVoortgang) Then
                    lvVoortgang.Show()
                End If
                ' The combo text is used unless there is exactly one template. The flags are
                ' matched case-insensitively against the chosen name and are only ever set to "1",
                ' never cleared here.
                Dim Value As String = .cmbProjectsjabloon.Text
                If iNrLinesAddProjectData = 1 Then Value = sProjectTemplate(1)
                ProjectDataStructure.ProjectTemplate = Value
                For i = 1 To iNrLinesAddProjectData
                    If sProjectTemplate(i).ToLower = Value.ToLower Then
                        If sGenerateProjectPlanning(i) = "1" Then ProjectDataStructure.GenerateProjectPlanning = "1"
                        If sGenerateResourceRequests(i) = "1" Then ProjectDataStructure.generateResourceRequests = "1"
                    End If
                Next
                ' The choice is written to the central ini's Last section, which the next call
                ' reads to preselect the template.
                Configuration.WriteString("Last", "Template", Value)
                ' The displayed manager name is mapped back to its code by a case-insensitive name
                ' match. If nothing matches, the typed or empty text itself becomes
                ' Projectmanager.
                Value = .cmbProjectmanager.Text
                Configuration.WriteString("Last", "ProjectManagerName", Value)
                For i = 1 To iNrLinesProjectManager
                    If sProjectmanager(i).ToLower = Value.ToLower Then
                        Value = sProjectmanagerCode(i)
                        Exit For
                    End If
                Next
                ProjectDataStructure.Projectmanager = Value

                ' Departments are mapped from name to code the same way; an unmatched text is
                ' stored as the OrganisationalUnit unchanged.
                Value = .cmbDepartment.Text
                Configuration.WriteString("Last", "DepartmentName", Value)
                For i = 1 To iNrLinesDepartment
                    If sDepartment(i).ToLower = Value.ToLower Then
                        Value = sDepartmentCode(i)
                        Exit For
                    End If
                Next
                ProjectDataStructure.OrganisationalUnit = Value
                Return "OK"
            End If

        End With
        End Using
    End Function
    ''' <summary>
    ''' One calendar entry; all values are kept as strings and handed to CalendarAdd as they are.
    ''' </summary>
    Public Structure CalenderData
        Dim DateValue As String
        Dim TimeFrom As String
        Dim NrHours As String
        Dim ResourceCode As String
        Dim Location As String
        Dim Remarks As String
        Dim HardeBoeking As String
    End Structure
    Public Structure CompanyData
        Dim Code As String
        Dim Name As String
        Dim Address As String
        Dim ZipCode As String
        Dim City As String
        Dim ContactName As String
    End Structure
    ''' <summary>
    ''' NrCalendarData drives AddCalendarItem's calendar loop, which counts from 1;
    ''' TimewaxStatusCode non-empty triggers SetStatusForProject after a project is created or in
    ''' report mode.
    ''' </summary>
    Public Structure ProjectData
        Dim ProjectTemplate As String
        Dim GenerateProjectPlanning As String
        Dim generateResourceRequests As String
        Dim Code As String
        Dim Name As String
        Dim ShortName As String
        Dim Notes As String
        Dim Projectmanager As String
        Dim OrganisationalUnit As String
        Dim TimewaxStatusCode As String
        Dim TimewaxStatusName As String
        Dim ActivityCode As String
        Dim ActivityName As String
        Dim NrCalendarData As Integer
        Dim CalendarData() As CalenderData
    End Structure
    ''' <summary>
    ''' Result of one API step; the ErrorCode of a failed step tells AddCalendarItem whether it was
    ''' a read error or a missing record.
    ''' </summary>
    Public Structure ResultFunction
        Dim Valid As Boolean
        Dim ErrorCode As RALVORIA_Timewax_Functions.ResultFunctionErrorCodes
        Dim ErrorText As String
    End Structure
    ''' <summary>
    ''' Values are fixed integers, so they can be stored or compared numerically. AddCalendarItem
    ''' reports stage failures with the ErrorGet and ErrorAdding members, and SetStatusForProject
    ''' uses TimewaxStatusNotSet.
    ''' </summary>
    Public Enum ResultFunctionErrorCodes As Integer
        Unknown = 0
        NotActivated = 1
        NoTokenReceived = 2
        ErrorAddingCompany = 3
        ErrorAddingProject = 4
        ErrorAddingActivity = 5
        ErrorAddingCalendar = 6
        ErrorReadingToken = 7
        ErrorGetToken = 8
        GetTokenNotValid = 9
        GetCompanyNotValid = 10
        AddProjectNotValid = 11
        ErrorGetCompany = 12
        ErrorGetProject = 13
        AddActivityNotValid = 14
        GetActivityNotValid = 15
        AddCalendarNotValid = 16
        AddCompanyNotValid = 17
        ErrorGetActivity = 18
        GetProjectNotValid = 19
        ErrorGetActivityMoreBreakdowns = 20
        TimewaxStatusNotSet = 21
    End Enum
    ''' <summary>
    ''' Input bundle for AddCalendarItem and SetStatusForProject: credentials and token, company,
    ''' and project with its calendar entries.
    ''' </summary>
    Public Structure TimewaxAddCalendarData
        Dim Token As TokenData
        Dim Company As CompanyData
        Dim Project As ProjectData
    End Structure
    ''' <summary>
    ''' Same fields as ResultFunction, used as the return type of the public operations
    ''' AddCalendarItem and SetStatusForProject.
    ''' </summary>
    Public Structure TimewaxAddCalendarData_Result
        Dim Valid As Boolean
        Dim ErrorCode As RALVORIA_Timewax_Functions.ResultFunctionErrorCodes
        Dim ErrorText As String
    End Structure
    ''' <summary>
    ''' Token is the value placed in the status request's token element; ValidUntil is held as text.
    ''' </summary>
    Public Structure TokenData
        Dim Username As String
        Dim Password As String
        Dim Client As String
        Dim Token As String
        Dim ValidUntil As String
    End Structure
End Class
