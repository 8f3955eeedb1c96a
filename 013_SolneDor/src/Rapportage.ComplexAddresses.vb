Partial Public Class Rapportage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Edits the addresses, complex parts and sub complexes of the project in the library's
    ''' editor, on the address selected in the list (its 1-based 3-record); the records come back
    ''' into the project's globals.
    ''' </summary>
    Private Sub btnComplexAddressesEdit_Click(sender As Object, e As EventArgs) Handles btnComplexAddressesEdit.Click
        Dim lbChanged As Boolean = False
        gsRALVORIAAsbestos.DirProject = gsDirProjectAktueel
        gsRALVORIAAsbestos.ProjectNaam = gsProjnaam
        gsRALVORIAAsbestos.IniFileAsbest = IniFileAsbestIni
        gsRALVORIAAsbestos.IniFileShowHide = IniFileShowHideRapportage
        gsRALVORIAAsbestos.RALVORIAAlgemeen = gsRALVORIAAlgemeen
        Dim lResult = gsRALVORIAAsbestos.EditComplexAddresses(giNr3Records, gs3Records, giNr5Records, gs5Records, giNr6Records, gs6Records, giNr10Records, gs10Records,
            If(lstComplexAddresses.SelectedIndex > -1, lstComplexAddresses.SelectedIndex + 1, -1), gbCameraAvailable, lbChanged, gsFlagPostcodeNLAPI, gsRALVORIAPostcodeNLFunctions, gsRALVORIAGeneral.StartUpPositionFormGetIndex(Me))
        If lResult.Code <> RALVORIA.Asbestos.RALVORIA_Asbestos_Functions.EditComplexAddresses_ResultCode.OK Then
            MsgBox(lResult.Message, MsgBoxStyle.Information, gsSoftwareNaam)
        ElseIf lbChanged Then
            ComplexAddressesLoadFrom3RecordSub("", -1)
            SetControlsProjectChange(True, 0)
        End If
    End Sub
End Class
