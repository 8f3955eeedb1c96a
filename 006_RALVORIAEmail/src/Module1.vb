' Holds the settings, translated texts and helper functions of an e-mail tool that sends messages
' over SMTP and keeps two Jet (Access) databases: one of recipient addresses and one log of
' prepared and sent mails. LoadTextEmail fills gsTranslationEmail with Dutch defaults and then
' hands the array to the .Tra reader. Later message boxes take their texts from that array through
' gsRALVORIAGeneral.SetText, so both must be ready before any other function runs. The two Load
' functions bind a database table to a form's grid, copying a template file first when the
' database is missing. SendMailSMTP validates, builds and sends one message, SaveMailToDatabase
' records it with its attachment file names, and AddAddressToDatabase stores new recipients. These
' report results as string codes whose first character is the code, sometimes followed by an
' exception message.
#Region " Imports "

Imports System.IO
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Threading
Imports System.Text.RegularExpressions

Imports RALVORIA.General
Imports RALVORIA.General.RALVORIA_Read_Write_Files
Imports RALVORIA.General.RALVORIA_MultipleLanguages

#End Region

Module Module1

#Region " Ini file var "

    ''' <summary>
    ''' Folder holding the template .mdb files. File names are appended to it directly, so the value
    ''' must end with a path separator.
    ''' </summary>
    Public gsDirConfigCentral As String
    ''' <summary>
    ''' Folder of EMailDatabaseAddresses.mdb and SentEmail.mdb. Like gsDirConfigCentral it is joined
    ''' to bare file names and must end with a separator.
    ''' </summary>
    Public gsDirDatabaseSentEmail As String
    Public gsDirConfig As String

    Public gsEmailSMTP As String
    Public gsEmailFromAddress As String
    Public gsEmailFromName As String
    Public gsEmailFromReturnAddress As String
    ''' <summary>
    ''' SendMailSMTP receives its SSL and authentication choices as strings and treats only the
    ''' value "1" as switched on; every other value leaves the feature off.
    ''' </summary>
    Public gsEmailUseSSL As String
    Public gsEmailUseAuthentication As String
    Public gsEmailCredentialsAccount As String
    Public gsEmailCredentialsPassword As String
    ''' <summary>
    ''' SendMailSMTP replaces any port below 1 with 25.
    ''' </summary>
    Public giEmailSMTPPort As Integer

    Public gsDecimalSeperator As String = ","
    Public gsLogFile As String = ""
    ''' <summary>
    ''' Passed as the third argument to every SetText call in this module, next to the text number
    ''' and its default text.
    ''' </summary>
    Public gsShowTranslationNumbers As String = "0" '1 = Show, other = do not show

    Public lbShowMessage As Boolean = False

    ''' <summary>
    ''' Used as the title of every message box shown by this module.
    ''' </summary>
    Public lsSoftwareName As String = "RALVORIA Email"

    Public liFontsizeLabel As Integer = 13
    Public liFontsizeControl As Integer = 13
    Public liFontsizeListbox As Integer = 13
    Public liFontsizeMenu As Integer = 13
    Public liFontsizeGrid As Integer = 12

    ''' <summary>
    ''' Set to True only while LoadDatabaseSentEmail reconfigures the grid columns, and set back to
    ''' False right after, also when the column setup fails.
    ''' </summary>
    Public gbDoNotReact As Boolean = False

    ''' <summary>
    ''' Every function in this module logs or reads texts through gsRALVORIAGeneral, so it must
    ''' be assigned before any of them is called.
    ''' </summary>
    Public gsRALVORIAGeneral As RALVORIA_General_Functions

    'ALgemene buffer voor vertalingen
    Public gsTranslationEmail() As String

