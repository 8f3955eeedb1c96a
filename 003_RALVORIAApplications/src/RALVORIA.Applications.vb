' Provides the application layer on top of the general library held in gsRALVORIAGeneral:
' activation, a log file, splash screens, remote usage logging, reading and validating the
' configuration manager's ini and XML, OLE DB connections, picture thumbnails and small helpers.
' The constructor or SetActivationCode sets the shared gbActivated flag, which the splash,
' website-logging, configuration and database members test before doing any work. Logging is
' guarded by gsLogFile, which only the LogFile setter fills. LoadAndValidateConfigurationManager
' calls ReadConfigConfigurationManager, which calls SetLayoutSettingsExtraData to fill ByRef
' structures; the validator then checks them in a fixed order and stops at the first problem.
Partial Public Class RALVORIA_Applications_Functions

    ''' <summary>
    ''' Target length in pixels of the longer side of a thumbnail made by CreateThumbOfPicture. At
    ''' 50 or below the scaling step is skipped and the thumbnail keeps its starting size of 200 by
    ''' 100.
    ''' </summary>
    Public liThumbSize As Integer = 200

    ''' <summary>
    ''' Setting the path is also a write test: the file is opened in append mode, a line is written
    ''' and the file is closed. Only when all of that works is the path stored in gsLogFile and
    ''' handed to the general library. Any failure clears gsLogFile instead of raising. Every
    ''' logging call in this class checks gsLogFile &lt;&gt; "", so an unwritable path quietly turns
    ''' logging off.
    ''' </summary>
    Public Overridable WriteOnly Property LogFile As String
        Set(ByVal value As String)
            Dim lsUitkomst As String = value
            Try
                ' FreeFile hands out the next unused number of the legacy VB file API, so this
                ' handle does not collide with other files already open through FileOpen.
                Dim fileReader As Integer = FreeFile()

                FileOpen(fileReader, lsUitkomst, OpenMode.Append)
                PrintLine(fileReader, Now.ToString & ": Open RALVORIA.Applications.Dll")
                FileClose(fileReader)
                gsLogFile = value
                gsRALVORIAGeneral.LogFile = gsLogFile
            Catch ex As Exception
                gsLogFile = ""
            End Try
        End Set
    End Property

    Public WriteOnly Property SoftwareNaam As String
        Set(ByVal Value As String)
            ' The stored name is used as the caption of every message box shown by the validation
            ' and database members.
            lsSoftwarename = Value
        End Set
    End Property

    Public WriteOnly Property ShowTranslationNumbers As String
        Set(ByVal Value As String)
            ' Passed as the third argument to every gsRALVORIAGeneral.SetText call, together with
            ' the entry number and the gsTranslationRALVORIAApp text.
            gsShowTranslationNumbers = Value
        End Set
    End Property

    ''' <summary>
    ''' met de juiste activationcode activeerd men de library
    ''' </summary>
    ''' <param name="ActivationCode"></param>
    ''' <param name="ResultActivation">resultaat is een string</param>
    ''' <remarks></remarks>
    Public Sub SetActivationCode(ByVal ActivationCode As String, ByRef ResultActivation As Boolean)

        ' Both outputs are cleared before the comparison, so a wrong code also deactivates a
        ' library that was active before this call.
        gbActivated = False
        ResultActivation = False

        ' The comparison is an exact match against the same literal that the constructor checks;
        ' any other value leaves the library inactive.
        If ActivationCode = "JKKWQIYU923798120PLMFKLJBSDHJ0954HERT712SD" Then
            gbActivated = True
            ResultActivation = True
        End If

    End Sub

    ''' <summary>
    ''' activeer de library met de activationcode
    ''' </summary>
    ''' <param name="ActivationCode"></param>
    ''' <param name="ResultActivation">resultaat is een boolean</param>
    ''' <param name="ConfigCentralFolder">fundamentele afbeeldingen worden in bepaalde directory gezet.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ActivationCode As String, ByRef ResultActivation As Boolean, ByVal ConfigCentralFolder As String)
        'alle informatie wordt in de MAIN module van de DLL opgeslaan.

        gbActivated = False
        ' ResultActivation starts False and turns True only on the exact code match below. A later
        ' exception while creating the general library can still set it back to False.
        ResultActivation = False

        ' The same literal as in SetActivationCode, so either entry point activates the library in
        ' the same way.
        If ActivationCode = "JKKWQIYU923798120PLMFKLJBSDHJ0954HERT712SD" Then
            gbActivated = True
            ResultActivation = True
        End If

        ' The result of LoadTextRALVORIAApplication is not reflected in ResultActivation; only the
        ' code check and the construction of the general library affect it.
        Dim blResult As Boolean

        Try
            ' gsRALVORIAGeneral must exist before any ToLog, ProperPath, GetDataField or SetText
            ' call in this class. It is created with its own code, and blResult receives its
            ' outcome only to be overwritten on the next line.
            gsRALVORIAGeneral = New RALVORIA.General.RALVORIA_General_Functions("YUWBCQ029JFNRT712SD", blResult)
        Catch ex As Exception
            ResultActivation = False
        End Try

        ' Runs whether or not the activation code matched, and receives the folder given as
        ' ConfigCentralFolder.
        blResult = LoadTextRALVORIAApplication(ConfigCentralFolder)

    End Sub

#Region "SchermLicentieControle"


    ''' <summary>
    ''' het splash screen 
    ''' </summary>
    ''' <param name="ConfigFolder">de configdirectory waar de fundamentele afbeeldingen zitten</param>
    ''' <param name="ProductGroup">het groepnaam van het product</param>
    ''' <param name="ProductName">de naam van het product</param>
    ''' <param name="ProductDescription">de description van product voor naast de naam</param>
    ''' <param name="ProgramVersion">de versie van het software programma</param>
    ''' <param name="Image">picIconTop is een leep plaatje full alpha. Meestal te vinden in Resources mapje. Alles met een alpha channel zoals png.
    ''' Er kan ook een eigen plaatje worden meegegeven, dit moet een lekker klein full alpha plaatje zijn van 48 x 48.</param>
    ''' <param name="StartupScreenIndex">Vooor plaatsen op 2e scherm op een dual screen werkstation</param>
    ''' <remarks></remarks>
    Public Overridable Function SplashScreenShow(ByVal ConfigFolder As String, ByVal ProductGroup As String, ByVal ProductName As String, ByVal ProductDescription As String, ByVal ProgramVersion As String, ByVal Image As Drawing.Bitmap, ByVal StartupScreenIndex As Integer) As Boolean

        ' Only the activation check yields False. From here on, every failure is swallowed by the
        ' outer Try and the method still returns True, so callers cannot tell whether the form
        ' actually appeared.
        If Not gbActivated Then Return False

        ' Each argument is written to the log only when a log file was accepted through the
        ' LogFile setter.
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("SplashScreenShow start")
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ProductGroup=" & ProductGroup)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ProductName = " & ProductName)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ProductDescription = " & ProductDescription)
        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ProgramVersion = " & ProgramVersion)

        Try


            ' frmSplash is a module-level reference shared with SplashScreenSetProgress and
            ' SplashScreenHide, which act on whichever splash form was created last.
            frmSplash = New Splash

            With frmSplash

                .FormBorderStyle = FormBorderStyle.None

                ' Each label starts hidden and is shown only for a non-null, non-empty value. The
                ' fixed Left offsets of 62, 33, 43 and 45 pixels position the texts inside the
                ' form's design.
                .lblProductgroup.Visible = False
                If Not IsNothing(ProductGroup) Then
                    If ProductGroup <> "" Then
                        .lblProductgroup.Left = 62
                        .lblProductgroup.Text = ProductGroup
                        .lblProductgroup.Visible = True
                    End If
                End If


                .lblProductname.Visible = False
                If Not IsNothing(ProductName) Then
                    If ProductName <> "" Then
                        .lblProductname.Left = 33
                        .lblProductname.Text = ProductName
                        .lblProductname.Visible = True
                    End If
                End If

                .lblProductDescription.Visible = False
                If Not IsNothing(ProductDescription) Then
                    If ProductDescription <> "" Then
                        .lblProductDescription.Left = 43
                        .lblProductDescription.Text = ProductDescription
                        .lblProductDescription.Visible = True
                    End If
                End If

                .lblProgramVersion.Visible = False
                If Not IsNothing(ProgramVersion) Then
                    If ProgramVersion <> "" Then
                        .lblProgramVersion.Left = 45
                        .lblProgramVersion.Text = ProgramVersion
                        .lblProgramVersion.Visible = True
                    End If
                End If

                With .picIconTop
                    .Visible = False
                    Try
                        ' The caller's bitmap is redrawn into a new Bitmap that has the picture
                        ' box's size, so a source of any size fills the box. If loading fails, the
                        ' error is logged and the box stays hidden, but the splash still shows.
                        If Not IsNothing(Image) Then

                            .BackgroundImageLayout = ImageLayout.Stretch
                            Dim IconImage As New Bitmap(Image, .Width, .Height)
                            .Image = IconImage

                            .BackgroundImageLayout = ImageLayout.Stretch
                            .Visible = True
                            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("picIconTop loaded successful")
                        Else
                            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("No picIconTop")
                        End If
                    Catch ex As Exception
                        If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("Error loading picIconTop = " & ex.Message)
                    End Try
                End With


                .picBottomLeft.Visible = False
                ' ConfigFolder must end with a path separator, because the corner image's file
                ' name is appended to it directly.
                If Not IsNothing(ConfigFolder) Then
                    If ConfigFolder <> "" Then
                        If IO.File.Exists(ConfigFolder & "SplashLeftBottomCorner.jpg") Or IO.File.Exists(ConfigFolder & "SplashLeftBottomCorner.png") Then
                            Try
                                Dim BM_SplashLeftBottomCorner As Bitmap

                                ' When both files exist the PNG is used; the JPG is only a
                                ' fallback.
                                If IO.File.Exists(ConfigFolder & "SplashLeftBottomCorner.png") Then
                                    BM_SplashLeftBottomCorner = New Bitmap(ConfigFolder & "SplashLeftBottomCorner.png")
                                Else
                                    BM_SplashLeftBottomCorner = New Bitmap(ConfigFolder & "SplashLeftBottomCorner.jpg")
                                End If

                                With .picBottomLeft
                                    ' The image keeps its own size and the box is resized to it.
                                    ' The box sits 23 px from the left and 18 px above the bottom
                                    ' edge: for a form 300 px high and an image 60 px high, Top =
                                    ' 300 - 60 - 18 = 222. Any load error is ignored and the box
                                    ' stays hidden.
                                    Dim SplashLeftBottomCornerImage As New Bitmap(BM_SplashLeftBottomCorner, BM_SplashLeftBottomCorner.Width, BM_SplashLeftBottomCorner.Height)
                                    .Width = BM_SplashLeftBottomCorner.Width
                                    .Height = BM_SplashLeftBottomCorner.Height
                                    .BackgroundImageLayout = ImageLayout.Stretch
                                    .BackgroundImage = SplashLeftBottomCornerImage
                                    .Left = 23
                                    .Top = frmSplash.Height - .Height - 18
                                    .Visible = True
                                End With

                            Catch ex As Exception

                            End Try

                        End If
                    End If
                End If

                ' A negative index, or one at or beyond the number of attached screens, keeps the
                ' form's designed start position.
                If StartupScreenIndex > -1 Then
                    If StartupScreenIndex <= (Screen.AllScreens.Length - 1) Then
                        Dim TheScreen As Screen = Screen.AllScreens(StartupScreenIndex)

                        .StartPosition = FormStartPosition.Manual
                        .Location = TheScreen.Bounds.Location
                        Dim TheBounds As Rectangle = TheScreen.Bounds
                        ' Centres the form within the chosen screen's bounds. Example: a screen
                        ' with Left 1920 and Width 1920 and a form 600 wide gives Left = 1920 +
                        ' (1920 - 600) / 2 = 2580.
                        .Location = New Point(CInt(TheBounds.Left + ((TheBounds.Width - .Width) / 2)), CInt(TheBounds.Top + ((TheBounds.Height - .Height) / 2)))

                    End If

                End If

                ' Pumps pending window messages so the form paints before the caller goes on with
                ' its own startup work on the same thread.
                Application.DoEvents()

                .Focus()
                ' TopMost keeps the splash above windows the application opens while it is still
                ' showing.
                .TopMost = True
                .Visible = True

                ' The AppStarting cursor signals that the program is busy but still responsive
                ' while the splash is up.
                frmSplash.Cursor = Cursors.AppStarting
                frmSplash.UseWaitCursor = True
                Application.DoEvents()

            End With


        Catch ex As Exception

        End Try

        Return True

    End Function

    Public Overridable Sub SplashScreenHide(ByVal DateTimeStart As DateTime)
        ' Without a shown splash there is nothing to hide, so calling this twice is harmless.
        If IsNothing(frmSplash) Then Exit Sub
        If Not gbActivated Then Exit Sub

        frmSplash.Cursor = Cursors.WaitCursor
        frmSplash.UseWaitCursor = True
        Application.DoEvents()

        Application.DoEvents()

        Try
            ' DateTimeStart is the moment the caller began startup. The loop keeps the splash
            ' visible and pumps messages every 100 ms while the Seconds part of the elapsed time
            ' is below 4. Example: with 1.5 s already elapsed it waits about 2.5 s more.
            Do While Now.Subtract(DateTimeStart).Seconds < 4
                frmSplash.Cursor = Cursors.WaitCursor
                frmSplash.UseWaitCursor = True
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            Loop
        Catch ex As Exception
            ' A failure during the wait is shown to the user, and the form is still hidden
            ' afterwards.
            MsgBox(ex.Message)
        End Try

        frmSplash.Hide()

        ' Clearing the reference makes later SplashScreenSetProgress and SplashScreenHide calls
        ' return immediately.
        frmSplash = Nothing
    End Sub

    Public Overridable Function SplashScreenBadgeShow(Optional ByVal BackgroundImage As System.Drawing.Image = Nothing) As Boolean

        ' Returns False only when the library is inactive; like SplashScreenShow, it returns True
        ' even when building the form failed.
        If Not gbActivated Then Return False

        Try

            frmSplashBadge = New SplashBadge

            With frmSplashBadge

                .FormBorderStyle = FormBorderStyle.None

                If Not IsNothing(BackgroundImage) Then
                    Try
                        ' An image that cannot be assigned leaves the form's designed background
                        ' in place.
                        .BackgroundImage = BackgroundImage
                    Catch ex As Exception
                    End Try
                End If

                ' Every label, picture and the progress list of the badge start hidden. Only the
                ' background is visible until SplashScreenBadgeSetProgress shows progress text.
                .lblProductgroup.Visible = False
                .lblProductname.Visible = False
                .lblProductDescription.Visible = False
                .lblProgramVersion.Visible = False
                .ListBoxProgress.Visible = False
                .ListBoxProgress.Text = ""
                .picIconTop.Visible = False
                .picBottomLeft.Visible = False

                Dim ScreenSHotSize As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds
                ' Centres the badge on the primary screen. Example: a 1920 by 1080 screen and a
                ' 400 by 300 badge give a location of (760, 390).
                .Location = New System.Drawing.Point((ScreenSHotSize.Width - .Width) / 2, (ScreenSHotSize.Height - .Height) / 2)

                ' Lets the form handle pending messages before it is raised to the top and shown.
                Application.DoEvents()

                .Focus()
                .TopMost = True
                .Visible = True

                frmSplashBadge.Cursor = Cursors.AppStarting
                frmSplashBadge.UseWaitCursor = True
                Application.DoEvents()

            End With


        Catch ex As Exception

        End Try

        Return True

    End Function

    Public Overridable Sub SplashScreenBadgeHide(ByVal DateTimeStart As DateTime)
        ' Returns immediately when no badge is shown, so repeated calls do nothing.
        If IsNothing(frmSplashBadge) Then Exit Sub
        If Not gbActivated Then Exit Sub

        frmSplashBadge.Cursor = Cursors.WaitCursor
        frmSplashBadge.UseWaitCursor = True
        Application.DoEvents()

        Application.DoEvents()

        ' Same wait as SplashScreenHide, but until the Seconds part of the elapsed time reaches 3.
        ' This loop has no Try, so an exception here reaches the caller.
        Do While Now.Subtract(DateTimeStart).Seconds < 3
            frmSplashBadge.Cursor = Cursors.WaitCursor
            frmSplashBadge.UseWaitCursor = True
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        Loop

        frmSplashBadge.Hide()

        ' Clearing the reference turns later SplashScreenBadgeSetProgress calls into no-ops.
        frmSplashBadge = Nothing
    End Sub

    Public Overridable Sub SplashScreenBadgeSetProgress(ByVal Text As String)
        If IsNothing(frmSplashBadge) Then Exit Sub
        If Not gbActivated Then Exit Sub

        Try

            ' Sets the progress control's Text, shows it and brings it to the front. DoEvents then
            ' repaints the badge even while the caller keeps the UI thread busy. Errors are
            ' ignored.
            frmSplashBadge.ListBoxProgress.Text = Text
            frmSplashBadge.ListBoxProgress.Visible = True
            frmSplashBadge.ListBoxProgress.BringToFront()

            Application.DoEvents()

        Catch ex As Exception
        End Try

    End Sub

    Public Overridable Sub SplashScreenSetProgress(ByVal Text As String)
        If IsNothing(frmSplash) Then Exit Sub
        If Not gbActivated Then Exit Sub

        Try


            ' Same as the badge variant, but also forces a light gray text colour on the splash
            ' form's progress control.
            frmSplash.ListBoxProgress.Text = Text
            frmSplash.ListBoxProgress.Visible = True
            frmSplash.ListBoxProgress.ForeColor = Color.LightGray
            frmSplash.ListBoxProgress.BringToFront()

            Application.DoEvents()

        Catch ex As Exception
        End Try

    End Sub


#End Region

