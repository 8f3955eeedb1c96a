' Drives the filter and search dialogs against a small grid bound to a DataView, and tests the
' postcode look-up against a local HTTP listener. NewGrid builds three rows, two of them in Delft,
' on a shown host form. The filter fact applies a filter, then opens a second form on the same ini
' section to check that the filter is rebuilt from what the first wrote. Dialogs built with a
' missing ini file or a wrong key report False through ok. The postcode fact reroutes the API
' host's requests to a listener that answers two calls.
Imports System.Net
Imports System.Text

Public Class GridFormTests
    ''' <summary>
    ''' Host and ds come back ByRef so the caller can close the form and pass the same DataSet to
    ''' the dialogs.
    ''' </summary>
    Shared Function NewGrid(ByRef Host As Form, ByRef ds As DataSet) As DataGridView
        ds = New DataSet
        Dim t = ds.Tables.Add("Projecten")
        t.Columns.Add("Naam") : t.Columns.Add("Plaats")
        t.Rows.Add("P1", "Delft") : t.Rows.Add("P2", "Gouda") : t.Rows.Add("P3", "Delft")
        Dim grid As New DataGridView With {.DataSource = New DataView(t)}
        Host = New Form
        Host.Controls.Add(grid)
        ' Showing the host creates the grid's handle so the bound rows and a current cell exist
        ' for the dialogs.
        Host.Show()
        Return grid
    End Function

    <Fact>
    Sub FilterIsAppliedAndKeptInIniSection()
        Dim lsFolder As String = NewFolder()
        ' The [Filter] section must exist in a real file; frm3 below uses a file that was never
        ' written and gets ok False.
        File.WriteAllText(lsFolder & "app.ini", "[Filter]" & vbCrLf)
        Dim ini As New iniFile(lsFolder & "app.ini")
        Dim host As Form = Nothing, ds As DataSet = Nothing
        Dim grid = NewGrid(host, ds)
        Dim ok As Boolean
        Dim status As New ToolStripStatusLabel
        Using frm As New FilterFormDataGridView(ActivationCode, ok, grid, ds, lsFolder, Nothing, Nothing, Nothing, New CheckBox, status, New ToolStripButton(5) {}, New Image(5) {}, New Image(5) {}, ini, "Filter")
            Assert.True(ok)
            frm.Show()
            ' Column index 1 is Plaats. With option index 2 and the text "elf", two rows stay, so
            ' this option matches text inside "Delft".
            CType(frm.Controls.Find("cmbInColumn", True)(0), ComboBox).SelectedIndex = 1
            CType(frm.Controls.Find("cmbOptions", True)(0), ComboBox).SelectedIndex = 2
            frm.Controls.Find("txtSearchFor", True)(0).Text = "elf"
            frm.btnFilter_Click(Nothing, EventArgs.Empty)
        End Using
        Assert.Equal(2, CType(grid.DataSource, DataView).Count)
        ' Each applied filter is stored under numbered keys, here the first, and FilterDone is set
        ' to "1".
        Assert.Equal("Plaats", ini.GetString("Filter", "FilterInColumn1", ""))
        Assert.Equal("elf", ini.GetString("Filter", "FilterText1", ""))
        Assert.Equal("1", ini.GetString("Filter", "FilterDone", ""))
        Assert.NotEqual("", status.Text)
        ' a new form over the same section rebuilds the filter from the ini file
        Using frm2 As New FilterFormDataGridView(ActivationCode, ok, grid, ds, lsFolder, Nothing, Nothing, Nothing, New CheckBox, status, New ToolStripButton(5) {}, New Image(5) {}, New Image(5) {}, ini, "Filter")
            Assert.Equal(1, frm2.CountFiltersInIniFile())
            Dim lsBar As String = "", lsCol As String = "", lsType As String = "", lsIdx As String = "", lsSort As String = ""
            Assert.Contains("elf", frm2.GetRowFilter(lsBar, lsCol, lsType, lsIdx, lsSort))
        End Using
        host.Close()
        ' Reset to True so the False checked below can only come from the constructor.
        ok = True
        Dim frm3 As New FilterFormDataGridView(ActivationCode, ok, grid, ds, lsFolder, Nothing, Nothing, Nothing, New CheckBox, status, New ToolStripButton(5) {}, New Image(5) {}, New Image(5) {}, New iniFile(lsFolder & "none.ini"), "Filter")
        Assert.False(ok)
    End Sub

    <Fact>
    Sub SearchFormSelectsNextMatchingRowAndKeepsText()
        Dim lsFolder As String = NewFolder()
        Dim host As Form = Nothing, ds As DataSet = Nothing
        Dim grid = NewGrid(host, ds)
        Dim ok As Boolean
        Dim wait As New CheckBox
        Using frm As New SearchFormDataGridView(ActivationCode, ok, grid, lsFolder, wait)
            Assert.True(ok)
            frm.IniFileToSave = lsFolder & "search.ini"
            frm.Show()
            ' The lower-case text still matches "Delft". Repeated searches move to row 0, then row
            ' 2, then wrap back to row 0.
            frm.Controls.OfType(Of TextBox).First.Text = "delft"
            frm.btnSearch_Click(Nothing, EventArgs.Empty)
            Assert.Equal(0, grid.CurrentCell.RowIndex)
            frm.btnSearch_Click(Nothing, EventArgs.Empty)
            Assert.Equal(2, grid.CurrentCell.RowIndex)
            frm.btnSearch_Click(Nothing, EventArgs.Empty)
            Assert.Equal(0, grid.CurrentCell.RowIndex)
            ' The wait check box passed in is left unchecked after the searches.
            Assert.False(wait.Checked)
        End Using
        ' After disposal, the search text is found in IniFileToSave under the form's own section.
        Assert.Equal("delft", New iniFile(lsFolder & "search.ini").GetString("SearchFormDataGridView", "SearchFor", ""))
        host.Close()
        ' A different key string makes the constructor report False through ok.
        Dim frm4 As New SearchFormDataGridView("YOUR_SEARCHFORM_LICENSE_KEY", ok, grid, lsFolder, wait)
        Assert.False(ok)
    End Sub
