' Shows the photos listed as pipe-separated lines in lstMonsterFotos as thumbnails and writes the
' user's edits on them back into those lines. On load, FillFotosMonster builds one thumbnail per
' non-empty line through AddThumbNail and keeps its controls in parallel arrays that share a slot
' number. The handlers read that slot number back from the sending control's Name, take the file
' name from the picture's ImageLocation, and use it to find the matching list line. Deleting moves
' the line to lstMonsterFotosDelete, while the checkbox and legend handlers rewrite fields 6 and
' 4. btnNext is moved below the photo area whenever the thumbnails change.
Imports RALVORIA.Smart
Imports RALVORIA.Asbestos
Imports RALVORIA.AsbestProjectenDB
Public Class MonstersExtraInfoClass

    ''' <summary>
    ''' Parallel arrays indexed by slot number; FillFotosMonster leaves slot 0 empty, so the first
    ''' thumbnail sits in slot 1.
    ''' </summary>
    Public objThumbMonster() As System.Windows.Forms.PictureBox
    Public objThumbMonsterButtonDel() As System.Windows.Forms.Button
    Public objThumbMonsterButtonChange() As System.Windows.Forms.Button
    Public objThumbMonsterPnl() As System.Windows.Forms.Panel
    Public objThumbMonsterCheckInRapport() As System.Windows.Forms.CheckBox
    Public objThumbMonsterLegenda() As System.Windows.Forms.TextBox

    'Noodzakelijk voor knop New
    Public giNrobjThumbMonster As Integer = -1 'nul basis

    Public objThumbMonsterButtonEdit() As System.Windows.Forms.Button
    Public objThumbMonsterLabelEnriaID() As System.Windows.Forms.Label

#Region " Code Others "
    ''' <summary>
    ''' Makes Activated move focus to txtFocusVeld only once, on the first activation after Load
    ''' sets it again.
    ''' </summary>
    Private lbStarted As Boolean = True

#End Region

#Region " Code Windows, Buttons, etc ... "

    Private Sub MonstersExtraInfoClass_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If lbStarted = True Then
            Me.txtFocusVeld.Focus()
            lbStarted = False
        End If
    End Sub


    Private Sub CreateNewObjectClass_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 780

        ' Keeps btnNext 50 pixels from the right edge of the fixed 780 pixel width.
        btnNext.Left = Me.Width - btnNext.Width - 50

        Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' DoEvents lets the wait cursor show before the thumbnails are built.
        Application.DoEvents()

        Me.Icon = frmHoofdmenu.Icon

        FillFotosMonster(Me)

        Windows.Forms.Cursor.Current = Cursors.Default
        Application.DoEvents()

        lbStarted = True
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub textbox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The pipe separates the fields of the list lines, so typing it would shift every later
        ' field.
        If e.KeyChar = "|" Then
            e.Handled = True
        End If
    End Sub

    Public Sub TextboxGotFocus(ByVal sender As Object, ByVal e As EventArgs)
        ShowKeyboard()
    End Sub

    Public Sub TextboxLostFocus(ByVal sender As Object, ByVal e As EventArgs)
        HideKeyboard()
    End Sub