#Region "LOGGING"

    ''' <summary>
    ''' Sends one usage record as an HTTP GET query string through a WebBrowser control.
    ''' LogPermission "NOTOK" suppresses the record, while "OK" and an empty value both let it
    ''' through. The whole body is wrapped in Try blocks, so a logging failure never reaches the
    ''' caller.
    ''' </summary>
    Public Overridable Sub LogToWebsiteDatabase(ByVal Product As String, ByVal Version As String, ByVal SerialNumber As String, ByVal Company As String, ByVal RALVORIACompanyID As String, ByVal Title As String, ByVal Remarks As String, ByVal LogType As Integer, ByVal LogSeverity As Integer, ByVal LogPermission As String)

        'NOTE LogPermission kan 3 waarden hebben
        '1) "OK"
        '2) "NOTOK"
        '3) "" waarde is leeg !!!

        If Not gbActivated Then Exit Sub

        'NOTE if  the file logging.ini contains:
        '[LOG]
        'Permission=NOTOK
        'there will be no logging to the WEBSITE database.
        If LogPermission = "NOTOK" Then Exit Sub


        ' The default is kept when RALVORIACompanyID is Nothing, because ToUpper then throws and
        ' the catch leaves the default. Combined with the next check, a missing company ID sends
        ' nothing.
        Dim lsRALVORIABedrijfID As String = "TEST_PLATFORM"
        Try
            lsRALVORIABedrijfID = RALVORIACompanyID.ToUpper
        Catch ex As Exception

        End Try

        ' Test platforms never produce a remote record. The comparison is made after upper-casing,
        ' so "ralvoria_test_platform" also exits here.
        If lsRALVORIABedrijfID = "TEST_PLATFORM" Or lsRALVORIABedrijfID = "RALVORIA_TEST_PLATFORM" Then Exit Sub

        Try

            ' Parameters are appended as name=value& pairs. Only Company, the company ID and
            ' Remarks pass through removal helpers; Product, Version, Serial, Title, computer and
            ' user go in as given. Despite its g prefix, the variable is local.
            Dim gsWebsiteLogUrl As String = "http://www.logserver.example/log/logger.php?"
            gsWebsiteLogUrl &= "LOG_Product=" & Product & "&"
            gsWebsiteLogUrl &= "LOG_Version=" & Version & "&"

            Dim lsOSversie As String = ""
            Try
                lsOSversie = System.Environment.OSVersion.ToString.Trim()
            Catch ex As Exception
            End Try
            ' The OS version parameter is left out when the lookup fails or returns empty.
            ' Computer and user are always sent, even with an empty value.
            If lsOSversie <> "" Then
                gsWebsiteLogUrl &= "LOG_OSVersion=" & lsOSversie & "&"
            End If

            gsWebsiteLogUrl &= "LOG_Serial=" & SerialNumber & "&"
            gsWebsiteLogUrl &= "LOG_Type=" & LogType.ToString & "&"
            gsWebsiteLogUrl &= "LOG_Severity=" & LogSeverity.ToString & "&"
            gsWebsiteLogUrl &= "LOG_Company=" & LogWebsiteDatabaseRemoveCharacters(Company) & "&"
            gsWebsiteLogUrl &= "LOG_BEDRID=" & LogWebsiteDatabaseRemoveCharacters(RALVORIACompanyID) & "&"

            Dim lsComputer As String = ""
            Try
                lsComputer = System.Environment.MachineName.ToString.Trim()
            Catch ex As Exception
            End Try
            gsWebsiteLogUrl &= "LOG_Computer=" & lsComputer & "&"

            Dim lsUser As String = ""
            Try
                lsUser = System.Environment.UserName.ToString.Trim()
            Catch ex As Exception
            End Try
            gsWebsiteLogUrl &= "LOG_User=" & lsUser & "&"


            gsWebsiteLogUrl &= "LOG_Title=" & Title & "&"
            ' A single Replace pass collapses double line breaks, so three consecutive CRLFs
            ' become two. Remarks is the last parameter and gets no trailing ampersand.
            gsWebsiteLogUrl &= "LOG_Remarks=" & LogWebsiteDatabaseRemoveKarakters(Remarks.Replace(ControlChars.CrLf & ControlChars.CrLf, ControlChars.CrLf))

            Dim oBrowser As New Windows.Forms.WebBrowser

            Try
                ' Navigate issues the request. Ten sleeps of 50 ms give it about half a second
                ' before the browser reference is dropped.
                oBrowser.Navigate(gsWebsiteLogUrl)

                'opdat hij heel even wacht, met de pauze kan hij de message naar de webserver sturen
                For ihlp = 1 To 10
                    System.Threading.Thread.Sleep(50)
                Next
            Catch ex As Exception
            End Try

            Try
                oBrowser = Nothing
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Inserts one row into the Log table of a MySQL database through MySql.Data. DONotLogDirect is
    ''' owned by the caller and acts as a switch: after any failure sets it True, every later call
    ''' passing the same variable only writes the message to the local log. Unlike most members,
    ''' this one does not check activation.
    ''' </summary>
    Public Sub LogToDBdirect(ByVal lsProduct As String, ByVal lsVersion As String, ByVal lsSerialNumber As String, ByVal lsCompany As String, ByVal lsRALVORIABedrijfID As String, ByVal lsTitel As String, ByVal lsRemarks As String, ByVal liLogType As Integer, ByVal liLogSeverity As Integer, ByVal LogPermission As String, ByRef DONotLogDirect As Boolean)

        ' Once tripped, calls skip the network entirely; the remarks still reach the local log
        ' through gsRALVORIAGeneral.
        If DONotLogDirect Then
            gsRALVORIAGeneral.ToLog("message not logged to db: " & lsRemarks)
            Exit Sub
        End If

        'NOTE if  the file logging.ini contains:
        '[LOG]
        'Permission=NOTOK
        'there will be no logging to the WEBSITE database.
        If LogPermission = "NOTOK" Then Exit Sub

        ' Only "TEST_PLATFORM" is excluded here, compared after upper-casing; the website variant
        ' also excludes RALVORIA_TEST_PLATFORM.
        If lsRALVORIABedrijfID.ToUpper = "TEST_PLATFORM" Then
            Exit Sub
        End If


        Try
            ' Connect Timeout=3 limits the wait for an unreachable server to about three seconds.
            ' After that Open throws into the catch, which trips DONotLogDirect.
            Dim lscon As String = "server=logserver.example;Port=3306;database=app_log;userid=app_logger;password=<PASSWORD>;SslMode=none;Connect Timeout=3"
            Dim sqlcommand As String = ""

            Dim oCon As MySql.Data.MySqlClient.MySqlConnection
            oCon = New MySql.Data.MySqlClient.MySqlConnection(lscon)

            oCon.Open()

            ' Three lists are built side by side: the column names, the VALUES placeholders and
            ' the parameter values. Each non-empty value adds its column, appends itself to the
            ' value list and uses the list's new Count as its placeholder number, so @pN always
            ' refers to item N-1 of lsQueryWaarden.
            Dim lsQueryAantal As String = ""
            Dim lsQueryInhoud As String = ""
            Dim lsQueryWaarden As New List(Of String)

            If Not String.IsNullOrEmpty(lsProduct) Then
                lsQueryAantal &= "LOG_Product, "
                lsQueryWaarden.Add(lsProduct)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            If Not String.IsNullOrEmpty(lsVersion) Then
                lsQueryAantal &= "LOG_Version, "
                lsQueryWaarden.Add(lsVersion)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            If Not String.IsNullOrEmpty(lsSerialNumber) Then
                lsQueryAantal &= "LOG_Serial, "
                lsQueryWaarden.Add(lsSerialNumber)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            If Not String.IsNullOrEmpty(lsCompany) Then
                lsQueryAantal &= "LOG_Company, "
                lsQueryWaarden.Add(lsCompany)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            If Not String.IsNullOrEmpty(lsRALVORIABedrijfID) Then
                lsQueryAantal &= "LOG_BEDRID, "
                lsQueryWaarden.Add(lsRALVORIABedrijfID)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            If Not String.IsNullOrEmpty(lsTitel) Then
                lsQueryAantal &= "LOG_Title, "
                lsQueryWaarden.Add(lsTitel)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            If Not String.IsNullOrEmpty(lsRemarks) Then
                lsQueryAantal &= "LOG_Remarks, "
                lsQueryWaarden.Add(lsRemarks)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            ' Type and severity go into VALUES as literal numbers rather than parameters. Their
            ' IsNullOrEmpty tests look at the number's text, which is never empty, so both columns
            ' are always present and the lists are never empty when trimmed below.
            If Not String.IsNullOrEmpty(liLogType) Then
                lsQueryAantal &= "LOG_Type, "
                lsQueryInhoud &= liLogType.ToString & ", "
            End If

            If Not String.IsNullOrEmpty(liLogSeverity) Then
                lsQueryAantal &= "LOG_Severity, "
                lsQueryInhoud &= liLogSeverity.ToString & ", "
            End If

            Dim lsHlp As String = ""

            lsHlp = ""
            Try
                lsHlp = System.Environment.OSVersion.ToString.Trim()
            Catch ex As Exception
            End Try
            If Not String.IsNullOrEmpty(lsHlp) Then
                lsQueryAantal &= "LOG_OSVersion, "
                lsQueryWaarden.Add(lsHlp)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            lsHlp = ""
            Try
                lsHlp = System.Environment.MachineName.ToString.Trim()
            Catch ex As Exception
            End Try
            If Not String.IsNullOrEmpty(lsHlp) Then
                lsQueryAantal &= "LOG_Computer, "
                lsQueryWaarden.Add(lsHlp)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            lsHlp = ""
            Try
                lsHlp = System.Environment.UserName.ToString.Trim()
            Catch ex As Exception
            End Try
            If Not String.IsNullOrEmpty(lsHlp) Then
                lsQueryAantal &= "LOG_User, "
                lsQueryWaarden.Add(lsHlp)
                lsQueryInhoud &= "@p" & lsQueryWaarden.Count & ", "
            End If

            Dim sql As String
            ' Substring drops the trailing ", " from both lists. Example: product "App", version
            ' "1.2", type 80, severity 99 and an OS version give columns "LOG_Product,
            ' LOG_Version, LOG_Type, LOG_Severity, LOG_OSVersion" and values "@p1, @p2, 80, 99,
            ' @p3".
            sql = "Insert into Log (" & lsQueryAantal.Substring(0, lsQueryAantal.Length - 2) & _
                    ") VALUES (" & lsQueryInhoud.Substring(0, lsQueryInhoud.Length - 2) & ");"
            Dim cmd As New MySql.Data.MySqlClient.MySqlCommand(sql, oCon)
            ' Binds @p1, @p2 and so on in the order the values were collected, which matches the
            ' placeholder numbers handed out above.
            For iWaarde = 0 To lsQueryWaarden.Count - 1
                cmd.Parameters.AddWithValue("@p" & (iWaarde + 1), lsQueryWaarden(iWaarde))
            Next
            cmd.ExecuteNonQuery()

            cmd = Nothing

        Catch ex As Exception
            'logging kan hier in een loop raken, daarom wordt DONotLogDirect gezet
            gsRALVORIAGeneral.ToLog("Logging to DB is currently inoperative, Logging has been suspended until next startup of service: " & ex.Message.ToString)
            gsRALVORIAGeneral.ToLog("message not logged to db: " & lsRemarks)
            ' Flipping the caller's flag makes the check at the top short-circuit every later call
            ' that passes the same variable.
            DONotLogDirect = True
        End Try

    End Sub

#End Region

