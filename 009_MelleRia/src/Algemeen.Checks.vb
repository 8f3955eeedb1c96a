' Shared helpers for a partial class: a low-disk warning, thumbnail file naming and JPEG thumbnail
' creation, a compact date stamp, a video-camera check, OleDb connection setup and opening, and a
' converter from a boolean status into a ResultFunctionSubCall. It also holds editing rules for
' pipe-separated record strings and the removal of '|' and '#' from TextBox or ComboBox input.
' Other helpers resolve a cfg file against a project and a central config folder. Most failures
' are caught and turned into a return value or no action rather than raised. The last two methods
' share a set of class-level sample counters: one zeroes them and the other reports whether any is
' above zero.
Imports AForge.Video
Imports AForge.Video.DirectShow

Partial Public Class Algemeen

    ''' <summary>
    ''' Warns with a message box when free space falls below ldGrenswaarde, given in GiB; it stays
    ''' silent when the space could not be read. lsDisk must have at least three characters, since
    ''' its second and third characters are read outside any Try.
    ''' </summary>
    Public Sub CheckDiskSpace(ByVal lsDisk As String,
                                ByVal ldGrenswaarde As Double,
                                ByVal lsMessage1 As String,
                                ByVal lsMessage2 As String,
                                ByVal lsMessage3 As String,
                                ByVal lsMessage4 As String)
        Dim lFS As IO.DriveInfo
        Dim lbResult As Boolean
        Dim ldTotalAantalBytes As Long
        Dim ldTotalAantalFreeBytes As Long
        Dim ldFreeBytesForUser As Long
        Dim ldBeschikbareDiskruimte As Double
        Dim lsDrive As String
        Dim lsReturn As String

        ''Bepaal de vrije ruimte
        ''----------------------------------------
        ldBeschikbareDiskruimte = -1
        ' A path without a drive letter and ":\" (for example a network share) goes whole to
        ' GetDiskFreeSpaceEx. On success the first returned count, ldTotalAantalBytes, is the
        ' value checked. A failure leaves -1.
        If lsDisk.Substring(1, 2) <> ":\" Then
            lsDrive = lsDisk
            Try
                lbResult = GetDiskFreeSpaceEx(lsDrive, ldTotalAantalBytes, ldTotalAantalFreeBytes, ldFreeBytesForUser)
                If lbResult Then
                    ldBeschikbareDiskruimte = ldTotalAantalBytes
                End If
            Catch ex As Exception
                ldBeschikbareDiskruimte = -1
            End Try
        Else
            Try
                ' For a drive-letter path only the root such as "C:\" is used, and
                ' AvailableFreeSpace gives the bytes free to the current user.
                lsDrive = lsDisk.Substring(0, 3)
                lFS = My.Computer.FileSystem.GetDriveInfo(lsDrive)
                ldBeschikbareDiskruimte = lFS.AvailableFreeSpace
            Catch ex As Exception
                ldBeschikbareDiskruimte = -1
            End Try
        End If

        ''Het resultaat is in bytes. Omrekenen in Gb
        ''---------------------------------------------
        If ldBeschikbareDiskruimte > 0 Then
            Try
                ' Three divisions by 1024 turn bytes into GiB, e.g. 5,368,709,120 bytes becomes
                ' 5.0.
                ldBeschikbareDiskruimte /= 1024
                ldBeschikbareDiskruimte /= 1024
                ldBeschikbareDiskruimte /= 1024
            Catch ex As Exception
                ldBeschikbareDiskruimte = -1
            End Try
            ' A failed read (-1) or zero never reaches this test, so the message only appears for
            ' a real positive value below the threshold.
            If ldBeschikbareDiskruimte > 0 And ldBeschikbareDiskruimte < ldGrenswaarde Then
                Dim lsGrens As String
                If ldGrenswaarde < 1 Then
                    lsGrens = Format(ldGrenswaarde, "#,##0.0") & " Gb"
                Else
                    lsGrens = Format(ldGrenswaarde, "#,##0.0") & " Gb"
                End If
                ' The message is built as message1 (free Gb) message2 (threshold)! message3
                ' 'drive' message4, so the four texts must read as one sentence around those
                ' inserted values.
                MsgBox(lsMessage1 & " (" & Format(ldBeschikbareDiskruimte, "#,##0.0") & " Gb) " & lsMessage2 & " (" & lsGrens & ")! " & lsMessage3 & " '" & lsDrive & "' " & lsMessage4, vbOKOnly Or vbExclamation, lsSoftwarenaam)
            End If
        End If
    End Sub

    ''' <summary>
    ''' voor het bepalen of het om een thumbnail gaat moet de extensie hieraan zijn toegevoegd
    ''' Thumbnail: A3ORWT20041124_0001_Thumb.jpg
    ''' AllFikjes: A3ORWT20041124_0001.JPG
    ''' </summary>
    Public Function FilenameIsThumb(ByVal lsFile As String,
                              ByRef lsBasisnaam As String,
                              ByRef lsExtensie As String) As Boolean

        ' Splits at the last dot. For "foto_Thumb.jpg", lsExtensie becomes "jpg" and lsBasisnaam
        ' becomes "foto". The test ignores case. Without a dot both ByRef values stay untouched.
        ' For a non-thumb name only lsExtensie is set.
        Dim lsTemp As String
        lsTemp = lsFile
        If lsTemp.LastIndexOf(".") = -1 Then Return False
        lsExtensie = lsTemp.Substring(lsTemp.LastIndexOf(".") + 1)
        lsTemp = lsTemp.Substring(0, lsTemp.LastIndexOf(".") + 1)
        If (lsTemp.ToLower.EndsWith("_thumb.")) Then
            ' Seven characters are cut because "_thumb." is seven long, which leaves the base name
            ' without the suffix and the dot.
            lsBasisnaam = lsTemp.Substring(0, lsTemp.Length - 7)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <param name="lbForceNew">Bij True wordt de bestaande thumb verwijderd en een nieuwe geladen</param>
    Public Function CreateThumbOfPicture(ByVal lsFile As String,
                                         ByVal lbForceNew As Boolean,
                                         ByRef lsFotonaamThumb As String,
                                         ByVal lsDirProjectAktueel As String) As Boolean
        ' A path already inside a \thumb\ folder with a _thumb. name is taken as the thumbnail
        ' itself. Otherwise "_Thumb" is put before the last four characters, which assumes a dot
        ' plus a three-letter extension: "C:\P\foto.jpg" becomes "C:\P\foto_Thumb.jpg".
        If lsFile.ToLower.IndexOf("\thumb\") > 0 And lsFile.ToLower.IndexOf("_thumb.") > 0 Then
            lsFotonaamThumb = lsFile
        Else
            lsFotonaamThumb = lsFile.Substring(0, lsFile.Length - 4) & "_Thumb" & lsFile.Substring(lsFile.Length - 4)
        End If
        ' A bare file name is placed under lsDirProjectAktueel, which must end with a backslash
        ' because it is joined directly.
        If lsFile.IndexOf("\") = -1 Then
            lsFotonaamThumb = lsDirProjectAktueel & lsFotonaamThumb
        End If

        ' Only the Thumb folder of the project directory is created here. Creation errors are
        ' ignored, and the Save below then fails inside its own Try.
        If Not System.IO.Directory.Exists(lsDirProjectAktueel & "Thumb\") Then
            Try
                System.IO.Directory.CreateDirectory(lsDirProjectAktueel & "Thumb\")
            Catch ex As Exception

            End Try
        End If
        If lsFotonaamThumb.ToLower.IndexOf("\thumb\") < 0 Then
            ' Moves the thumbnail into a Thumb subfolder of its own directory, so
            ' "C:\P\foto_Thumb.jpg" becomes "C:\P\Thumb\foto_Thumb.jpg".
            lsFotonaamThumb = lsFotonaamThumb.Substring(0, lsFotonaamThumb.LastIndexOf("\")) & "\Thumb" & lsFotonaamThumb.Substring(lsFotonaamThumb.LastIndexOf("\"))
        End If


        ' A forced rebuild deletes both the .jpg and the .jht file with the same base name, so the
        ' existence test below sees no thumbnail and a new one is written.
        If lbForceNew Then
            Try
                System.IO.File.Delete(lsFotonaamThumb.Substring(0, lsFotonaamThumb.Length - 4) & ".jpg")
            Catch ex As Exception

            End Try
            Try
                System.IO.File.Delete(lsFotonaamThumb.Substring(0, lsFotonaamThumb.Length - 4) & ".jht")
            Catch ex As Exception

            End Try
        End If

        If Not System.IO.File.Exists(lsFotonaamThumb) Then
            Dim oDrawingImage As System.Drawing.Image = Nothing
            Dim oBitmap As System.Drawing.Bitmap = Nothing
            Try

                ' Reading all bytes into a MemoryStream first closes the source file, so the
                ' original photo is not held open while the Image object lives.
                oDrawingImage = System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(lsFile)))
                Dim ldDeler As Double = 1
                Dim liWidth As Integer = CInt(oDrawingImage.Width)
                Dim liHeight As Integer = CInt(oDrawingImage.Height)
                Dim liThumbHeight As Integer = 200
                Dim liThumbWidth As Integer = 100
                ' The long side is scaled to liThumbSize and the short side keeps the aspect
                ' ratio. A 4000×3000 image with size 200 gives a divisor of 20, so the long side
                ' is 200 and the short side is 150. Square images and liThumbSize of 50 or less
                ' keep the 200 and 100 defaults.
                If liThumbSize > 50 Then
                    If liWidth > liHeight Then
                        ldDeler = liWidth / liThumbSize
                        liThumbWidth = CInt(liHeight / ldDeler)
                        liThumbHeight = CInt(liWidth / ldDeler)
                    ElseIf liHeight > liWidth Then
                        ldDeler = liHeight / liThumbSize
                        liThumbWidth = CInt(liHeight / ldDeler)
                        liThumbHeight = CInt(liWidth / ldDeler)
                    End If
                End If


                ' Bitmap takes width then height. Because liThumbHeight holds the value derived
                ' from the width, a landscape source becomes 200 wide by 150 high and a portrait
                ' source becomes 150 wide by 200 high.
                oBitmap = New System.Drawing.Bitmap(oDrawingImage, liThumbHeight, liThumbWidth)
                Using ThumbStream As New System.IO.FileStream(lsFotonaamThumb, System.IO.FileMode.Create)
                    oBitmap.Save(ThumbStream, System.Drawing.Imaging.ImageFormat.Jpeg)
                End Using
                oDrawingImage.Dispose()
                oBitmap.Dispose()
                oBitmap = Nothing
                oDrawingImage = Nothing

            Catch ex As Exception
                ' On any failure both GDI objects are released, and the method then reports by
                ' whether the file exists.
                If oBitmap IsNot Nothing Then oBitmap.Dispose()
                If oDrawingImage IsNot Nothing Then oDrawingImage.Dispose()
            End Try
        End If
        ' True means a thumbnail file is present at lsFotonaamThumb, whether it was made now or
        ' already existed.
        If System.IO.File.Exists(lsFotonaamThumb) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' geeft de huidige datum in format JJJJMMDD terug
    ''' </summary>
    Public Function ArchiveDate() As String
        ' Builds yyyyMMdd from today's date, padding month and day to two digits, so month 3 gives
        ' "03" and day 7 gives "07".
        Dim lDate As Date = Now.Date
        Dim lsDate, lsMonth As String
        lsDate = Year(lDate).ToString
        If Len(lsDate) = 1 Then lsDate = "200" & lsDate
        If Len(lsDate) = 2 Then lsDate = "20" & lsDate
        lsMonth = Month(lDate).ToString
        Do While Len(lsMonth) < 2
            lsMonth = "0" & lsMonth
        Loop
        lsDate &= lsMonth
        lsMonth = DateAndTime.Day(lDate).ToString
        Do While Len(lsMonth) < 2
            lsMonth = "0" & lsMonth
        Loop
        lsDate &= lsMonth
        Return lsDate
    End Function

    ''' <summary>
    ''' Counts DirectShow video input devices through AForge. An exception leaves the count at -1,
    ''' so any error reads as no camera.
    ''' </summary>
    Public Function IsCameraAvailable() As Boolean
        Dim liNrOfDevices As Integer = -1
        Try
            Dim videoDevices As New FilterInfoCollection(FilterCategory.VideoInputDevice)
            liNrOfDevices = videoDevices.Count

        Catch ex As Exception
        End Try
        If liNrOfDevices > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Calls Open repeatedly with no pause until it succeeds. After more than five seconds it
    ''' returns with the connection still closed and no error, so callers must check
    ''' oConnection.State. The connection string must be set first, for example by
    ''' dbSetConnectionAccess.
    ''' </summary>
    Public Sub dbOpenConnection(ByVal lsSource As String,
                                ByRef oConnection As OleDb.OleDbConnection)
        Dim lbDone As Boolean = False
        Dim lbTimeOut As Boolean = False
        Dim ldStart As Date = Now
        Do While Not lbDone
            If Not lbTimeOut And DateTime.Now.Subtract(ldStart).Seconds > 5 Then
                lbTimeOut = True

                Return
            End If
            Try
                oConnection.Open()
                lbDone = True
            Catch ex As Exception

            End Try
            If lbTimeOut Then
                For liTel As Integer = 1 To 10
                    Threading.Thread.Sleep(500)
                    Application.DoEvents()
                Next
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Only sets the connection string for the Jet 4.0 OLE DB provider with user Admin on the given
    ''' database file. It does not open the connection.
    ''' </summary>
    Public Sub dbSetConnectionAccess(ByVal lsDBSource As String,
                                     ByRef oConnection As OleDb.OleDbConnection)
        Dim lbCheck As Boolean = False
        oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & lsDBSource

    End Sub


    ''' <summary>
    ''' Copies the boolean into the result: NOTOK with lsMessageToSend when false, OK with an empty
    ''' message when true. It returns lbStatus unchanged, so the call can be used directly in an If.
    ''' </summary>
    Public Function CheckAccess(ByVal lbStatus As Boolean,
                                ByRef lsMessageReturn As ResultFunctionSubCall,
                                ByVal lsMessageToSend As String) As Boolean

        If Not lbStatus Then
            lsMessageReturn.state = ResultFunctionSubCallState.NOTOK
            lsMessageReturn.message = lsMessageToSend
            Return False
        Else
            lsMessageReturn.state = ResultFunctionSubCallState.OK
            lsMessageReturn.message = ""
            Return True
        End If
    End Function

    ''' <summary>
    ''' lsRecord bevat een string waarin velden gescheiden zijn door |.
    ''' Het veld wordt gezet in liField en de value in lsValue
    ''' </summary>
    Public Sub SetField(ByRef lsRecord As String, ByVal liField As String, ByVal lsValue As String)
        ' Fields are 1-based. With "a|b|c|", field "2" and value "x", Split gives four parts
        ' ending in an empty one, index 1 is replaced, and the rebuilt record is "a|x|c|".
        Dim lsRecordArray() As String
        lsRecordArray = Split(lsRecord, "|")
        ' liField is text compared as a number, so it must be numeric. Non-numeric text fails here
        ' before the Try. When the field lies beyond the record, ReDim adds slots so that "a|b|"
        ' with field 6 becomes "a|b||||value|".
        If lsRecordArray.Length < liField Then ReDim Preserve lsRecordArray(liField)
        Try
            lsRecordArray(CDbl(liField) - 1) = lsValue
            Dim lsTempValue As String = ""
            Dim liLength As Integer = lsRecordArray.Length
            For liTel As Integer = 1 To liLength
                ' Every part gets a trailing '|' except a final empty one. That keeps a single
                ' closing pipe, so "a|b" also becomes "a|b|…|" after an edit.
                If liTel < lsRecordArray.Length Or (liTel = lsRecordArray.Length And lsRecordArray(liTel - 1) <> "") Then
                    lsTempValue &= lsRecordArray(liTel - 1) & "|"

                End If

            Next
            ' When all parts are empty the record is left as it was. A field number of 0 or less
            ' fails on the array index and is swallowed by the Catch, again leaving the record
            ' unchanged.
            If lsTempValue <> "" Then lsRecord = lsTempValue
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Bepaal naam en path van een cfg file voor import/export/automapping.
    ''' Er wordt gekeken of de file niet als absoluut path in de regel staat.
    ''' Is er geen absoluut path dan wordt gekeken of de cfg in de ProjectenDir staat.
    ''' Zo niet dan wordt gekeken of de cfg in DirConfigCentral uitgehaald moet worden.
    ''' Als deze directory bestaat wordt deze als Mapfiledir genomen en anders de
    ''' DirConfig directory van Current
    ''' </summary>
    ''' <param name="lsFile">Eventuele naam van de file als hij in de settings staat</param>
    ''' <param name="DirConfig">ConfigDirectory van het project</param>
    ''' <param name="DirConfigCentral">Deze configdir bestaat naast de ProjectenDir en kan door alle gebruikers
    ''' op het netwerk worden uitgehaald. Maar kan ook per gebruiker specifiek worden gezet.</param>
    ''' <returns>Volledige directory + filename van de cfg file.</returns>
    Public Function CheckCfgMap(ByVal lsFile As String, ByVal DirConfig As String, ByVal DirConfigCentral As String) As String
        'Indien er geen path ingevuld is bij de file naam, kijk eerst in Projecten\Projectnaam\Configuration,
        'dan in Projecten\Configuration
        'Dir geconfigureerd bij elk project
        If InStr(lsFile, ":\") > 0 Then
            ' Only a drive-letter form such as "D:\..." counts as absolute here. A UNC path falls
            ' through to the folder search.
            Return lsFile
        End If

        ' Both directories are joined without a separator, so they must end with a backslash.
        If System.IO.File.Exists(DirConfig & lsFile) Then
            Return DirConfig & lsFile
        ElseIf System.IO.File.Exists(DirConfigCentral & lsFile) Then
            Return DirConfigCentral & lsFile
        ElseIf System.IO.Directory.Exists(DirConfigCentral) Then
            ' When the central folder exists, it is returned even though the file is not in it
            ' yet, so new cfg files land centrally. The project folder is the final fallback. The
            ' returned path may not exist.
            Return DirConfigCentral & lsFile
        Else
            Return DirConfig & lsFile
        End If

    End Function


    ''' <summary>
    ''' Removes every '|' and '#' the user typed into a TextBox or ComboBox and puts the caret at
    ''' the end, because assigning Text moves it to the start. Any other sender fails both casts,
    ''' and nothing changes.
    ''' </summary>
    Public Sub CheckPipeAndHashInText(ByRef sender As Object)

        Dim lbDone As Boolean = False

        If IsNothing(sender) Then
            Return
        End If
        Try
            Dim oText As TextBox = Nothing
            oText = CType(sender, TextBox)

            Dim lsText As String = oText.Text
            If lsText.IndexOf("|") > -1 Or lsText.IndexOf("#") > -1 Then
                Try
                    lsText = lsText.Replace("|", "")
                    lsText = lsText.Replace("#", "")
                    oText.Text = lsText
                    oText.SelectionStart = oText.Text.Length
                Catch ex As Exception

                End Try

            End If
            ' lbDone is reached only when the TextBox cast worked, so the ComboBox attempt runs
            ' only for senders that are not TextBoxes.
            lbDone = True

        Catch ex As Exception

        End Try

        If Not lbDone Then
            Try
                Dim oText As ComboBox = Nothing
                oText = CType(sender, ComboBox)

                Dim lsText As String = oText.Text
                If lsText.IndexOf("|") > -1 Or lsText.IndexOf("#") > -1 Then
                    Try
                        lsText = lsText.Replace("|", "")
                        lsText = lsText.Replace("#", "")
                        oText.Text = lsText
                        oText.SelectionStart = oText.Text.Length
                    Catch ex As Exception

                    End Try

                End If
                lbDone = True

            Catch ex As Exception

            End Try

        End If


    End Sub

    ''' <summary>
    ''' Zeroes all the class-level per-category counters, times and sample totals, but not
    ''' liNrMethodeBepalen.
    ''' </summary>
    Private Sub ResetSampleDetailVariableValues()
        liNrNietHechtgebondenMateriaal = 0
        liNrNietHechtgebondenTijdPerMonsterMateriaal = 0
        liNrNietHechtgebondenTijdTotaalMateriaal = 0
        liNrNietHechtgebondenLucht = 0
        liNrNietHechtgebondenTijdPerMonsterLucht = 0
        liNrNietHechtgebondenTijdTotaalLucht = 0
        liNrNietHechtgebondenKleef = 0
        liNrNietHechtgebondenTijdPerMonsterKleef = 0
        liNrNietHechtgebondenTijdTotaalKleef = 0
        liNrNietHechtgebondenVeeg = 0
        liNrNietHechtgebondenTijdPerMonsterVeeg = 0
        liNrNietHechtgebondenTijdTotaalVeeg = 0
        liNrHechtgebondenMateriaal = 0
        liNrHechtgebondenTijdPerMonsterMateriaal = 0
        liNrHechtgebondenTijdTotaalMateriaal = 0
        liNrHechtgebondenLucht = 0
        liNrHechtgebondenTijdPerMonsterLucht = 0
        liNrHechtgebondenTijdTotaalLucht = 0
        liNrHechtgebondenKleef = 0
        liNrHechtgebondenTijdPerMonsterKleef = 0
        liNrHechtgebondenTijdTotaalKleef = 0
        liNrHechtgebondenVeeg = 0
        liNrHechtgebondenTijdPerMonsterVeeg = 0
        liNrHechtgebondenTijdTotaalVeeg = 0
        liNrOnbekendHechtgebondenMateriaal = 0
        liNrOnbekendHechtgebondenTijdPerMonsterMateriaal = 0
        liNrOnbekendHechtgebondenTijdTotaalMateriaal = 0
        liNrOnbekendHechtgebondenLucht = 0
        liNrOnbekendHechtgebondenTijdPerMonsterLucht = 0
        liNrOnbekendHechtgebondenTijdTotaalLucht = 0
        liNrOnbekendHechtgebondenKleef = 0
        liNrOnbekendHechtgebondenTijdPerMonsterKleef = 0
        liNrOnbekendHechtgebondenTijdTotaalKleef = 0
        liNrOnbekendHechtgebondenVeeg = 0
        liNrOnbekendHechtgebondenTijdPerMonsterVeeg = 0
        liNrOnbekendHechtgebondenTijdTotaalVeeg = 0
        liNrNietAsbestHoudendNietHechtgebondenMateriaal = 0
        liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal = 0
        liNrNietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal = 0
        liNrNietAsbestHoudendNietHechtgebondenLucht = 0
        liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht = 0
        liNrNietAsbestHoudendNietHechtgebondenTijdTotaalLucht = 0
        liNrNietAsbestHoudendNietHechtgebondenKleef = 0
        liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef = 0
        liNrNietAsbestHoudendNietHechtgebondenTijdTotaalKleef = 0
        liNrNietAsbestHoudendNietHechtgebondenVeeg = 0
        liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg = 0
        liNrNietAsbestHoudendNietHechtgebondenTijdTotaalVeeg = 0
        liNrNietAsbestHoudendHechtgebondenMateriaal = 0
        liNrNietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal = 0
        liNrNietAsbestHoudendHechtgebondenTijdTotaalMateriaal = 0
        liNrNietAsbestHoudendHechtgebondenLucht = 0
        liNrNietAsbestHoudendHechtgebondenTijdPerMonsterLucht = 0
        liNrNietAsbestHoudendHechtgebondenTijdTotaalLucht = 0
        liNrNietAsbestHoudendHechtgebondenKleef = 0
        liNrNietAsbestHoudendHechtgebondenTijdPerMonsterKleef = 0
        liNrNietAsbestHoudendHechtgebondenTijdTotaalKleef = 0
        liNrNietAsbestHoudendHechtgebondenVeeg = 0
        liNrNietAsbestHoudendHechtgebondenTijdPerMonsterVeeg = 0
        liNrNietAsbestHoudendHechtgebondenTijdTotaalVeeg = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenLucht = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenKleef = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenVeeg = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg = 0
        liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg = 0
        liNrAsbestHoudendTijdTotaal = 0
        liNrNietAsbestHoudendTijdTotaal = 0
        liNrTijdTotaal = 0
        liNrAsbestHoudendAantalMonstersTotaal = 0
        liNrNietAsbestHoudendAantalMonstersTotaal = 0
        liNrAantalMonstersTotaal = 0
    End Sub


    ''' <summary>
    ''' Returns True when any counter, or liNrMethodeBepalen, is above zero. Negative values count
    ''' as unchanged. Because the reset does not clear liNrMethodeBepalen, this can still be True
    ''' directly after ResetSampleDetailVariableValues.
    ''' </summary>
    Private Function HasChangedSampleDetailVariableValues() As Boolean
        If liNrNietHechtgebondenMateriaal > 0 _
        Or liNrNietHechtgebondenTijdPerMonsterMateriaal > 0 _
        Or liNrNietHechtgebondenTijdTotaalMateriaal > 0 _
        Or liNrNietHechtgebondenLucht > 0 _
        Or liNrNietHechtgebondenTijdPerMonsterLucht > 0 _
        Or liNrNietHechtgebondenTijdTotaalLucht > 0 _
        Or liNrNietHechtgebondenKleef > 0 _
        Or liNrNietHechtgebondenTijdPerMonsterKleef > 0 _
        Or liNrNietHechtgebondenTijdTotaalKleef > 0 _
        Or liNrNietHechtgebondenVeeg > 0 _
        Or liNrNietHechtgebondenTijdPerMonsterVeeg > 0 _
        Or liNrNietHechtgebondenTijdTotaalVeeg > 0 _
        Or liNrHechtgebondenMateriaal > 0 _
        Or liNrHechtgebondenTijdPerMonsterMateriaal > 0 _
        Or liNrHechtgebondenTijdTotaalMateriaal > 0 _
        Or liNrHechtgebondenLucht > 0 _
        Or liNrHechtgebondenTijdPerMonsterLucht > 0 _
        Or liNrHechtgebondenTijdTotaalLucht > 0 _
        Or liNrHechtgebondenKleef > 0 _
        Or liNrHechtgebondenTijdPerMonsterKleef > 0 _
        Or liNrHechtgebondenTijdTotaalKleef > 0 _
        Or liNrHechtgebondenVeeg > 0 _
        Or liNrHechtgebondenTijdPerMonsterVeeg > 0 _
        Or liNrHechtgebondenTijdTotaalVeeg > 0 _
        Or liNrOnbekendHechtgebondenMateriaal > 0 _
        Or liNrOnbekendHechtgebondenTijdPerMonsterMateriaal > 0 _
        Or liNrOnbekendHechtgebondenTijdTotaalMateriaal > 0 _
        Or liNrOnbekendHechtgebondenLucht > 0 _
        Or liNrOnbekendHechtgebondenTijdPerMonsterLucht > 0 _
        Or liNrOnbekendHechtgebondenTijdTotaalLucht > 0 _
        Or liNrOnbekendHechtgebondenKleef > 0 _
        Or liNrOnbekendHechtgebondenTijdPerMonsterKleef > 0 _
        Or liNrOnbekendHechtgebondenTijdTotaalKleef > 0 _
        Or liNrOnbekendHechtgebondenVeeg > 0 _
        Or liNrOnbekendHechtgebondenTijdPerMonsterVeeg > 0 _
        Or liNrOnbekendHechtgebondenTijdTotaalVeeg > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenMateriaal > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterMateriaal > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenTijdTotaalMateriaal > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenLucht > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterLucht > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenTijdTotaalLucht > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenKleef > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterKleef > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenTijdTotaalKleef > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenVeeg > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenTijdPerMonsterVeeg > 0 _
        Or liNrNietAsbestHoudendNietHechtgebondenTijdTotaalVeeg > 0 _
        Or liNrNietAsbestHoudendHechtgebondenMateriaal > 0 _
        Or liNrNietAsbestHoudendHechtgebondenTijdPerMonsterMateriaal > 0 _
        Or liNrNietAsbestHoudendHechtgebondenTijdTotaalMateriaal > 0 _
        Or liNrNietAsbestHoudendHechtgebondenLucht > 0 _
        Or liNrNietAsbestHoudendHechtgebondenTijdPerMonsterLucht > 0 _
        Or liNrNietAsbestHoudendHechtgebondenTijdTotaalLucht > 0 _
        Or liNrNietAsbestHoudendHechtgebondenKleef > 0 _
        Or liNrNietAsbestHoudendHechtgebondenTijdPerMonsterKleef > 0 _
        Or liNrNietAsbestHoudendHechtgebondenTijdTotaalKleef > 0 _
        Or liNrNietAsbestHoudendHechtgebondenVeeg > 0 _
        Or liNrNietAsbestHoudendHechtgebondenTijdPerMonsterVeeg > 0 _
        Or liNrNietAsbestHoudendHechtgebondenTijdTotaalVeeg > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenMateriaal > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterMateriaal > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalMateriaal > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenLucht > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterLucht > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalLucht > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenKleef > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterKleef > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalKleef > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenVeeg > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenTijdPerMonsterVeeg > 0 _
        Or liNrNietAsbestHoudendOnbekendHechtgebondenTijdTotaalVeeg > 0 _
        Or liNrAsbestHoudendTijdTotaal > 0 _
        Or liNrNietAsbestHoudendTijdTotaal > 0 _
        Or liNrTijdTotaal > 0 _
        Or liNrAsbestHoudendAantalMonstersTotaal > 0 _
        Or liNrNietAsbestHoudendAantalMonstersTotaal > 0 _
        Or liNrAantalMonstersTotaal > 0 _
        Or liNrMethodeBepalen > 0 _
        Then

            Return True
        Else
            Return False
        End If
    End Function


End Class