#End Region

    Public Sub btnThumbMonsterDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
        If MsgBox(TEKST(3023), MsgBoxStyle.YesNo + MsgBoxStyle.Question, gsSoftwareNaam) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim objIcon As Windows.Forms.Button
        Dim lnnumber As Integer
        Dim n As Integer
        Dim lsVeldenOverzicht As String
        objIcon = CType(sender, System.Windows.Forms.Button)
        ' The button's Name holds its slot number; CInt fails if the Name is not numeric.
        lnnumber = CInt(objIcon.Name)

        ' Everything after the last backslash, so a location without one yields the whole string.
        Dim FileName As String = objThumbMonster(lnnumber).ImageLocation.Substring(objThumbMonster(lnnumber).ImageLocation.LastIndexOf("\") + 1)

        For n = 0 To lstMonsterFotos.Items.Count - 1
            lsVeldenOverzicht = lstMonsterFotos.Items(n).ToString
            ' Compared without case; only the first matching line is moved.
            If GetField(lsVeldenOverzicht, 3).ToLower = FileName.ToLower Then
                ' The line goes to lstMonsterFotosDelete rather than being dropped.
                lstMonsterFotosDelete.Items.Add(lstMonsterFotos.Items(n).ToString)
                lstMonsterFotos.Items.RemoveAt(n)
                Exit For
            End If
        Next

        ' Disposing the panel removes the whole thumbnail. The arrays are not shrunk, so slot
        ' numbers in other controls' names still point at their own entries.
        objThumbMonsterPnl(lnnumber).Dispose()

        ' With no photos left, the button goes back under the label instead of under the flow
        ' panel.
        If lstMonsterFotos.Items.Count = 0 Then
            btnNext.Top = lblAfbeelding.Top + lblAfbeelding.Height + 10
        Else
            btnNext.Top = flowpanelFoto.Top + flowpanelFoto.Height + 10
        End If
    End Sub

    Public Sub txtThumbMonsterLegenda_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        'Niet gebruiken: oplossing toegevoegd
    End Sub

    Public Sub chkThumbMonsterInRapport_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim objCheckbox As System.Windows.Forms.CheckBox
        Dim lnnumber As Integer
        Dim lsVeldenOverzicht As String
        objCheckbox = CType(sender, System.Windows.Forms.CheckBox)
        lnnumber = CInt(objCheckbox.Name)
        Dim FileName As String = objThumbMonster(lnnumber).ImageLocation.Substring(objThumbMonster(lnnumber).ImageLocation.LastIndexOf("\") + 1)

        Dim lnt As Integer

        For lnt = 1 To lstMonsterFotos.Items.Count
            ' Matches a line beginning with 18, the unique index from the label and the file name,
            ' each closed by a pipe, without regard to case.
            If lstMonsterFotos.Items(lnt - 1).ToString.ToLower.StartsWith(("18|" & Me.lblUniekeIndex14RecordMonsterVeld19.Text & "|" & FileName & "|").ToString.ToLower) Then
                lsVeldenOverzicht = lstMonsterFotos.Items(lnt - 1).ToString
                ' SetField puts a separator after every part, so the trailing one is taken off first
                ' and the line written back is as long as the one read.
                lsVeldenOverzicht = lsVeldenOverzicht.Substring(0, lsVeldenOverzicht.Length - 1)

                If objCheckbox.Checked = True Then
                    SetField(lsVeldenOverzicht, 6, "1")
                Else
                    SetField(lsVeldenOverzicht, 6, "0")
                End If
                ' Removing and then adding puts the changed line at the end of the list, not at
                ' its old position.
                lstMonsterFotos.Items.RemoveAt(lnt - 1)
                lstMonsterFotos.Items.Add(lsVeldenOverzicht)

                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs HideKeyboard first, then writes the legend text into field 4 of the line for this
    ''' thumbnail.
    ''' </summary>
    Public Sub txtThumbLegenda_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        HideKeyboard()
        Dim objTextbox As System.Windows.Forms.TextBox
        Dim lnnumber As Integer
        Dim lsVeldenOverzicht As String
        objTextbox = CType(sender, System.Windows.Forms.TextBox)
        lnnumber = CInt(objTextbox.Name)
        Dim FileName As String = objThumbMonster(lnnumber).ImageLocation.Substring(objThumbMonster(lnnumber).ImageLocation.LastIndexOf("\") + 1)

        Dim lnt As Integer

        For lnt = 1 To lstMonsterFotos.Items.Count
            If lstMonsterFotos.Items(lnt - 1).ToString.ToLower.StartsWith(("18|" & Me.lblUniekeIndex14RecordMonsterVeld19.Text & "|" & FileName & "|").ToString.ToLower) Then
                lsVeldenOverzicht = lstMonsterFotos.Items(lnt - 1).ToString
                lsVeldenOverzicht = lsVeldenOverzicht.Substring(0, lsVeldenOverzicht.Length - 1)
                SetField(lsVeldenOverzicht, 4, objTextbox.Text)
                lstMonsterFotos.Items.RemoveAt(lnt - 1)
                ' Inserting at the same index keeps the line in its old position.
                lstMonsterFotos.Items.Insert(lnt - 1, lsVeldenOverzicht)
                Exit For
            End If
        Next
    End Sub

    Public Sub txtThumbLegenda_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = "|" Then
            e.Handled = True
        End If
        e.Handled = True
    End Sub

    Public Sub txtThumbLegenda_gotFocus(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Rebuilds every thumbnail from lstMonsterFotos, so it can be called again after the list
    ''' changes.
    ''' </summary>
    Public Sub FillFotosMonster(ByRef lvForm As MonstersExtraInfoClass)
        Dim lsVeldenOverzicht As String
        Dim n As Integer
        ' Resetting the arrays to a single empty slot discards any controls from an earlier fill.
        giNrobjThumbMonster = 0
        ReDim objThumbMonster(giNrobjThumbMonster)
        ReDim objThumbMonsterButtonDel(giNrobjThumbMonster)
        ReDim objThumbMonsterPnl(giNrobjThumbMonster)
        ReDim objThumbMonsterCheckInRapport(giNrobjThumbMonster)
        ReDim objThumbMonsterLegenda(giNrobjThumbMonster)
        ReDim objThumbMonsterButtonChange(giNrobjThumbMonster)
        ReDim objThumbMonsterLabelEnriaID(giNrobjThumbMonster)

        ' The panel stays hidden while it is filled and is shown again only if the list has lines,
        ' so an empty list leaves it hidden.
        lvForm.flowpanelFoto.Visible = False
        lvForm.flowpanelFoto.Controls.Clear()
        lvForm.flowpanelFoto.BorderStyle = BorderStyle.None

        If lvForm.lstMonsterFotos.Items.Count > 0 Then
            For n = 0 To lvForm.lstMonsterFotos.Items.Count - 1
                lsVeldenOverzicht = lvForm.lstMonsterFotos.Items(n).ToString
                Select Case lsVeldenOverzicht
                    Case ""
                        'Niets uitvoeren
                    Case Else
                        ' A line without a backslash gets the current project folder put in front
                        ' of it.
                        If lsVeldenOverzicht.IndexOf("\") = -1 Then lsVeldenOverzicht = gsDirProjectAktueel & lsVeldenOverzicht
                        If Not IsNothing(objThumbMonster) Then
                            On Error Resume Next
                            ' Count minus one is the current upper bound, which the next step
                            ' raises by one. After the reset Count is 1, so the first photo gets
                            ' slot 1 and the second gets slot 2.
                            giNrobjThumbMonster = objThumbMonster.Count - 1 'weer iets getaald op 2010 / -1 voor zeker
                            On Error GoTo 0
                        End If
                        giNrobjThumbMonster += 1
                        ReDim Preserve objThumbMonster(giNrobjThumbMonster)
                        ReDim Preserve objThumbMonsterButtonDel(giNrobjThumbMonster)
                        ReDim Preserve objThumbMonsterPnl(giNrobjThumbMonster)
                        ReDim Preserve objThumbMonsterCheckInRapport(giNrobjThumbMonster)
                        ReDim Preserve objThumbMonsterLegenda(giNrobjThumbMonster)
                        ReDim Preserve objThumbMonsterButtonChange(giNrobjThumbMonster)

                        ' This array is not reset above, so on a refill it keeps its old length
                        ' and its old entries.
                        ReDim Preserve objThumbMonsterButtonEdit(giNrobjThumbMonster)
                        ReDim Preserve objThumbMonsterLabelEnriaID(giNrobjThumbMonster)

                        ' The new panel, picture, buttons and legend box are passed into the slot
                        ' just added, and fields 1 and 2 of the line are passed with them.
                        AddThumbNail("Monster", giNrobjThumbMonster, lvForm.flowpanelFoto,
                        GetField(lsVeldenOverzicht, 1), "", GetField(lsVeldenOverzicht, 2), "",
                        objThumbMonsterPnl(giNrobjThumbMonster), objThumbMonster(giNrobjThumbMonster), objThumbMonsterButtonDel(giNrobjThumbMonster),
                        objThumbMonsterButtonChange(giNrobjThumbMonster), Nothing, Nothing, Nothing, objThumbMonsterLegenda(giNrobjThumbMonster), Nothing, lvForm, Nothing)
                End Select
            Next
            lvForm.flowpanelFoto.Visible = True
        End If

        ' Stays 0 when every line was empty, because no slot was added.
        If giNrobjThumbMonster = 0 Then
            lvForm.btnNext.Top = lvForm.lblAfbeelding.Top + lvForm.lblAfbeelding.Height + 10
        Else
            lvForm.btnNext.Top = lvForm.flowpanelFoto.Top + lvForm.flowpanelFoto.Height + 10
        End If
    End Sub
End Class