#End Region

    ''' <summary>
    ''' Loads all text strings of this project
    ''' </summary>
    ''' <param name="ConfigFolder">location of RALVORIA_Email.Tra</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Public Function LoadTextEmail(ByVal ConfigFolder As String) As Boolean

        Dim lsError As String = ""
        Dim liCnt As Integer = 0
        Dim liValue As Integer = 0
        Dim lbSuccess As Boolean = False

        ' ReDim discards any earlier contents, so a second call resets every text to the defaults
        ' below before the table file is read again.
        ReDim gsTranslationEmail(3000)
        '************************
        'Add all text strings here
        '************************
        gsTranslationEmail(1) = "E-mail aanmaken en verzenden"
        gsTranslationEmail(2) = "Database met e-mail adressen is niet beschikbaar en niet aan te maken! Neem contact op met de helpdesk om de benodigde bestanden beschikbaar te krijgen. Selectie niet mogelijk"
        gsTranslationEmail(3) = "Database met e-mail adressen is niet te openen! Zorg dat de database beschikbaar komt en probeer opnieuw. Selectie niet mogelijk"
        gsTranslationEmail(4) = "Er zijn nog geen adressen opgeslagen in de database met e-mail adressen! Deze worden toegevoegd bij het verzenden van e-mails. Selectie niet mogelijk"
        ' The [CRLF] markers inside several texts are stored literally here and passed on
        ' unchanged to SetText.
        gsTranslationEmail(5) = "De database voor opslag van verzonden e-mails is niet beschikbaar en kan niet aangemaakt worden. Zorg dat het benodigde sjabloonbestand 'EMailSent_sjabloon.mdb' beschikbaar is in de configuratiefolder en probeer opnieuw[CRLF][CRLF]Aanmaken van e-mails niet mogelijk"
        gsTranslationEmail(6) = "Verzend de e-mail"
        gsTranslationEmail(7) = "Verzenden aan:"
        gsTranslationEmail(8) = "E-mail adres:"
        gsTranslationEmail(9) = "Bericht:"
        gsTranslationEmail(10) = "Bijlage(n):"
        gsTranslationEmail(11) = "Onderwerp:"
        gsTranslationEmail(12) = "Toon document"
        gsTranslationEmail(13) = "Verwijder document"
        gsTranslationEmail(14) = "Voer bericht voor e-mail in"
        gsTranslationEmail(15) = "Naam ontvanger"
        gsTranslationEmail(16) = "E-mail adres"
        gsTranslationEmail(17) = "U moet een ontvanger van e-mail geselecteerd hebben om te kunnen verwijderen"
        gsTranslationEmail(18) = "Weet u zeker dat u de volgende ontvanger uit de database wilt verwijderen?"
        gsTranslationEmail(19) = "Gegevens van ontvanger in database kunnen niet correct vastgesteld worden. Verwijderen is niet mogelijk"
        gsTranslationEmail(20) = "Selecteer gegevens ontvanger e-mail"
        gsTranslationEmail(21) = "in"
        gsTranslationEmail(22) = "Zoek:"
        gsTranslationEmail(23) = "Selecteer bijlage document voor e-mail"
        gsTranslationEmail(24) = "Ingevoerde e-mail adressen zijn niet juist van opmaak! Controleer deze en probeer opnieuw[CRLF][CRLF] verzenden wordt afgebroken"
        gsTranslationEmail(25) = "Inhoud e-mail"
        gsTranslationEmail(26) = "Verzonden aan:"
        gsTranslationEmail(27) = "Verzonden"
        gsTranslationEmail(28) = "Niet verzonden"
        gsTranslationEmail(29) = "Het verzenden van de mail is momenteel niet mogelijk, bijvoorbeeld doordat u geen internet verbinding heeft. U kunt de mail op een later tijdstip opnieuw verzenden vanuit het overzicht van e-mails."
        gsTranslationEmail(30) = "Het verzenden van de mail is momenteel niet mogelijk en het kan niet toegevoegd worden aan het overzicht met verzonden e-mail! Neem contact op met uw systeembeheerder om de problemen te achterhalen en op te lossen"
        gsTranslationEmail(31) = "Het verzenden van de mail is correct verlopen. Het is echter niet mogelijk deze toe te voegen aan het overzicht van verzonden e-mails. Neem contact op met uw systeembeheerder om het probleem te achterhalen en op te lossen"
        gsTranslationEmail(32) = "Status"
        gsTranslationEmail(33) = "Datum verzonden"
        gsTranslationEmail(34) = "Verzonden aan"
        gsTranslationEmail(35) = "Onderwerp"
        gsTranslationEmail(36) = "Toon de inhoud van de-mail in beeld"
        gsTranslationEmail(37) = "Overzicht e-mails"
        gsTranslationEmail(38) = "Verwijder de geselecteerde e-mail(s) uit het overzicht"
        gsTranslationEmail(39) = "Verstuur de geselecteerde e-mails die nog niet zijn verzonden"
        gsTranslationEmail(40) = "Weet u zeker dat u deze e-mail wilt verwijderen uit het overzicht?"
        gsTranslationEmail(41) = "Weet u zeker dat u deze e-mails wilt verwijderen uit het overzicht?"
        gsTranslationEmail(42) = "  - Eén of meer e-mails konden niet verzonden worden"
        gsTranslationEmail(43) = "  - Records in de database konden niet aangepast worden"
        gsTranslationEmail(44) = "  - Records in het overzicht konden niet aangepast worden"
        gsTranslationEmail(45) = "De volgende bijzonderheden zijn tijdens het opnieuw verzenden opgetreden:"
        gsTranslationEmail(46) = "E-mail wordt verzonden"
        gsTranslationEmail(47) = "Adres opslaan"
        gsTranslationEmail(48) = "Verzenden, even geduld aub"
        gsTranslationEmail(49) = "Opslaan in database"
        gsTranslationEmail(50) = "E-mails worden verzonden"
        gsTranslationEmail(51) = "Verzenden email"
        gsTranslationEmail(52) = "van"
        gsTranslationEmail(53) = ", even geduld aub"
        gsTranslationEmail(54) = "Database met verzonden e-mails is niet te openen! Zorg dat de database beschikbaar komt en probeer opnieuw. Overzicht wordt niet getoond"
        gsTranslationEmail(55) = "Database met verzonden e-mails is niet beschikbaar! Zorg dat de database beschikbaar komt en probeer opnieuw. Overzicht wordt niet getoond"
        gsTranslationEmail(56) = "Er zijn geen e-mails opgeslagen in de database. Overzicht wordt niet getoond"
        gsTranslationEmail(57) = "SMTP adres voor het verzenden van e-mails is niet geconfigureerd! Er kunnen geen e-mails verzonden worden.[CRLF][CRLF]Pas dit aan en probeer opnieuw"
        gsTranslationEmail(58) = "E-mail adres van de afzender van de mails is niet of onjuist geconfigureerd! Er kunnen geen e-mails verzonden worden.[CRLF][CRLF]Pas dit aan en probeer opnieuw"
        gsTranslationEmail(59) = "Naam van de afzender voor de te het verzenden e-mails is niet geconfigureerd! Er kunnen geen e-mails verzonden worden.[CRLF][CRLF]Pas dit aan en probeer opnieuw"

        '********************
        'Add *.tra file name here
        '****************************
        Select Case gsRALVORIAGeneral.ReadWriteTranslationTable(ConfigFolder, "RALVORIA_Email.Tra", gsTranslationEmail).Result
            ' gsTranslationEmail is passed to ReadWriteTranslationTable with ConfigFolder and the
            ' file name RALVORIA_Email.Tra. Only the OK result code counts as success; any other
            ' code makes the function return False, and the array keeps whatever it holds at that
            ' moment.
            Case RALVORIA_General_Functions.ReadWriteTranslationTable_ResultCode.OK
            Case Else
                Return False
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Loads table EmailAddress of the address database into the datagrid via a OleDB query to show the records in a grid 
    ''' </summary>
    ''' <param name="frmDatabase"></param>
    ''' <param name="lsDBSource"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LoadDatabaseAddresses(ByRef frmDatabase As formSelectAddressOfDatabase, ByVal lsDBSource As String) As String

        Dim liSortCol As Integer
        Dim lsSortOrder As SortOrder
        Dim lsQuery As String

        ' Stays empty when the grid was filled. Each failure returns one of the upper-case status
        ' texts instead, such as "DATABASE NOT EXIST" or "DATABASE CONTAINS NO RECORDS".
        Dim lbReturnValue As String = ""

        gsRALVORIAGeneral.ToLog("Start LoadDatabaseEmail")

        'Load database in datagrid
        If Not File.Exists(lsDBSource) Then
            Try
                ' A missing address database is created by copying the central template. A failed
                ' copy is only logged; the File.Exists check that follows decides the outcome.
                File.Copy(gsDirConfigCentral & "EMailDatabaseAddresses_sjabloon.mdb", lsDBSource, True)
            Catch ex As Exception
                gsRALVORIAGeneral.ToLog("LoadDatabaseEmail: sjabloon could not be copied ex=" & ex.Message)
            End Try
        End If
        ' Still missing after the copy attempt: the user sees text 2, and the function returns
        ' before the grid is hidden, so the grid is left as it was.
        If Not File.Exists(lsDBSource) Then
            MsgBox(gsRALVORIAGeneral.SetText(2, gsTranslationEmail(2), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
            gsRALVORIAGeneral.ToLog("LoadDatabaseEmail: database does not exist and could not be created")
            Return "DATABASE NOT EXIST"
        End If
        Cursor.Current = Cursors.WaitCursor
        'database exists

        'Save latest layout of columns and sorting
        liSortCol = -1
        ' The sort column index and direction are captured before the grid is rebound, so they can
        ' be reapplied after the new data is loaded. A value of -1 means nothing is restored.
        If frmDatabase.grdKlanten.SortedColumn IsNot Nothing Then
            ' Reading the index is guarded. If it throws, the value stays -1 and the grid is shown
            ' unsorted.
            Try
                liSortCol = frmDatabase.grdKlanten.SortedColumn.Index
            Catch ex As Exception
            End Try
        End If
        lsSortOrder = frmDatabase.grdKlanten.SortOrder
        ' The grid is hidden while it is rebound and reformatted, and DoEvents lets the form
        ' repaint without it. It is shown again after the CloseAndExit cleanup.
        frmDatabase.grdKlanten.Visible = False
        Application.DoEvents()

        'Build query for database

        lsQuery = "SELECT Name,Email "
        ' Only Name and Email are selected, so the layout code below can rely on column 0 being
        ' Name and column 1 being Email.
        lsQuery += " FROM EmailAddress"

        Dim oConnection As New OleDbConnection
        Dim oCommand As New OleDbCommand(lsQuery)
        Dim DataSet As New DataSet
        Dim DataAdapter As New OleDbDataAdapter
        SyncLock oConnection
            oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & lsDBSource
            oConnection.Open()
            oCommand.CommandType = CommandType.Text
            oCommand.Connection = oConnection
            DataAdapter.SelectCommand = oCommand
            Dim cb As New OleDbCommandBuilder(DataAdapter)

            Try
                ' Fill loads the query result into a new table in DataSet, and that first table
                ' becomes the grid's DataSource. Any exception here is reported to the user as an
                ' unreadable database (text 3).
                DataAdapter.Fill(DataSet)

                frmDatabase.grdKlanten.DataSource = DataSet.Tables(DataSet.Tables(0).TableName)
            Catch ex As Exception
                MsgBox(gsRALVORIAGeneral.SetText(3, gsTranslationEmail(3), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                gsRALVORIAGeneral.ToLog("LoadDatabaseEmail: database could not be opened")
                lbReturnValue = "DATABASE COULD NOT BE OPENED"
                GoTo CloseAndExit
            End Try
            If DataSet.Tables.Count = 0 Then
                MsgBox(gsRALVORIAGeneral.SetText(3, gsTranslationEmail(3), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                gsRALVORIAGeneral.ToLog("LoadDatabaseEmail: No tables in database")
                lbReturnValue = "DATABASE CONTAINS NO TABLES"
                GoTo CloseAndExit
            End If
            ' An empty address table is reported with text 4 and ends the load. The empty table
            ' has already been bound to the grid at this point.
            If DataSet.Tables(0).Rows.Count = 0 Then
                MsgBox(gsRALVORIAGeneral.SetText(4, gsTranslationEmail(4), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                gsRALVORIAGeneral.ToLog("LoadDatabaseEmail: No records in database")
                lbReturnValue = "DATABASE CONTAINS NO RECORDS"
                GoTo CloseAndExit
            End If

            frmDatabase.grdKlanten.AllowUserToAddRows = False
            frmDatabase.grdKlanten.AllowUserToDeleteRows = False

            'Refresh the layout of the grid for a new search
            Dim liDes As Integer = -1
            ' The fixed 550 is subtracted from the grid width, and the rest is split equally over
            ' the two columns. For example, a grid 1650 wide gives (1650 - 550) * 0.5 = 550 for
            ' each column. Any exception in this setup is ignored and leaves the columns as bound.
            Dim ldWidthKopij As Double = 550 'Calculated based on working with the form for maximized screen
            Try
                With frmDatabase.grdKlanten.Columns(0)
                    .Visible = True
                    .HeaderText = gsRALVORIAGeneral.SetText(15, gsTranslationEmail(15), gsShowTranslationNumbers)

                    .Width = (frmDatabase.grdKlanten.Width - ldWidthKopij) * 0.5
                End With
                With frmDatabase.grdKlanten.Columns(1)
                    .Visible = True
                    .HeaderText = gsRALVORIAGeneral.SetText(16, gsTranslationEmail(16), gsShowTranslationNumbers)
                    .Width = (frmDatabase.grdKlanten.Width - ldWidthKopij) * 0.5
                End With
            Catch ex As Exception
            End Try

            'Refresh combobox
            With frmDatabase.cmbZoekIn.Items
                .Clear()
                frmDatabase.cmbZoekIn.Text = gsRALVORIAGeneral.SetText(15, gsTranslationEmail(15), gsShowTranslationNumbers)

                .Add(gsRALVORIAGeneral.SetText(15, gsTranslationEmail(15), gsShowTranslationNumbers))
                .Add(gsRALVORIAGeneral.SetText(16, gsTranslationEmail(16), gsShowTranslationNumbers))
            End With

            Dim liLastROw As Integer = -1
            ' Reapplies the sort captured before rebinding, using the same column index and the
            ' matching ListSortDirection.
            If liSortCol > -1 Then
                If lsSortOrder = SortOrder.Descending Then
                    frmDatabase.grdKlanten.Sort(frmDatabase.grdKlanten.Columns(liSortCol), System.ComponentModel.ListSortDirection.Descending)
                Else
                    frmDatabase.grdKlanten.Sort(frmDatabase.grdKlanten.Columns(liSortCol), System.ComponentModel.ListSortDirection.Ascending)
                End If
            End If

' Success and each of the three failed checks end here, so the connection is closed and the
' dataset, command and adapter are disposed before the grid is shown again.
CloseAndExit:
            DataSet.Dispose()
            oConnection.Close()
            oCommand.Dispose()
            DataAdapter.Dispose()
        End SyncLock
        gsRALVORIAGeneral.ToLog("LoadDbKIS Eind")
        ' The grid is made visible and focused again after success and after each of the three
        ' failure codes reached through CloseAndExit.
        frmDatabase.grdKlanten.Visible = True
        frmDatabase.grdKlanten.Focus()
        Cursor.Current = Cursors.Default
        Application.DoEvents()
        Return lbReturnValue

    End Function

    ''' <summary>
    ''' Checks if the e-mail address is of the correct format and that it is not empty
    ''' </summary>
    ''' <param name="email">e-mail adress to be checked</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsValidEmail(email As String) As Boolean

        Dim pattern As String = "^[a-zA-Z0-9!#$%&'*+-/=?^_`~]+@[a-zA-Z0-9.-]+\.[a-zA-Z]{2,}$"
        Dim loRegex As Regex = New Regex(pattern, RegexOptions.IgnorePatternWhitespace)

        Dim lbValid As Boolean = False

        ' Null and empty input are both invalid.
        If String.IsNullOrEmpty(email) Then
            lbValid = False
        Else

            ' Split email string by semicolon, the standard e-mail separator
            Dim emailSplit() As String = email.Split(";"c)
            For Each singleEmail In emailSplit

                ' check the format of the email
                lbValid = loRegex.IsMatch(singleEmail)

                ' break out of foreach if a single email is invalid 
                If lbValid = False Then
                    Exit For
                End If

            Next singleEmail

        End If

        Return lbValid

    End Function

    ''' <summary>
    ''' To valid the e-mailadresses in the string given. example toemail = "a@a.nl;bb@bb.nl;ccc@ccc.nl", seperator = ";".
    ''' Returns true if all are valid
    ''' </summary>
    ''' <param name="lsAdressen"></param>
    ''' <param name="lsSep"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function ValideerEmailadressen(ByVal lsAdressen As String, ByVal lsSep As String) As Boolean

        Dim lsAdres As String
        Dim lsEmails As String
        Dim liCnt As Integer = 0

        lsEmails = lsAdressen.Replace(lsSep, "|")

        ' Fields are read from index 1 upward until GetField returns an empty string. If that
        ' happens at index 1, the function returns True without checking anything.
        While True
            liCnt += 1
            lsAdres = gsRALVORIAGeneral.GetField(lsEmails, liCnt)
            If lsAdres = "" Then Exit While
            If Not IsValidEmail(lsAdres) Then
                Return False
            End If
        End While
        Return True
    End Function

    ''' <summary>
    ''' Adds the e-mail addresses in the toemail string to the emailaddress table in the database
    ''' </summary>
    ''' <param name="toemail"></param>
    ''' <param name="ToName"></param>
    ''' <returns>String: Nothing=succes, "6"=Database can not be opened, "7" followed by the errormessage=Error when reading or adding a record</returns>
    ''' <remarks></remarks>
    Public Function AddAddressToDatabase(ByVal ToEmail As String, ByVal ToName As String) As String

        ' Works only when EMailDatabaseAddresses.mdb already exists; otherwise nothing is stored.
        ' The normal end has no Return, so both that case and a successful run give Nothing.
        ' Failures give "6" for a database that would not open, or "7" followed by the exception
        ' message.
        If File.Exists(gsDirDatabaseSentEmail & "EMailDatabaseAddresses.mdb") Then

            Dim oAdapter As New OleDbDataAdapter
            Dim DataSet As New DataSet
            Dim oConnection As New OleDbConnection
            Dim oCommand As New OleDbCommand

            SyncLock oConnection
                Dim lbTableExists As Boolean = False
                ' Set Connection 
                oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDirDatabaseSentEmail & "EMailDatabaseAddresses.mdb"
                ' Start time of the retry loop. Opening is retried every 100 ms, and once the
                ' Seconds part of the elapsed time exceeds 2 the function gives up with "6".
                Dim Now As DateTime = Date.Now
                While lbTableExists = False
                    If Date.Now.Subtract(Now).Seconds > 2 Then
                        ' database not available for 2 seconds means that it can't be opened 
                        Cursor.Current = Cursors.Default
                        Application.DoEvents()
                        gsRALVORIAGeneral.ToLog("AddAddressToDatabase: Database is niet te openen voor opslaan E-mail")
                        Return "6"
                    End If
                    Try
                        oConnection.Open()
                        lbTableExists = True
                    Catch ex As Exception
                        ' sleep 0.1 sec 
                        Thread.Sleep(100)
                    End Try
                End While

                ''Add Record
                ToEmail = ToEmail.Replace(";", "|")
                ToName = ToName.Replace(";", "|")
                Dim liCnt As Integer = 0
                Dim lsEmailTo As String
                Dim lsEmailToName As String
                Dim lsEmailToNamePrevious As String = ""

                While True
                    liCnt += 1
                    lsEmailTo = gsRALVORIAGeneral.GetField(ToEmail, liCnt)
                    lsEmailToName = gsRALVORIAGeneral.GetField(ToName, liCnt)
                    If lsEmailToName = "" Then lsEmailToName = lsEmailToNamePrevious
                    If lsEmailToNamePrevious = "" Then lsEmailToNamePrevious = lsEmailToName
                    ' The end test comes after the name handling, so the loop stops at the first
                    ' empty address field.
                    If lsEmailTo = "" Then Exit While
                    ' Duplicates are detected on the pair of email and name, passed as positional
                    ' OLE DB parameters in the order of the placeholders. The same address with a
                    ' different name is stored as a separate row.
                    Dim SQLcmd As String = "Select * From EmailAddress WHERE Email=? AND Name=?"
                    oCommand = New OleDbCommand(SQLcmd)
                    oCommand.Parameters.AddWithValue("Email", lsEmailTo)
                    oCommand.Parameters.AddWithValue("Name", If(lsEmailToName, ""))

                    oCommand.CommandType = CommandType.Text
                    oCommand.Connection = oConnection
                    oAdapter.SelectCommand = oCommand

                    Try
                        ' DataSet is cleared before each lookup, so the row count below reflects
                        ' only the current pair.
                        DataSet.Clear()
                        oAdapter.Fill(DataSet)
                    Catch exef As Exception

                        'Exit opening file
                        Cursor.Current = Cursors.Default
                        Application.DoEvents()
                        gsRALVORIAGeneral.ToLog("AddAddressToDatabase: Fout bij toevoegen regel aan opslaan E-mail=" & exef.Message)
                        Return "7" & exef.Message
                    End Try

                    ' Stays -1 when the result table cannot be read, and like 0 it leads to an
                    ' insert.
                    Dim liExistingRows As Integer = -1
                    Try
                        liExistingRows = DataSet.Tables(0).Rows.Count()
                    Catch ex As Exception
                    End Try
                    If liExistingRows < 1 Then
                        ' The INSERT is run by giving it to the adapter as its select command and
                        ' calling Fill. It returns no rows, so only its effect on EmailAddress
                        ' matters, and an error returns "7" plus the message.
                        SQLcmd = "insert into EmailAddress (Email,Name) VALUES (?,?)"
                        oCommand = New OleDbCommand(SQLcmd)
                        oCommand.Parameters.AddWithValue("Email", lsEmailTo)
                        oCommand.Parameters.AddWithValue("Name", If(lsEmailToName, ""))

                        oCommand.CommandType = CommandType.Text
                        oCommand.Connection = oConnection
                        oAdapter.SelectCommand = oCommand

                        Try
                            oAdapter.Fill(DataSet)
                        Catch exef As Exception
                            'Exit opening file
                            Cursor.Current = Cursors.Default
                            Application.DoEvents()
                            gsRALVORIAGeneral.ToLog("AddAddressToDatabase: Fout bij toevoegen regel aan opslaan E-mail=" & exef.Message)
                            Return "7" & exef.Message
                        End Try
                    End If
                    'Loop till next emailaddress and check if is not already exists
                End While

                'Database blocked, free resources
                DataSet.Dispose()
                oConnection.Close()
                oCommand.Dispose()
                oAdapter.Dispose()
            End SyncLock
        End If
    End Function

    ''' <summary>
    ''' Sending mail with smtp protocol. Returns "0"=OK, other = Error, Not Sent
    ''' </summary>
    ''' <param name="Subject"></param>
    ''' <param name="Body"></param>
    ''' <param name="EmailTo">Seperated by semicolon</param>
    ''' <param name="EmailToNames">Seperated by semicolon</param>
    ''' <param name="Attachments">Filename with path, seperated by semicolon</param>
    ''' <param name="SMTP"></param>
    ''' <param name="SMTPPort"></param>
    ''' <param name="EmailFromAddress">Email address of the sender</param>
    ''' <param name="EmailFromName">Name of the sender, displayed in the 'to field by most mailprograms</param>
    ''' <param name="EmailFromReturnAddress">Email address for replies, if the user clicks 'reply, this is the address that will be displayed</param>
    ''' <param name="UseSSL">Is SSL needed</param>
    ''' <param name="UseAuthentication">Should authentication be used</param>
    ''' <param name="CredentialsAccount">User account if authentication is required</param>
    ''' <param name="CredentialsPassword">User account password if authentication is required</param>
    ''' <param name="EmailBCC">The blind copy e-mailadresses, the receipient will not see the other bcc's, seperated by semicolon. The email is to be copied to this emailadresses</param>
    ''' <param name="BCCName">Receipient names corresponding to 'EmailBC seperated by semicolon</param>
    ''' <param name="PathSaveEML">Optional: If path given then a copy of the email is stored in this directory</param>
    ''' <returns>String</returns>
    ''' <remarks> Returncode 0 = OK, 1=required setting missing, 2=no valid recipient, 3=E-mail-incorrect, 5=error when sending, 6=error when saving the copy, error message returned behind first char</remarks>
    Public Function SendMailSMTP(ByVal Subject As String, ByVal Body As String, ByVal EmailTo As String, ByVal EmailToNames As String, ByVal Attachments As String, _
                                 ByVal SMTP As String, ByVal SMTPPort As Integer, ByVal EmailFromAddress As String, ByVal EmailFromName As String, ByVal EmailFromReturnAddress As String, _
                                 ByVal UseSSL As String, ByVal UseAuthentication As String, ByVal CredentialsAccount As String, ByVal CredentialsPassword As String, _
                                 Optional EmailBCC As String = "", Optional BCCName As String = "", Optional PathSaveEML As String = "") As String

        ' Code "1" is returned for the first blank required setting, checked in this order: SMTP
        ' host, sender address, sender name, recipients.
        Dim lsReturnValue As String = "1"

        '*********

        If SMTP.Trim = "" Then
            gsRALVORIAGeneral.ToLog("SendMailSMTP: SMTP niet ingevuld")
            Return lsReturnValue
        End If

        If EmailFromAddress.Trim = "" Then
            gsRALVORIAGeneral.ToLog("SendMailSMTP: Adres Van niet ingevuld")
            Return lsReturnValue
        End If

        If EmailFromName.Trim = "" Then
            gsRALVORIAGeneral.ToLog("SendMailSMTP: Naam Van niet ingevuld")
            Return lsReturnValue
        End If

        If EmailTo.Trim = "" Then
            gsRALVORIAGeneral.ToLog("SendMailSMTP: Email aan niet ingevuld")
            Return lsReturnValue
        End If

        If SMTPPort < 1 Then SMTPPort = 25 'default

        ' A blank reply address falls back to the sender address. Both then get the same format
        ' check, and a failure in either returns "3".
        If EmailFromReturnAddress = "" Then EmailFromReturnAddress = EmailFromAddress

        If Not IsValidEmail(EmailFromAddress) Then
            gsRALVORIAGeneral.ToLog("SendMailSMTP: Email Van onjuist geformuleerd")
            lsReturnValue = "3"
            Return lsReturnValue
        End If

        If Not IsValidEmail(EmailFromReturnAddress) Then
            gsRALVORIAGeneral.ToLog("SendMailSMTP: Reply To adres onjuist geformuleerd")
            lsReturnValue = "3"
            Return lsReturnValue
        End If

        lsReturnValue = "0" 'OK, everything alright
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        'Prepare Message
        Dim iCnt As Integer
        Dim mailMessage As System.Net.Mail.MailMessage = New System.Net.Mail.MailMessage
        mailMessage.From = New System.Net.Mail.MailAddress(EmailFromAddress, EmailFromName)
        ' Only From carries a display name; ReplyTo is the bare address.
        mailMessage.ReplyTo = New System.Net.Mail.MailAddress(EmailFromReturnAddress)

        Dim lsAddresses As String = EmailTo.Replace(";", "|")
        Dim lsNames As String = EmailToNames.Replace(";", "|")
        iCnt = 0
        Dim lsEmailAddress As String
        Dim lsEmailAddressName As String

        While True
            iCnt += 1
            lsEmailAddress = gsRALVORIAGeneral.GetField(lsAddresses, iCnt)
            If lsEmailAddress = "" Then Exit While
            lsEmailAddressName = gsRALVORIAGeneral.GetField(lsNames, iCnt).Trim

            If lsEmailAddressName = "" Then lsEmailAddressName = lsEmailAddress

            If IsValidEmail(lsEmailAddress) Then mailMessage.To.Add(New System.Net.Mail.MailAddress(lsEmailAddress, lsEmailAddressName))
        End While
        ' Code "2" is returned only when no recipient passed the check. A partly invalid list is
        ' still sent to the valid addresses.
        If mailMessage.To.Count = 0 Then
            ' Cursor terugdraaien
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            gsRALVORIAGeneral.ToLog("SendMailSMTP: Geen enkel AAN adres is correct, niets te versturen")
            lsReturnValue = "2"
            Return lsReturnValue
        End If

        'Clear the addresses to init new values, use the same names
        If Not String.IsNullOrEmpty(EmailBCC) Then
            lsAddresses = EmailBCC.Replace(";", "|")
            lsNames = EmailToNames.Replace(";", "|")
            iCnt = 0
            Do
                iCnt += 1
                lsEmailAddress = gsRALVORIAGeneral.GetField(lsAddresses, iCnt)
                If lsEmailAddress = "" Then Exit Do
                lsEmailAddressName = gsRALVORIAGeneral.GetField(lsNames, iCnt).Trim

                If lsEmailAddressName = "" Then lsEmailAddressName = lsEmailAddress

                If IsValidEmail(lsEmailAddress) Then mailMessage.Bcc.Add(New System.Net.Mail.MailAddress(lsEmailAddress, lsEmailAddressName))
            Loop
        End If

        mailMessage.Priority = System.Net.Mail.MailPriority.Normal
        mailMessage.Subject = Subject
        ' Line breaks in the plain-text body become <p> tags, because the message is sent as HTML.
        mailMessage.Body = Body.Replace(System.Environment.NewLine, "<p>") 'html handling 
        mailMessage.IsBodyHtml = True
        ' Attachment paths that do not exist are skipped without notice, so a message can go out
        ' with fewer attachments than were listed.
        If Attachments <> "" Then
            Dim lsAttachment As String

            lsAddresses = Attachments.Trim.Replace(";", "|")
            iCnt = 0
            While True
                iCnt += 1
                lsAttachment = gsRALVORIAGeneral.GetField(lsAddresses, iCnt)
                If lsAttachment = "" Then Exit While
                If File.Exists(lsAttachment) Then
                    mailMessage.Attachments.Add(New System.Net.Mail.Attachment(lsAttachment))
                End If
            End While
        End If
        ' EnableSsl and UseDefaultCredentials start as False. Only the string "1" turns SSL on, or
        ' sets a NetworkCredential built from the account and password.
        Dim smtpClient As System.Net.Mail.SmtpClient = New System.Net.Mail.SmtpClient
        smtpClient.Host = SMTP
        smtpClient.Port = SMTPPort
        smtpClient.EnableSsl = False
        smtpClient.UseDefaultCredentials = False
        If UseSSL = "1" Then smtpClient.EnableSsl = True
        If UseAuthentication = "1" Then
            smtpClient.UseDefaultCredentials = False
            smtpClient.Credentials = New System.Net.NetworkCredential(CredentialsAccount, CredentialsPassword)
        End If

        ' The copy is saved before sending, so a failed save returns "6" plus the message and the
        ' mail is not sent at all. The file is named after the subject inside PathSaveEML.
        If Not String.IsNullOrEmpty(PathSaveEML) Then
            Try
                Dim sEMLFile As String = PathSaveEML & "\" & Subject & ".eml"
                mailMessage.Save(sEMLFile)
            Catch f As Exception
                ' Cursor terugdraaien
                Cursor.Current = Cursors.Default
                Application.DoEvents()
                gsRALVORIAGeneral.ToLog("SendMailSMTP: fout bij opslaan=" & f.Message)
                lsReturnValue = "6" & f.Message
                Return lsReturnValue
            End Try
        End If
        'Send the message
        Try
            ' Any exception from Send, for example an unreachable host or a refused login, returns
            ' "5" followed by the exception text. On success the code stays "0".
            smtpClient.Send(mailMessage)
        Catch ex As Exception
            ' Cursor terugdraaien
            Cursor.Current = Cursors.Default
            Application.DoEvents()
            gsRALVORIAGeneral.ToLog("SendMailSMTP: fout bij verzenden=" & ex.Message)
            lsReturnValue = "5" & ex.Message
            Return lsReturnValue
        End Try
        ' Cursor terugdraaien
        gsRALVORIAGeneral.ToLog("SendMailSMTP: e-mail correct verzonden")
        Cursor.Current = Cursors.Default
        Application.DoEvents()
        Return lsReturnValue

    End Function

    ''' <summary>
    ''' Saves the email with its status, sent flag and attachments to the database of sent e-mails
    ''' </summary>
    ''' <param name="Status"></param>
    ''' <param name="SentFlag"></param>
    ''' <param name="DateSend"></param>
    ''' <param name="Subject"></param>
    ''' <param name="Body"></param>
    ''' <param name="EmailTo"></param>
    ''' <param name="EmailToNames"></param>
    ''' <param name="Attachments"></param>
    ''' <returns></returns>
    ''' 
    ''' <remarks>
    ''' Returncode 0 = OK, 1=error when adding attachment, 3=error when storing email, 4=Database can't be opened for attachments,
    ''' 5=Error when reading ID from Sent db, 6=Database can't be opened, 7=error when reading table, 8=row can't be created, 9=error when writing row.
    ''' Error message returned behind the code
    ''' </remarks>
    ''' 
    Public Function SaveMailToDatabase(ByVal Status As String, ByVal SentFlag As String, ByVal DateSend As Boolean, ByVal Subject As String, ByVal Body As String, _
                                       ByVal EmailTo As String, ByVal EmailToNames As String, ByVal Attachments As String) As String

        ' The normal end always returns "0", even when SentEmail.mdb is missing and nothing was
        ' written. Early failures return their own code, and codes 1, 3, 7, 8 and 9 carry a "|"
        ' before the message while 5 does not.
        Dim lsReturnValue As String = "0"

        'Write to database
        If File.Exists(gsDirDatabaseSentEmail & "SentEmail.mdb") Then
            ' One adapter and connection serve two rounds. The first adds the EmailSent row; then,
            ' if there are attachments, the connection is reopened to write the attachments rows.
            ' DataSet2 receives only the MAX(ID) result.
            Dim DataAdapter As New OleDbDataAdapter
            Dim oConnection As New OleDbConnection
            Dim DataSet As New DataSet
            Dim DataSet2 As New DataSet

            SyncLock oConnection
                Dim lbTableExists As Boolean = False
                ' Set Connection 
                oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDirDatabaseSentEmail & "SentEmail.mdb"
                ' Same open-with-retry as in AddAddressToDatabase, giving up with "6".
                Dim Now As DateTime = Date.Now
                While lbTableExists = False
                    If Date.Now.Subtract(Now).Seconds > 2 Then
                        ' database not available for 2 seconds means that it can't be opened 
                        Cursor.Current = Cursors.Default
                        Application.DoEvents()
                        gsRALVORIAGeneral.ToLog("SaveMailToDatabase: Database is niet te openen voor opslaan E-mail")
                        Return "6"
                    End If
                    Try
                        oConnection.Open()
                        lbTableExists = True
                    Catch ex As Exception
                        ' sleep 0.1 sec 
                        Thread.Sleep(100)
                    End Try
                End While

                ''Add Record
                Dim SQLcmd As String = "Select * from emailsent where ID=0"
                Dim oCommand As New OleDbCommand(SQLcmd)

                oCommand.CommandType = CommandType.Text
                oCommand.Connection = oConnection
                DataAdapter.SelectCommand = oCommand
                Dim cb As New OleDbCommandBuilder(DataAdapter)
                Try
                    DataAdapter.Fill(DataSet)
                Catch exef As Exception
                    'Exit opening file
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()
                    gsRALVORIAGeneral.ToLog("SaveMailToDatabase: Fout bij toevoegen regel aan opslaan E-mail=" & exef.Message)
                    Return "7|" & exef.Message
                End Try

                Dim nRow As DataRow = Nothing
                Try
                    nRow = DataSet.Tables(0).NewRow
                Catch ex As Exception
                    'Exit opening file
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()
                    gsRALVORIAGeneral.ToLog("SaveMailToDatabase: Row kan niet aangemaakt worden=" & ex.Message)
                    Return "8|" & ex.Message
                End Try
                If IsNothing(nRow) Then
                    ' Cursor terugdraaien
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()
                    gsRALVORIAGeneral.ToLog("SaveMailToDatabase: Row kan niet aangemaakt worden")
                    Return "8"
                End If
                Try
                    ' Date_Prepared is always the current time, and Date_Send is set only when
                    ' DateSend is True. The SentFlag argument goes into the StatusFlag column.
                    nRow("Date_Prepared") = Date.Now
                    nRow("Status") = Status
                    nRow("StatusFlag") = SentFlag
                    If DateSend Then nRow("Date_Send") = Date.Now
                    nRow("ToEmail") = EmailTo
                    nRow("ToName") = EmailToNames
                    nRow("Subject") = Subject
                    nRow("Message") = Body

                    DataSet.Tables(0).Rows.Add(nRow)
                Catch ex As Exception
                    'Exit opening file
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()
                    gsRALVORIAGeneral.ToLog("SaveMailToDatabase: Error when writing data to row=" & ex.Message)
                    Return "9|" & ex.Message
                End Try
                Try
                    ' Update writes the added row to SentEmail.mdb. A failure here returns "3|"
                    ' with the message, and no attachments are stored.
                    DataAdapter.Update(DataSet)
                Catch exef As Exception
                    'Exit opening file
                    Cursor.Current = Cursors.Default
                    Application.DoEvents()
                    gsRALVORIAGeneral.ToLog("SaveMailToDatabase: Error when updating table=" & exef.Message)
                    Return "3|" & exef.Message
                End Try

                'Database blocked, free resources
                DataSet.Dispose()
                oConnection.Close()
                oCommand.Dispose()
                DataAdapter.Dispose()
            End SyncLock

            ' Attachments are stored in a second pass, after the EmailSent row has been written,
            ' because each attachments row needs that row's ID.
            If Not Attachments = "" Then
                ' Attachements must be added to database, ID must be searched in first table
                SyncLock oConnection
                    Dim lbTableExists As Boolean = False
                    ' Set Connection 
                    oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDirDatabaseSentEmail & "SentEmail.mdb"
                    Dim TimeCounter As DateTime = Date.Now
                    While lbTableExists = False
                        If Date.Now.Subtract(TimeCounter).Seconds > 2 Then
                            ' database not available for 2 seconds means that it can't be opened 
                            Cursor.Current = Cursors.Default
                            Application.DoEvents()
                            gsRALVORIAGeneral.ToLog("SaveMailToDatabase: Database could not be opened for saving attachments")
                            Return "4"
                        End If
                        Try
                            oConnection.Open()
                            lbTableExists = True
                        Catch ex As Exception
                            ' sleep 0.1 sec 
                            Thread.Sleep(100)
                        End Try
                    End While

                    ''Add Record
                    Dim SQLcmd As String = "select MAX(ID) from EmailSent"
                    Dim oCommand As New OleDbCommand(SQLcmd)
                    oCommand = New OleDbCommand(SQLcmd)

                    oCommand.CommandType = CommandType.Text
                    oCommand.Connection = oConnection
                    DataAdapter.SelectCommand = oCommand
                    Try
                        DataAdapter.Fill(DataSet2)
                    Catch exef2 As Exception
                        ' Cursor terugdraaien
                        Cursor.Current = Cursors.Default
                        Application.DoEvents()
                        gsRALVORIAGeneral.ToLog("SaveMailToDatabase: ID could not be readed of sentmail database=" & exef2.Message)
                        Return "5" & exef2.Message
                    End Try
                    ' The MAX value is converted to a String and passed as the IDEmailSent
                    ' parameter of every attachment insert.
                    Dim lsID As String = DataSet2.Tables(0).Rows(0).Item(0)

                    'Add attachements
                    Dim iCntAtt As Integer
                    Dim lsAttachments As String
                    Dim lsAttachment As String

                    lsAttachments = Attachments.Trim.Replace(";", "|")
                    iCntAtt = 0
                    While True
                        iCntAtt += 1
                        lsAttachment = gsRALVORIAGeneral.GetField(lsAttachments, iCntAtt)
                        If lsAttachment = "" Then Exit While
                        ' Each file name gets its own row, inserted through Fill as in
                        ' AddAddressToDatabase. The first failure returns "1|" with the message;
                        ' names after it are not stored, while the EmailSent row remains.
                        SQLcmd = "insert into attachments (IDEmailSent,FileName) VALUES (?,?)"
                        oCommand = New OleDbCommand(SQLcmd)
                        oCommand.Parameters.AddWithValue("IDEmailSent", lsID)
                        oCommand.Parameters.AddWithValue("FileName", lsAttachment)

                        oCommand.CommandType = CommandType.Text
                        oCommand.Connection = oConnection
                        DataAdapter.SelectCommand = oCommand
                        Try
                            DataAdapter.Fill(DataSet)
                        Catch exef As Exception
                            ' Cursor terugdraaien
                            Cursor.Current = Cursors.Default
                            Application.DoEvents()
                            gsRALVORIAGeneral.ToLog("SaveMailToDatabase: Error when adding attachment to table=" & exef.Message)
                            Return "1|" & exef.Message
                        End Try
                    End While
                    'Database blocked, free resources
                    DataSet.Dispose()
                    oConnection.Close()
                    oCommand.Dispose()
                    DataAdapter.Dispose()
                End SyncLock
            End If 'attachements

        End If

        Cursor.Current = Cursors.Default
        Application.DoEvents()

        Return "0"

    End Function

    ''' <summary>
    ''' Fills formSummarySentEmail's grid from EmailSent in the same way LoadDatabaseAddresses fills
    ''' the address grid. It creates the database from EMailSent_sjabloon.mdb when the file is
    ''' missing, and returns the same status texts, with an empty string on success.
    ''' </summary>
    Public Function LoadDatabaseSentEmail(ByRef frmDatabase As formSummarySentEmail, ByVal DBSource As String) As String

        Dim liSortCol As Integer
        Dim lsSortOrder As SortOrder
        Dim lsQuery As String

        Dim lsReturnValue As String = ""

        gsRALVORIAGeneral.ToLog("Start LoadDatabaseSentEmail")

        'Load database in datagrid
        If Not File.Exists(DBSource) Then
            Try
                File.Copy(gsDirConfigCentral & "EMailSent_sjabloon.mdb", DBSource, True)
            Catch ex As Exception
                gsRALVORIAGeneral.ToLog("LoadDatabaseSentEmail: sjabloon could not be copied ex=" & ex.Message)
            End Try
        End If
        If Not File.Exists(DBSource) Then
            MsgBox(gsRALVORIAGeneral.SetText(55, gsTranslationEmail(55), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
            gsRALVORIAGeneral.ToLog("LoadDatabaseSentEmail: database does not exist and could not be created")
            Return "DATABASE NOT EXIST"
        End If
        Cursor.Current = Cursors.WaitCursor
        'database exists

        'Save latest layout of columns and sorting
        liSortCol = -1
        If frmDatabase.grdKlanten.SortedColumn IsNot Nothing Then
            Try
                liSortCol = frmDatabase.grdKlanten.SortedColumn.Index
            Catch ex As Exception
            End Try
        End If
        lsSortOrder = frmDatabase.grdKlanten.SortOrder
        frmDatabase.grdKlanten.Visible = False
        Application.DoEvents()

        'Build query for database
        lsQuery = "SELECT * "
        lsQuery += " FROM EmailSent"
        lsQuery += " ORDER BY Date_Prepared DESC"

        Dim oConnection As New OleDbConnection
        Dim oCommand As New OleDbCommand(lsQuery)
        Dim DataSet As New DataSet
        Dim DataAdapter As New OleDbDataAdapter
        SyncLock oConnection
            oConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & DBSource
            ' Errors while opening are ignored here, so an unopened connection shows up at Fill
            ' and is reported to the user with text 54.
            Try
                oConnection.Open()
                oCommand.CommandType = CommandType.Text
                oCommand.Connection = oConnection
                DataAdapter.SelectCommand = oCommand
                Dim cb As New OleDbCommandBuilder(DataAdapter)
            Catch ex As Exception
            End Try

            Try
                DataAdapter.Fill(DataSet)

                frmDatabase.grdKlanten.DataSource = DataSet.Tables(DataSet.Tables(0).TableName)
            Catch ex As Exception
                MsgBox(gsRALVORIAGeneral.SetText(54, gsTranslationEmail(54), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                gsRALVORIAGeneral.ToLog("LoadDatabaseSentEmail: database could not be opened")
                lsReturnValue = "DATABASE COULD NOT BE OPENED"
                GoTo CloseAndExit
            End Try
            If DataSet.Tables.Count = 0 Then
                MsgBox(gsRALVORIAGeneral.SetText(54, gsTranslationEmail(54), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                gsRALVORIAGeneral.ToLog("LoadDatabaseSentEmail: No tables in database")
                lsReturnValue = "DATABASE CONTAINS NO TABLES"
                GoTo CloseAndExit
            End If
            If DataSet.Tables(0).Rows.Count = 0 Then
                MsgBox(gsRALVORIAGeneral.SetText(56, gsTranslationEmail(56), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
                gsRALVORIAGeneral.ToLog("LoadDatabaseSentEmail: No records in database")
                lsReturnValue = "DATABASE CONTAINS NO RECORDS"
                GoTo CloseAndExit
            End If

            frmDatabase.grdKlanten.AllowUserToAddRows = False
            frmDatabase.grdKlanten.AllowUserToDeleteRows = False

            'Refresh the layout of the grid for a new search
            Dim liDes As Integer = -1
            ' Only four columns stay visible, labelled with texts 32 to 35, and the width left
            ' after 550 is split 6, 14, 25 and 55 percent. For a grid 1550 wide that gives 60,
            ' 140, 250 and 550. The setup relies on the EmailSent column positions 1, 4, 6 and 7
            ' and hides columns 0, 2, 3, 5 and 8.
            Dim ldWidthKopij As Double = 550 'Calculated based on working with the form for maximized screen
            ' The splitter is unlocked and the grid moved to the top of its panel before the
            ' columns are set.
            frmDatabase.SplitContainer1.IsSplitterFixed = False
            frmDatabase.grdKlanten.Top = 0
            gbDoNotReact = True
            ' If any column index is missing, the empty Catch ends the layout at that column.
            ' gbDoNotReact is still reset on the next line.
            Try
                frmDatabase.grdKlanten.Columns(0).Visible = False
                With frmDatabase.grdKlanten.Columns(1)
                    .Visible = True
                    .HeaderText = gsRALVORIAGeneral.SetText(32, gsTranslationEmail(32), gsShowTranslationNumbers)
                    .Width = (frmDatabase.grdKlanten.Width - ldWidthKopij) * 0.06
                End With
                frmDatabase.grdKlanten.Columns(2).Visible = False
                frmDatabase.grdKlanten.Columns(3).Visible = False
                With frmDatabase.grdKlanten.Columns(4)
                    .Visible = True
                    .HeaderText = gsRALVORIAGeneral.SetText(33, gsTranslationEmail(33), gsShowTranslationNumbers)
                    .Width = (frmDatabase.grdKlanten.Width - ldWidthKopij) * 0.14
                End With
                frmDatabase.grdKlanten.Columns(5).Visible = False
                With frmDatabase.grdKlanten.Columns(6)
                    .Visible = True
                    .HeaderText = gsRALVORIAGeneral.SetText(34, gsTranslationEmail(34), gsShowTranslationNumbers)
                    .Width = (frmDatabase.grdKlanten.Width - ldWidthKopij) * 0.25
                End With
                With frmDatabase.grdKlanten.Columns(7)
                    .Visible = True
                    .HeaderText = gsRALVORIAGeneral.SetText(35, gsTranslationEmail(35), gsShowTranslationNumbers)
                    .Width = (frmDatabase.grdKlanten.Width - ldWidthKopij) * 0.55
                End With
                frmDatabase.grdKlanten.Columns(8).Visible = False
            Catch ex As Exception
            End Try
            gbDoNotReact = False

            If liSortCol > -1 Then
                If lsSortOrder = SortOrder.Descending Then
                    frmDatabase.grdKlanten.Sort(frmDatabase.grdKlanten.Columns(liSortCol), System.ComponentModel.ListSortDirection.Descending)
                Else
                    frmDatabase.grdKlanten.Sort(frmDatabase.grdKlanten.Columns(liSortCol), System.ComponentModel.ListSortDirection.Ascending)
                End If
            End If

' Shared exit for success and the three failure codes. The grid is made visible again after the
' cleanup.
CloseAndExit:
            DataSet.Dispose()
            oConnection.Close()
            oCommand.Dispose()
            DataAdapter.Dispose()
        End SyncLock
        gsRALVORIAGeneral.ToLog("LoadDatabaseSentEmail Eind")
        frmDatabase.grdKlanten.Visible = True
        frmDatabase.grdKlanten.Focus()
        Cursor.Current = Cursors.Default
        Application.DoEvents()
        Return lsReturnValue

    End Function

    ''' <summary>
    ''' Checks the sending settings in the order host, sender address, sender name. For the first
    ''' one that fails, it shows text 57, 58 or 59 and returns False; Nothing is treated like a
    ''' blank value. The sender address may hold several ";"-separated addresses, each of which must
    ''' pass IsValidEmail through ValideerEmailadressen.
    ''' </summary>
    Public Function ValidateEmailSettingsSub(ByVal SMTP As String, ByVal EmailFromAddress As String, ByVal EmailFromName As String) As Boolean

        If IsNothing(SMTP) OrElse SMTP.Trim = "" Then
            MsgBox(gsRALVORIAGeneral.SetText(57, gsTranslationEmail(57), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
            gsRALVORIAGeneral.ToLog("ValidateEmailSettings: SMTP not configured")
            Return False
        End If

        If IsNothing(EmailFromAddress) OrElse EmailFromAddress.Trim = "" OrElse Not ValideerEmailadressen(EmailFromAddress, ";") Then
            MsgBox(gsRALVORIAGeneral.SetText(58, gsTranslationEmail(58), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
            gsRALVORIAGeneral.ToLog("ValidateEmailSettings: EmailFromAddress not configured")
            Return False
        End If

        If IsNothing(EmailFromName) OrElse EmailFromName.Trim = "" Then
            MsgBox(gsRALVORIAGeneral.SetText(59, gsTranslationEmail(59), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
            gsRALVORIAGeneral.ToLog("ValidateEmailSettings: EmailFromName not configured")
            Return False
        End If

        Return True

    End Function

End Module
