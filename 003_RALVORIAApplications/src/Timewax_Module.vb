' Wraps a remote XML-over-HTTP API. Each request function builds an XML string from a TokenData or
' TimewaxAddCalendarData value and posts it through SentAndReadTimewax. It then turns the first
' row of the parsed response table into a ResultFunction, with valid equal to yes meaning success.
' Every request except GetToken embeds lsData.Token.Token, so a token must be fetched first and
' stored there. The Get functions take lsData ByRef and write the server's code back into it, so
' later calls such as CalendarAdd can send Company, Project and Activity codes.
' SetDefaultValuesManagerAndDepartment stands apart and preselects form combo boxes from ini
' settings.
Imports RALVORIA.Applications.RALVORIA_Timewax_Functions
Imports System.Xml
Imports System.IO
Imports System.Net
Imports System.Text

Module Timewax_Module
    Public gbActivatedTimewax As Boolean
    ''' <summary>
    ''' Directory prefix for the shared Timewax.ini. It is joined to the file name with no separator
    ''' added, so it must already end with one.
    ''' </summary>
    Public gsDirConfigCentralTimewax As String
    ''' <summary>
    ''' Directory prefix for TimewaxUser.ini, joined the same way as the central directory, so it
    ''' also needs a trailing separator.
    ''' </summary>
    Public gsDirConfigUserTimewax As String

    ''' <summary>
    ''' Requests an authentication token for the client, username and password in lsTokenData. The
    ''' parameter is ByRef so that Token and ValidUntil reach the caller's variable. They are
    ''' written only when the reply's valid field is yes; on any failure they keep their previous
    ''' values.
    ''' </summary>
    Public Function GetToken(ByRef lsTokenData As TokenData) As ResultFunction
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Start GetToken")


        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""
        sPostData = "<request>"
        sPostData = sPostData & "<client>" & CheckForXMLSIKB(lsTokenData.Client) & "</client>"
        sPostData = sPostData & "<username>" & CheckForXMLSIKB(lsTokenData.Username) & "</username>"
        sPostData = sPostData & "<password>" & CheckForXMLSIKB(lsTokenData.Password) & "</password>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start getToken")
        ' The password element is rebuilt with the same escaping used in sPostData, so Replace
        ' finds it verbatim and the log shows ***** in its place.
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData.Replace("<password>" & CheckForXMLSIKB(lsTokenData.Password) & "</password>", "<password>*****</password>"))
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("")
        ' Empty Modus and a Nothing table, because only the response table is needed here.
        Dim lsDataTable As DataTable = SentAndReadTimewax("https://api.timewax.com/authentication/token/get/", sPostData, "", Nothing)
        Dim Row As DataRow = Nothing

        ' A failed request or an unparseable reply makes SentAndReadTimewax return Nothing, so
        ' Rows(0) throws a NullReferenceException; an empty table throws on the index instead.
        ' Both are swallowed and leave Row as Nothing, which the next check reports as
        ' ErrorReadingToken.
        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try

        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorReadingToken
            ' SetText gets translation number 67, its text from gsTranslationRALVORIAApp, and
            ' gsShowTranslationNumbers.
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(67, gsTranslationRALVORIAApp(67), gsShowTranslationNumbers)
            Return fnReturn
        End If

        Dim sValid = GetDataField("valid", Row)

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Antwoord=" & sValid)
        ' GetDataField gives an empty string for a missing column, so a reply without valid falls
        ' to the Else branch. ToLower makes YES or Yes count as success too.
        If sValid.ToLower = "yes" Then
            fnReturn.Valid = True
            lsTokenData.Token = GetDataField("token", Row)
            ' ValidUntil is stored as the reply's raw text, with no parsing.
            lsTokenData.ValidUntil = GetDataField("validUntil", Row)
        Else
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.GetTokenNotValid
            ' The server's errors text is passed to the caller unchanged.
            fnReturn.ErrorText = GetDataField("errors", Row)
        End If
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Einde GetToken")
        Return fnReturn

    End Function
    ''' <summary>
    ''' Creates a company from lsData.Company. The parameter is ByVal because nothing from the reply
    ''' is copied back; only valid and errors are read.
    ''' </summary>
    Public Function CompanyAdd(lsData As TimewaxAddCalendarData) As ResultFunction

        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""

        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
        sPostData = sPostData & "<company>"
        sPostData = sPostData & "<code>" & lsData.Company.Code & "</code>"
        sPostData = sPostData & "<name>" & CheckForXMLSIKB(lsData.Company.Name) & "</name>"
        sPostData = sPostData & "<mailingAddress>" & CheckForXMLSIKB(lsData.Company.Address) & "</mailingAddress>"
        sPostData = sPostData & "<mailingPostcode>" & lsData.Company.ZipCode & "</mailingPostcode>"
        sPostData = sPostData & "<mailingCity>" & CheckForXMLSIKB(lsData.Company.City) & "</mailingCity>"
        ' The country is a literal; no field of lsData supplies it.
        sPostData = sPostData & "<mailingCountry>Nederland</mailingCountry>"
        ' A single contact person element is sent, carrying only ContactName.
        sPostData = sPostData & "<contactPersons>"
        sPostData = sPostData & "<contactPerson>"
        sPostData = sPostData & "<name>" & CheckForXMLSIKB(lsData.Company.ContactName) & "</name>"
        sPostData = sPostData & "</contactPerson>"
        sPostData = sPostData & "</contactPersons>"
        sPostData = sPostData & "</company>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start CompanyAdd")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("")

        ' Only the response table is requested, so no company data comes back from this call.
        Dim lsDataTable As DataTable = SentAndReadTimewax("https://api.timewax.com/company/add/", sPostData, "", Nothing)
        Dim Row As DataRow = Nothing

        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        ' Same failure path as GetToken, with ErrorAddingCompany and translation 68.
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorAddingCompany
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(68, gsTranslationRALVORIAApp(68), gsShowTranslationNumbers)
            Return fnReturn
        End If
        ' The same valid check as GetToken: a missing field or any text other than yes means
        ' failure.
        Dim sValid = GetDataField("valid", Row)

        If sValid.ToLower = "yes" Then
            fnReturn.Valid = True
        Else
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.AddCompanyNotValid
            fnReturn.ErrorText = GetDataField("errors", Row)
        End If
        Return fnReturn
    End Function
    ''' <summary>
    ''' Looks up lsData.Company.Code on the server. On success, the code field of the first company
    ''' row replaces Company.Code, which is why lsData is ByRef.
    ''' </summary>
    Public Function CompanyGet(ByRef lsData As TimewaxAddCalendarData) As ResultFunction

        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""
        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
        sPostData = sPostData & "<company>" & lsData.Company.Code & "</company>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start CompanyGet")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("")

        Dim lsTableData As DataTable = Nothing
        Dim lsDataTable As DataTable
        ' Modus GetCompany makes SentAndReadTimewax also hand back the company table through
        ' lsTableData, next to the response table it returns.
        lsDataTable = SentAndReadTimewax("https://api.timewax.com/company/get/", sPostData, "GetCompany", lsTableData)
        Dim Row As DataRow = Nothing

        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorGetCompany
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(70, gsTranslationRALVORIAApp(70), gsShowTranslationNumbers)
            Return fnReturn
        End If

        Dim sValid = GetDataField("valid", Row)

        If sValid.ToLower = "yes" Then
            ' Row is reset so that a missing or empty company table leaves it Nothing instead of
            ' the response row. In that case Company.Code keeps its old value and the result is
            ' still Valid.
            Row = Nothing
            Try
                Row = lsTableData.Rows(0)
            Catch ex As Exception
            End Try
            If Not IsNothing(Row) Then
                sValid = GetDataField("code", Row)
                lsData.Company.Code = sValid
            End If

            fnReturn.Valid = True
        Else
            ' Row still holds the response row here, because it is only reset in the success
            ' branch, so errors is read from the reply.
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.GetCompanyNotValid
            fnReturn.ErrorText = GetDataField("errors", Row)
        End If
        Return fnReturn
    End Function
    ''' <summary>
    ''' Creates a project under lsData.Company.Code from the fields of lsData.Project. The start
    ''' date comes from CalendarData(1), which must exist because the index is read without a check.
    ''' </summary>
    Public Function ProjectAdd(lsData As TimewaxAddCalendarData) As ResultFunction
        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""
        Dim sDate As String

        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
        sPostData = sPostData & "<project>"
        sPostData = sPostData & "<code>" & CheckForXMLSIKB(lsData.Project.Code) & "</code>"
        sPostData = sPostData & "<name>" & CheckForXMLSIKB(lsData.Project.Name) & "</name>"
        sPostData = sPostData & "<shortName>" & CheckForXMLSIKB(lsData.Project.ShortName) & "</shortName>"
        sPostData = sPostData & "<notes>" & CheckForXMLSIKB(lsData.Project.Notes) & "</notes>"
        sDate = lsData.Project.CalendarData(1).DateValue
        ' Inserts dashes after the fourth and sixth characters, so a value in the form yyyyMMdd
        ' becomes yyyy-MM-dd. Nothing, or a value of six characters or fewer, is sent unchanged;
        ' everything after the sixth character becomes the last part.
        If Not IsNothing(sDate) AndAlso sDate.Length > 6 Then
            sDate = sDate.Substring(0, 4) & "-" & sDate.Substring(4, 2) & "-" & sDate.Substring(6)
        End If
        sPostData = sPostData & "<startDate>" & sDate & "</startDate>"
        sPostData = sPostData & "<company>" & lsData.Company.Code & "</company>"
        sPostData = sPostData & "<organisationalUnit>" & CheckForXMLSIKB(lsData.Project.OrganisationalUnit) & "</organisationalUnit>"
        sPostData = sPostData & "<projectManager>" & CheckForXMLSIKB(lsData.Project.Projectmanager) & "</projectManager>"
        ' Currency is always sent as an empty element.
        sPostData = sPostData & "<currency></currency>"
        sPostData = sPostData & "</project>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start ProjectAdd")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("")
        ' Only the response table is needed; the created project's details are not read back.
        Dim lsDataTable As DataTable = SentAndReadTimewax("https://api.timewax.com/project/add/", sPostData, "", Nothing)
        Dim Row As DataRow = Nothing

        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        ' A missing row gives translation 71, the same text ProjectAddFromTemplate uses.
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorAddingCompany
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(71, gsTranslationRALVORIAApp(71), gsShowTranslationNumbers)
            Return fnReturn
        End If
        Dim sValid = GetDataField("valid", Row)

        If sValid.ToLower = "yes" Then
            fnReturn.Valid = True
        Else
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.AddProjectNotValid
            fnReturn.ErrorText = GetDataField("errors", Row)
        End If
        Return fnReturn
    End Function
    ''' <summary>
    ''' Creates a project from the template code in Project.ProjectTemplate. The same code is sent
    ''' both as template and as parentProject.
    ''' </summary>
    Public Function ProjectAddFromTemplate(lsData As TimewaxAddCalendarData) As ResultFunction
        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""
        Dim sDate As String

        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"

        sPostData = sPostData & "<project>"
        sPostData = sPostData & "<template>" & lsData.Project.ProjectTemplate & "</template>"
        sPostData = sPostData & "<code>" & CheckForXMLSIKB(lsData.Project.Code) & "</code>"
        sPostData = sPostData & "<name>" & CheckForXMLSIKB(lsData.Project.Name) & "</name>"
        sPostData = sPostData & "<shortName>" & CheckForXMLSIKB(lsData.Project.ShortName) & "</shortName>"
        sPostData = sPostData & "<company>" & lsData.Company.Code & "</company>"
        sPostData = sPostData & "<parentProject>" & lsData.Project.ProjectTemplate & "</parentProject>"
        sPostData = sPostData & "<organisationalUnit>" & CheckForXMLSIKB(lsData.Project.OrganisationalUnit) & "</organisationalUnit>"
        sPostData = sPostData & "<projectManager>" & CheckForXMLSIKB(lsData.Project.Projectmanager) & "</projectManager>"
        ' Only the exact string 1 switches planning generation on. Any other value, including
        ' empty or Nothing, sends no.
        If lsData.Project.GenerateProjectPlanning = "1" Then
            sPostData = sPostData & "<GenerateProjectPlanning>yes</GenerateProjectPlanning>"
        Else
            sPostData = sPostData & "<GenerateProjectPlanning>no</GenerateProjectPlanning>"
        End If
        ' The same yyyyMMdd to yyyy-MM-dd rewrite as in ProjectAdd, again taken from
        ' CalendarData(1).
        sDate = lsData.Project.CalendarData(1).DateValue
        If Not IsNothing(sDate) AndAlso sDate.Length > 6 Then
            sDate = sDate.Substring(0, 4) & "-" & sDate.Substring(4, 2) & "-" & sDate.Substring(6)
        End If
        sPostData = sPostData & "<startDate>" & sDate & "</startDate>"
        ' The same 1-means-yes rule as GenerateProjectPlanning, applied to resource requests.
        If lsData.Project.generateResourceRequests = "1" Then
            sPostData = sPostData & "<generateResourceRequests>yes</generateResourceRequests>"
        Else
            sPostData = sPostData & "<generateResourceRequests>no</generateResourceRequests>"
        End If
        sPostData = sPostData & "</project>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start ProjectAddFromTemplate")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("")
        ' The reply is handled exactly as in ProjectAdd, including translation 71 and
        ' AddProjectNotValid.
        Dim lsDataTable As DataTable = SentAndReadTimewax("https://api.timewax.com/project/add_based_on_template/", sPostData, "", Nothing)
        Dim Row As DataRow = Nothing

        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorAddingCompany
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(71, gsTranslationRALVORIAApp(71), gsShowTranslationNumbers)
            Return fnReturn
        End If
        Dim sValid = GetDataField("valid", Row)

        If sValid.ToLower = "yes" Then
            fnReturn.Valid = True
        Else
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.AddProjectNotValid
            fnReturn.ErrorText = GetDataField("errors", Row)
        End If
        Return fnReturn
    End Function
    ''' <summary>
    ''' Looks up lsData.Project.Code. On success, the code field of the first row of the project
    ''' table replaces it.
    ''' </summary>
    Public Function ProjectGet(ByRef lsData As TimewaxAddCalendarData) As ResultFunction

        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""
        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
        sPostData = sPostData & "<project>" & CheckForXMLSIKB(lsData.Project.Code) & "</project>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start ProjectGet")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("")

        Dim lsTableData As DataTable = Nothing
        Dim lsDataTable As DataTable
        ' Modus GetProject makes SentAndReadTimewax return the project table through lsTableData.
        lsDataTable = SentAndReadTimewax("https://api.timewax.com/project/get/", sPostData, "GetProject", lsTableData)
        Dim Row As DataRow = Nothing

        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorGetProject
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(72, gsTranslationRALVORIAApp(72), gsShowTranslationNumbers)
            Return fnReturn
        End If

        Dim sValid = GetDataField("valid", Row)

        If sValid.ToLower = "yes" Then
            ' Row is reset so that a missing project table leaves Project.Code untouched while the
            ' call still reports Valid.
            Row = Nothing
            Try
                Row = lsTableData.Rows(0)
            Catch ex As Exception
            End Try
            If Not IsNothing(Row) Then
                sValid = GetDataField("code", Row)
                lsData.Project.Code = sValid
            End If

            fnReturn.Valid = True
        Else
            ' Row is still the response row here, so errors comes from the reply.
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.GetProjectNotValid
            fnReturn.ErrorText = GetDataField("errors", Row)
        End If
        Return fnReturn
    End Function
    ''' <summary>
    ''' Adds one breakdown under Project.Code, using ActivityCode and ActivityName. Nothing is
    ''' written back to lsData.
    ''' </summary>
    Public Function ActivityAdd(lsData As TimewaxAddCalendarData) As ResultFunction
        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""

        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
        sPostData = sPostData & "<project>" & CheckForXMLSIKB(lsData.Project.Code) & "</project>"
        sPostData = sPostData & "<breakdowns>"
        sPostData = sPostData & "<breakdown>"
        sPostData = sPostData & "<code>" & lsData.Project.ActivityCode & "</code>"
        sPostData = sPostData & "<name>" & CheckForXMLSIKB(lsData.Project.ActivityName) & "</name>"
        sPostData = sPostData & "</breakdown>"
        sPostData = sPostData & "</breakdowns>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start ActivityAdd")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        ' Only the response table comes back; the Vervolg log line that follows marks that the
        ' call returned.
        Dim lsDataTable As DataTable = SentAndReadTimewax("https://api.timewax.com/project/breakdown/add/", sPostData, "", Nothing)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Vervolg")
        Dim Row As DataRow = Nothing
        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorAddingActivity
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(73, gsTranslationRALVORIAApp(73), gsShowTranslationNumbers)
            Return fnReturn
        End If

        Dim sValid = GetDataField("valid", Row)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityAdd Valid = " & sValid)
        ' Success only sets Valid; no returned code is stored, so ActivityGet is the way to learn
        ' the breakdown's code.
        If sValid.ToLower = "yes" Then
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityAdd Valid handle true")
            fnReturn.Valid = True
        Else
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityAdd Valid handle false")
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.AddActivityNotValid
            fnReturn.ErrorText = GetDataField("errors", Row)
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityAdd Error = " & fnReturn.ErrorText)
        End If

        Return fnReturn
    End Function
    ''' <summary>
    ''' Searches by ActivityName, sent as the breakdown value. On success the returned code is
    ''' stored in Project.ActivityCode, which CalendarAdd later sends as breakdown.
    ''' </summary>
    Public Function ActivityGet(ByRef lsData As TimewaxAddCalendarData) As ResultFunction

        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""
        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
        sPostData = sPostData & "<project>" & CheckForXMLSIKB(lsData.Project.Code) & "</project>"
        sPostData = sPostData & "<breakdown>" & CheckForXMLSIKB(lsData.Project.ActivityName) & "</breakdown>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start ActivityGet")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")

        Dim lsTableData As DataTable = Nothing
        Dim lsDataTable As DataTable
        ' Modus GetActivity makes SentAndReadTimewax return the breakdown table through
        ' lsTableData.
        lsDataTable = SentAndReadTimewax("https://api.timewax.com/project/breakdown/get/", sPostData, "GetActivity", lsTableData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Vervolg")
        Dim Row As DataRow = Nothing

        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorGetActivity
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(74, gsTranslationRALVORIAApp(74), gsShowTranslationNumbers)
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityGet Error = " & fnReturn.ErrorText)
            Return fnReturn
        End If

        Dim sValid = GetDataField("valid", Row)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityGet Valid = " & sValid)
        If sValid.ToLower = "yes" Then
            ' Row is reset so that an absent breakdown table leaves ActivityCode as it was while
            ' the result is still Valid.
            Row = Nothing
            Try
                Row = lsTableData.Rows(0)
            Catch ex As Exception
            End Try
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Vervolg 2")
            If Not IsNothing(Row) Then
                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityGet ROW bestaat")
                sValid = GetDataField("code", Row)
                lsData.Project.ActivityCode = sValid
            End If

            fnReturn.Valid = True
        Else
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.GetActivityNotValid
            fnReturn.ErrorText = GetDataField("errors", Row)
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityGet error = " & fnReturn.ErrorText)
        End If
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityGet Exit")
        Return fnReturn
    End Function
    ''' <summary>
    ''' Adds one calendar entry built from CalendarData(liPosition) plus Project.Code and
    ''' Project.ActivityCode. liPosition must be a valid index, and each call sends exactly one
    ''' entry.
    ''' </summary>
    Public Function CalendarAdd(lsData As TimewaxAddCalendarData, liPosition As Integer) As ResultFunction
        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""
        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
        sPostData = sPostData & "<entry>"
        sPostData = sPostData & "<type>entry</type>"
        sPostData = sPostData & "<resource>" & lsData.Project.CalendarData(liPosition).ResourceCode & "</resource>"
        sPostData = sPostData & "<project>" & CheckForXMLSIKB(lsData.Project.Code) & "</project>"
        sPostData = sPostData & "<breakdown>" & CheckForXMLSIKB(lsData.Project.ActivityCode) & "</breakdown>"
        ' Only the exact string 1 gives status Hard; every other value, including empty, gives
        ' Soft.
        If lsData.Project.CalendarData(liPosition).HardeBoeking = "1" Then
            sPostData = sPostData & "<status>Hard</status>"
        Else
            sPostData = sPostData & "<status>Soft</status>"
        End If
        ' Date, start time and hours are sent as stored, without the dash rewrite applied to
        ' startDate in the project requests.
        sPostData = sPostData & "<date>" & lsData.Project.CalendarData(liPosition).DateValue & "</date>"
        sPostData = sPostData & "<timeFrom>" & lsData.Project.CalendarData(liPosition).TimeFrom & "</timeFrom>"
        sPostData = sPostData & "<hours>" & lsData.Project.CalendarData(liPosition).NrHours & "</hours>"
        sPostData = sPostData & "<location>" & CheckForXMLSIKB(lsData.Project.CalendarData(liPosition).Location) & "</location>"
        sPostData = sPostData & "<remarks>" & CheckForXMLSIKB(lsData.Project.CalendarData(liPosition).Remarks) & "</remarks>"
        sPostData = sPostData & "</entry>"
        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start CalendarAdd")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("")

        ' Only the response table is read, so a success carries no entry identifier back.
        Dim lsDataTable As DataTable = SentAndReadTimewax("https://api.timewax.com/calendar/entries/add/", sPostData, "", Nothing)
        Dim Row As DataRow = Nothing

        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorAddingCalendar
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(75, gsTranslationRALVORIAApp(75), gsShowTranslationNumbers)
            Return fnReturn
        End If
        Dim sValid = GetDataField("valid", Row)

        If sValid.ToLower = "yes" Then
            fnReturn.Valid = True
        Else
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.AddCalendarNotValid
            fnReturn.ErrorText = GetDataField("errors", Row)
        End If
        Return fnReturn
    End Function

    ''' <summary>
    ''' Posts xmlString as UTF-8 XML to URL and parses the reply into a DataSet, returning the table
    ''' named response, or Nothing when the request or the parse fails. Modus selects an extra table
    ''' returned through lsTableData: GetCompany gives company, GetProject gives project and
    ''' GetActivity gives breakdown. Any other value, including empty, leaves lsTableData as passed
    ''' in.
    ''' </summary>
    Public Function SentAndReadTimewax(URL As String, xmlString As String, Modus As String, ByRef lsTableData As DataTable) As DataTable

        Dim backstr As String = ""
        Try
            Dim req As HttpWebRequest = WebRequest.Create(URL)
            Dim buffer As Byte() = Encoding.UTF8.GetBytes(xmlString)


            req.Method = "POST"
            req.ContentType = "text/xml;charset=utf-8"
            ' ContentLength is the byte count of the UTF-8 buffer, not the character count, so
            ' requests with non-ASCII text still match the header.
            req.ContentLength = buffer.Length
            ' The body must be fully written and the stream closed before GetResponse, which sends
            ' the request and waits for the reply.
            Using PostData As Stream = req.GetRequestStream()
                PostData.Write(buffer, 0, buffer.Length)
                PostData.Close()
            End Using

            ' GetResponse throws a WebException for error status codes, so those replies land in
            ' the Catch with backstr still empty.
            Using HttpWResp As HttpWebResponse = req.GetResponse()
                Using HttpWResp_stream As StreamReader = New StreamReader(HttpWResp.GetResponseStream(),
                  System.Text.Encoding.UTF8)
                    backstr = HttpWResp_stream.ReadToEnd()
                    HttpWResp_stream.Close()
                End Using
                HttpWResp.Close()
            End Using
        Catch ex As Exception
            ' The error is logged but not rethrown, and parsing below then runs on whatever
            ' backstr holds.
            gsRALVORIAGeneral.ToLog("Error SentAndReadTimewax A: " & ex.Message)
        End Try
        ' Logged whether or not gsLogFile is set, unlike the callers' messages that check it.
        gsRALVORIAGeneral.ToLog("Response SentAndReadTimewax: backstr [" & backstr & "]")

        Dim ds As DataSet = New DataSet
        Dim dtResult As DataTable = Nothing
        Try
            ' An empty backstr has no root element, so ReadXml throws, the Catch logs it, and
            ' dtResult stays Nothing.
            Dim xmlReader As XmlTextReader = New XmlTextReader(New StringReader(backstr))
            ' DTDs are refused and no resolver is set, so reading the reply cannot load external
            ' entities or documents.
            xmlReader.DtdProcessing = DtdProcessing.Prohibit
            xmlReader.XmlResolver = Nothing
            ' ReadXml infers the schema: nested or repeated elements become tables named after the
            ' element, and their simple child elements become columns, which GetDataField later
            ' reads by name.
            ds.ReadXml(xmlReader)
            ' Tables(name) gives Nothing when no such table was inferred, which callers then treat
            ' like a missing row.
            dtResult = ds.Tables("response")
            If Modus = "GetCompany" Then
                lsTableData = ds.Tables("company")
            End If
            If Modus = "GetProject" Then
                lsTableData = ds.Tables("project")
            End If

            If Modus = "GetActivity" Then
                lsTableData = ds.Tables("breakdown")
            End If

        Catch ex As Exception
            gsRALVORIAGeneral.ToLog("Error SentAndReadTimewax B: " & ex.Message)
        End Try

        Return dtResult

    End Function
    ''' <summary>
    ''' Returns the column's value as text, or an empty string when drRow is Nothing or has no such
    ''' column, because the exception is swallowed. A DBNull value also gives an empty string
    ''' through ToString. Callers rely on this to treat a missing valid field as failure.
    ''' </summary>
    Public Function GetDataField(ByVal lsField As String, drRow As DataRow) As String
        Dim sReturnString As String = ""
        Try
            sReturnString = drRow.Item(lsField).ToString
        Catch ex As Exception
        End Try
        Return sReturnString
    End Function
    ''' <summary>
    ''' Preselects the project manager and then the department on the selection form. Each combo
    ''' tries four sources in order and stops at the first that names an existing item. The sources
    ''' are the template's default from the central ini, the user's own code from the user ini
    ''' mapped to a display name, the last used name from the central ini, and finally the combo's
    ''' first item.
    ''' </summary>
    Public Sub SetDefaultValuesManagerAndDepartment(ByRef FormSelection As TimewaxSelectProjectData, SjabloonSelectionIndex As Integer)
        ' The user ini and the central ini are opened once and shared by both search loops.
        Dim clGeneralSettingIni As General.iniFile = New General.iniFile(gsDirConfigUserTimewax & "TimewaxUser.ini")
        Dim clSettingsIni As General.iniFile = New General.iniFile(gsDirConfigCentralTimewax & "Timewax.ini")
        Dim Value As String
        For Modus As Integer = 1 To 4
            Select Case Modus
                Case 1
                    ' The key is built from the template index; for example, index 2 reads
                    ' Template2ProjectManagerNameDefault in section Project.
                    Value = clSettingsIni.GetAppSetting("Project", "Template" & SjabloonSelectionIndex.ToString & "ProjectManagerNameDefault", "")
                Case 2
                    ' The user ini stores a code, not a name. lstProjectmanager and
                    ' cmbProjectmanager are used as parallel lists: a case-insensitive hit at
                    ' zero-based position n in the list is replaced by the combo item at the same
                    ' position. Without a hit, Value stays the raw code and is tried as a name
                    ' below.
                    Value = clGeneralSettingIni.GetAppSetting("User", "ProjectmanagerCode", "")
                    If Value <> "" Then
                        If FormSelection.lstProjectmanager.Items.Count > 0 Then
                            Dim AantalItems As Integer = FormSelection.lstProjectmanager.Items.Count
                            Dim ItemTeller As Integer
                            For ItemTeller = 1 To AantalItems
                                If FormSelection.lstProjectmanager.Items.Item(ItemTeller - 1).ToString.ToLower = Value.ToLower Then
                                    Value = FormSelection.cmbProjectmanager.Items.Item(ItemTeller - 1).ToString
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Case 3
                    Value = clSettingsIni.GetAppSetting("Last", "ProjectManagerName", "")
                Case 4
                    ' This last fallback requires at least one item in cmbProjectmanager, because
                    ' Items(0) throws on an empty combo.
                    Value = FormSelection.cmbProjectmanager.Items(0).ToString

            End Select

            ' An empty candidate is skipped and the loop moves to the next source.
            If Value <> "" Then
                ' The case-insensitive lookup swaps Value for the item's own spelling, so the
                ' exact Contains check below can match. For example, a stored lowercase name
                ' becomes the capitalised item it matches.
                For ItemTeller As Integer = 0 To FormSelection.cmbProjectmanager.Items.Count - 1
                    If FormSelection.cmbProjectmanager.Items(ItemTeller).ToString.ToLower = Value.ToLower Then
                        Value = FormSelection.cmbProjectmanager.Items(ItemTeller).ToString
                        Exit For
                    End If
                Next
                ' When no item matched, Contains is false and the next source is tried.
                If FormSelection.cmbProjectmanager.Items.Contains(Value) Then
                    Try
                        ' If setting Text throws, Continue For moves on to the next source. On
                        ' success, Exit For ends the search so later sources cannot override the
                        ' choice.
                        FormSelection.cmbProjectmanager.Text = Value
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                End If
            End If
        Next

        ' The department search repeats the same four steps with its own keys, independently of
        ' which source chose the manager.
        For ModusDepartment As Integer = 1 To 4
            Select Case ModusDepartment
                Case 1
                    Value = clSettingsIni.GetAppSetting("Project", "Template" & SjabloonSelectionIndex.ToString & "DepartmentNameDefault", "")
                Case 2
                    ' The stored OrganisationalUnit is mapped through lstDepartment to
                    ' cmbDepartment by position, the same way the manager code is mapped.
                    Value = clGeneralSettingIni.GetAppSetting("User", "OrganisationalUnit", "")
                    If Value <> "" Then
                        If FormSelection.lstDepartment.Items.Count > 0 Then
                            Dim AantalItems As Integer = FormSelection.lstDepartment.Items.Count
                            Dim ItemTeller As Integer
                            For ItemTeller = 1 To AantalItems
                                If FormSelection.lstDepartment.Items.Item(ItemTeller - 1).ToString.ToLower = Value.ToLower Then
                                    Value = CStr(FormSelection.cmbDepartment.Items.Item(ItemTeller - 1))
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Case 3
                    Value = clSettingsIni.GetAppSetting("Last", "DepartmentName", "")
                Case 4
                    ' Like the manager fallback, this needs cmbDepartment to hold at least one
                    ' item.
                    Value = FormSelection.cmbDepartment.Items(0).ToString
            End Select

            If Value <> "" Then
                For ItemTeller As Integer = 0 To FormSelection.cmbDepartment.Items.Count - 1
                    If FormSelection.cmbDepartment.Items(ItemTeller).ToString.ToLower = Value.ToLower Then
                        Value = FormSelection.cmbDepartment.Items(ItemTeller).ToString
                        Exit For
                    End If
                Next
                If FormSelection.cmbDepartment.Items.Contains(Value) Then
                    Try
                        FormSelection.cmbDepartment.Text = Value
                    Catch ex As Exception
                        Continue For
                    End Try
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Requests the planning list for Project.Code at version 0.1. When that reply is valid, it
    ''' logs the returned entries and posts a planning save request. The result reflects only the
    ''' list call: the save reply is read into Row but never inspected, and Valid is then set to
    ''' True.
    ''' </summary>
    Public Function ProjectPlanningDelete(lsData As TimewaxAddCalendarData) As ResultFunction
        Dim fnReturn As ResultFunction
        Dim sPostData As String = ""

        sPostData = "<request>"
        sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
        sPostData = sPostData & "<project>" & CheckForXMLSIKB(lsData.Project.Code) & "</project>"
        sPostData = sPostData & "<version>0.1</version>"

        sPostData = sPostData & "</request>"

        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht start ActivityAdd")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog(sPostData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("---------------- XML bericht Eind")
        Dim lsTableData As DataTable = Nothing
        Dim lsDataTable As DataTable
        ' The decision below rests only on the response table of this list call.
        lsDataTable = SentAndReadTimewax("https://api.timewax.com/projectplanning/list/", sPostData, "GetListProjectplanning", lsTableData)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Vervolg")
        Dim Row As DataRow = Nothing
        Try
            Row = lsDataTable.Rows(0)
        Catch ex As Exception
        End Try
        ' A missing list reply is reported with ErrorAddingActivity and translation 73, the same
        ' pair ActivityAdd uses.
        If IsNothing(Row) Then
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.ErrorAddingActivity
            fnReturn.ErrorText = gsRALVORIAGeneral.SetText(73, gsTranslationRALVORIAApp(73), gsShowTranslationNumbers)
            Return fnReturn
        End If

        Dim sValid = GetDataField("valid", Row)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityAdd Valid = " & sValid)
        If sValid.ToLower = "yes" Then
            'Test uitlezen
            If gsLogFile <> "" AndAlso Not IsNothing(lsTableData) Then
                ' Runs only when a log file is set and a list table came back. Each row becomes one line of "column: value, "
                ' pairs in column order.
                gsRALVORIAGeneral.ToLog("Received entries = " & lsTableData.Rows.Count)
                For TellerEntries As Integer = 0 To lsTableData.Rows.Count - 1
                    gsRALVORIAGeneral.ToLog("Entries = " & (TellerEntries + 1).ToString)
                    sValid = ""
                    Dim RowTestEntries As DataRow = lsTableData.Rows(TellerEntries)
                    For TellerVelden As Integer = 0 To lsTableData.Columns.Count - 1
                        sValid = sValid & lsTableData.Columns(TellerVelden).ColumnName & ": " & GetDataField(lsTableData.Columns(TellerVelden).ColumnName, RowTestEntries) & ", "
                    Next
                    gsRALVORIAGeneral.ToLog("         " & sValid)
                Next
            End If

            'Test verwijderen
            sPostData = "<request>"
            ' The save request reuses the token and project code; every other value in it is a
            ' literal.
            sPostData = sPostData & "<token>" & lsData.Token.Token & "</token>"
            sPostData = sPostData & "<project>" & CheckForXMLSIKB(lsData.Project.Code) & "</project>"
            sPostData = sPostData & "<version>0.1</version>"
            sPostData = sPostData & "<breakdown>1</breakdown>"
            sPostData = sPostData & "<item>"
            sPostData = sPostData & "<startdate>2018-07-05</startdate>"
            sPostData = sPostData & "<enddate>20180707</enddate>"
            sPostData = sPostData & "<duration>2</duration>"
            sPostData = sPostData & "</item>"
            sPostData = sPostData & "</request>"


            ' Sent with empty Modus, so only the save reply's response table comes back.
            lsDataTable = SentAndReadTimewax("https://api.timewax.com/projectplanning/save/", sPostData, "", Nothing)

            ' Row gets the save reply's first row, or keeps the list reply's row if the save
            ' returned nothing. Neither outcome changes the result set below.
            Try
                Row = lsDataTable.Rows(0)
            Catch ex As Exception
            End Try
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityAdd Valid handle true")
            fnReturn.Valid = True
        Else
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityAdd Valid handle false")
            fnReturn.Valid = False
            fnReturn.ErrorCode = ResultFunctionErrorCodes.AddActivityNotValid
            ' Row is the list reply's response row here, so errors comes from that reply.
            fnReturn.ErrorText = GetDataField("errors", Row)
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ActivityAdd Error = " & fnReturn.ErrorText)
        End If

        Return fnReturn
    End Function


End Module