#Region "Configureditor"

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="ConfigFolder">De locatie van de configmgr.ini </param>
    ''' <param name="GeneralConfig"></param>
    ''' <param name="Paths"></param>
    ''' <param name="FunctionLevels"></param>
    ''' <param name="Users">de gebruikers</param>
    ''' <param name="DataConnections"></param>
    ''' <param name="EmailSettings"></param>
    ''' <param name="InspectionDefinitionConnections"></param>
    ''' <param name="Mode">ini</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadConfigConfigurationManager(ByVal ConfigFolder As String, ByRef GeneralConfig As RALVORIA_General_Config, ByRef Paths As RALVORIA_Paths_Config, ByRef FunctionLevels() As RALVORIA_FunctionLevels_Data, ByRef Users() As RALVORIA_User_Data, ByRef DataConnections() As RALVORIA_DataConnections_Data, ByRef EmailSettings As EmailSettings, ByRef InspectionDefinitionConnections() As InspectionConnection, ByVal Mode As String) As ReadConfigConfigurationManager_Result

        ' Fills every ByRef argument from the configuration manager's ini and XML in ConfigFolder.
        ' The result starts as OK and changes only when a step fails; on an early return, the
        ' arguments are filled only as far as reading got.
        Dim ReadConfigConfigurationManager_Result As ReadConfigConfigurationManager_Result

        ReadConfigConfigurationManager_Result.Result = ReadConfigConfigurationManager_ResultCode.OK
        ReadConfigConfigurationManager_Result.Message = ""

        ' An inactive library returns NOTACTIVATED with translated text 2 and leaves every output
        ' untouched.
        If Not gbActivated Then
            ReadConfigConfigurationManager_Result.Result = ReadConfigConfigurationManager_ResultCode.NOTACTIVATED
            ReadConfigConfigurationManager_Result.Message = gsRALVORIAGeneral.SetText(2, gsTranslationRALVORIAApp(2), gsShowTranslationNumbers)
            Return ReadConfigConfigurationManager_Result
        End If

        Try
            ' The ini is read from a TEMP copy, and any old copy is deleted first. Deleting a
            ' missing file does not throw, so only a missing or locked original makes Copy fail.
            ' That failure is reported as DeEnCryptionError with a fixed message.
            IO.File.Delete(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.ini")
            IO.File.Copy(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager.ini", gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.ini")
        Catch ex As Exception
            ReadConfigConfigurationManager_Result.Result = ReadConfigConfigurationManager_ResultCode.DeEnCryptionError
            ReadConfigConfigurationManager_Result.Message = "BESTAND NIET TE KOPIEREN"
            Return ReadConfigConfigurationManager_Result
        End Try

        ' GetAppSetting takes section, key and default, so a missing key yields the third
        ' argument.
        Dim iniDoel As New RALVORIA.General.iniFile(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.ini")

        GeneralConfig.CompanyName = iniDoel.GetAppSetting("General", "CompanyName", "")
        ' The ini key CompanyRALVORIAId is stored in the field CompanyGCSID.
        GeneralConfig.CompanyGCSID = iniDoel.GetAppSetting("General", "CompanyRALVORIAId", "")

        ' Each path passes through ProperPath, because later code appends file and folder names to
        ' these values directly.
        Paths.UsersFolder = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "UsersFolder", ""))
        Paths.RALVORIAServerConfig = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "RALVORIAServerConfig", ""))
        Paths.Database = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "Database", ""))
        ' When the LockProject key is absent, the already normalised Database path becomes the
        ' lock-file location.
        Paths.LocationFilesLockingProject = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "LockProject", Paths.Database))
        Paths.ProjectFolder = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "ProjectFolder", ""))
        Paths.InspectionDefinitions = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "InspectionDefinitions", ""))
        Paths.CREFiles = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "CREFiles", ""))
        Paths.CredoExportThickness = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "CredoExportThickness", ""))
        Paths.CredoExportVisualFindings = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "CredoExportVisualFindings", ""))
        Paths.TaldaToInspectionConfig = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "TaldaToInspectionConfig", ""))
        Paths.TaldaToInspectionProgram = gsRALVORIAGeneral.ProperPath(iniDoel.GetAppSetting("Paths", "TaldaToInspectionProgram", ""))

        EmailSettings.SMTP = iniDoel.GetAppSetting("EMail", "SMTP", "")
        EmailSettings.SMTPPort = iniDoel.GetAppSetting("EMail", "SMTPPort", "")
        ' UseSSL defaults to "0" and the other mail settings to an empty string; all of them are
        ' kept as raw strings.
        EmailSettings.UseSSL = iniDoel.GetAppSetting("EMail", "UseSSL", "0")
        EmailSettings.UseAuthentication = iniDoel.GetAppSetting("EMail", "UseAuthentication", "")
        EmailSettings.CredentialsAccount = iniDoel.GetAppSetting("EMail", "CredentialsAccount", "")
        EmailSettings.CredentialsPassword = iniDoel.GetAppSetting("EMail", "CredentialsPassword", "")

        ' "ONLYINI" matches in any letter case. It returns OK with only GeneralConfig, Paths and
        ' EmailSettings filled; the array arguments are not touched.
        If Mode.ToUpper = "ONLYINI" Then
            Return ReadConfigConfigurationManager_Result
        End If

        Try
            IO.File.Delete(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.xml")
            ' The XML is also read from a TEMP copy, with the same delete, copy and error handling
            ' as the ini.
            IO.File.Copy(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager.xml", gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.xml")
        Catch ex As Exception
            ReadConfigConfigurationManager_Result.Result = ReadConfigConfigurationManager_ResultCode.DeEnCryptionError
            ReadConfigConfigurationManager_Result.Message = "BESTAND NIET TE KOPIEREN"
            Return ReadConfigConfigurationManager_Result
        End Try

        Dim FilestreamXML As IO.FileStream
        Try
            ' FileMode.Open needs an existing file. On failure the stream is still Nothing, so the
            ' Close attempt throws and is ignored, and the copy is then removed.
            FilestreamXML = New IO.FileStream(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.xml", IO.FileMode.Open)
        Catch ex As Exception
            ReadConfigConfigurationManager_Result.Result = ReadConfigConfigurationManager_ResultCode.XMLCouldNotBeOpened
            ReadConfigConfigurationManager_Result.Message = gsRALVORIAGeneral.SetText(1, gsTranslationRALVORIAApp(1), gsShowTranslationNumbers) & " " & ex.Message
            Try
                FilestreamXML.Close()
            Catch ex5 As Exception
            End Try
            Try
                IO.File.Delete(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.xml")
            Catch ex2 As Exception
            End Try
            Return ReadConfigConfigurationManager_Result
        End Try
        Dim Reader As New Xml.XmlTextReader(FilestreamXML)
        ' Without a resolver, external resources such as DTDs are not fetched while the XML is
        ' read.
        Reader.XmlResolver = Nothing

        Dim dsXML As New DataSet

        dsXML.Locale = System.Globalization.CultureInfo.CurrentCulture
        Try
            ' ReadXml infers a schema: each repeated element becomes a table, and nesting is
            ' expressed by generated "<Parent>_Id" columns. The ID matching below relies on those
            ' columns. The Finally closes the reader and stream and deletes the copy on both
            ' success and failure.
            dsXML.ReadXml(Reader)
        Catch ex As Exception
            ReadConfigConfigurationManager_Result.Result = ReadConfigConfigurationManager_ResultCode.XMLCouldNotBeOpened
            ReadConfigConfigurationManager_Result.Message = gsRALVORIAGeneral.SetText(1, gsTranslationRALVORIAApp(1), gsShowTranslationNumbers) & " " & ex.Message
            Return ReadConfigConfigurationManager_Result
        Finally
            Reader.Close()
            FilestreamXML.Close()
            Try
                IO.File.Delete(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.xml")
            Catch ex2 As Exception
            End Try
        End Try

        For Each oTable In dsXML.Tables
            Try
                ' Ends any pending load mode on every inferred table; errors are ignored.
                oTable.EndLoadData()
            Catch ex As Exception
            End Try
        Next
        Try
            IO.File.Delete(gsRALVORIAGeneral.ProperPath(ConfigFolder) & "TaldaTo Configuration Manager TEMP.xml")
        Catch ex As Exception
        End Try

        Dim Table As DataTable
        Dim Row As DataRow

        Dim oTableColumnLayout As DataTable = Nothing
        Try
            ' Looking up a missing table by name yields Nothing, so each lookup is guarded and
            ' later loops test IsNothing before use.
            oTableColumnLayout = dsXML.Tables("ColumnLayout")
        Catch ex As Exception
        End Try
        ' When logging is on, the database field name of every column layout row is written to the
        ' log as a diagnostic.
        If gsLogFile <> "" Then
            If Not IsNothing(oTableColumnLayout) Then
                If Not IsNothing(oTableColumnLayout.Rows) Then
                    If oTableColumnLayout.Rows.Count > 0 Then
                        For iLayout = 0 To oTableColumnLayout.Rows.Count - 1
                            Row = oTableColumnLayout.Rows(iLayout)
                            gsRALVORIAGeneral.ToLog("    Name=" & gsRALVORIAGeneral.GetDataField("FieldNameDatabase", Row))
                        Next
                    End If
                End If
            End If
        End If


        Dim oTableSelections As DataTable = Nothing
        Try
            oTableSelections = dsXML.Tables("Selections")
        Catch ex As Exception
        End Try

        Dim oTableDependentColumns As DataTable = Nothing
        Try
            oTableDependentColumns = dsXML.Tables("DependentColumns")
        Catch ex As Exception
        End Try

        Table = Nothing
        Try
            ' Row stays Nothing when the table is missing or empty, because Rows(0) then throws
            ' and the exception is swallowed.
            Table = dsXML.Tables("FunctionLevel")
        Catch ex As Exception
        End Try
        Row = Nothing
        Try
            Row = Table.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
            'geen instellingen
        End If

        Dim icount As Integer = -1

        ' ReDim with an upper bound of -1 gives a zero-length array, so callers get Length 0
        ' rather than Nothing when no level qualifies. icount tracks the last used index and is
        ' reused in the user stage.
        ReDim FunctionLevels(icount)


        Dim lsHlp As String
        Dim lsName As String = ""
        Dim lsFunctionLevelID As String = ""
        Dim lsConfigManager As String = ""
        Dim lsProgressControl As String = ""
        Dim lsBusinessReport As String = ""
        Dim lsScoping As String = ""
        Dim lsWorkload As String = ""
        Dim lsInspector As String = ""
        Dim lsSeniorInspector As String = ""
        Dim lsAKI As String = ""

        If Not IsNothing(Table) Then
            If Table.Rows.Count > 0 Then
                ' For each row all rights are reset to "0" and become "1" only when the field is
                ' exactly "1". Example: "true" or "yes" in the XML counts as no right.
                For Each Row In Table.Rows
                    lsName = ""
                    lsFunctionLevelID = ""
                    lsConfigManager = "0"
                    lsProgressControl = "0"
                    lsBusinessReport = "0"
                    lsScoping = "0"
                    lsWorkload = "0"
                    lsInspector = "0"
                    lsSeniorInspector = "0"
                    lsAKI = "0"
                    Try
                        lsName = gsRALVORIAGeneral.GetDataField("Name", Row)
                        lsFunctionLevelID = gsRALVORIAGeneral.GetDataField("FunctionLevel_Id", Row)
                        lsHlp = gsRALVORIAGeneral.GetDataField("ConfigurationManager", Row)
                        If Not IsNothing(lsHlp) Then
                            If lsHlp = "1" Then
                                lsConfigManager = "1"
                            End If
                        End If
                        lsHlp = gsRALVORIAGeneral.GetDataField("ProgressControl", Row)
                        If Not IsNothing(lsHlp) Then
                            If lsHlp = "1" Then
                                lsProgressControl = "1"
                            End If
                        End If
                        lsHlp = gsRALVORIAGeneral.GetDataField("BusinessReports", Row)
                        If Not IsNothing(lsHlp) Then
                            If lsHlp = "1" Then
                                lsBusinessReport = "1"
                            End If
                        End If
                        lsHlp = gsRALVORIAGeneral.GetDataField("Scoping", Row)
                        If Not IsNothing(lsHlp) Then
                            If lsHlp = "1" Then
                                lsScoping = "1"
                            End If
                        End If
                        lsHlp = gsRALVORIAGeneral.GetDataField("Workload", Row)
                        If Not IsNothing(lsHlp) Then
                            If lsHlp = "1" Then
                                lsWorkload = "1"
                            End If
                        End If
                        lsHlp = gsRALVORIAGeneral.GetDataField("Inspector", Row)
                        If Not IsNothing(lsHlp) Then
                            If lsHlp = "1" Then
                                lsInspector = "1"
                            End If
                        End If
                        lsHlp = gsRALVORIAGeneral.GetDataField("SeniorInspector", Row)
                        If Not IsNothing(lsHlp) Then
                            If lsHlp = "1" Then
                                lsSeniorInspector = "1"
                            End If
                        End If
                        lsHlp = gsRALVORIAGeneral.GetDataField("AKI", Row)
                        If Not IsNothing(lsHlp) Then
                            If lsHlp = "1" Then
                                lsAKI = "1"
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                    ' Rows without a Name are dropped. If a field read throws partway, the values
                    ' read so far are kept, and the row is still added when its Name was read.
                    If lsName <> "" Then
                        icount += 1
                        ReDim Preserve FunctionLevels(icount)
                        FunctionLevels(icount).Name = lsName
                        FunctionLevels(icount).FunctionLevelID = lsFunctionLevelID
                        FunctionLevels(icount).ConfigurationManager = lsConfigManager
                        FunctionLevels(icount).ProgressControl = lsProgressControl
                        FunctionLevels(icount).BusinessReports = lsBusinessReport
                        FunctionLevels(icount).Scoping = lsScoping
                        FunctionLevels(icount).Workload = lsWorkload
                        FunctionLevels(icount).Inspector = lsInspector
                        FunctionLevels(icount).SeniorInspector = lsSeniorInspector
                        FunctionLevels(icount).AKI = lsAKI
                    End If
                Next
            End If
        End If

        Table = Nothing
        Try
            Table = dsXML.Tables("DatabaseConnection")
        Catch ex As Exception
        End Try
        Row = Nothing
        Try
            Row = Table.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
        End If

        Dim icount2 As Integer = -1

        ' Same zero-length idiom. icount2 is reused later as the last valid index by the
        ' extra-data and user stages.
        ReDim DataConnections(icount2)


        If Not IsNothing(Table) Then
            If Table.Rows.Count > 0 Then
                For Each Row In Table.Rows
                    Dim lsName2 As String = ""
                    Dim lsQuery As String = ""
                    Dim lsSourceFile As String = ""
                    Dim lsIDDatabaseConnection As String = ""
                    Dim lsTypeOfConnection As String = "0"
                    Dim lsSaveData As String = "0"
                    Dim lsInspectionDefinition As String = "0"
                    Dim lsUsesOfData As String = "0"
                    Dim lsUniqueIDColumn As String = "0"
                    Try
                        lsName2 = gsRALVORIAGeneral.GetDataField("Name", Row)
                        lsIDDatabaseConnection = gsRALVORIAGeneral.GetDataField("IDDatabaseConnection", Row)
                        ' Only "1", "2" or "3" are accepted; any other value is blanked, and the
                        ' checks below then drop the row.
                        lsTypeOfConnection = gsRALVORIAGeneral.GetDataField("TypeOfConnection", Row)
                        If lsTypeOfConnection <> "1" And lsTypeOfConnection <> "2" And lsTypeOfConnection <> "3" Then
                            lsTypeOfConnection = ""
                        End If
                        lsQuery = gsRALVORIAGeneral.GetDataField("Query", Row)
                        ' The UniqueIDColumn field is kept in lsSourceFile and later stored as
                        ' UniqueIdColumn.
                        lsSourceFile = gsRALVORIAGeneral.GetDataField("UniqueIDColumn", Row)

                    Catch ex As Exception
                    End Try

                    ' Name, Query, IDDatabaseConnection, a valid type and the unique ID column
                    ' must all be non-empty. Otherwise the row is skipped entirely and validation
                    ' never sees it.
                    If Not IsNothing(lsName2) Then
                        If lsName2 <> "" Then
                            If Not IsNothing(lsQuery) Then
                                If lsQuery <> "" Then
                                    If Not IsNothing(lsIDDatabaseConnection) Then
                                        If lsIDDatabaseConnection <> "" Then
                                            If Not IsNothing(lsTypeOfConnection) Then
                                                If lsTypeOfConnection <> "" Then
                                                    If Not IsNothing(lsSourceFile) Then
                                                        If lsSourceFile <> "" Then

                                                            'ok alles invult, opbouwen database connection
                                                            icount2 += 1
                                                            ReDim Preserve DataConnections(icount2)
                                                            DataConnections(icount2).Name = lsName2
                                                            ' Maps the XML code: "1" is Access2007, "2" is
                                                            ' Access2003 and "3" is Oracle.
                                                            Select Case lsTypeOfConnection
                                                                Case "1"
                                                                    DataConnections(icount2).TypeOfConnection = DataConnectionTypeOfConnection.Access2007
                                                                Case "2"
                                                                    DataConnections(icount2).TypeOfConnection = DataConnectionTypeOfConnection.Access2003
                                                                Case "3"
                                                                    DataConnections(icount2).TypeOfConnection = DataConnectionTypeOfConnection.Oracle
                                                            End Select
                                                            DataConnections(icount2).IDDatabaseConnection = lsIDDatabaseConnection
                                                            DataConnections(icount2).Query = lsQuery
                                                            DataConnections(icount2).UniqueIdColumn = lsSourceFile
                                                            ' The ID column's type is fixed to "STRING" whatever
                                                            ' the XML says.
                                                            DataConnections(icount2).UniqueIdColumnType = "STRING"
                                                            DataConnections(icount2).ProjectFolderSubFolderName = gsRALVORIAGeneral.GetDataField("ProjectFolderSubFolderName", Row)
                                                            DataConnections(icount2).AKITenPercent = gsRALVORIAGeneral.GetDataField("AKITENPERCENT", Row)
                                                            ' Only AKITenPercent is normalised from Nothing to
                                                            ' an empty string; the other optional fields keep
                                                            ' whatever GetDataField returned.
                                                            If IsNothing(DataConnections(icount2).AKITenPercent) Then
                                                                DataConnections(icount2).AKITenPercent = ""
                                                            End If
                                                            DataConnections(icount2).TitleDetailForm = gsRALVORIAGeneral.GetDataField("TitleDetailForm", Row)
                                                            DataConnections(icount2).DataSourceFile = gsRALVORIAGeneral.GetDataField("DataSourceFile", Row)
                                                            DataConnections(icount2).OracleDataSource = gsRALVORIAGeneral.GetDataField("OracleDataSource", Row)
                                                            DataConnections(icount2).OracleUser = gsRALVORIAGeneral.GetDataField("OracleUser", Row)
                                                            DataConnections(icount2).OraclePassword = gsRALVORIAGeneral.GetDataField("OraclePassword", Row)
                                                            DataConnections(icount2).IDDatabaseConnectionExtraData = gsRALVORIAGeneral.GetDataField("IDDatabaseConnectionExtraData", Row)

                                                            ' DatabaseConnection_Id is the key generated by
                                                            ' ReadXml that links this connection to its
                                                            ' ColumnLayout rows; the layout list starts empty.
                                                            Dim lsIDDatabaseConnection2 As String = gsRALVORIAGeneral.GetDataField("DatabaseConnection_Id", Row)
                                                            Dim icount3 As Integer = -1
                                                            ReDim DataConnections(icount2).ColumnLayout(icount3)
                                                            If lsIDDatabaseConnection2 <> "" Then
                                                                If Not IsNothing(oTableColumnLayout) Then
                                                                    If oTableColumnLayout.Rows.Count > 0 Then
                                                                        For Each RowLayout In oTableColumnLayout.Rows
                                                                            Try
                                                                                ' Layout rows are matched on that key after
                                                                                ' trimming, in any letter case, and rows with no
                                                                                ' database field name are skipped.
                                                                                lsHlp = gsRALVORIAGeneral.GetDataField("DatabaseConnection_Id", RowLayout)
                                                                                If lsHlp <> "" Then
                                                                                    If lsHlp.Trim.ToLower = lsIDDatabaseConnection2.ToLower Then
                                                                                        lsHlp = gsRALVORIAGeneral.GetDataField("FieldNameDatabase", RowLayout)
                                                                                        If lsHlp <> "" Then
                                                                                            'OK de database connection heeft columnlayout
                                                                                            icount3 += 1
                                                                                            ReDim Preserve DataConnections(icount2).ColumnLayout(icount3)
                                                                                            DataConnections(icount2).ColumnLayout(icount3).FieldnameDatabase = lsHlp
                                                                                            DataConnections(icount2).ColumnLayout(icount3).FieldnameDatabaseLength = gsRALVORIAGeneral.GetDataField("FieldnameDatabaseLength", RowLayout)
                                                                                            DataConnections(icount2).ColumnLayout(icount3).Label = gsRALVORIAGeneral.GetDataField("Label", RowLayout)
                                                                                            DataConnections(icount2).ColumnLayout(icount3).ToolTipText = gsRALVORIAGeneral.GetDataField("ToolTipText", RowLayout)
                                                                                            lsHlp = gsRALVORIAGeneral.GetDataField("VisibleOverview", RowLayout)
                                                                                            ' Visibility is switched off only by an exact "0"; a
                                                                                            ' missing or other value means visible.
                                                                                            ' EditableOverview is normalised the same way to "0"
                                                                                            ' or "1".
                                                                                            If lsHlp = "0" Then
                                                                                                DataConnections(icount2).ColumnLayout(icount3).VisibleOverview = False
                                                                                            Else
                                                                                                DataConnections(icount2).ColumnLayout(icount3).VisibleOverview = True
                                                                                            End If
                                                                                            lsHlp = gsRALVORIAGeneral.GetDataField("EditableOverview", RowLayout)
                                                                                            If lsHlp = "0" Then
                                                                                                DataConnections(icount2).ColumnLayout(icount3).EditableOverview = "0"
                                                                                            Else
                                                                                                DataConnections(icount2).ColumnLayout(icount3).EditableOverview = "1"
                                                                                            End If
                                                                                            ' Width falls back to 10 when the field is not an
                                                                                            ' integer. Example: "abc" gives 10, "120" gives 120.
                                                                                            Dim iHlp As Integer = 10
                                                                                            lsHlp = gsRALVORIAGeneral.GetDataField("Width", RowLayout)
                                                                                            Try
                                                                                                iHlp = CInt(lsHlp)
                                                                                            Catch ex As Exception
                                                                                            End Try
                                                                                            DataConnections(icount2).ColumnLayout(icount3).Width = iHlp
                                                                                            lsHlp = gsRALVORIAGeneral.GetDataField("StatusColumnOverview", RowLayout)
                                                                                            ' Defaults to "0" and becomes "1" only on an exact
                                                                                            ' "1".
                                                                                            DataConnections(icount2).ColumnLayout(icount3).StatusColumnOverview = "0"
                                                                                            If lsHlp = "1" Then
                                                                                                DataConnections(icount2).ColumnLayout(icount3).StatusColumnOverview = "1"
                                                                                            End If
                                                                                            DataConnections(icount2).ColumnLayout(icount3).Type = gsRALVORIAGeneral.GetDataField("Type", RowLayout)
                                                                                            ' A missing Type counts as "textbox".
                                                                                            If DataConnections(icount2).ColumnLayout(icount3).Type = "" Then DataConnections(icount2).ColumnLayout(icount3).Type = "textbox"
                                                                                            ' Only "combo" or "combobox", in any letter case,
                                                                                            ' gets a Selections list, built from Selections rows
                                                                                            ' with the same ColumnLayout_Id.
                                                                                            If DataConnections(icount2).ColumnLayout(icount3).Type.ToLower = "combo" Or DataConnections(icount2).ColumnLayout(icount3).Type.ToLower = "combobox" Then
                                                                                                'er zitten geen XxXXxx.ini files in dit type van xml

                                                                                                Dim lsIDColumnLayout As String = gsRALVORIAGeneral.GetDataField("ColumnLayout_Id", RowLayout)

                                                                                                Dim icount5 As Integer = -1

                                                                                                ReDim DataConnections(icount2).ColumnLayout(icount3).Selections(icount5)

                                                                                                If Not IsNothing(oTableSelections) Then
                                                                                                    If Not IsNothing(oTableSelections.Rows) Then
                                                                                                        If oTableSelections.Rows.Count > 0 Then
                                                                                                            For iSelection = 0 To oTableSelections.Rows.Count - 1
                                                                                                                Dim lsColumnLayout_Id As String

                                                                                                                lsColumnLayout_Id = gsRALVORIAGeneral.GetDataField("ColumnLayout_Id", oTableSelections.Rows(iSelection))

                                                                                                                ' An exact match on ColumnLayout_Id. The selections
                                                                                                                ' keep the order of the XML, and all their SetWhen
                                                                                                                ' flags are left empty in this structure.
                                                                                                                If lsIDColumnLayout = lsColumnLayout_Id Then
                                                                                                                    'deze selection hoort bij de columnlayout
                                                                                                                    icount5 += 1
                                                                                                                    ReDim Preserve DataConnections(icount2).ColumnLayout(icount3).Selections(icount5)
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).Name = gsRALVORIAGeneral.GetDataField("Name", oTableSelections.Rows(iSelection))
                                                                                                                    'NtB dit is een selectie van de veld , waarde, inhoud refereet naar de database veldnaam
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).StatusOverview = gsRALVORIAGeneral.GetDataField("StatusOverview", oTableSelections.Rows(iSelection))
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenResultsReceived = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenSentToInspector = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenCreated = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenAuthorizedInspector = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenAuthorizedSeniorInspector = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenAuthorizedAKI = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenSentMail = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenSentNDT = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenReceivedNDT = ""
                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).SetWhenExported = ""

                                                                                                                    DataConnections(icount2).ColumnLayout(icount3).Selections(icount5).ResultsInPartFinished = ""

                                                                                                                End If

                                                                                                            Next

                                                                                                        End If
                                                                                                    End If
                                                                                                End If
                                                                                            End If

                                                                                        End If
                                                                                    End If
                                                                                End If
                                                                            Catch ex As Exception
                                                                            End Try
                                                                        Next
                                                                    End If
                                                                End If
                                                            End If

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If

        Dim oTableDatabaseConnectionExtraData As DataTable = Nothing
        Try
            oTableDatabaseConnectionExtraData = dsXML.Tables("DatabaseConnectionExtraData")
        Catch ex As Exception
        End Try
        Dim oTableExtraData As DataTable = Nothing
        Try
            oTableExtraData = dsXML.Tables("DataTableExtraData")
        Catch ex As Exception
        End Try
        ' The extra-data stage runs only when at least one data connection was built.
        If icount2 > -1 Then

            If Not IsNothing(oTableDatabaseConnectionExtraData) Then
                If oTableDatabaseConnectionExtraData.Rows.Count > 0 Then
                    For iCon = 0 To icount2
                        Dim lsIDDatabaseConnectionExtraData As String = DataConnections(iCon).IDDatabaseConnectionExtraData
                        ' Each connection's IDDatabaseConnectionExtraData is compared exactly with
                        ' the same column of every extra-data row. There is no exit after a match,
                        ' so when several rows share the ID, the last one wins.
                        If lsIDDatabaseConnectionExtraData <> "" Then

                            For x = 1 To oTableDatabaseConnectionExtraData.Rows.Count
                                Row = Nothing
                                Try
                                    Row = oTableDatabaseConnectionExtraData.Rows(x - 1)
                                Catch ex As Exception
                                End Try
                                If Not IsNothing(Row) Then
                                    Dim lsNameExtra As String = ""
                                    Dim lsIDDatabaseConnectionExtraData_ID As String = ""

                                    Try
                                        lsNameExtra = gsRALVORIAGeneral.GetDataField("Name", Row)
                                        lsIDDatabaseConnectionExtraData_ID = gsRALVORIAGeneral.GetDataField("IDDatabaseConnectionExtraData", Row)
                                    Catch ex As Exception
                                    End Try

                                    'ok extra data connection object database gevonden
                                    If Not IsNothing(lsNameExtra) Then
                                        If lsNameExtra <> "" Then
                                            If Not IsNothing(lsIDDatabaseConnectionExtraData_ID) Then
                                                If lsIDDatabaseConnectionExtraData_ID <> "" Then
                                                    If lsIDDatabaseConnectionExtraData_ID = lsIDDatabaseConnectionExtraData Then
                                                        'de bijbehorende controles opzoeken
                                                        DataConnections(iCon).DatabaseConnectionExtraData.Name = lsNameExtra
                                                        DataConnections(iCon).DatabaseConnectionExtraData.IDDatabaseConnectionExtraData = lsIDDatabaseConnectionExtraData_ID

                                                        Dim lsTypeOfConnection As String = ""
                                                        Dim lsSaveData As String = "0"
                                                        Try
                                                            lsTypeOfConnection = gsRALVORIAGeneral.GetDataField("TypeOfConnection", Row)
                                                            ' An invalid type is blanked; no Select branch then
                                                            ' runs, and TypeOfConnection keeps its default enum
                                                            ' value, Access2007.
                                                            If lsTypeOfConnection <> "1" And lsTypeOfConnection <> "2" And lsTypeOfConnection <> "3" Then
                                                                lsTypeOfConnection = ""
                                                            End If
                                                        Catch ex As Exception
                                                        End Try

                                                        Select Case lsTypeOfConnection
                                                            Case "1"
                                                                DataConnections(iCon).DatabaseConnectionExtraData.TypeOfConnection = DataConnectionTypeOfConnection.Access2007
                                                            Case "2"
                                                                DataConnections(iCon).DatabaseConnectionExtraData.TypeOfConnection = DataConnectionTypeOfConnection.Access2003
                                                            Case "3"
                                                                DataConnections(iCon).DatabaseConnectionExtraData.TypeOfConnection = DataConnectionTypeOfConnection.Oracle
                                                        End Select

                                                        DataConnections(iCon).DatabaseConnectionExtraData.DataSourceFile = gsRALVORIAGeneral.GetDataField("DataSourceFile", Row)

                                                        DataConnections(iCon).DatabaseConnectionExtraData.OracleDataSource = gsRALVORIAGeneral.GetDataField("OracleDataSource", Row)
                                                        DataConnections(iCon).DatabaseConnectionExtraData.OracleUser = gsRALVORIAGeneral.GetDataField("OracleUser", Row)
                                                        DataConnections(iCon).DatabaseConnectionExtraData.OraclePassword = gsRALVORIAGeneral.GetDataField("OraclePassword", Row)

                                                        ' The generated DatabaseConnectionExtraData_Id links
                                                        ' this block to its DataTableExtraData rows.
                                                        Dim lsIDExtraData As String = gsRALVORIAGeneral.GetDataField("DatabaseConnectionExtraData_Id", Row)
                                                        Dim icount3 As Integer = -1
                                                        ' Starts an empty settings array. icount3 is passed
                                                        ' ByRef to each call below, so every call appends
                                                        ' after the previous ones.
                                                        ReDim DataConnections(iCon).DatabaseConnectionExtraData.ExtraDataInterfaceSettings(icount3)

                                                        If lsIDExtraData <> "" Then
                                                            If Not IsNothing(oTableExtraData) Then
                                                                If oTableExtraData.Rows.Count > 0 Then
                                                                    Dim iProcessType As Integer = 0
                                                                    ' Calls SetLayoutSettingsExtraData for process types
                                                                    ' 0 to 12, and each pass appends the rows whose
                                                                    ' Concerns equals that number. Settings therefore
                                                                    ' come out grouped by type in ascending order
                                                                    ' whatever the XML order: rows with Concerns 3, 0, 3
                                                                    ' end up ordered 0, 3, 3.
                                                                    Do
                                                                        SetLayoutSettingsExtraData(iProcessType, oTableExtraData, oTableColumnLayout, oTableSelections, lsIDExtraData, icount3, DataConnections(iCon), oTableDependentColumns, Paths)
                                                                        iProcessType += 1
                                                                    Loop Until iProcessType > 12
                                                                End If
                                                            End If
                                                        End If

                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        End If

        Table = Nothing
        Try
            Table = dsXML.Tables("User")
        Catch ex As Exception
        End Try

        Dim tblUserDatabaseConnection As DataTable = Nothing
        Try
            tblUserDatabaseConnection = dsXML.Tables("User_DatabaseConnection")
        Catch ex As Exception
        End Try

        Dim idcountabc As Integer
        Dim lblFunctionLevelFound2 As Boolean

        Dim icountUsers As Integer = -1
        lblFunctionLevelFound2 = False
        ' A zero-length array, so a file without qualifying users yields Length 0, which the
        ' validator reports.
        ReDim Users(icountUsers)

        If Not IsNothing(Table) Then
            If Table.Rows.Count > 0 Then
                For Each Row In Table.Rows
                    Dim lsName2 As String = ""
                    Dim lsLogin As String = ""
                    Dim lsID As String = ""
                    lsConfigManager = "0"
                    lsProgressControl = "0"
                    lsBusinessReport = "0"
                    lsScoping = "0"
                    lsWorkload = "0"
                    lsInspector = "0"
                    lsSeniorInspector = "0"
                    lsAKI = "0"
                    Dim lsIDProgressControlSettings As String = ""

                    Try
                        lsName2 = gsRALVORIAGeneral.GetDataField("Name", Row)

                        lsLogin = gsRALVORIAGeneral.GetDataField("Login", Row)

                        lsID = gsRALVORIAGeneral.GetDataField("FunctionLevel_Id", Row)

                        lsIDProgressControlSettings = gsRALVORIAGeneral.GetDataField("User_ProgressControlSettings", Row)

                        ' The user's FunctionLevel_Id is looked up among the levels built above by
                        ' an exact match, and the first match copies its rights. A user whose
                        ' level is missing, or was dropped for lack of a name, is not added.
                        lblFunctionLevelFound2 = False
                        For idcountabc = 0 To icount
                            If FunctionLevels(idcountabc).FunctionLevelID = lsID Then
                                lsConfigManager = FunctionLevels(idcountabc).ConfigurationManager
                                lsProgressControl = FunctionLevels(idcountabc).ProgressControl
                                lsBusinessReport = FunctionLevels(idcountabc).BusinessReports
                                lsScoping = FunctionLevels(idcountabc).Scoping
                                lsWorkload = FunctionLevels(idcountabc).Workload
                                lsInspector = FunctionLevels(idcountabc).Inspector
                                lsSeniorInspector = FunctionLevels(idcountabc).SeniorInspector
                                lsAKI = FunctionLevels(idcountabc).AKI
                                lblFunctionLevelFound2 = True
                                Exit For
                            End If
                        Next

                    Catch ex As Exception
                    End Try

                    ' Name, Login and a found function level are all required for a user to be
                    ' added.
                    If lsName2 <> "" And lsLogin <> "" And lblFunctionLevelFound2 Then
                        icountUsers += 1
                        ReDim Preserve Users(icountUsers)
                        Users(icountUsers).Name = lsName2
                        Users(icountUsers).Login = lsLogin
                        Users(icountUsers).FunctionLevel_ID = lsID
                        Users(icountUsers).ConfigurationManager = lsConfigManager
                        Users(icountUsers).ProgressControl = lsProgressControl
                        Users(icountUsers).BusinessReports = lsBusinessReport
                        Users(icountUsers).Scoping = lsScoping
                        Users(icountUsers).Workload = lsWorkload
                        Users(icountUsers).Inspector = lsInspector
                        Users(icountUsers).SeniorInspector = lsSeniorInspector
                        Users(icountUsers).AKI = lsAKI
                        Users(icountUsers).IDProgressControlSettings = lsIDProgressControlSettings

                        ' User_Id is the generated key that links this user to its
                        ' User_DatabaseConnection rows.
                        Dim lsUser_Id As String = gsRALVORIAGeneral.GetDataField("User_Id", Row)


                        Dim icount3 As Integer = -1
                        ReDim Users(icountUsers).IDDatabaseConnection(icount3)
                        If lsUser_Id <> "" Then
                            'ok user heeft een versie
                            If icount2 > 0 Then
                                If Not IsNothing(tblUserDatabaseConnection) Then
                                    If tblUserDatabaseConnection.Rows.Count > 0 Then
                                        Dim tempdrUser As DataRow

                                        For Each tempdrUser In tblUserDatabaseConnection.Rows
                                            Try
                                                lsHlp = gsRALVORIAGeneral.GetDataField("User_Id", tempdrUser)
                                                If lsHlp <> "" Then
                                                    If lsHlp.Trim.ToLower = lsUser_Id Then

                                                        ' Each linked connection text is kept only when it
                                                        ' equals the IDDatabaseConnection of a built
                                                        ' connection, trimmed and in any letter case.
                                                        ' Unknown IDs are dropped without a message.
                                                        ' lblFunctionLevelFound2 is reused here as a found
                                                        ' flag.
                                                        lsHlp = gsRALVORIAGeneral.GetDataField("User_DatabaseConnection_Text", tempdrUser)
                                                        If lsHlp <> "" Then
                                                            'ok aantoevoegen

                                                            lblFunctionLevelFound2 = False
                                                            For idcountabc = 0 To icount2
                                                                If DataConnections(idcountabc).IDDatabaseConnection.ToLower.Trim = lsHlp.ToLower.Trim Then
                                                                    lblFunctionLevelFound2 = True
                                                                    Exit For
                                                                End If
                                                            Next
                                                            If lblFunctionLevelFound2 Then
                                                                icount3 += 1
                                                                ReDim Preserve Users(icountUsers).IDDatabaseConnection(icount3)
                                                                Users(icountUsers).IDDatabaseConnection(icount3) = lsHlp
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            Catch ex As Exception

                                            End Try
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If

        Dim oTableProgressControlSettings As DataTable = Nothing
        Try
            oTableProgressControlSettings = dsXML.Tables("ProgressControlSettings")
        Catch ex As Exception
        End Try

        ' Every user first gets defaults: all checkbox flags "1" and all filters empty. Users
        ' without matching ProgressControlSettings keep these.
        If icountUsers > -1 Then

            For i = 0 To icountUsers
                With Users(i)
                    .ScopingCheckboxNA = "1"
                    .ScopingCheckboxManuallyFinished = "1"
                    .PreparationCheckboxNA = "1"
                    .PreparationCheckboxManuallyFinished = "1"
                    .ExecutionCheckboxNA = "1"
                    .ExecutionCheckboxManuallyFinished = "1"
                    .ReviewCheckboxNA = "1"
                    .ReviewCheckboxManuallyFinished = "1"
                    .FollowUpCheckboxNA = "1"
                    .FollowUpCheckboxManuallyFinished = "1"
                    .ReportingCheckboxNA = "1"
                    .ReportingCheckboxManuallyFinished = "1"
                    .AdminCOCheckboxNA = "1"
                    .AdminCOCheckboxManuallyFinished = "1"
                    .DefaultFilter1 = ""
                    .DefaultFilter1Description = ""
                    .DefaultFilter2 = ""
                    .DefaultFilter2Description = ""
                    .DefaultFilter3 = ""
                    .DefaultFilter3Description = ""
                    .DefaultFilter4 = ""
                    .DefaultFilter4Description = ""
                    .DefaultFilter5 = ""
                    .DefaultFilter5Description = ""

                    If Not IsNothing(oTableProgressControlSettings) Then
                        If oTableProgressControlSettings.Rows.Count > 0 Then
                            ' Settings are matched on IDProgressControlSettings, trimmed and in
                            ' any letter case. The first match wins because of Exit For, and its
                            ' values are copied as read, without the "1"/"0" normalisation the
                            ' defaults follow.
                            For Each Row In oTableProgressControlSettings.Rows
                                Dim lsProgressControlSettings As String
                                Try
                                    lsProgressControlSettings = gsRALVORIAGeneral.GetDataField("IDProgressControlSettings", Row)
                                Catch ex As Exception
                                End Try
                                If lsProgressControlSettings <> "" Then
                                    If lsProgressControlSettings.Trim.ToLower = .IDProgressControlSettings.ToLower.Trim Then
                                        .ScopingCheckboxNA = gsRALVORIAGeneral.GetDataField("ScopingCheckboxNA", Row)
                                        .ScopingCheckboxManuallyFinished = gsRALVORIAGeneral.GetDataField("ScopingCheckboxManuallyFinished", Row)
                                        .PreparationCheckboxNA = gsRALVORIAGeneral.GetDataField("PreparationCheckboxNA", Row)
                                        .PreparationCheckboxManuallyFinished = gsRALVORIAGeneral.GetDataField("PreparationCheckboxManuallyFinished", Row)
                                        .ExecutionCheckboxNA = gsRALVORIAGeneral.GetDataField("ExecutionCheckboxNA", Row)
                                        .ExecutionCheckboxManuallyFinished = gsRALVORIAGeneral.GetDataField("ExecutionCheckboxManuallyFinished", Row)
                                        .ReviewCheckboxNA = gsRALVORIAGeneral.GetDataField("ReviewCheckboxNA", Row)
                                        .ReviewCheckboxManuallyFinished = gsRALVORIAGeneral.GetDataField("ReviewCheckboxManuallyFinished", Row)
                                        .FollowUpCheckboxNA = gsRALVORIAGeneral.GetDataField("FollowUpCheckboxNA", Row)
                                        .FollowUpCheckboxManuallyFinished = gsRALVORIAGeneral.GetDataField("FollowUpCheckboxManuallyFinished", Row)
                                        .ReportingCheckboxNA = gsRALVORIAGeneral.GetDataField("ReportingCheckboxNA", Row)
                                        .ReportingCheckboxManuallyFinished = gsRALVORIAGeneral.GetDataField("ReportingCheckboxManuallyFinished", Row)
                                        .AdminCOCheckboxNA = gsRALVORIAGeneral.GetDataField("AdminCOCheckboxNA", Row)
                                        .AdminCOCheckboxManuallyFinished = gsRALVORIAGeneral.GetDataField("AdminCOCheckboxManuallyFinished", Row)
                                        .DefaultFilter1 = gsRALVORIAGeneral.GetDataField("DefaultFilter1", Row)
                                        .DefaultFilter1Description = gsRALVORIAGeneral.GetDataField("DefaultFilter1Description", Row)
                                        ' An empty description falls back to the filter text.
                                        ' Example: filter "Open" with no description gives the
                                        ' description "Open". The same rule applies to filters 2
                                        ' to 5.
                                        If IsNothing(.DefaultFilter1Description) OrElse .DefaultFilter1Description.Trim = "" Then
                                            .DefaultFilter1Description = .DefaultFilter1
                                        End If

                                        .DefaultFilter2 = gsRALVORIAGeneral.GetDataField("DefaultFilter2", Row)
                                        .DefaultFilter2Description = gsRALVORIAGeneral.GetDataField("DefaultFilter2Description", Row)
                                        If IsNothing(.DefaultFilter2Description) OrElse .DefaultFilter2Description.Trim = "" Then
                                            .DefaultFilter2Description = .DefaultFilter2
                                        End If

                                        .DefaultFilter3 = gsRALVORIAGeneral.GetDataField("DefaultFilter3", Row)
                                        .DefaultFilter3Description = gsRALVORIAGeneral.GetDataField("DefaultFilter3Description", Row)
                                        If IsNothing(.DefaultFilter3Description) OrElse .DefaultFilter3Description.Trim = "" Then
                                            .DefaultFilter3Description = .DefaultFilter3
                                        End If

                                        .DefaultFilter4 = gsRALVORIAGeneral.GetDataField("DefaultFilter4", Row)
                                        .DefaultFilter4Description = gsRALVORIAGeneral.GetDataField("DefaultFilter4Description", Row)
                                        If IsNothing(.DefaultFilter4Description) OrElse .DefaultFilter4Description.Trim = "" Then
                                            .DefaultFilter4Description = .DefaultFilter4
                                        End If

                                        .DefaultFilter5 = gsRALVORIAGeneral.GetDataField("DefaultFilter5", Row)
                                        .DefaultFilter5Description = gsRALVORIAGeneral.GetDataField("DefaultFilter5Description", Row)
                                        If IsNothing(.DefaultFilter5Description) OrElse .DefaultFilter5Description.Trim = "" Then
                                            .DefaultFilter5Description = .DefaultFilter5
                                        End If

                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                End With
            Next
        End If

        Table = Nothing
        Try
            Table = dsXML.Tables("InspectionDefinition")
        Catch ex As Exception
        End Try
        Row = Nothing
        Try
            Row = Table.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
        End If
        Dim icount4 As Integer = -1
        ' Same zero-length start for the inspection definitions.
        ReDim InspectionDefinitionConnections(icount4)

        If Not IsNothing(Table) Then
            If Table.Rows.Count > 0 Then
                For Each Row In Table.Rows
                    Dim lsType As String = ""
                    Dim lsDefinitionFile As String = ""
                    Dim lsTypeOfDocumentTextual As String = ""
                    Dim lblExecuteImmediately As Boolean = False
                    Try
                        lsType = gsRALVORIAGeneral.GetDataField("Type", Row)
                        lsDefinitionFile = gsRALVORIAGeneral.GetDataField("DefinitionFile", Row)
                        lsTypeOfDocumentTextual = gsRALVORIAGeneral.GetDataField("TypeOfDocumentTextual", Row)

                        Dim lsExecuteImmediately As String = gsRALVORIAGeneral.GetDataField("ExecuteImmediately", Row)
                        lblExecuteImmediately = False
                        If Not IsNothing(lsExecuteImmediately) Then
                            ' Only "true" in any letter case, or "1", turns ExecuteImmediately on.
                            If lsExecuteImmediately.ToLower = "true" Or lsExecuteImmediately = "1" Then lblExecuteImmediately = True
                        End If
                    Catch ex As Exception
                    End Try
                    ' Rows without a Type or DefinitionFile are dropped.
                    If lsType <> "" And lsDefinitionFile <> "" Then
                        Dim InspectionConnection As InspectionConnection_Type = InspectionConnection_Type.Unknown
                        ' Compared in lower case, with three spellings per form. Example: "IWL
                        ' Form" becomes "iwl form" and maps to PreparationIWLForm. Unrecognised
                        ' text keeps Unknown, which LoadAndValidateConfigurationManager rejects
                        ' with text 49.
                        Select Case lsType.ToLower
                            Case "PreparationIWLForm".ToLower, "IWLForm".ToLower, "IWL Form".ToLower
                                InspectionConnection = InspectionConnection_Type.PreparationIWLForm
                            Case "PreparationCSForm".ToLower, "CSForm".ToLower, "CS Form".ToLower
                                InspectionConnection = InspectionConnection_Type.PreparationCSForm
                            Case "PreparationIPForm".ToLower, "IPForm".ToLower, "IP Form".ToLower
                                InspectionConnection = InspectionConnection_Type.PreparationIPForm
                        End Select

                        ' Without a textual document type, the enum name is used, for example
                        ' "PreparationCSForm" or "Unknown".
                        If IsNothing(lsTypeOfDocumentTextual) OrElse lsTypeOfDocumentTextual.Trim = "" Then
                            lsTypeOfDocumentTextual = InspectionConnection.ToString
                        End If

                        icount4 += 1
                        ReDim Preserve InspectionDefinitionConnections(icount4)
                        InspectionDefinitionConnections(icount4).Type = InspectionConnection
                        InspectionDefinitionConnections(icount4).TypeFromXML = lsType
                        InspectionDefinitionConnections(icount4).DefinitionFile = lsDefinitionFile
                        InspectionDefinitionConnections(icount4).TypeOfDocumentTextual = lsTypeOfDocumentTextual
                        InspectionDefinitionConnections(icount4).ExecuteImmediately = lblExecuteImmediately

                    End If
                Next
            End If
        End If

        Table = Nothing
        Try
            Table = dsXML.Tables("FormsToBeCreatedStatus")
        Catch ex As Exception
        End Try
        Row = Nothing
        Try
            Row = Table.Rows(0)
        Catch ex As Exception
        End Try
        If IsNothing(Row) Then
        End If

        ' Reaching the end returns OK even when tables were missing; completeness is checked by
        ' LoadAndValidateConfigurationManager.
        Return ReadConfigConfigurationManager_Result

    End Function

    Public Overridable Sub SetLayoutSettingsExtraData(ByVal ProcessType As Integer, ByVal dtTableExtraData As DataTable, ByVal dtTableColumnLayout As DataTable, ByVal dtTableComboboxSelections As DataTable, ByVal IDDatabaseConnectionExtraData As Integer, ByRef NrExtraDataInterfaceSettings As Integer, ByRef DataConnections As RALVORIA_DataConnections_Data, ByVal dtTableDependendDateColumns As DataTable, ByVal Paths As RALVORIA_Paths_Config)

        ' Appends one ExtraDataInterfaceSettings entry for each DataTableExtraData row that
        ' belongs to IDDatabaseConnectionExtraData and whose Concerns equals ProcessType. Each
        ' entry carries its column layouts, combo selections and dependent date columns.
        ' NrExtraDataInterfaceSettings is the last used index and is shared across calls, so
        ' repeated calls keep appending; because DataConnections is ByRef, the ReDim Preserve
        ' reaches the caller's element.
        Dim drRowDataTable As DataRow
        Dim lsHlp As String
        Dim lsName As String
        Dim icount3 As Integer
        Dim iHlp As Integer

        ' When inactive nothing is appended, and the counter passed in stays unchanged.
        If Not gbActivated Then Exit Sub

        Dim iCountdrRowDataTable As Integer = dtTableExtraData.Rows.Count

        For xDataTable = 1 To iCountdrRowDataTable

            drRowDataTable = Nothing
            Try
                drRowDataTable = dtTableExtraData.Rows(xDataTable - 1)
            Catch ex As Exception
            End Try

            If Not IsNothing(drRowDataTable) Then
                'ok extra data connection object database gevonden

                Dim lsIDDatabaseConnectionExtraData_ID As String = gsRALVORIAGeneral.GetDataField("DatabaseConnectionExtraData_Id", drRowDataTable)
                ' Concerns starts at -1 and is converted from the field text. If conversion fails,
                ' -1 remains and the row is skipped by the next test.
                Dim lsConcerns As Integer = -1
                Try
                    lsConcerns = gsRALVORIAGeneral.GetDataField("Concerns", drRowDataTable)
                Catch ex As Exception
                End Try
                If lsIDDatabaseConnectionExtraData_ID <> "" And lsConcerns > -1 Then
                    ' The parent ID is compared numerically, so the text "2" matches the value 2.
                    If CDbl(lsIDDatabaseConnectionExtraData_ID) = IDDatabaseConnectionExtraData Then
                        If lsConcerns = ProcessType Then
                            'de bijbehorende controles opzoeken

                            NrExtraDataInterfaceSettings += 1
                            ' The counter was just advanced, and the array is grown to it while
                            ' keeping the entries made by earlier calls.
                            ReDim Preserve DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings)


                            With DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings)

                                .ConcernsDataType = ProcessType

                                .UniqueIdColumn = gsRALVORIAGeneral.GetDataField("UniqueIdColumn", drRowDataTable)

                                ' The variable is reused for this row's own DataTableExtraData_Id,
                                ' which links it to its column layout rows.
                                lsIDDatabaseConnectionExtraData_ID = gsRALVORIAGeneral.GetDataField("DataTableExtraData_Id", drRowDataTable)

                                ' Both checkbox flags are normalised to "1" or "0"; anything
                                ' except an exact "1" becomes "0".
                                .ShowCheckboxNotApplicable = gsRALVORIAGeneral.GetDataField("CheckboxNA", drRowDataTable)
                                If .ShowCheckboxNotApplicable <> "1" Then .ShowCheckboxNotApplicable = "0"
                                .ShowCheckboxMarkedAsFinished = gsRALVORIAGeneral.GetDataField("CheckboxManuallyFinished", drRowDataTable)
                                If .ShowCheckboxMarkedAsFinished <> "1" Then .ShowCheckboxMarkedAsFinished = "0"

                                Dim icount4 As Integer = -1
                                ' Starts with an empty layout array, so an entry without matching
                                ' layouts has Count 0; the validator reports that case as 0003.
                                DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout = New RALVORIA_DataConnectionsExtraData_ColumnLayout(icount4) {}

                                ' Layout rows are matched on DataTableExtraData_Id, trimmed and in
                                ' any letter case, and rows without a database field name are
                                ' ignored.
                                If lsIDDatabaseConnectionExtraData_ID <> "" AndAlso Not IsNothing(dtTableColumnLayout) AndAlso dtTableColumnLayout.Rows.Count > 0 Then
                                    'hij moet bestaan
                                    For Each drRowColumnLayout In dtTableColumnLayout.Rows
                                        Try
                                            lsHlp = gsRALVORIAGeneral.GetDataField("DataTableExtraData_Id", drRowColumnLayout)
                                            If lsHlp <> "" AndAlso lsHlp.Trim.ToLower = lsIDDatabaseConnectionExtraData_ID.ToLower Then
                                                lsHlp = gsRALVORIAGeneral.GetDataField("FieldNameDatabase", drRowColumnLayout)
                                                If lsHlp <> "" Then
                                                    'OK de database connection heeft columnlayout
                                                    icount4 += 1
                                                    ReDim Preserve DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4)
                                                    With DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4)
                                                        .FieldnameDatabase = lsHlp
                                                        .Label = gsRALVORIAGeneral.GetDataField("Label", drRowColumnLayout)
                                                        .TooltipText = gsRALVORIAGeneral.GetDataField("Tooltiptext", drRowColumnLayout)

                                                        ' Visible is false only for an exact "0", and
                                                        ' Editable is "0" only for an exact "0"; anything
                                                        ' else, including a missing field, means visible and
                                                        ' editable.
                                                        lsHlp = gsRALVORIAGeneral.GetDataField("Visible", drRowColumnLayout)
                                                        If lsHlp = "0" Then
                                                            .Visible = False
                                                        Else
                                                            .Visible = True
                                                        End If
                                                        lsHlp = gsRALVORIAGeneral.GetDataField("Editable", drRowColumnLayout)
                                                        If lsHlp = "0" Then
                                                            .Editable = "0"
                                                        Else
                                                            .Editable = "1"
                                                        End If

                                                        ' Width falls back to 10 when the text is not an
                                                        ' integer.
                                                        lsHlp = gsRALVORIAGeneral.GetDataField("Width", drRowColumnLayout)
                                                        iHlp = 10
                                                        Try
                                                            iHlp = CInt(lsHlp)
                                                        Catch ex As Exception
                                                        End Try

                                                        .Width = iHlp

                                                        ' StatusColumn and InspectionTypeColumn default to
                                                        ' "0" and become "1" only on an exact "1"; the
                                                        ' validator looks for these markers.
                                                        .StatusColumn = "0"
                                                        lsHlp = gsRALVORIAGeneral.GetDataField("StatusColumn", drRowColumnLayout)
                                                        If lsHlp = "1" Then
                                                            .StatusColumn = "1"
                                                        End If

                                                        .InspectionTypeColumn = "0"
                                                        lsHlp = gsRALVORIAGeneral.GetDataField("InspectionTypeColumn", drRowColumnLayout)
                                                        If lsHlp = "1" Then
                                                            .InspectionTypeColumn = "1"
                                                        End If

                                                        .ShowInDetails1 = "0"
                                                        .ShowInDetails2 = "0"

                                                        ' ShowInDetails1 keeps only "1" and ShowInDetails2
                                                        ' keeps "1" or "2"; any other value stays "0".
                                                        lsHlp = gsRALVORIAGeneral.GetDataField("ShowInDetails1", drRowColumnLayout)
                                                        If lsHlp = "1" Then
                                                            .ShowInDetails1 = lsHlp
                                                        End If
                                                        lsHlp = gsRALVORIAGeneral.GetDataField("ShowInDetails2", drRowColumnLayout)
                                                        If lsHlp = "1" Or lsHlp = "2" Then
                                                            .ShowInDetails2 = lsHlp
                                                        End If

                                                        .Type = gsRALVORIAGeneral.GetDataField("Type", drRowColumnLayout)

                                                        If .Type.ToLower = "combo" Or .Type.ToLower = "combobox" Then
                                                            'er zitten geen XxXXxx.ini files in dit type van xml

                                                            Dim lsIDColumnLayout As String = gsRALVORIAGeneral.GetDataField("ColumnLayout_Id", drRowColumnLayout)

                                                            Dim icount7 As Integer = -1

                                                            ' Combo columns always get a Selections array, empty
                                                            ' when no selection rows match.
                                                            DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).Selections = New RALVORIA_SelectionsCombo_Data(icount7) {}

                                                            If lsIDColumnLayout <> "" AndAlso Not IsNothing(dtTableComboboxSelections) AndAlso Not IsNothing(dtTableComboboxSelections.Rows) AndAlso dtTableComboboxSelections.Rows.Count > 0 Then
                                                                Dim lsColumnLayout_Id As String
                                                                Dim lsNaam As String
                                                                For Each drRowCombobox In dtTableComboboxSelections.Rows
                                                                    Try
                                                                        lsColumnLayout_Id = ""
                                                                        lsNaam = ""
                                                                        lsColumnLayout_Id = gsRALVORIAGeneral.GetDataField("ColumnLayout_Id", drRowCombobox)
                                                                        lsNaam = gsRALVORIAGeneral.GetDataField("Name", drRowCombobox)
                                                                    Catch ex As Exception
                                                                    End Try
                                                                    ' A selection row must carry the same
                                                                    ' ColumnLayout_Id and a non-empty Name.
                                                                    If lsColumnLayout_Id <> "" AndAlso lsColumnLayout_Id = lsIDColumnLayout AndAlso lsNaam <> "" Then
                                                                        'deze selection hoort bij de columnlayout

                                                                        If lsNaam.ToLower = "inspectors.ini" Or lsNaam.ToLower = "inspectors.ini" Then
                                                                            'de inspectors uit inspectors hieronder.
                                                                            If Not IsNothing(Paths) AndAlso Not IsNothing(Paths.RALVORIAServerConfig) AndAlso IO.File.Exists(Paths.RALVORIAServerConfig & "Inspectors.ini") Then
                                                                                ' A selection named inspectors.ini, in any letter
                                                                                ' case, is expanded into one selection per inspector
                                                                                ' from Inspectors.ini in RALVORIAServerConfig. When
                                                                                ' that file does not exist, nothing is added for it.
                                                                                Dim iniDoel As New RALVORIA.General.iniFile(Paths.RALVORIAServerConfig & "Inspectors.ini")
                                                                                Dim icount4Insp As Integer = 0
                                                                                Dim lsInspNickname As String
                                                                                Dim lblProtectedInspector As Boolean = False
                                                                                ' Reads sections Inspector1, Inspector2 and so on,
                                                                                ' key NickName, until the first empty value, so a
                                                                                ' gap ends the list. Example: with Inspector1 and
                                                                                ' Inspector2 filled and Inspector3 missing, two
                                                                                ' names are read.
                                                                                Do
                                                                                    icount4Insp += 1
                                                                                    lsInspNickname = iniDoel.GetString("Inspector" & icount4Insp, "NickName", "")
                                                                                    If lsInspNickname = "" Then Exit Do
                                                                                    ' A nickname is skipped when any selection already
                                                                                    ' in the list has the same name in any letter case,
                                                                                    ' including selections taken from earlier XML rows.
                                                                                    lblProtectedInspector = True
                                                                                    If icount7 > -1 Then

                                                                                        For iSelectionInsp = 1 To icount7 + 1
                                                                                            If DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).Selections(iSelectionInsp - 1).Name.ToLower = lsInspNickname.ToLower Then
                                                                                                lblProtectedInspector = False
                                                                                                Exit For
                                                                                            End If
                                                                                        Next

                                                                                    End If
                                                                                    If lblProtectedInspector Then
                                                                                        'deze selection hoort bij de columnlayout
                                                                                        icount7 += 1
                                                                                        ReDim Preserve DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).Selections(icount7)
                                                                                        With DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).Selections(icount7)
                                                                                            ' Inspector selections carry no status or SetWhen
                                                                                            ' flags.
                                                                                            .Name = lsInspNickname
                                                                                            'NtB dit is een selectie van de veld , waarde, inhoud refereet naar de database veldnaam
                                                                                            .StatusOverview = ""
                                                                                            .SetWhenSentToInspector = ""
                                                                                            .SetWhenResultsReceived = ""
                                                                                            .SetWhenCreated = ""
                                                                                            .SetWhenAuthorizedInspector = ""
                                                                                            .SetWhenAuthorizedSeniorInspector = ""
                                                                                            .SetWhenAuthorizedAKI = ""
                                                                                            .SetWhenSentMail = ""
                                                                                            .SetWhenSentNDT = ""
                                                                                            .SetWhenReceivedNDT = ""
                                                                                            .SetWhenExported = ""
                                                                                        End With
                                                                                    End If
                                                                                Loop
                                                                            End If

                                                                        Else

                                                                            'deze selection hoort bij de columnlayout
                                                                            icount7 += 1
                                                                            ' Ordinary selections copy their flags as read. XML
                                                                            ' columns spelled "Authorised" feed the fields
                                                                            ' spelled "Authorized".
                                                                            ReDim Preserve DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).Selections(icount7)
                                                                            With DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).Selections(icount7)
                                                                                .Name = lsNaam
                                                                                'NtB dit is een selectie van de veld , waarde, inhoud refereet naar de database veldnaam
                                                                                .StatusOverview = gsRALVORIAGeneral.GetDataField("StatusOverview", drRowCombobox)
                                                                                .SetWhenSentToInspector = gsRALVORIAGeneral.GetDataField("SetWhenSentToInspector", drRowCombobox)
                                                                                .SetWhenResultsReceived = gsRALVORIAGeneral.GetDataField("SetWhenResultsReceived", drRowCombobox)
                                                                                .SetWhenCreated = gsRALVORIAGeneral.GetDataField("SetWhenCreated", drRowCombobox)
                                                                                .SetWhenAuthorizedInspector = gsRALVORIAGeneral.GetDataField("SetWhenAuthorisedInspector", drRowCombobox)
                                                                                .SetWhenAuthorizedSeniorInspector = gsRALVORIAGeneral.GetDataField("SetWhenAuthorisedSeniorInspector", drRowCombobox)
                                                                                .SetWhenAuthorizedAKI = gsRALVORIAGeneral.GetDataField("SetWhenAuthorisedAKI", drRowCombobox)
                                                                                .SetWhenSentMail = gsRALVORIAGeneral.GetDataField("SetWhenSentMail", drRowCombobox)
                                                                                .SetWhenSentNDT = gsRALVORIAGeneral.GetDataField("SetWhenSentNDT", drRowCombobox)
                                                                                .SetWhenReceivedNDT = gsRALVORIAGeneral.GetDataField("SetWhenReceivedNDT", drRowCombobox)
                                                                                .SetWhenExported = gsRALVORIAGeneral.GetDataField("SetWhenExported", drRowCombobox)
                                                                                .ResultsInPartFinished = gsRALVORIAGeneral.GetDataField("ResultsInPartFinished", drRowCombobox)
                                                                            End With
                                                                        End If
                                                                    End If
                                                                Next
                                                            End If

                                                        End If

                                                        ' Every column gets a DependendDateColumns array, so
                                                        ' non-date columns have a zero-length array rather
                                                        ' than Nothing.
                                                        Dim icount9 As Integer = -1
                                                        DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).DependendDateColumns = New RALVORIA_DependendDateColumns(icount9) {}

                                                        ' Only "datetime" or "datetimepicker" columns
                                                        ' collect dependent columns, from DependentColumns
                                                        ' rows with the same ColumnLayout_Id and a non-empty
                                                        ' field name.
                                                        If .Type.ToLower = "datetime" Or .Type.ToLower = "datetimepicker" Then

                                                            Dim lsIDColumnLayout As String = gsRALVORIAGeneral.GetDataField("ColumnLayout_Id", drRowColumnLayout)


                                                            If lsIDColumnLayout <> "" AndAlso Not IsNothing(dtTableDependendDateColumns) AndAlso Not IsNothing(dtTableDependendDateColumns.Rows) AndAlso dtTableDependendDateColumns.Rows.Count > 0 Then
                                                                Dim lsColumnLayout_Id As String
                                                                Dim lsFieldNameDatabase As String
                                                                For Each drRowCombobox In dtTableDependendDateColumns.Rows
                                                                    Try
                                                                        lsColumnLayout_Id = ""
                                                                        lsFieldNameDatabase = ""
                                                                        lsColumnLayout_Id = gsRALVORIAGeneral.GetDataField("ColumnLayout_Id", drRowCombobox)
                                                                        lsFieldNameDatabase = gsRALVORIAGeneral.GetDataField("FieldNameDatabase", drRowCombobox)
                                                                    Catch ex As Exception
                                                                    End Try
                                                                    If lsColumnLayout_Id <> "" AndAlso lsColumnLayout_Id = lsIDColumnLayout AndAlso lsFieldNameDatabase <> "" Then
                                                                        'deze selection hoort bij de columnlayout
                                                                        icount9 += 1
                                                                        ReDim Preserve DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).DependendDateColumns(icount9)
                                                                        With DataConnections.DatabaseConnectionExtraData.ExtraDataInterfaceSettings(NrExtraDataInterfaceSettings).ColumnLayout(icount4).DependendDateColumns(icount9)
                                                                            .DatabaseFieldName = lsFieldNameDatabase
                                                                        End With
                                                                    End If
                                                                Next
                                                            End If

                                                        End If


                                                    End With

                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try
                                    Next
                                End If

                            End With

                        End If

                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Load, lees de configmgr.xml en configmgr.ini en geef de juiste informatie terug.
    ''' </summary>
    ''' <param name="ConfigFolder">de directory van de configmgr.xml</param>
    ''' <param name="GeneralConfig"></param>
    ''' <param name="Paths">paden naar de verschillende directories, bijvoorbeeld aanmaken data project. ProjectFolder</param>
    ''' <param name="FunctionLevels"></param>
    ''' <param name="Users"></param>
    ''' <param name="DataConnections"></param>
    ''' <param name="DirConfig">de aanmaak directory van de configfiles in users-config map</param>
    ''' <param name="IndexUser">de gebruikerslijst, de index in de lijst van users</param>
    ''' <param name="UserLogin">de huidige gebruiker die gelogd is op de pc</param>
    ''' <param name="EmailSettings"></param>
    ''' <param name="InspectionDefinitionConnections">de connecties</param>
    ''' <param name="Mode">kies progress control hij moet extra zoeken naar de controlefile scheduler RALVORIA IDS </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadAndValidateConfigurationManager(ByVal ConfigFolder As String, ByRef GeneralConfig As RALVORIA_General_Config, ByRef Paths As RALVORIA_Paths_Config, ByRef FunctionLevels() As RALVORIA_FunctionLevels_Data, ByRef Users() As RALVORIA_User_Data, ByRef DataConnections() As RALVORIA_DataConnections_Data, ByRef DirConfig As String, ByRef IndexUser As Integer, ByRef UserLogin As String, ByRef EmailSettings As EmailSettings, ByRef InspectionDefinitionConnections() As InspectionConnection, Optional Mode As String = "") As Boolean

        ' Reads with Mode "" so the XML part runs, then checks the results in a fixed order. The
        ' first failure shows a translated message with lsSoftwarename as caption and returns
        ' False, so later outputs such as DirConfig or the PROGRESSCONTROL paths may remain unset.
        Dim ReadConfigConfigurationManager_Result As ReadConfigConfigurationManager_Result = ReadConfigConfigurationManager(ConfigFolder, GeneralConfig, Paths, FunctionLevels, Users, DataConnections, EmailSettings, InspectionDefinitionConnections, "")
        If ReadConfigConfigurationManager_Result.Result <> ReadConfigConfigurationManager_ResultCode.OK Then
            ' The message adds the reader's own text and the result code name, for example
            ' "(XMLCouldNotBeOpened)".
            MessageBox.Show(gsRALVORIAGeneral.SetText(15, gsTranslationRALVORIAApp(15), gsShowTranslationNumbers) & " " & ReadConfigConfigurationManager_Result.Message & vbCrLf & "(" & ReadConfigConfigurationManager_Result.Result.ToString & ")", lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' At least one function level and one user must have survived reading.
        If IsNothing(FunctionLevels) OrElse FunctionLevels.Length < 1 Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(14, gsTranslationRALVORIAApp(14), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        If IsNothing(Users) OrElse Users.Length < 1 Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(20, gsTranslationRALVORIAApp(20), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If


        ' Each required folder is checked first for a value and then for existence, and each check
        ' has its own message number.
        If IsNothing(Paths) OrElse IsNothing(Paths.UsersFolder) OrElse Paths.UsersFolder.Trim = "" Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(16, gsTranslationRALVORIAApp(16), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        If Not IO.Directory.Exists(Paths.UsersFolder) Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(21, gsTranslationRALVORIAApp(21), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        If IsNothing(Paths) OrElse IsNothing(Paths.ProjectFolder) OrElse Paths.ProjectFolder.Trim = "" Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(47, gsTranslationRALVORIAApp(47), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        If Not IO.Directory.Exists(Paths.ProjectFolder) Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(48, gsTranslationRALVORIAApp(48), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        If IsNothing(Paths) OrElse IsNothing(Paths.InspectionDefinitions) OrElse Paths.InspectionDefinitions.Trim = "" Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(51, gsTranslationRALVORIAApp(51), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If
        If Not IO.Directory.Exists(Paths.InspectionDefinitions) Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(52, gsTranslationRALVORIAApp(52), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If



        'user info
        Try
            ' The Windows login of the current process is the identity looked up in Users.
            UserLogin = Environment.UserName
        Catch ex As Exception
            MessageBox.Show((gsRALVORIAGeneral.SetText(22, gsTranslationRALVORIAApp(22), gsShowTranslationNumbers) & " " & ex.Message), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        Dim lblUserFound As Boolean = False
        If UserLogin <> "" Then
            ' IndexUser is the loop variable itself, so after a match it holds that user's index
            ' for the caller. The comparison trims and ignores letter case: "User1 " matches the
            ' login "user1".
            For IndexUser = 0 To Users.Length - 1
                If UserLogin.ToLower.Trim = Users(IndexUser).Login.ToLower.Trim Then
                    lblUserFound = True
                    Exit For
                End If
            Next
        End If
        If Not lblUserFound Then
            MessageBox.Show((gsRALVORIAGeneral.SetText(17, gsTranslationRALVORIAApp(17), gsShowTranslationNumbers) & " " & UserLogin), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Creates <UsersFolder><Name>\Config step by step. Errors are ignored here because the
        ' existence check below reports them.
        If Not System.IO.Directory.Exists(Paths.UsersFolder & Users(IndexUser).Name) Then
            Try
                System.IO.Directory.CreateDirectory(Paths.UsersFolder & Users(IndexUser).Name)
            Catch ex As Exception
            End Try
        End If

        If Not System.IO.Directory.Exists(Paths.UsersFolder & Users(IndexUser).Name & "\Config") Then
            Try
                System.IO.Directory.CreateDirectory(Paths.UsersFolder & Users(IndexUser).Name & "\Config")
            Catch ex As Exception
            End Try
        End If

        DirConfig = gsRALVORIAGeneral.ProperPath(Paths.UsersFolder & Users(IndexUser).Name & "\Config")
        If Not IO.Directory.Exists(DirConfig) Then
            MessageBox.Show((gsRALVORIAGeneral.SetText(18, gsTranslationRALVORIAApp(18), gsShowTranslationNumbers) & " " & DirConfig), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Try
            ' A write test with the fixed file number 77: create TEST.LKO, write a line, close it
            ' and delete it. Any failure means the folder is not writable and shows text 19.
            FileOpen(77, DirConfig & "TEST.LKO", OpenMode.Output)
            WriteLine(77, "TEST")
            FileClose(77)
            IO.File.Delete(DirConfig & "TEST.LKO")
        Catch ex As Exception
            MessageBox.Show((gsRALVORIAGeneral.SetText(19, gsTranslationRALVORIAApp(19), gsShowTranslationNumbers) & " " & DirConfig), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try


        If IsNothing(Paths) OrElse IsNothing(Paths.Database) OrElse Paths.Database.Trim = "" Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(42, gsTranslationRALVORIAApp(42), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' The lock-file folder falls back to Database when it is missing or does not exist, and is
        ' normalised before the same write test.
        If IsNothing(Paths) OrElse IsNothing(Paths.LocationFilesLockingProject) OrElse Paths.LocationFilesLockingProject.Trim = "" OrElse Not IO.Directory.Exists(Paths.LocationFilesLockingProject) Then
            Paths.LocationFilesLockingProject = Paths.Database
        End If
        Paths.LocationFilesLockingProject = gsRALVORIAGeneral.ProperPath(Paths.LocationFilesLockingProject)

        Try
            FileOpen(77, Paths.LocationFilesLockingProject & "TEST.LKO", OpenMode.Output)
            WriteLine(77, "TEST")
            FileClose(77)
            IO.File.Delete(Paths.LocationFilesLockingProject & "TEST.LKO")
        Catch ex As Exception
            MessageBox.Show((gsRALVORIAGeneral.SetText(44, gsTranslationRALVORIAApp(44), gsShowTranslationNumbers) & " " & Paths.LocationFilesLockingProject), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try


        If IsNothing(Paths) OrElse IsNothing(Paths.RALVORIAServerConfig) OrElse Paths.RALVORIAServerConfig.Trim = "" Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(26, gsTranslationRALVORIAApp(26), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' Inspectors.ini must exist and contain at least Inspector1 with a NickName;
        ' SetLayoutSettingsExtraData expands combo lists from the same file.
        If Not IO.File.Exists(Paths.RALVORIAServerConfig & "Inspectors.ini") Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(27, gsTranslationRALVORIAApp(27), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Dim iniDoel As New RALVORIA.General.iniFile(Paths.RALVORIAServerConfig & "Inspectors.ini")

        Dim lsHlp = iniDoel.GetString("Inspector1", "NickName", "")

        If lsHlp = "" Then
            MessageBox.Show(gsRALVORIAGeneral.SetText(28, gsTranslationRALVORIAApp(28), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        ' An exact, upper-case match adds the checks that fill the four server and
        ' inspection-program folder paths.
        If Mode = "PROGRESSCONTROL" Then
            If Not System.IO.File.Exists(Paths.RALVORIAServerConfig & "RALVORIAServer.ini") Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(55, gsTranslationRALVORIAApp(55), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Dim iniDoel2 As New RALVORIA.General.iniFile(Paths.RALVORIAServerConfig & "RALVORIAServer.ini")
            ' DataToSend and ResultsPocketLRS in the [Directories] section must both name existing
            ' folders.
            lsHlp = iniDoel2.GetString("Directories", "DataToSend", "")
            If IsNothing(lsHlp) OrElse lsHlp.Trim = "" OrElse Not System.IO.Directory.Exists(lsHlp) Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(56, gsTranslationRALVORIAApp(56), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Paths.RALVORIAServerFolderSentData = lsHlp

            lsHlp = iniDoel2.GetString("Directories", "ResultsPocketLRS", "")
            If IsNothing(lsHlp) OrElse lsHlp.Trim = "" OrElse Not System.IO.Directory.Exists(lsHlp) Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(57, gsTranslationRALVORIAApp(57), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Paths.RALVORIAServerFolderReceivedResultsPocketLRS = lsHlp

            If IsNothing(Paths) OrElse IsNothing(Paths.TaldaToInspectionProgram) OrElse Paths.TaldaToInspectionProgram.Trim = "" Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(59, gsTranslationRALVORIAApp(59), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            ' The executable's name is appended after ProperPath, so the check passes only when
            ' the file sits directly in that folder.
            If Not System.IO.File.Exists(gsRALVORIAGeneral.ProperPath(Paths.TaldaToInspectionProgram) & "TaldaTo Inspection Tablet 2017.exe") Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(60, gsTranslationRALVORIAApp(60), gsShowTranslationNumbers) & " " & Paths.TaldaToInspectionProgram, lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            Dim iniDoel3 As RALVORIA.General.iniFile

            If IsNothing(Paths) OrElse IsNothing(Paths.TaldaToInspectionConfig) OrElse Paths.TaldaToInspectionConfig.Trim = "" Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(58, gsTranslationRALVORIAApp(58), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            If Not System.IO.File.Exists(gsRALVORIAGeneral.ProperPath(Paths.TaldaToInspectionConfig) & "PocketLRS.ini") Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(61, gsTranslationRALVORIAApp(61), gsShowTranslationNumbers) & " " & gsRALVORIAGeneral.ProperPath(Paths.TaldaToInspectionConfig) & "PocketLRS.ini", lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If

            iniDoel3 = New RALVORIA.General.iniFile(gsRALVORIAGeneral.ProperPath(Paths.TaldaToInspectionConfig) & "PocketLRS.ini")
            ' DirData and DirISP from the inspection config ini are normalised and must exist;
            ' DirISP is normalised once more when stored.
            lsHlp = gsRALVORIAGeneral.ProperPath(iniDoel3.GetString("Directories", "DirData", ""))
            If IsNothing(lsHlp) OrElse lsHlp.Trim = "" OrElse Not System.IO.Directory.Exists(lsHlp) Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(62, gsTranslationRALVORIAApp(62), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Paths.TaldaToInspectionData = lsHlp

            lsHlp = gsRALVORIAGeneral.ProperPath(iniDoel3.GetString("Directories", "DirISP", ""))
            If IsNothing(lsHlp) OrElse lsHlp.Trim = "" OrElse Not System.IO.Directory.Exists(lsHlp) Then
                MessageBox.Show(gsRALVORIAGeneral.SetText(63, gsTranslationRALVORIAApp(63), gsShowTranslationNumbers), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Paths.TaldaToInspectionInspections = gsRALVORIAGeneral.ProperPath(lsHlp)

        End If

        ' Access connections need an existing DataSourceFile, Oracle connections need a source, a
        ' user and a password, and every connection needs an extra-data ID.
        If DataConnections.Length > 0 Then
            For iCon = 0 To DataConnections.Length - 1
                If DataConnections(iCon).TypeOfConnection = DataConnectionTypeOfConnection.Access2007 Or DataConnections(iCon).TypeOfConnection = DataConnectionTypeOfConnection.Access2003 Then
                    If DataConnections(iCon).DataSourceFile = "" Or Not IO.File.Exists(DataConnections(iCon).DataSourceFile) Then
                        MessageBox.Show((gsRALVORIAGeneral.SetText(23, gsTranslationRALVORIAApp(23), gsShowTranslationNumbers) & " " & DataConnections(iCon).Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                End If
                If DataConnections(iCon).TypeOfConnection = DataConnectionTypeOfConnection.Oracle Then
                    If DataConnections(iCon).OracleDataSource = "" Or DataConnections(iCon).OracleUser = "" Or DataConnections(iCon).OraclePassword = "" Then
                        MessageBox.Show((gsRALVORIAGeneral.SetText(24, gsTranslationRALVORIAApp(24), gsShowTranslationNumbers) & " " & DataConnections(iCon).Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                End If
                If IsNothing(DataConnections(iCon).IDDatabaseConnectionExtraData) OrElse DataConnections(iCon).IDDatabaseConnectionExtraData = "" Then
                    MessageBox.Show((gsRALVORIAGeneral.SetText(43, gsTranslationRALVORIAApp(43), gsShowTranslationNumbers) & " " & DataConnections(iCon).Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If

            Next
        End If
        If DataConnections.Count > 0 Then
            For iCon = 0 To DataConnections.Count - 1
                ' Every connection needs at least one column layout, every layout needs a database
                ' field name, and at least one column must be visible in the overview.
                If IsNothing(DataConnections(iCon).ColumnLayout) OrElse DataConnections(iCon).ColumnLayout.Count = 0 Then
                    MessageBox.Show((gsRALVORIAGeneral.SetText(34, gsTranslationRALVORIAApp(34), gsShowTranslationNumbers) & " '" & DataConnections(iCon).Name & "'"), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                Dim lblTemp As Boolean = False
                For xColumn = 0 To DataConnections(iCon).ColumnLayout.Count - 1
                    If Not IsNothing(DataConnections(iCon).ColumnLayout(xColumn)) Then
                        If IsNothing(DataConnections(iCon).ColumnLayout(xColumn).FieldnameDatabase) OrElse DataConnections(iCon).ColumnLayout(xColumn).FieldnameDatabase.Trim = "" Then
                            MessageBox.Show((gsRALVORIAGeneral.SetText(36, gsTranslationRALVORIAApp(36), gsShowTranslationNumbers) & " " & DataConnections(iCon).Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return False
                        End If
                        If DataConnections(iCon).ColumnLayout(xColumn).VisibleOverview = "1" Then
                            lblTemp = True
                        End If
                    End If
                Next
                If Not lblTemp Then
                    MessageBox.Show((gsRALVORIAGeneral.SetText(35, gsTranslationRALVORIAApp(35), gsShowTranslationNumbers) & " " & DataConnections(iCon).Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                If Not IsNothing(DataConnections(iCon).DatabaseConnectionExtraData) Then
                    ' The extra-data block gets the same source checks as its connection, using
                    ' the block's own name in the message.
                    If DataConnections(iCon).DatabaseConnectionExtraData.TypeOfConnection = DataConnectionTypeOfConnection.Access2007 Or DataConnections(iCon).DatabaseConnectionExtraData.TypeOfConnection = DataConnectionTypeOfConnection.Access2003 Then
                        If DataConnections(iCon).DatabaseConnectionExtraData.DataSourceFile = "" Or Not IO.File.Exists(DataConnections(iCon).DatabaseConnectionExtraData.DataSourceFile) Then
                            MessageBox.Show((gsRALVORIAGeneral.SetText(23, gsTranslationRALVORIAApp(23), gsShowTranslationNumbers) & " " & DataConnections(iCon).DatabaseConnectionExtraData.Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return False
                        End If
                    End If
                    If DataConnections(iCon).DatabaseConnectionExtraData.TypeOfConnection = DataConnectionTypeOfConnection.Oracle Then
                        If DataConnections(iCon).DatabaseConnectionExtraData.OracleDataSource = "" Or DataConnections(iCon).DatabaseConnectionExtraData.OracleUser = "" Or DataConnections(iCon).DatabaseConnectionExtraData.OraclePassword = "" Then
                            MessageBox.Show((gsRALVORIAGeneral.SetText(24, gsTranslationRALVORIAApp(24), gsShowTranslationNumbers) & " " & DataConnections(iCon).DatabaseConnectionExtraData.Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return False
                        End If
                    End If

                    With DataConnections(iCon).DatabaseConnectionExtraData
                        ' A block without any interface settings fails with code 0001.
                        If .ExtraDataInterfaceSettings.Count = 0 Then
                            MessageBox.Show((gsRALVORIAGeneral.SetText(29, gsTranslationRALVORIAApp(29), gsShowTranslationNumbers) & " 0001 " & DataConnections(iCon).DatabaseConnectionExtraData.Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return False
                        Else

                            ' Holds one name per ConcernsDataType value. Each type met among the
                            ' settings blanks its slot, and the first slot still filled is
                            ' reported, so every one of the ten types must occur. Example: if only
                            ' OverviewNDT is missing, the message ends with "OverviewNDT".
                            Dim lsExtraDataConcerns(9) As String

                            lsExtraDataConcerns(0) = DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsToCreate.ToString
                            lsExtraDataConcerns(1) = DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsCreated.ToString
                            lsExtraDataConcerns(2) = DataConnectionsExtraData_ConcernsDataType.PreparationExternalDocuments.ToString

                            lsExtraDataConcerns(3) = DataConnectionsExtraData_ConcernsDataType.PreparationNDT.ToString
                            lsExtraDataConcerns(4) = DataConnectionsExtraData_ConcernsDataType.PreparationEventProgress.ToString
                            lsExtraDataConcerns(5) = DataConnectionsExtraData_ConcernsDataType.OverviewDocumentsToCreate.ToString
                            lsExtraDataConcerns(6) = DataConnectionsExtraData_ConcernsDataType.OverviewDocumentsCreated.ToString
                            lsExtraDataConcerns(7) = DataConnectionsExtraData_ConcernsDataType.OverviewExternalDocuments.ToString

                            lsExtraDataConcerns(8) = DataConnectionsExtraData_ConcernsDataType.OverviewEventProgress.ToString
                            lsExtraDataConcerns(9) = DataConnectionsExtraData_ConcernsDataType.OverviewNDT.ToString

                            For xSettings = 0 To .ExtraDataInterfaceSettings.Count - 1
                                Select Case .ExtraDataInterfaceSettings(xSettings).ConcernsDataType
                                    Case DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsToCreate
                                        lsExtraDataConcerns(0) = ""
                                    Case DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsCreated
                                        lsExtraDataConcerns(1) = ""
                                    Case DataConnectionsExtraData_ConcernsDataType.PreparationExternalDocuments
                                        lsExtraDataConcerns(2) = ""
                                    Case DataConnectionsExtraData_ConcernsDataType.PreparationNDT
                                        lsExtraDataConcerns(3) = ""
                                    Case DataConnectionsExtraData_ConcernsDataType.PreparationEventProgress
                                        lsExtraDataConcerns(4) = ""

                                    Case DataConnectionsExtraData_ConcernsDataType.OverviewDocumentsToCreate
                                        lsExtraDataConcerns(5) = ""
                                    Case DataConnectionsExtraData_ConcernsDataType.OverviewDocumentsCreated
                                        lsExtraDataConcerns(6) = ""
                                    Case DataConnectionsExtraData_ConcernsDataType.OverviewExternalDocuments
                                        lsExtraDataConcerns(7) = ""
                                    Case DataConnectionsExtraData_ConcernsDataType.OverviewEventProgress
                                        lsExtraDataConcerns(8) = ""
                                    Case DataConnectionsExtraData_ConcernsDataType.OverviewNDT
                                        lsExtraDataConcerns(9) = ""
                                End Select
                            Next
                            For xSettings = 0 To lsExtraDataConcerns.Count - 1
                                If lsExtraDataConcerns(xSettings) <> "" Then
                                    MessageBox.Show((gsRALVORIAGeneral.SetText(30, gsTranslationRALVORIAApp(30), gsShowTranslationNumbers) & " " & "0002 " & DataConnections(iCon).DatabaseConnectionExtraData.Name & " " & lsExtraDataConcerns(xSettings)), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return False
                                End If
                            Next
                            For xSettings = 0 To .ExtraDataInterfaceSettings.Count - 1
                                If IsNothing(.ExtraDataInterfaceSettings(xSettings).ColumnLayout) OrElse .ExtraDataInterfaceSettings(xSettings).ColumnLayout.Count = 0 Then
                                    MessageBox.Show((gsRALVORIAGeneral.SetText(31, gsTranslationRALVORIAApp(31), gsShowTranslationNumbers) & " 0003 " & DataConnections(iCon).DatabaseConnectionExtraData.Name), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Return False
                                Else
                                    Dim lblAssesmentcolumnOK As Boolean = False

                                    ' PreparationDocumentsToCreate, PreparationDocumentsCreated
                                    ' and PreparationNDT settings need a column marked as status
                                    ' column (0004); the other types pass.
                                    If .ExtraDataInterfaceSettings(xSettings).ConcernsDataType = DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsToCreate Or .ExtraDataInterfaceSettings(xSettings).ConcernsDataType = DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsCreated Or .ExtraDataInterfaceSettings(xSettings).ConcernsDataType = DataConnectionsExtraData_ConcernsDataType.PreparationNDT Then

                                        For xColumn = 0 To .ExtraDataInterfaceSettings(xSettings).ColumnLayout.Count - 1
                                            If .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).StatusColumn = "1" Then
                                                lblAssesmentcolumnOK = True
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        lblAssesmentcolumnOK = True
                                    End If
                                    If Not lblAssesmentcolumnOK Then
                                        MessageBox.Show((gsRALVORIAGeneral.SetText(32, gsTranslationRALVORIAApp(32), gsShowTranslationNumbers) & " " & "0004, " & DataConnections(iCon).DatabaseConnectionExtraData.Name & ", " & .ExtraDataInterfaceSettings(xSettings).ConcernsDataType.ToString), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Return False
                                    End If
                                    Dim lblInspectionTypecolumnOK As Boolean = False

                                    ' Only PreparationDocumentsToCreate also needs an inspection
                                    ' type column (0014).
                                    If .ExtraDataInterfaceSettings(xSettings).ConcernsDataType = DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsToCreate Then
                                        For xColumn = 0 To .ExtraDataInterfaceSettings(xSettings).ColumnLayout.Count - 1
                                            If .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).InspectionTypeColumn = "1" Then
                                                lblInspectionTypecolumnOK = True
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        lblInspectionTypecolumnOK = True
                                    End If
                                    If Not lblInspectionTypecolumnOK Then
                                        MessageBox.Show((gsRALVORIAGeneral.SetText(40, gsTranslationRALVORIAApp(40), gsShowTranslationNumbers) & ". 'InspectionTypeColumn' " & gsRALVORIAGeneral.SetText(41, gsTranslationRALVORIAApp(41), gsShowTranslationNumbers) & " " & "0014, " & DataConnections(iCon).DatabaseConnectionExtraData.Name & ", " & .ExtraDataInterfaceSettings(xSettings).ConcernsDataType.ToString), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Return False
                                    End If

                                    Dim lblSetWhenCreatedOK As Boolean = False
                                    Dim lblSetWhenSentToInspectorOK As Boolean = False
                                    Dim lblSetWhenResultsReceivedOK As Boolean = False

                                    ' For PreparationDocumentsToCreate, the selections of the
                                    ' first status column must between them have SetWhenCreated,
                                    ' SetWhenSentToInspector and SetWhenResultsReceived set to
                                    ' "1". Different selections may supply each flag, for example
                                    ' "New" for created and "Sent" for sent.
                                    If .ExtraDataInterfaceSettings(xSettings).ConcernsDataType = DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsToCreate Then

                                        For xColumn = 0 To .ExtraDataInterfaceSettings(xSettings).ColumnLayout.Count - 1
                                            If .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).StatusColumn = "1" Then
                                                If Not IsNothing(.ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn)) AndAlso .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).Selections.Count > 0 Then
                                                    For xSelections = 0 To .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).Selections.Count - 1
                                                        If .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).Selections(xSelections).SetWhenCreated = "1" Then
                                                            lblSetWhenCreatedOK = True
                                                        End If
                                                        If .ExtraDataInterfaceSettings(xSettings).ConcernsDataType = DataConnectionsExtraData_ConcernsDataType.PreparationDocumentsToCreate Then
                                                            If .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).Selections(xSelections).SetWhenSentToInspector = "1" Then
                                                                lblSetWhenSentToInspectorOK = True
                                                            End If
                                                            If .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).Selections(xSelections).SetWhenResultsReceived = "1" Then
                                                                lblSetWhenResultsReceivedOK = True
                                                            End If
                                                        Else
                                                            lblSetWhenSentToInspectorOK = True
                                                            lblSetWhenResultsReceivedOK = True
                                                        End If
                                                    Next
                                                End If
                                                ' Only the first status column is examined; later
                                                ' ones are ignored.
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        lblSetWhenCreatedOK = True
                                        lblSetWhenSentToInspectorOK = True
                                        lblSetWhenResultsReceivedOK = True
                                    End If
                                    If Not lblSetWhenCreatedOK Then
                                        MessageBox.Show((gsRALVORIAGeneral.SetText(33, gsTranslationRALVORIAApp(33), gsShowTranslationNumbers) & " " & "0005, " & DataConnections(iCon).DatabaseConnectionExtraData.Name & ", " & .ExtraDataInterfaceSettings(xSettings).ConcernsDataType.ToString), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Return False
                                    End If
                                    If Not lblSetWhenSentToInspectorOK Then
                                        MessageBox.Show((gsRALVORIAGeneral.SetText(38, gsTranslationRALVORIAApp(38), gsShowTranslationNumbers) & " " & "0006, " & DataConnections(iCon).DatabaseConnectionExtraData.Name & ", " & .ExtraDataInterfaceSettings(xSettings).ConcernsDataType.ToString), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Return False
                                    End If
                                    If Not lblSetWhenResultsReceivedOK Then
                                        MessageBox.Show((gsRALVORIAGeneral.SetText(39, gsTranslationRALVORIAApp(39), gsShowTranslationNumbers) & " " & "0007, " & DataConnections(iCon).DatabaseConnectionExtraData.Name & ", " & .ExtraDataInterfaceSettings(xSettings).ConcernsDataType.ToString), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Return False
                                    End If
                                    lblTemp = False
                                    ' Every settings entry needs at least one visible column.
                                    For xColumn = 0 To .ExtraDataInterfaceSettings(xSettings).ColumnLayout.Count - 1
                                        If .ExtraDataInterfaceSettings(xSettings).ColumnLayout(xColumn).Visible = "1" Then
                                            lblTemp = True
                                            Exit For
                                        End If
                                    Next
                                    If Not lblTemp Then
                                        MessageBox.Show((gsRALVORIAGeneral.SetText(37, gsTranslationRALVORIAApp(37), gsShowTranslationNumbers) & " " & "0006, " & DataConnections(iCon).Name & DataConnections(iCon).DatabaseConnectionExtraData.Name & ", " & .ExtraDataInterfaceSettings(xSettings).ConcernsDataType.ToString), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Return False
                                    End If

                                End If
                            Next
                        End If

                    End With
                End If
            Next
        End If

        If InspectionDefinitionConnections.Length > 0 Then
            For iCon = 0 To InspectionDefinitionConnections.Length - 1
                ' Types the reader did not recognise are rejected here, and the message shows the
                ' original XML text.
                If InspectionDefinitionConnections(iCon).Type = InspectionConnection_Type.Unknown Then
                    MessageBox.Show((gsRALVORIAGeneral.SetText(49, gsTranslationRALVORIAApp(49), gsShowTranslationNumbers) & " '" & InspectionDefinitionConnections(iCon).TypeFromXML & "'"), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False

                End If
                Dim lsDefinitionFile As String = InspectionDefinitionConnections(iCon).DefinitionFile
                Dim lblDefinitionFileExists As Boolean = False
                If IsNothing(lsDefinitionFile) OrElse lsDefinitionFile.Trim = "" Then
                    lblDefinitionFileExists = False
                Else
                    ' The file is tried as given, with .isp added when needed, and then inside the
                    ' InspectionDefinitions folder.
                    If Not lsDefinitionFile.EndsWith(".ISP") Then
                        lsDefinitionFile = lsDefinitionFile & ".isp"
                    End If
                    If IO.File.Exists(lsDefinitionFile) Then
                        lblDefinitionFileExists = True
                    End If

                    If Not lblDefinitionFileExists Then
                        If IO.File.Exists(gsRALVORIAGeneral.ProperPath(Paths.InspectionDefinitions) & lsDefinitionFile) Then
                            lsDefinitionFile = gsRALVORIAGeneral.ProperPath(Paths.InspectionDefinitions) & lsDefinitionFile
                            lblDefinitionFileExists = True
                        End If
                    End If
                End If
                If Not lblDefinitionFileExists Then
                    MessageBox.Show((gsRALVORIAGeneral.SetText(50, gsTranslationRALVORIAApp(50), gsShowTranslationNumbers) & " '" & InspectionDefinitionConnections(iCon).TypeFromXML & ", " & lsDefinitionFile & "'"), lsSoftwarename, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                Else
                    ' The resolved path is written back, so callers receive a file name that
                    ' exists.
                    InspectionDefinitionConnections(iCon).DefinitionFile = lsDefinitionFile
                End If

            Next
        End If

        Return True

    End Function

#End Region

#Region "gebruikersconnecties"

    Public Overridable Sub DbSetConnection(ByVal ConnectionType As DataConnectionTypeOfConnection, ByVal AccessDataSource As String, ByVal OracleDataSource As String, ByVal OracleUser As String, ByVal OraclePassword As String, ByRef oConnection As System.Data.OleDb.OleDbConnection)

        ' The caller must supply an already created connection; only its ConnectionString is set,
        ' and an unlisted type leaves it unchanged. Setting the string on an open connection
        ' throws, which is caught and logged.
        If Not gbActivated Then Exit Sub

        If gsLogFile <> "" Then
        End If

        Try
            If ConnectionType = DataConnectionTypeOfConnection.Access2007 Then
                ' Access2007 uses the ACE 12.0 provider and Access2003 uses Jet 4.0, both with the
                ' Admin user and the file as data source.
                oConnection.ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;User ID=Admin;Data Source=" & AccessDataSource
            ElseIf ConnectionType = DataConnectionTypeOfConnection.Access2003 Then
                oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & AccessDataSource
            ElseIf ConnectionType = DataConnectionTypeOfConnection.Oracle Then
                ' Oracle goes through the msdaora provider, and the user and password are placed
                ' into the connection string.
                oConnection.ConnectionString = "Provider=msdaora;Data Source=" & OracleDataSource & ";User Id=" & OracleUser & ";Password=" & OraclePassword & ";"
            End If
        Catch ex As Exception
            If gsLogFile <> "" Then
                gsRALVORIAGeneral.ToLog("DbSetConnection error" & ex.Message)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Connection.
    ''' </summary>
    ''' <param name="SQLQuerry">De query van de dataconnection.</param>
    ''' <param name="oDataset"></param>
    ''' <param name="oOleDbAdapter"></param>
    ''' <param name="oConnection"></param>
    ''' <param name="Modus">dit is technisch verouderd 'SAVEROW</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function ConnectDatabase(ByVal SQLQuerry As String, ByRef oDataset As DataSet, ByRef oOleDbAdapter As System.Data.OleDb.OleDbDataAdapter, ByRef oConnection As System.Data.OleDb.OleDbConnection, ByVal Modus As String) As ConnectDatabase_ResultCode

        ' Fills a new DataSet from SQLQuerry over oConnection and returns the adapter for later
        ' updates. Modus "SAVEROW" only selects different message texts.
        If Not gbActivated Then Return ConnectDatabase_ResultCode.NOTACTIVATED

        If gsLogFile <> "" Then
            gsRALVORIAGeneral.ToLog("ConnectDatabase start")
            gsRALVORIAGeneral.ToLog("SQLQuerry=" & SQLQuerry)
        End If

        Dim lReturn As ConnectDatabase_ResultCode = ConnectDatabase_ResultCode.OK

        ' Without a connection object, an error box is shown and IncorrectConfiguration is
        ' returned.
        If IsNothing(oConnection) Then
            If Modus = "SAVEROW" Then
                MsgBox(gsRALVORIAGeneral.SetText(45, gsTranslationRALVORIAApp(45), gsShowTranslationNumbers) & " Connection not valid", MsgBoxStyle.Exclamation, lsSoftwarename)
            Else
                MsgBox(gsRALVORIAGeneral.SetText(12, gsTranslationRALVORIAApp(12), gsShowTranslationNumbers) & " Connection not valid", MsgBoxStyle.Exclamation, lsSoftwarename)
            End If
            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ConnectDatabase error IncorrectConfiguration")
            Return ConnectDatabase_ResultCode.IncorrectConfiguration
        End If

        Dim sqlcommand As New System.Data.OleDb.OleDbCommand(SQLQuerry)
        ' Fresh DataSet and adapter objects replace whatever the caller passed in.
        oDataset = New DataSet
        oOleDbAdapter = New System.Data.OleDb.OleDbDataAdapter

        ' Locking on the connection object keeps threads that share it from opening, filling and
        ' closing it at the same time.
        SyncLock oConnection
            ' Open the connection
            Dim lblOpened As Boolean = False
            Dim lsError As String = ""
            Dim lsDateNow As Date = Now
            Do Until lblOpened
                ' Gives up once the Seconds part of the elapsed time exceeds 10, after showing the
                ' last open error and logging it. Between attempts it waits 10 × 200 ms = 2 s
                ' while pumping messages.
                If Now.Subtract(lsDateNow).Seconds > 10 Then
                    If Modus = "SAVEROW" Then
                        MsgBox(gsRALVORIAGeneral.SetText(45, gsTranslationRALVORIAApp(45), gsShowTranslationNumbers) & " Connection not valid", MsgBoxStyle.Exclamation, lsSoftwarename)
                    Else
                        MsgBox(gsRALVORIAGeneral.SetText(12, gsTranslationRALVORIAApp(12), gsShowTranslationNumbers) & " " & lsError, MsgBoxStyle.Exclamation, lsSoftwarename)
                    End If
                    lReturn = ConnectDatabase_ResultCode.ConnectionTimedOut
                    If gsLogFile <> "" Then
                        gsRALVORIAGeneral.ToLog("ConnectDatabase Connection Timed Out error=" & lsError)
                    End If
                    ' Leaving the function from inside SyncLock releases the lock.
                    Exit Function
                End If
                Try
                    oConnection.Open()
                    lblOpened = True
                    Exit Do
                Catch ex As Exception
                    lsError = ex.Message
                End Try

                If lblOpened = False Then
                    For i As Integer = 1 To 10
                        System.Threading.Thread.Sleep(200)
                        Application.DoEvents()
                    Next
                End If
            Loop

            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ConnectDatabase instellen")

            sqlcommand.CommandType = CommandType.Text
            sqlcommand.Connection = oConnection
            oOleDbAdapter.SelectCommand = sqlcommand
            ' The command builder attaches to the adapter and generates insert, update and delete
            ' commands from the SELECT when the caller later calls Update.
            Dim cb As New System.Data.OleDb.OleDbCommandBuilder(oOleDbAdapter)

            Try
                ' A fill error shows text 46 or 11, logs the message and leaves the function.
                oOleDbAdapter.Fill(oDataset)
            Catch ex As Exception
                If Modus = "SAVEROW" Then
                    MsgBox(gsRALVORIAGeneral.SetText(46, gsTranslationRALVORIAApp(46), gsShowTranslationNumbers) & " " & ex.Message, MsgBoxStyle.Exclamation, lsSoftwarename)
                Else
                    MsgBox(gsRALVORIAGeneral.SetText(11, gsTranslationRALVORIAApp(11), gsShowTranslationNumbers) & " " & ex.Message, MsgBoxStyle.Exclamation, lsSoftwarename)
                End If
                lReturn = ConnectDatabase_ResultCode.DatabaseFillError
                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ConnectDatabase Database Fill error=" & ex.Message)
                Exit Function
            End Try

            If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ConnectDatabase Database Fill OK")

            'test dataset is gevuld met tables anders is connectie niet in orde
            If oDataset.Tables.Count = 0 Then
                ' A fill that produced no tables counts as failure and returns NoTableInDatabase;
                ' the connection is still closed below.
                If Modus = "SAVEROW" Then
                    MsgBox(gsRALVORIAGeneral.SetText(46, gsTranslationRALVORIAApp(46), gsShowTranslationNumbers) & " No tables in dataset", MsgBoxStyle.Exclamation, lsSoftwarename)
                Else
                    MsgBox(gsRALVORIAGeneral.SetText(13, gsTranslationRALVORIAApp(13), gsShowTranslationNumbers), MsgBoxStyle.Exclamation, lsSoftwarename)
                End If
                lReturn = ConnectDatabase_ResultCode.NoTableInDatabase
                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ConnectDatabase No Table in Database")

            Else
                If gsLogFile <> "" Then gsRALVORIAGeneral.ToLog("ConnectDatabase finished")

            End If

            ' Close the connection
            Try
                ' Closes after filling, so the DataSet works disconnected; the adapter opens the
                ' closed connection again by itself when Update is called.
                oConnection.Close()

                sqlcommand.Dispose()
            Catch ex As Exception
            End Try
        End SyncLock

        Return lReturn

    End Function

#End Region

#Region "thumbs"

    Public Function FilenameIsThumb(ByVal lsFile As String, ByRef lsBasisnaam As String, ByRef lsExtensie As String) As Boolean
        ' Splits at the last dot. Example: "C:\p\foto_thumb.jpg" gives extension "jpg" and base
        ' name "C:\p\foto" and returns True.
        Dim lsFotonaamThumb As String = lsFile
        ' A name without a dot returns False and leaves both ByRef outputs untouched.
        If lsFotonaamThumb.LastIndexOf(".") = -1 Then
            Return False
        End If
        lsExtensie = lsFotonaamThumb.Substring(lsFotonaamThumb.LastIndexOf(".") + 1)
        lsFotonaamThumb = lsFotonaamThumb.Substring(0, lsFotonaamThumb.LastIndexOf(".") + 1)
        If lsFotonaamThumb.ToLower.EndsWith("_thumb.") Then
            lsBasisnaam = lsFotonaamThumb.Substring(0, lsFotonaamThumb.Length - 7)
            Return True
        End If

        Return False

    End Function

    Public Function CreateThumbOfPicture(ByVal lsFile As String, ByVal lbForceNew As Boolean, ByRef lsFotonaamThumb As String, ByVal lsDirProjectAktueel As String) As Boolean

        ' A path already inside a Thumb folder with a _thumb name is used as is; otherwise
        ' "_Thumb" is inserted before the last four characters, the dot and a three-letter
        ' extension.
        If lsFile.ToLower.IndexOf("\thumb\") > 0 And lsFile.ToLower.IndexOf("_thumb.") > 0 Then
            lsFotonaamThumb = lsFile
        Else
            lsFotonaamThumb = lsFile.Substring(0, lsFile.Length - 4) & "_Thumb" & lsFile.Substring(lsFile.Length - 4)
        End If

        ' A bare file name is placed under lsDirProjectAktueel, which must end with a path
        ' separator.
        If lsFile.IndexOf("\") = -1 Then lsFotonaamThumb = lsDirProjectAktueel & lsFotonaamThumb

        ' Makes sure the project's Thumb folder exists; failures are ignored.
        If Not IO.Directory.Exists(lsDirProjectAktueel & "Thumb\") Then
            Try
                IO.Directory.CreateDirectory(lsDirProjectAktueel & "Thumb\")
            Catch ex As Exception
            End Try
        End If

        ' Moves the name into a Thumb subfolder of its own directory. Example: "C:\proj\img.jpg"
        ' becomes "C:\proj\Thumb\img_Thumb.jpg".
        If lsFotonaamThumb.ToLower.IndexOf("\thumb\") < 0 Then
            lsFotonaamThumb = lsFotonaamThumb.Substring(0, lsFotonaamThumb.LastIndexOf("\")) & "\Thumb" & lsFotonaamThumb.Substring(lsFotonaamThumb.LastIndexOf("\"))
        End If


        ' Forcing a new thumbnail removes the .jpg and .jht files with the thumbnail's base name,
        ' so the existence test below then rebuilds it.
        If lbForceNew Then
            Try
                IO.File.Delete(lsFotonaamThumb.Substring(0, lsFotonaamThumb.Length - 4) & ".jpg")
            Catch ex As Exception
            End Try
            Try
                IO.File.Delete(lsFotonaamThumb.Substring(0, lsFotonaamThumb.Length - 4) & ".jht")
            Catch ex As Exception
            End Try
        End If

        If Not IO.File.Exists(lsFotonaamThumb) Then
            Try
                ' The source is read fully into memory before decoding, so the picture file is not
                ' kept open by the Image object.
                Dim oImg As System.Drawing.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(lsFile)))
                Dim lidivaster As Double = 1
                Dim liImgWidht As Integer = oImg.Width
                Dim liImgHeigth As Integer = oImg.Height
                Dim liNewWidht As Integer = 200
                Dim liNewHeigth As Integer = 100


                ' Scales the longer side to liThumbSize and keeps the aspect ratio. Example: 4000
                ' × 3000 with size 200 gives a divisor of 20 and a 200 × 150 thumbnail. Square
                ' images match neither branch and keep 200 × 100.
                If liThumbSize > 50 Then
                    If (liImgWidht > liImgHeigth) Then
                        lidivaster = (liImgWidht / liThumbSize)
                        liNewHeigth = CInt(liImgHeigth / lidivaster)
                        liNewWidht = CInt(liImgWidht / lidivaster)
                    ElseIf (liImgHeigth > liImgWidht) Then
                        lidivaster = (liImgHeigth / liThumbSize)
                        liNewHeigth = CInt(liImgHeigth / lidivaster)
                        liNewWidht = CInt(liImgWidht / lidivaster)
                    End If
                End If

                'Save Thumb
                Dim ResizedImage As Bitmap = New Bitmap(oImg, liNewWidht, liNewHeigth)
                ' FileMode.Create overwrites, and the thumbnail is always saved as JPEG whatever
                ' its extension.
                Using ThumbStream As New IO.FileStream(lsFotonaamThumb, IO.FileMode.Create)
                    ResizedImage.Save(ThumbStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                End Using

                oImg.Dispose()
                ResizedImage.Dispose()

                oImg = Nothing
                ResizedImage = Nothing

            Catch ex As Exception
            End Try
        End If

        ' Returns whether the thumbnail file exists afterwards, which also covers thumbnails that
        ' existed before the call.
        If IO.File.Exists(lsFotonaamThumb) Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

#Region "MS ACCESS DB"

    Public Sub dbSetConnectionAccess(ByVal lsDBSource As String, ByRef oConnection As System.Data.OleDb.OleDbConnection)
        Dim lbopgehaald As Boolean = False
        ' Only sets the Jet 4.0 connection string; the caller opens the connection.
        oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & lsDBSource
    End Sub

    Public Sub dbOpenConnection(ByVal lsSource As String, ByRef oConnection As System.Data.OleDb.OleDbConnection)

        ' Retries Open without pause until it succeeds. Once the Seconds part of the elapsed time
        ' passes 5, it returns silently with the connection still closed, so callers must check
        ' its State.
        Dim lbopened As Boolean = False
        Dim lbWachtenOpOpen As Boolean = False
        Dim lsNu As Date = Now
        Do Until lbopened
            If Not lbWachtenOpOpen And Now.Subtract(lsNu).Seconds > 5 Then
                lbWachtenOpOpen = True
                Exit Sub
            End If

            Try
                oConnection.Open()
                lbopened = True
            Catch ex As Exception

            End Try

            If lbWachtenOpOpen Then
                For i As Integer = 1 To 10
                    System.Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Next
            End If
        Loop

    End Sub

#End Region

    ''' <summary>
    ''' om te checken of een camera is aangeschakeld.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsCameraAvailable() As Boolean

        Dim CountCameras = -1

        'Check if there is a Camera

        Try
            ' Enumerates the DirectShow video input devices through AForge; if enumeration throws,
            ' the count stays -1.
            Dim VideoDevices As New AForge.Video.DirectShow.FilterInfoCollection(AForge.Video.DirectShow.FilterCategory.VideoInputDevice)

            CountCameras = VideoDevices.Count

        Catch ex As Exception

        End Try

        ' Any count above zero means a camera is available.
        If CountCameras > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' haal de xml versie op o.a. voor het updaten van je xml file.
    ''' </summary>
    ''' <param name="fileLocation">de locatie van een xml</param>
    ''' <returns>xml versie</returns>
    ''' <remarks></remarks>
    Shared Function GetXmlVersion(ByVal fileLocation As String) As String

        ' Shared, so it can be called without an instance or activation.
        Dim xdoc As New Xml.XmlDocument
        xdoc.XmlResolver = Nothing
        Dim lsXMLVersion As String = ""

        Try
            xdoc.Load(fileLocation)
            ' Takes the whole document as text; a load failure leaves it empty and yields "1.0".
            lsXMLVersion = xdoc.InnerXml
        Catch ex As Exception
        End Try

        Dim lsVersie As String = "1.0"
        ' Takes the text after the first "version=" in any letter case, drops an opening double
        ' quote and cuts at the next one. The first occurrence wins, so a document with an XML
        ' declaration returns the declaration's version, for example "1.0".
        If Not IsNothing(lsXMLVersion) AndAlso lsXMLVersion.ToLower.IndexOf("version=".ToLower) > -1 Then

            lsXMLVersion = lsXMLVersion.Substring(lsXMLVersion.ToLower.IndexOf("version=".ToLower) + "version=".Length).Trim
            If lsXMLVersion.StartsWith(Chr(34)) Then lsXMLVersion = lsXMLVersion.Substring(1)
            If lsXMLVersion.ToLower.IndexOf("""".ToLower) > -1 Then
                lsXMLVersion = lsXMLVersion.Substring(0, lsXMLVersion.ToLower.IndexOf("""".ToLower)).Trim
                If lsXMLVersion <> "" Then
                    lsVersie = lsXMLVersion
                End If
            End If
        End If

        Return lsVersie

    End Function

    ''' <summary>
    ''' toevoegingen van velden aan een read only bestande database.
    ''' </summary>
    ''' <param name="FieldName">de velnaam uit de kolommen</param>
    ''' <param name="Value">wat er ingevuld word als waarde, Value - de waarde. Als nothing dan geen waarde. Als een waarde bepaalde lengte is moet wordt dit begrensd op Gemiddelde waarde = lengte. </param>
    ''' <param name="NewRow">de row in de dataset</param>
    ''' <param name="Length">de maximum lengte van de waarde.</param>
    ''' <remarks></remarks>
    Public Sub AddToDataRow(ByVal FieldName As String, ByVal Value As String, ByRef NewRow As DataRow, ByVal Length As Integer)
        ' Nothing becomes an empty string, so the length check below cannot fail on it.
        If IsNothing(Value) Then Value = ""
        Dim lsDatacolumn As DataColumn = New DataColumn(FieldName)

        ' Truncates only when Length is positive and exceeded, then trims. Example: "ab cdef" with
        ' Length 3 becomes "ab".
        If Length > 0 Then
            If Value.Length > Length Then
                Value = Value.Substring(0, Length).Trim
            End If
        End If
        Try
            ' Writes an empty string first and then the value. An unknown column or a rejected
            ' value is swallowed and the row keeps what it had.
            NewRow.Item(FieldName) = ""
            NewRow.Item(FieldName) = Value
        Catch ex As Exception
            Dim lshlp As String = ""
        End Try
    End Sub

    Public Function LogPermissionAskFor(ByVal ConfigurationFile As String, ByVal gsSoftwareNaam As String, ByVal gsVersie As String, ByVal gsSerienumLicentie As String, ByVal gsCompany As String, ByVal gsCompanyRALVORIABedrijfID As String, ByVal gsCryptoLicenceMachinecode As String, ByVal gsMyIp As String, ByRef DONotLogDirect As Boolean) As String
        Try
            Dim iniDoel As New RALVORIA.General.iniFile(ConfigurationFile)

            ' The [Log] Permission value decides what happens: "OK" and "NOTOK" skip the question
            ' and fall through to "NONE"; any other value asks the user.
            Dim sPermission As String = iniDoel.GetAppSetting("Log", "Permission", "")
            'NOTE the file can have 3 states !!!!! OK, NOTOK and empty !!!!

            If sPermission <> "OK" Then
                If sPermission <> "NOTOK" Then

                    ' Yes, No and Cancel map to "OK", "NOTOK" and "NONE". Cancel stores an empty
                    ' value, so the question comes back next time.
                    Select Case MsgBox(gsRALVORIAGeneral.SetText(66, gsTranslationRALVORIAApp(66), gsShowTranslationNumbers), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, gsRALVORIAGeneral.SetText(65, gsTranslationRALVORIAApp(65), gsShowTranslationNumbers))
                        Case MsgBoxResult.Yes
                            Try
                                iniDoel.WriteString("Log", "Permission", "OK")
                            Catch ex As Exception
                            End Try
                            ' The consent itself is logged directly with type 80 and severity 99,
                            ' passing "OK" as permission so the record is not suppressed.
                            LogToDBdirect(gsSoftwareNaam, gsVersie, gsSerienumLicentie, gsCompany, gsCompanyRALVORIABedrijfID, "Log permission", "Log permission: " & Now.ToString & ", IP=" & gsMyIp & ", " & gsCompany, 80, 99, "OK", DONotLogDirect)
                            Return "OK"
                        Case MsgBoxResult.No
                            Try
                                iniDoel.WriteString("Log", "Permission", "NOTOK")
                            Catch ex As Exception
                            End Try
                            If IsNothing(gsCryptoLicenceMachinecode) Then gsCryptoLicenceMachinecode = ""
                            ' The refusal is also logged once, again with "OK" as permission so
                            ' that this last record is sent.
                            LogToDBdirect(gsSoftwareNaam, gsVersie, gsSerienumLicentie, gsCompany, gsCompanyRALVORIABedrijfID, "NO Log permission", "NO Log permission: " & Now.ToString & ", IP=" & gsMyIp & ", " & gsCompany, 80, 99, "OK", DONotLogDirect)

                            Return "NOTOK"
                        Case Else
                            Try
                                iniDoel.WriteString("Log", "Permission", "")
                            Catch ex As Exception
                            End Try
                            Return "NONE"
                    End Select
                End If
            End If

        Catch ex As Exception
        End Try

        ' Reached when a permission was already stored or an error occurred.
        Return "NONE"
    End Function


    Public Function LogPermissionRead(ByVal ConfigurationFile As String) As String
        ' A missing file counts as permission.
        If IO.File.Exists(ConfigurationFile) Then
            Try
                Dim iniDoel As New RALVORIA.General.iniFile(ConfigurationFile)
                Dim sPermission As String = iniDoel.GetAppSetting("Log", "Permission", "")
                ' Only a value starting with NOTOK, after trimming and in any letter case, denies;
                ' an empty value yields "OK", unlike LogPermissionAskFor, which asks in that case.
                If sPermission.Trim.ToUpper.StartsWith("NOTOK") Then
                    Return "NOTOK"
                End If
            Catch ex As Exception
            End Try
        End If
        Return "OK"
    End Function


End Class
