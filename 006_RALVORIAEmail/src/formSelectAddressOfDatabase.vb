Imports System.Data.OleDb

''' <summary>
''' The address book (EMailDatabaseAddresses.mdb): a grid of names and addresses that
''' LoadDatabaseAddresses fills, searched in the column chosen in cmbZoekIn. A double click or Enter
''' picks the row; GetResult is then "OK" with SelectedName and SelectedEmail, otherwise "QUIT".
''' btnDelete deletes the selected recipient from the database.
''' </summary>
Friend Class formSelectAddressOfDatabase
    Inherits System.Windows.Forms.Form

    Friend WithEvents grdKlanten As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .RowHeadersVisible = False}
    Friend WithEvents txtZoek As New TextBox With {.Left = 60, .Top = 8, .Width = 200}
    Friend WithEvents cmbZoekIn As New ComboBox With {.Left = 300, .Top = 8, .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend lblZoek As New Label With {.Left = 8, .Top = 11, .Width = 50}
    Friend lblZoekIn As New Label With {.Left = 265, .Top = 11, .Width = 30}
    Friend WithEvents btnDelete As New Button With {.Left = 515, .Top = 6, .Width = 100, .Text = "Verwijderen"}

    Private lsGetResult As String = "QUIT"
    Public ReadOnly Property GetResult() As String
        Get
            Return lsGetResult
        End Get
    End Property
    Public Property SelectedName As String = ""
    Public Property SelectedEmail As String = ""

    Public Sub New()
        Dim pnlZoek As New Panel With {.Dock = DockStyle.Top, .Height = 36}
        pnlZoek.Controls.AddRange(New Control() {lblZoek, txtZoek, lblZoekIn, cmbZoekIn, btnDelete})
        Controls.Add(grdKlanten)
        Controls.Add(pnlZoek)
        Size = New Size(700, 500)
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub formSelectAddressOfDatabase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = gsRALVORIAGeneral.SetText(20, gsTranslationEmail(20), gsShowTranslationNumbers)
        lblZoek.Text = gsRALVORIAGeneral.SetText(22, gsTranslationEmail(22), gsShowTranslationNumbers)
        lblZoekIn.Text = gsRALVORIAGeneral.SetText(21, gsTranslationEmail(21), gsShowTranslationNumbers)
        If LoadDatabaseAddresses(Me, gsDirDatabaseSentEmail & "EMailDatabaseAddresses.mdb") <> "" Then
            Close()
            Exit Sub
        End If
        cmbZoekIn.SelectedIndex = 0
    End Sub

    ' Filters the grid on the text typed, in the name column (first entry) or the address column.
    Private Sub txtZoek_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZoek.TextChanged, cmbZoekIn.SelectedIndexChanged
        Dim dt As DataTable = TryCast(grdKlanten.DataSource, DataTable)
        If IsNothing(dt) Then Exit Sub
        dt.DefaultView.RowFilter = If(cmbZoekIn.SelectedIndex = 1, "Email", "Name") & " LIKE '%" & txtZoek.Text.Replace("'", "''").Replace("[", "[[]").Replace("%", "[%]").Replace("*", "[*]") & "%'"
    End Sub

    Private Sub grdKlanten_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grdKlanten.CellDoubleClick
        If e.RowIndex >= 0 Then SelectRow(grdKlanten.Rows(e.RowIndex))
    End Sub

    Private Sub grdKlanten_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles grdKlanten.KeyDown
        If e.KeyCode = Keys.Enter AndAlso Not IsNothing(grdKlanten.CurrentRow) Then
            e.Handled = True
            SelectRow(grdKlanten.CurrentRow)
        End If
    End Sub

    Private Sub SelectRow(ByVal row As DataGridViewRow)
        SelectedName = row.Cells(0).Value.ToString
        SelectedEmail = row.Cells(1).Value.ToString
        lsGetResult = "OK"
        Close()
    End Sub

    ' Deletes the selected recipient from the address database, after the question, and from the grid.
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If grdKlanten.SelectedRows.Count < 1 Then
            MsgBox(gsRALVORIAGeneral.SetText(17, gsTranslationEmail(17), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
            Exit Sub
        End If
        Dim row As DataGridViewRow = grdKlanten.SelectedRows(0)
        Dim lsName As String = row.Cells(0).Value.ToString
        Dim lsEmail As String = row.Cells(1).Value.ToString
        If MsgBox(gsRALVORIAGeneral.SetText(18, gsTranslationEmail(18), gsShowTranslationNumbers) & vbCrLf & vbCrLf & lsName & " (" & lsEmail & ")", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, lsSoftwareName) <> MsgBoxResult.Yes Then Exit Sub
        Dim liDeleted As Integer = 0
        Using oConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & gsDirDatabaseSentEmail & "EMailDatabaseAddresses.mdb")
            Dim oCommand As New OleDbCommand("DELETE FROM EmailAddress WHERE Name=? AND Email=?", oConnection)
            oCommand.Parameters.AddWithValue("Name", lsName)
            oCommand.Parameters.AddWithValue("Email", lsEmail)
            Try
                oConnection.Open()
                liDeleted = oCommand.ExecuteNonQuery()
            Catch ex As Exception
                gsRALVORIAGeneral.ToLog("formSelectAddressOfDatabase: ontvanger niet verwijderd ex=" & ex.Message)
            End Try
        End Using
        If liDeleted < 1 Then
            MsgBox(gsRALVORIAGeneral.SetText(19, gsTranslationEmail(19), gsShowTranslationNumbers), MsgBoxStyle.Information, lsSoftwareName)
            Exit Sub
        End If
        CType(row.DataBoundItem, DataRowView).Delete()
    End Sub
End Class
