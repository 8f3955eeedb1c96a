' Checks that the configuration manager's files are read into levels, connections, users and
' inspection definitions. They also check that the loaded configuration is accepted only for a
' user whose login matches. The constructor builds a fresh temporary folder and writes a full
' configuration into it. The fields then receive every result through the ByRef parameters of the
' two read methods. The XML deliberately holds entries that must be filtered out: a nameless
' level, a connection of an unknown type, a connection id that does not exist and a user with an
' unknown level. The assertions can therefore check what is dropped as well as what is kept.
Imports System.Xml.Linq
Imports RALVORIA.Applications
Imports A = RALVORIA.Applications.RALVORIA_Applications_Functions

Public Class ConfigurationTests
    ''' <summary>
    ''' The field initializer runs before the constructor body, so the folder exists when the
    ''' instance and the files are created from it.
    ''' </summary>
    Private ReadOnly folder As String = NewFolder()
    Private ReadOnly app As RALVORIA_Applications_Functions
    ''' <summary>
    ''' These fields are left empty here and are filled as ByRef outputs by
    ''' ReadConfigConfigurationManager or LoadAndValidateConfigurationManager in each test.
    ''' </summary>
    Private general As A.RALVORIA_General_Config, paths As A.RALVORIA_Paths_Config, mail As A.EmailSettings
    Private levels() As A.RALVORIA_FunctionLevels_Data, users() As A.RALVORIA_User_Data
    Private connections() As A.RALVORIA_DataConnections_Data, definitions() As A.InspectionConnection

    Public Sub New()
        ' The files are written after the instance is made; they are only read when a test calls
        ' one of the read methods.
        app = NewApplications(folder)
        WriteConfiguration(folder)
    End Sub

    ''' <summary>
    ''' A complete configuration as the configuration manager writes it: the ini with the paths, the
    ''' XML with function levels, two data connections (and one of an unknown type), their extra data
    ''' with a settings table for each concern, a user, an inspection definition; and the folders.
    ''' </summary>
    Private Shared Sub WriteConfiguration(ByVal folder As String)
        ' These are the folders that the Paths section of the ini points to.
        For Each d In {"users", "projects", "definitions", "database", "server"}
            Directory.CreateDirectory(folder & d)
        Next
        ' The nickname file sits in the server folder, where the "Inspectors.ini" selection below
        ' is resolved to these two nicknames.
        File.WriteAllText(folder & "server/Inspectors.ini", "[Inspector1]" & vbCrLf & "NickName=Jan" & vbCrLf & "[Inspector2]" & vbCrLf & "NickName=Piet" & vbCrLf)
        File.WriteAllText(folder & "definitions/IWL.isp", "")
        File.WriteAllText(folder & "database/data.mdb", "")
        ' Each path value gets the test folder prefixed: "UsersFolder=users" becomes
        ' "UsersFolder=" & folder & "users", because Replace touches the single "=" in each entry.
        File.WriteAllText(folder & "TaldaTo Configuration Manager.ini", "[General]" & vbCrLf & "CompanyName=Acme" & vbCrLf & "[Paths]" & vbCrLf &
                          String.Join(vbCrLf, {"UsersFolder=users", "ProjectFolder=projects", "InspectionDefinitions=definitions", "Database=database", "RALVORIAServerConfig=server"}.Select(Function(p) p.Replace("=", "=" & folder))) & vbCrLf)
        Dim db As String = folder & "database/data.mdb"
        ' Level F2 has no Name and user Nobody refers to the unknown level F9. C3 has
        ' TypeOfConnection 9. The extra-data tables are written with concerns 9 down to 0, so the
        ' assertions below can show how each case is filtered or reordered.
        Dim xml = <Configuration>
                      <FunctionLevel><Name>Inspector</Name><FunctionLevel_Id>F1</FunctionLevel_Id><Inspector>1</Inspector><AKI>yes</AKI></FunctionLevel>
                      <FunctionLevel><FunctionLevel_Id>F2</FunctionLevel_Id><AKI>1</AKI></FunctionLevel>
                      <%= From c In {"C1", "C2", "C3"} Select
                          <DatabaseConnection>
                              <Name>Objects <%= c %></Name><IDDatabaseConnection><%= c %></IDDatabaseConnection><TypeOfConnection><%= If(c = "C3", "9", "2") %></TypeOfConnection>
                              <Query>SELECT * FROM Objects</Query><UniqueIDColumn>ObjectId</UniqueIDColumn><DataSourceFile><%= db %></DataSourceFile><IDDatabaseConnectionExtraData>E1</IDDatabaseConnectionExtraData>
                              <ColumnLayout><FieldNameDatabase>Status</FieldNameDatabase><Type>combo</Type><Width>wide</Width><Selections><Name>Open</Name></Selections></ColumnLayout>
                          </DatabaseConnection> %>
                      <DatabaseConnectionExtraData>
                          <Name>Documents</Name><IDDatabaseConnectionExtraData>E1</IDDatabaseConnectionExtraData><TypeOfConnection>2</TypeOfConnection><DataSourceFile><%= db %></DataSourceFile>
                          <%= From concern In Enumerable.Range(0, 10).Reverse() Select
                              <DataTableExtraData><Concerns><%= concern %></Concerns><CheckboxNA>1</CheckboxNA>
                                  <ColumnLayout><FieldNameDatabase>Status</FieldNameDatabase><StatusColumn>1</StatusColumn><InspectionTypeColumn>1</InspectionTypeColumn><Type>combobox</Type>
                                      <Selections><Name>Jan</Name></Selections>
                                      <Selections><Name>Inspectors.ini</Name></Selections>
                                      <Selections><Name>Created</Name><SetWhenCreated>1</SetWhenCreated><SetWhenSentToInspector>1</SetWhenSentToInspector><SetWhenResultsReceived>1</SetWhenResultsReceived></Selections>
                                  </ColumnLayout>
                              </DataTableExtraData> %>
                      </DatabaseConnectionExtraData>
                      <User><Name>Tester</Name><Login><%= Environment.UserName.ToUpper %></Login><FunctionLevel_Id>F1</FunctionLevel_Id>
                          <User_DatabaseConnection>c2 </User_DatabaseConnection><User_DatabaseConnection>C9</User_DatabaseConnection></User>
                      <User><Name>Nobody</Name><Login>nobody</Login><FunctionLevel_Id>F9</FunctionLevel_Id></User>
                      <InspectionDefinition><Type>IWL Form</Type><DefinitionFile>IWL</DefinitionFile><ExecuteImmediately>TRUE</ExecuteImmediately></InspectionDefinition>
                  </Configuration>
        ' The XML is saved next to the ini under the same base name.
        xml.Save(folder & "TaldaTo Configuration Manager.xml")
    End Sub

    <Fact>
    Public Sub ConfigurationXmlGivesLevelsConnectionsExtraDataUsersAndDefinitions()
        ' Every output parameter is overwritten by this call, and the result code must be OK even
        ' though some entries get discarded.
        Assert.Equal(A.ReadConfigConfigurationManager_ResultCode.OK, app.ReadConfigConfigurationManager(folder, general, paths, levels, users, connections, mail, definitions, "").Result)

        ' A level without a name is dropped; a right is "1" only where the XML says "1".
        Assert.Equal("Inspector", levels.Single.Name)
        ' "1" stays "1", while AKI "yes" is not "1" and so reads back as "0".
        Assert.Equal({"1", "0"}, {levels(0).Inspector, levels(0).AKI})
        ' The connection of an unknown type is dropped.
        Assert.Equal({"C1", "C2"}, connections.Select(Function(c) c.IDDatabaseConnection).ToArray)
        ' The Width text "wide" cannot be read as a number, yet the layout comes back with width
        ' 10 and shown in the overview.
        With connections(0).ColumnLayout.Single
            Assert.Equal({"Status", "Open"}, {.FieldnameDatabase, .Selections.Single.Name})
            Assert.Equal(10, .Width)
            Assert.True(.VisibleOverview)
        End With
        ' The extra data's settings come ordered by what they concern; the inspectors of Inspectors.ini
        ' join the selections once each.
        With connections(1).DatabaseConnectionExtraData
            Assert.Equal("Documents", .Name)
            ' The tables were written for concerns 9,8,…,0 and come back as 0,1,…,9.
            Assert.Equal(Enumerable.Range(0, 10), .ExtraDataInterfaceSettings.Select(Function(s) CInt(s.ConcernsDataType)))
            Assert.Equal("1", .ExtraDataInterfaceSettings(0).ShowCheckboxNotApplicable)
            ' The three written selections become three names: the "Inspectors.ini" entry expands
            ' to the two nicknames from the file, and the one already present is not repeated.
            Assert.Equal({"Jan", "Piet", "Created"}, .ExtraDataInterfaceSettings(0).ColumnLayout.Single.Selections.Select(Function(s) s.Name).ToArray)
            Assert.Equal("1", .ExtraDataInterfaceSettings(0).ColumnLayout.Single.Selections(2).SetWhenResultsReceived)
        End With
        ' A user needs a known level, and keeps only the connections that exist.
        With users.Single
            ' Only Tester survives, because Nobody's level F9 is unknown; Inspector "1" is taken
            ' from Tester's level F1.
            Assert.Equal({"Tester", "1"}, {.Name, .Inspector})
            ' "c2 " matches connection C2 despite case and the trailing space, yet it is kept
            ' verbatim; C9 matches nothing and is removed.
            Assert.Equal({"c2 "}, .IDDatabaseConnection)
            Assert.Equal("1", .ScopingCheckboxNA)
        End With
        ' The type text "IWL Form" maps to PreparationIWLForm, and "TRUE" reads as True.
        Assert.Equal(A.InspectionConnection_Type.PreparationIWLForm, definitions.Single.Type)
        Assert.True(definitions(0).ExecuteImmediately)
    End Sub

    <Fact>
    Public Sub ValidConfigurationLoadsForTheLoggedOnUserAndAnUnknownUserIsRefused()
        Dim dirConfig As String = "", indexUser As Integer = -1, login As String = ""
        ' The returned watchdog is stopped in Finally so it runs only around the two loads.
        Dim watchdog = CloseMessageBoxes()
        Try
            Assert.True(app.LoadAndValidateConfigurationManager(folder, general, paths, levels, users, connections, dirConfig, indexUser, login, mail, definitions))
            ' Index 0 is Tester, whose login was written as the current user name in upper case.
            Assert.Equal(0, indexUser)
            Assert.True(Directory.Exists(folder & "users/Tester/Config"))
            ' Loading turns the bare definition name into a path: folder & "definitions\" & "IWL"
            ' & ".isp".
            Assert.Equal(folder & "definitions\IWL.isp", definitions(0).DefinitionFile)

            ' With the login rewritten, no user matches the logged-on user, so the same load must
            ' now be refused.
            File.WriteAllText(folder & "TaldaTo Configuration Manager.xml", File.ReadAllText(folder & "TaldaTo Configuration Manager.xml").Replace("<Login>" & Environment.UserName.ToUpper, "<Login>someone"))
            Assert.False(app.LoadAndValidateConfigurationManager(folder, general, paths, levels, users, connections, dirConfig, indexUser, login, mail, definitions))
        Finally
            watchdog.Stop()
        End Try
    End Sub

End Class