End Class

Public Class PostcodeTests
    ' Answers the look-up on this machine: requests for the API's host are sent to a local listener.
    Class LocalApi
        Implements IWebRequestCreate
        ''' <summary>
        ''' Shared because WebRequest creates requests through the registered instance; the test
        ''' sets the port before any look-up.
        ''' </summary>
        Public Shared Port As Integer
        Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
            ' Keeps the path and query but sends them to the loopback address on the chosen port.
            Return WebRequest.Create("http://127.0.0.1:" & Port & uri.PathAndQuery)
        End Function
    End Class

    <Fact>
    Sub AddressIsLookedUpWithBasicAuth()
        ' Port 0 lets the system pick a free port. The listener is stopped at once so HttpListener
        ' can bind that port.
        Dim tcp As New Sockets.TcpListener(IPAddress.Loopback, 0)
        tcp.Start() : LocalApi.Port = CType(tcp.LocalEndpoint, IPEndPoint).Port : tcp.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & LocalApi.Port & "/")
        listener.Start()
        Dim lsSeen As String = ""
        Dim server = Threading.Tasks.Task.Run(Sub()
                                                  ' Exactly two requests are served. The later
                                                  ' look-ups are expected to end in validation result
                                                  ' codes, and lsSeen is checked before they run.
                                                  For i As Integer = 1 To 2
                                                      Dim ctx = listener.GetContext()
                                                      lsSeen &= ctx.Request.Url.AbsolutePath & " " & ctx.Request.Headers("Authorization") & ";"
                                                      ' House number 99 gets a 404, which the caller maps
                                                      ' to AddressNotFound. Every other request gets the
                                                      ' same JSON address.
                                                      If ctx.Request.Url.AbsolutePath.EndsWith("/99") Then
                                                          ctx.Response.StatusCode = 404
                                                      Else
                                                          Dim body = Encoding.UTF8.GetBytes("{""street"":""Markt"",""houseNumber"":1,""postcode"":""2611GP"",""city"":""Delft"",""municipality"":""Delft"",""province"":""Zuid-Holland"",""surfaceArea"":120}")
                                                          ctx.Response.OutputStream.Write(body, 0, body.Length)
                                                      End If
                                                      ctx.Response.Close()
                                                  Next
                                              End Sub)
        WebRequest.RegisterPrefix("https://api.postcode.eu/", New LocalApi)
        Try
            Dim ok As Boolean
            Dim pc As New RALVORIA_PostcodeNL_Functions("JQW-0237C*612VN998*(&9873", ok)
            Assert.True(ok)
            pc.APIKey = "key" : pc.APISecret = "secret"
            Dim street As New TextBox, city As New TextBox
            ' The lower-case postcode with a space is sent as "2611GP" and returned as "2611 GP".
            ' The street and city text boxes are filled from the reply.
            Dim res = pc.GetAddressForPostcodeNumber("2611 gp", "1", "", street, city)
            Assert.Equal(RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_ResultCode.OK, res.Result)
            Assert.Equal("2611 GP", res.Postcode)
            Assert.Equal("Zuid-Holland", res.Province)
            Assert.Equal("Markt", street.Text)
            Assert.Equal("Delft", city.Text)
            Assert.Equal(RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_ResultCode.AddressNotFound, pc.GetAddressForPostcodeNumber("2611GP", "99", "").Result)
            ' Each request carries a Basic Authorization header; the first is built here from the
            ' Base64 of "key:secret" in the default encoding.
            Assert.Equal("/nl/v1/addresses/postcode/2611GP/1 Basic " & Convert.ToBase64String(Encoding.Default.GetBytes("key:secret")) & ";/nl/v1/addresses/postcode/2611GP/99 Basic a2V5OnNlY3JldA==;", lsSeen)
            ' A postcode starting with 0, house number 0 and an empty street each return their own
            ' invalid code.
            Assert.Equal(RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_ResultCode.PostcodeInvalid, pc.GetAddressForPostcodeNumber("0611GP", "1", "").Result)
            Assert.Equal(RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_ResultCode.HousenumberInvalidNotInRange, pc.GetAddressForPostcodeNumber("2611GP", "0", "").Result)
            Assert.Equal(RALVORIA_PostcodeNL_Functions.GetPostcodeNLData_ResultCode.StreetInvalid, pc.GetPostcodeForAddress("", "1", "", "Delft").Result)
            Dim lsStreet As String = "", lsNr As String = "", lsAdd As String = ""
            ' "Markt 12a" is split into street, number and addition, with the letters after the
            ' digits taken as the addition.
            pc.SplitAddressForPostcodeCall("Markt 12a", lsStreet, lsNr, lsAdd)
            Assert.Equal("Markt|12|a", lsStreet & "|" & lsNr & "|" & lsAdd)
        Finally
            ' Stopping in Finally releases the port even when an assertion fails.
            listener.Stop()
        End Try
    End Sub
End Class
