' Lets SolneDor.Jobs.Tests reach Friend members such as VoerStapUit. The step list read at Load
' lives in mlStappen, with one grid row per step, so a row index is also a list index and both
' must keep the same order. Ticks in the Uitvoeren column are copied into Execute at once. The run
' button and a double click both dispatch through VoerStapUit, and every way of closing passes the
' list to wizardcompletionStatus.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("SolneDor.Jobs.Tests")>
''' <summary>
''' The completion wizard: lists the steps of CompletionWizardSteps.ini (ReadStepsConfig) with
''' their state. "Uitvoeren" runs the ticked steps that are not completed, in order, through their
''' step handler in modCompletionWizard, and stops at the first that stays open; a double click
''' runs one step. On closing the state goes back into the project's 81 records.
''' </summary>
Public Class frmCompletionWizard
    Inherits System.Windows.Forms.Form

    Friend WithEvents grdStappen As System.Windows.Forms.DataGridView
    Friend WithEvents btnUitvoeren As System.Windows.Forms.Button
    Friend WithEvents btnSluiten As System.Windows.Forms.Button
    Private mlStappen As List(Of CompletionWizardSteps)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.grdStappen = New System.Windows.Forms.DataGridView With {.Name = "grdStappen", .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Me.grdStappen.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "stap", .HeaderText = "Stap", .ReadOnly = True, .FillWeight = 10})
        Me.grdStappen.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "uitvoeren", .HeaderText = "Uitvoeren", .FillWeight = 15})
        Me.grdStappen.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "taak", .HeaderText = "Taak", .ReadOnly = True, .FillWeight = 60})
        Me.grdStappen.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "ok", .HeaderText = "Gereed", .ReadOnly = True, .FillWeight = 15})
        Me.btnUitvoeren = New System.Windows.Forms.Button With {.Name = "btnUitvoeren", .Text = "Uitvoeren", .Dock = DockStyle.Bottom}
        Me.btnSluiten = New System.Windows.Forms.Button With {.Name = "btnSluiten", .Text = "Sluiten", .Dock = DockStyle.Bottom}
        Me.Controls.Add(Me.grdStappen)
        Me.Controls.Add(Me.btnUitvoeren)
        Me.Controls.Add(Me.btnSluiten)
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Name = "frmCompletionWizard"
        Me.Text = "Afsluiten"
    End Sub

    Private Sub frmCompletionWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mlStappen = ReadStepsConfig()
        For Each loStap As CompletionWizardSteps In mlStappen
            Dim liRij As Integer = grdStappen.Rows.Add(loStap.Order, loStap.Execute, loStap.DisplayText, loStap.Completed)
            ' A step whose ConditionMet is -1 gets a read-only tick box, so its Execute cannot be
            ' changed from the grid.
            grdStappen.Rows(liRij).Cells("uitvoeren").ReadOnly = loStap.ConditionMet = -1
        Next
    End Sub

    ''' <summary>
    ''' Runs one step by its procedure name; False leaves it open.
    ''' </summary>
    Friend Function VoerStapUit(ByVal loStap As CompletionWizardSteps) As Boolean
        ' Names are matched without regard to case; an unknown name falls through to False, which
        ' ends a run just as an open step does.
        Select Case loStap.procedure.ToLower
            Case "createrepport" : Return CreateRepport(grdStappen, loStap, mlStappen)
            Case "approverepport" : Return ApproveRepport(grdStappen, loStap, mlStappen)
            Case "generateapex" : Return GenerateApex(grdStappen, loStap, mlStappen)
            Case "exportfiles" : Return ExportFiles(grdStappen, loStap, mlStappen)
            Case "savesetstatusandclose"
                ' This is the only case that requests the close before it calls its handler.
                Me.Close()
                Return SaveSetStatusAndClose(grdStappen, loStap, mlStappen)
            Case "askforfile" : Return AskforFile(grdStappen, loStap)
            Case "sendemail" : Return SendEmail(grdStappen, loStap, mlStappen)
            Case "renameandsendemail" : Return RenameAndSendEmail(grdStappen, loStap, mlStappen)
            Case "exporttolavs" : Return ExportToLAVS(grdStappen, loStap, mlStappen)
            Case "printrepport" : Return PrintRepport(grdStappen, loStap, mlStappen)
            Case "publishqrreport" : Return PublishQRReport(grdStappen, loStap, mlStappen)
        End Select
        Return False
    End Function

    Private Sub btnUitvoeren_Click(sender As Object, e As EventArgs) Handles btnUitvoeren.Click
        For Each loStap As CompletionWizardSteps In mlStappen
            If loStap.Execute AndAlso Not loStap.Completed Then
                ' Example: steps 1 to 3 are ticked and step 1 is completed; if step 2 returns
                ' False, step 3 waits for the next click.
                If Not VoerStapUit(loStap) Then Exit For
            End If
        Next
    End Sub

    Private Sub grdStappen_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdStappen.CellDoubleClick
        ' Runs the row's step whatever its tick or Completed state; the header row (index -1) is
        ' ignored, and the result is dropped.
        If e.RowIndex >= 0 Then VoerStapUit(mlStappen(e.RowIndex))
    End Sub

    Private Sub grdStappen_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdStappen.CellValueChanged
        If e.RowIndex >= 0 AndAlso mlStappen IsNot Nothing AndAlso grdStappen.Columns(e.ColumnIndex).Name = "uitvoeren" Then mlStappen(e.RowIndex).Execute = CBool(grdStappen.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
    End Sub

    Private Sub grdStappen_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles grdStappen.CurrentCellDirtyStateChanged
        ' A check box cell raises CellValueChanged only after its edit is committed; committing on
        ' every dirty change makes a tick reach Execute at once.
        If grdStappen.IsCurrentCellDirty Then grdStappen.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub btnSluiten_Click(sender As Object, e As EventArgs) Handles btnSluiten.Click
        Me.Close()
    End Sub

    Private Sub frmCompletionWizard_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Skipped when Load never filled the list.
        If mlStappen IsNot Nothing Then wizardcompletionStatus(mlStappen)
    End Sub
End Class
