Imports System.Reflection

Public Class BarcodeTests
    Const BarcodeCode As String = "UFNEWONDFBQPDFNSDHUE9782CD"

    Shared Function NewBarcode() As RALVORIA_Barcode_Functions
        Dim ok As Boolean
        Dim b As New RALVORIA_Barcode_Functions(BarcodeCode, ok)
        Assert.True(ok)
        Return b
    End Function

    ' A keyboard-wedge scanner: one key press a character (the X server here takes no synthetic
    ' keys, so the control's KeyPress is raised directly; a text box gets the character appended).
    Shared Sub Scan(ByVal Target As Control, ByVal Code As String)
        For Each c As Char In Code
            If TypeOf Target Is TextBox Then
                Target.Text &= c
            Else
                GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {New KeyPressEventArgs(c)})
            End If
        Next
    End Sub

    ' Lets the dialog's scan timer (500 ms) take the code.
    Shared Sub WaitForScan()
        Dim sw = Stopwatch.StartNew()
        Do While sw.ElapsedMilliseconds < 1200
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Shared Sub ClickClose(ByVal frm As Form)
        Find(Of ToolStrip)(frm, "ToolStrip1").Items("btnClose").PerformClick()
    End Sub

    Shared Function Find(Of C As Control)(ByVal frm As Form, ByVal Name As String) As C
        Return DirectCast(frm.Controls.Find(Name, True)(0), C)
    End Function

    <Fact>
    Sub ScanOneReturnsTheScannedCodeAndQuitGivesEmpty()
        Dim b = NewBarcode()
        Assert.Equal("ABC123", WithDialog(Of Form, String)(
            Sub(frm)
                Assert.Equal("Scan", frm.Text)
                Scan(Find(Of TextBox)(frm, "txtBarcode"), "ABC;123")
            End Sub, Function() b.ScanAndReturnBarcode("Scan", "Scan een code")))
        Assert.Equal("", WithDialog(Of Form, String)(Sub(frm) frm.Close(), Function() b.ScanAndReturnBarcode("Scan", "")))
    End Sub

    <Fact>
    Sub ScanMultiCollectsCodesRefusesDuplicatesAndUsedOnesAndTakesSampleType()
        Dim b = NewBarcode()
        Dim info() As String = {Nothing, "3|x|M1|used1;USED2|"}
        Dim lsType As String = ""
        Dim res = WithDialog(Of Form, String())(
            Sub(frm)
                Dim cmb = Find(Of ComboBox)(frm, "cmbTypeOfMonster")
                Assert.True(cmb.Visible)
                Assert.Equal("Asbest", cmb.Text)
                cmb.SelectedIndex = 1
                For Each lsCode As String In {"A1", "a1", "used2", "B#2"}
                    Scan(frm, lsCode)
                    WaitForScan()
                Next
                Assert.Equal(New Object() {"B2", "A1"}, Find(Of ListBox)(frm, "lstBarcodes").Items.Cast(Of Object).ToArray)
                ClickClose(frm)
            End Sub, Function() b.ScanAndReturnBarcodeMulti("Scan", "Info", "Klaar", 1, info, New String() {Nothing, "Asbest", "Lucht"}, lsType))
        Assert.Equal(New String() {Nothing, "B2", "A1"}, res)
        Assert.Equal("Lucht", lsType)
    End Sub

    <Fact>
    Sub ShowBarcodesScansOntoRedSamplesAndReturnsRecords()
        Dim b = NewBarcode()
        Dim lsConfig As String = Path.GetTempFileName()
        File.WriteAllText(lsConfig, "[Barcode]" & vbCrLf & "LastValueCheckbox=1" & vbCrLf)
        b.ConfigFile = lsConfig
        Dim info() As String = {Nothing, "1|x|Gebouw A|", "2|x|Kelder|1|1|", "3|x|M1|old|2|", "3|x|M2||2|", "3|x|M3||2|", "1|x|Gebouw B|"}
        Dim res = WithDialog(Of Form, String)(
            Sub(frm)
                Dim tree = Find(Of TreeView)(frm, "treeInformation")
                Assert.Equal("M4", tree.SelectedNode.Name)
                Assert.Equal(Color.Red, tree.SelectedNode.ForeColor)
                Assert.Equal(Color.Black, tree.Nodes.Find("M3", True)(0).ForeColor)
                Scan(tree, "n1")
                WaitForScan()
                Assert.Equal("M5", tree.SelectedNode.Name)
                Scan(tree, "old")
                WaitForScan()
                Assert.Equal("M5", tree.SelectedNode.Name)
                Find(Of CheckBox)(frm, "chkJumpToNextRed").Checked = False
                ' A header with no sample after it keeps the selection.
                tree.SelectedNode = tree.Nodes("R6")
                Assert.Equal("R6", tree.SelectedNode.Name)
                ClickClose(frm)
            End Sub, Function() b.ShowBarcodesAndScan("Scan", "Info", "Klaar", "Spring", 6, info))
        Assert.Equal("OK", res)
        Assert.Equal("3|x|M1|old|2|", info(3))
        Assert.Equal("3|x|M2|n1|2|", info(4))
        Assert.Equal("3|x|M3||2|", info(5))
        Assert.Equal("0", New iniFile(lsConfig).GetString("Barcode", "LastValueCheckbox", ""))
    End Sub

    <Fact>
    Sub WithoutActivationNoDialogOpens()
        Dim ok As Boolean = True
        Dim b As New RALVORIA_Barcode_Functions("WRONG", ok)
        Assert.False(ok)
        Assert.Null(b.ScanAndReturnBarcodeMulti("", "", "", 0, Nothing, Nothing, ""))
    End Sub
End Class
