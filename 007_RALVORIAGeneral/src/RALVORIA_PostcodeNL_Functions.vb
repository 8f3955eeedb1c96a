Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Newtonsoft.Json

Public Class RALVORIA_PostcodeNL_Functions
    Private gbActivatedPostcodeNLModule As Boolean
    Private lsAPIKey As String = ""
    Private lsAPISecret As String = ""

    ''' <summary>
    ''' Test-writes a line to the given path. If that fails, gsLogFile is cleared and ToLog writes
    ''' nothing.
    ''' </summary>
    Public Overridable WriteOnly Property LogFile() As String
        Set(ByVal value As String)
            Dim lnBestand As Integer
            Try
                lnBestand = FreeFile()
                FileOpen(lnBestand, value, OpenMode.Append)
                PrintLine(lnBestand, Now.ToString & ": Open RALVORIA.General.Dll")
                FileClose(lnBestand)
                gsLogFile = value
            Catch EX As Exception
                gsLogFile = ""
            End Try
        End Set
    End Property
    Public WriteOnly Property SoftwareName() As String
        Set(ByVal value As String)
            lsSoftwarename = value
        End Set
    End Property
    Public Property APIKey() As String
        Get
            Return lsAPIKey
        End Get
        Set(ByVal value As String)
            lsAPIKey = value
        End Set
    End Property
    Public Property APISecret() As String
        Get
            Return lsAPISecret
        End Get
        Set(ByVal value As String)
            lsAPISecret = value
        End Set
    End Property
    Public Overridable ReadOnly Property GetDecimalDigit As String
        Get
            Return DecimalDigit
        End Get
    End Property

    ''' <summary>
    ''' Activation is reset before the comparison, so a wrong code also deactivates an instance that
    ''' was already activated.
    ''' </summary>
    Public Sub SetActivationCode(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)
        gbActivatedPostcodeNLModule = False
        ResultActivation = False
        If ActivationCode = "JQW-0237C*612VN998*(&9873" Then
            gbActivatedPostcodeNLModule = True
            ResultActivation = True
        End If
    End Sub
    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)
        gbActivatedPostcodeNLModule = False
        ResultActivation = False
        If ActivationCode = "JQW-0237C*612VN998*(&9873" Then
            gbActivatedPostcodeNLModule = True
            ResultActivation = True
        End If
        DetermineDecimalDigit()
    End Sub

    ''' <summary>
    ''' Target type for deserialising the JSON response in HandleResultRequest.
    ''' </summary>
    Public Class AddressByPostcode
        Public Property street As String
        Public Property streetNen As String
        Public Property houseNumber As Integer
        Public Property houseNumberAddition As String
        Public Property postcode As String
        Public Property city As String
        Public Property cityShort As String
        Public Property municipality As String
        Public Property municipalityShort As String
        Public Property province As String
        Public Property rdX As Integer
        Public Property rdY As Integer
        Public Property latitude As Double
        Public Property longitude As Double
        Public Property bagNumberDesignationId As String
        Public Property bagAddressableObjectId As String
        Public Property addressType As String
        Public Property purposes As String()
        Public Property surfaceArea As Integer
        Public Property houseNumberAdditions As String()
    End Class
    Public Class AddressByPostcode2
        Private m_street As String
        Public Property street As String
            Get
                Return m_street
            End Get
            Set(value As String)
                m_street = value
            End Set
        End Property

        Public Property streetNen As String
    End Class

    Public Enum GetPostcodeNLData_ResultCode
        OK
        NOTACTIVATED
        ErrorReceived
        ErrorParsingReceivedResult
        PostcodeInvalid
        HousenumberInvalid
        HousenumberInvalidNotInRange
        AddressNotFound
        APINotCorrectlyAuthorized
        AddressNotUniqueNl
        StreetInvalid
        CityInvalid
    End Enum
    ''' <summary>
    ''' Numeric values such as SurfaceArea and rdX are held as strings here.
    ''' </summary>
    Public Structure GetPostcodeNLData_Results
        Public Result As GetPostcodeNLData_ResultCode
        Public ResultMessage As String
        Public City As String
        Public Streetname As String
        Public Municipalty As String
        Public Province As String
        Public SurfaceArea As String
        Public rdX As String
        Public rdY As String
        Public Purposes() As String
        Public Postcode As String
        Public HouseNumber As String
        Public HouseNumberAdditions() As String
    End Structure

    ''' <summary>
    ''' Passes Nothing for both boxes, so the lookup always runs and no text box is filled.
    ''' </summary>
    Public Overridable Function GetAddressForPostcodeNumber(ByVal Postcode As String, HouseNumber As String, HouseNumberAddition As String) As GetPostcodeNLData_Results
        Return GetAddressForPostcodeNumber(Postcode, HouseNumber, HouseNumberAddition, Nothing, Nothing)
    End Function
    Public Overridable Function GetAddressForPostcodeNumber(ByVal Postcode As String, HouseNumber As String, HouseNumberAddition As String, Optional ByRef TextboxStreet As TextBox = Nothing, Optional ByRef TextboxCity As TextBox = Nothing) As GetPostcodeNLData_Results
        Dim lsPostcodeNLData_Results As GetPostcodeNLData_Results
        lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.OK

        ' Every lookup returns NOTACTIVATED until a matching activation code has been given.
        If Not gbActivatedPostcodeNLModule Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.NOTACTIVATED
            Return lsPostcodeNLData_Results
        End If
        ' When both boxes already hold text, no request is sent. The result is OK with every data
        ' field empty.
        If IsNothing(TextboxStreet) = False AndAlso TextboxStreet.Text <> "" AndAlso IsNothing(TextboxCity) = False AndAlso TextboxCity.Text <> "" Then
            Return lsPostcodeNLData_Results
        End If

        Postcode = Postcode.Replace(" ", "")
        Postcode = Postcode.ToUpper
        ' Anchored at the start only: a first digit of 1-9, three more digits, then two letters.
        ' Characters after the sixth are not checked. Spaces are removed and letters upper-cased
        ' first, so "1234 ab" is tested as "1234AB".
        Dim lsPattern As String = "^[1-9][0-9]{3}[A-Z]{2}"

        Dim lsMatch As Match
        lsMatch = Regex.Match(Postcode, lsPattern)
        Dim GoodMatch As Boolean = lsMatch.Success
        If GoodMatch = False Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.PostcodeInvalid
            Return lsPostcodeNLData_Results
        End If

        ' -1 marks text that CInt could not convert. Input that converts to -1 is also reported as
        ' HousenumberInvalid instead of out of range.
        Dim ln_Housenumber As Integer = -1
        Try
            ln_Housenumber = CInt(HouseNumber)
        Catch ex As Exception
        End Try
        If ln_Housenumber = -1 Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.HousenumberInvalid
            Return lsPostcodeNLData_Results
        End If
        ' Accepted house numbers are 1 to 99999.
        If ln_Housenumber < 1 OrElse ln_Housenumber > 99999 Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.HousenumberInvalidNotInRange
            lsPostcodeNLData_Results.ResultMessage = "Not allowed, less then 1 or greater then 99999"
            Return lsPostcodeNLData_Results
        End If

        ' The path uses the normalised postcode. The house number and addition go in as the caller
        ' passed them.
        Dim lsRequest As String = "https://api.postcode.eu/nl/v1/addresses/postcode/" & Uri.EscapeDataString(Postcode) & "/" & Uri.EscapeDataString(HouseNumber)
        ' The addition segment is added only when it is not empty. Nothing counts as empty here.
        If HouseNumberAddition <> "" Then
            lsRequest = lsRequest & "/" & Uri.EscapeDataString(HouseNumberAddition)
        End If
        Dim lsJsonString As String = SentRequest(lsRequest)

        HandleResultRequest(lsPostcodeNLData_Results, lsJsonString)

        If lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.OK Then
            If IsNothing(TextboxStreet) = False Then
                TextboxStreet.Text = lsPostcodeNLData_Results.Streetname
            End If
            If IsNothing(TextboxCity) = False Then
                TextboxCity.Text = lsPostcodeNLData_Results.City
            End If
        End If

        Return lsPostcodeNLData_Results
    End Function
    Public Overridable Function GetPostcodeForAddress(ByVal Street As String, HouseNumber As String, HouseNumberAddition As String, City As String) As GetPostcodeNLData_Results
        Return GetPostcodeForAddress(Street, HouseNumber, HouseNumberAddition, City, Nothing)
    End Function
    Public Overridable Function GetPostcodeForAddress(ByVal Street As String, HouseNumber As String, HouseNumberAddition As String, City As String, Optional ByRef TextboxPostcode As TextBox = Nothing) As GetPostcodeNLData_Results
        Dim lsPostcodeNLData_Results As GetPostcodeNLData_Results
        lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.OK

        If Not gbActivatedPostcodeNLModule Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.NOTACTIVATED
            Return lsPostcodeNLData_Results
        End If
        ' When the box already holds text, no request is sent and the result is OK with no data.
        If IsNothing(TextboxPostcode) = False AndAlso TextboxPostcode.Text <> "" Then
            Return lsPostcodeNLData_Results
        End If

        ' OrElse makes sure Trim is never called on Nothing.
        If IsNothing(Street) = True OrElse Street.Trim = "" Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.StreetInvalid
            Return lsPostcodeNLData_Results
        End If
        If IsNothing(City) = True OrElse City.Trim = "" Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.CityInvalid
            Return lsPostcodeNLData_Results
        End If


        Dim ln_Housenumber As Integer = -1
        Try
            ln_Housenumber = CInt(HouseNumber)
        Catch ex As Exception
        End Try
        If ln_Housenumber = -1 Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.HousenumberInvalid
            Return lsPostcodeNLData_Results
        End If
        If ln_Housenumber < 1 OrElse ln_Housenumber > 99999 Then
            lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.HousenumberInvalidNotInRange
            lsPostcodeNLData_Results.ResultMessage = "Not allowed, less then 1 or greater then 99999"
            Return lsPostcodeNLData_Results
        End If

        ' Path order is city, street, house number, then the optional addition.
        Dim lsRequest As String = "https://api.postcode.eu/nl/v1/addresses/exact/" & Uri.EscapeDataString(City) & "/" & Uri.EscapeDataString(Street) & "/" & Uri.EscapeDataString(HouseNumber)
        If HouseNumberAddition <> "" Then
            lsRequest = lsRequest & "/" & Uri.EscapeDataString(HouseNumberAddition)
        End If
        Dim lsJsonString As String = SentRequest(lsRequest)

        HandleResultRequest(lsPostcodeNLData_Results, lsJsonString)

        If lsPostcodeNLData_Results.Result = GetPostcodeNLData_ResultCode.OK Then
            If IsNothing(TextboxPostcode) = False Then
                TextboxPostcode.Text = lsPostcodeNLData_Results.Postcode
            End If
        End If

        Return lsPostcodeNLData_Results
    End Function

    ''' <summary>
    ''' Splits free address text into street, number and addition. Street is only assigned when a
    ''' digit is found, so otherwise it keeps the caller's value.
    ''' </summary>
    Public Sub SplitAddressForPostcodeCall(ByVal AddressField As String, ByRef Street As String, ByRef Number As String, ByRef NumberAddition As String)
        Dim lsAddress As String = AddressField
        Number = ""
        NumberAddition = ""
        Dim lsC As String
        Dim lnStartPositionNumber As Integer = -1
        ' A Nothing AddressField throws here. The exception is swallowed, leaving Number and
        ' NumberAddition as "".
        Try
            If lsAddress.Length > 0 Then
                ' Scanning starts at index 3, so digits in the first three characters stay part of
                ' the street. Text shorter than four characters yields no number. Example:
                ' "Dorpsstraat 12 B3" gives Street "Dorpsstraat", Number "12" and NumberAddition "
                ' B3", with the leading space kept.
                For lnT As Integer = 3 To lsAddress.Length - 1
                    lsC = lsAddress.Substring(lnT, 1)
                    ' Digits count toward the number only until the addition has started. After
                    ' that, every character, digits included, goes to the addition.
                    If IsNumeric(lsC) And NumberAddition = "" Then
                        Number = Number & lsC
                        If lnStartPositionNumber = -1 Then
                            lnStartPositionNumber = lnT
                        End If
                    ElseIf Number <> "" Then
                        NumberAddition = NumberAddition & lsC
                    End If
                Next
            End If
            If lnStartPositionNumber > -1 Then
                Street = lsAddress.Substring(0, lnStartPositionNumber).Trim
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same split as SplitAddressForPostcodeCall, but scanning starts at index 0 and no street is
    ''' returned.
    ''' </summary>
    Public Sub SplitAddressForAddressCall(ByVal AddressField As String, ByRef Number As String, ByRef NumberAddition As String)
        Dim lsAddress As String = AddressField
        Number = ""
        NumberAddition = ""
        Dim lsC As String
        Try
            If lsAddress.Length > 0 Then
                For lnT As Integer = 0 To lsAddress.Length - 1
                    lsC = lsAddress.Substring(lnT, 1)
                    If IsNumeric(lsC) And NumberAddition = "" Then
                        Number = Number & lsC
                    ElseIf Number <> "" Then
                        NumberAddition = NumberAddition & lsC
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HandleResultRequest(ByRef lsResult As GetPostcodeNLData_Results, ByVal JsonString As String)
        If JsonString = "" Then
            lsResult.Result = GetPostcodeNLData_ResultCode.ErrorReceived
            lsResult.ResultMessage = "No result received"
            Exit Sub
        End If
        ' Specific status codes are tested before the generic "Error:" prefix below. SentRequest
        ' puts "Error: " before every exception message, so moving the catch-all up would hide
        ' 404, 401 and 409. Both sides are lower-cased, so letter case does not matter.
        If JsonString.ToLower.StartsWith("Error: (404)".ToLower) = True Then
            lsResult.Result = GetPostcodeNLData_ResultCode.AddressNotFound
            lsResult.ResultMessage = JsonString
            Exit Sub
        End If
        If JsonString.ToLower.StartsWith("Error: (401)".ToLower) = True Then
            lsResult.Result = GetPostcodeNLData_ResultCode.APINotCorrectlyAuthorized
            lsResult.ResultMessage = JsonString
            Exit Sub
        End If
        If JsonString.ToLower.StartsWith("Error: (409)".ToLower) = True Then
            lsResult.Result = GetPostcodeNLData_ResultCode.AddressNotUniqueNl
            lsResult.ResultMessage = "Address not unique in The Netherlands, add province code"
            Exit Sub
        End If
        ' Catch-all for any other failure from SentRequest. The message is passed on unchanged.
        If JsonString.ToLower.StartsWith("Error:".ToLower) = True Then
            lsResult.Result = GetPostcodeNLData_ResultCode.ErrorReceived
            lsResult.ResultMessage = JsonString
            Exit Sub
        End If

        Dim ls As AddressByPostcode = Nothing
        Try
            ls = Me.ToClass(Of AddressByPostcode)(JsonString)
            lsResult.City = ls.city
            lsResult.Streetname = ls.street
            lsResult.Postcode = ls.postcode
            lsResult.HouseNumber = ls.houseNumber
            lsResult.HouseNumberAdditions = ls.houseNumberAdditions

            ' These fields are set to empty strings first, so they are "" rather than Nothing if
            ' copying them from ls fails below.
            lsResult.Municipalty = ""
            lsResult.Province = ""
            lsResult.SurfaceArea = ""
            lsResult.rdX = ""
            lsResult.rdY = ""
        Catch ex As Exception
            lsResult.Result = GetPostcodeNLData_ResultCode.ErrorParsingReceivedResult
            lsResult.ResultMessage = ex.Message.ToString
        End Try
        ' Runs even after a parse failure. Any exception here is swallowed, so the Result code set
        ' above stays as it is.
        Try
            lsResult.Municipalty = ls.municipality
            lsResult.Province = ls.province
            ' The integer fields are stored as text through implicit conversion.
            lsResult.SurfaceArea = ls.surfaceArea
            lsResult.rdX = ls.rdX
            lsResult.rdY = ls.rdY
            lsResult.Purposes = ls.purposes
        Catch ex As Exception

        End Try

        If lsResult.Postcode <> "" Then
            ' Splits the six-character postcode into digits and letters, for example "1234AB"
            ' becomes "1234 AB". An empty or Nothing postcode is skipped, because in VB Nothing
            ' compares equal to "".
            lsResult.Postcode = lsResult.Postcode.Substring(0, 4) & " " & lsResult.Postcode.Substring(4, 2)
        End If
    End Sub
    Private Function SentRequest(ByVal Request As String) As String
        Dim lsResult As String = ""
        Dim lsStreamed As String = ""
        Try

            Dim x As WebRequest = WebRequest.Create(Request)
            CType(x, HttpWebRequest).Method = "GET"
            ' Basic authentication: "key:secret" is encoded as Base64.
            x.Headers.Add("Authorization", "Basic " + Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(lsAPIKey & ":" & lsAPISecret)))
            Using lsResponse As HttpWebResponse = CType(x.GetResponse(), HttpWebResponse)
                Using r As New StreamReader(lsResponse.GetResponseStream())
                    lsResult = r.ReadToEnd()
                End Using
            End Using
            lsResult = lsResult.Trim
        Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse
            ' HTTP error statuses carry the numeric status code, independent of message language.
            lsResult = "Error: (" & CInt(CType(ex.Response, HttpWebResponse).StatusCode).ToString & ") " & ex.Message
        Catch ex As Exception
            ' Every failure, including HTTP error statuses, comes back as text starting with
            ' "Error: ", which HandleResultRequest matches by prefix.
            lsResult = "Error: " & ex.Message
        End Try

        Return lsResult
    End Function
    Private Function FromClass(Of T)(data As T, Optional isEmptyToNull As Boolean = False, Optional jsonSettings As JsonSerializerSettings = Nothing) As String
        Dim res As String = String.Empty

        ' EqualityComparer handles both value and reference types. For a value type, a default
        ' value gives "".
        If Not EqualityComparer(Of T).Default.Equals(data, Nothing) Then
            res = JsonConvert.SerializeObject(data, jsonSettings)
        End If

        ' With isEmptyToNull, an empty object "{}" is returned as "null".
        Return If(isEmptyToNull, If(res = "{}", "null", res), res)
    End Function

    Private Function ToClass(Of T)(data As String, Optional jsonSettings As JsonSerializerSettings = Nothing) As T
        Dim res As T = Nothing

        ' For Nothing or empty text, JSON is not parsed and Nothing, the default of T, is
        ' returned.
        If Not String.IsNullOrEmpty(data) Then
            res = If(jsonSettings Is Nothing,
                   JsonConvert.DeserializeObject(Of T)(data),
                   JsonConvert.DeserializeObject(Of T)(data, jsonSettings))
        End If

        Return res
    End Function

    Public Overridable Sub ToLog(ByVal Value As String)
        ' An empty path turns logging off. Errors while writing are ignored so that logging never
        ' raises.
        If gsLogFile = "" Then Exit Sub
        On Error Resume Next
        Dim lsLogFile As Integer

        lsLogFile = FreeFile()
        FileOpen(lsLogFile, gsLogFile, OpenMode.Append)
        PrintLine(lsLogFile, Now.ToString & ": " & Value)
        FileClose(lsLogFile)
        On Error GoTo 0
    End Sub
End Class
