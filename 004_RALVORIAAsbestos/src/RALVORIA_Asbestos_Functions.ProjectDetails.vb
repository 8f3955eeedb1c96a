' Shows one record's fields as a read-only two-column dialog of label and value, and declares the
' result codes and data structures shared with the class's other functions. Display settings come
' from numbered ini sections, which are read into three parallel arrays. Each record header is
' then matched against those arrays, and any header not found is appended and written back to the
' ini file. The width of each shown row's text is measured on a hidden form's label, and these
' widths set both grid column widths before the dialog is shown modally and disposed.
Partial Public Class RALVORIA_Asbestos_Functions

#Region "Project details"
	''' <summary>
	''' HeaderRecord and DataRecord are read from index 1 through NrRecords, so index 0 is never
	''' used. Besides showing the dialog, the call can add sections to the ini file.
	''' </summary>
	Public Function ToonProjectDetails(ByVal IniFileSettings As String, ByVal NrRecords As Integer, ByVal HeaderRecord() As String, ByVal DataRecord() As String) As String
		Dim sResult As String = ""
		Dim Ini As New RALVORIA.General.iniFile(IniFileSettings)
		Dim NrSettings As Integer = 0
		Dim DatabaseFields() As String = {}
		Dim ShowFields() As String = {}
		Dim LabelFields() As String = {}
		Dim frmDetails As ProjectDetails
		Dim i As Integer
		Dim sValue As String

		' With an empty settings path no sections are read and NrSettings stays 0, so every header
		' is treated as not found.
		If IniFileSettings <> "" Then
			i = 0
			' Sections are read as Setting_1, Setting_2 and so on, until the first one without a
			' DatabaseField. A gap ends the scan, so with Setting_1 and Setting_3 present, only
			' Setting_1 is loaded.
			Do
				i += 1
				sValue = Ini.GetString("Setting_" & i.ToString(), "DatabaseField", "")
				If sValue = "" Then
					Exit Do
				End If
				NrSettings += 1
				' The three arrays are 1-based and kept in step, and element 0 stays unused. Each
				' new setting grows all three by one.
				ReDim Preserve DatabaseFields(NrSettings)
				ReDim Preserve ShowFields(NrSettings)
				ReDim Preserve LabelFields(NrSettings)
				DatabaseFields(NrSettings) = sValue
				' A missing Show key defaults to "1" (shown), and a missing Label key defaults to
				' the database field name itself.
				sValue = Ini.GetString("Setting_" & i.ToString(), "Show", "1")
				ShowFields(NrSettings) = sValue
				sValue = Ini.GetString("Setting_" & i.ToString(), "Label", DatabaseFields(NrSettings))
				LabelFields(NrSettings) = sValue
			Loop
		End If

		frmDetails = New ProjectDetails
		With frmDetails
			.Text = gsRALVORIAGeneral.SetText(430, gsTranslationRALVORIAAsbestos(430), gsShowTranslationNumbers)
			With .dgvRisicobeoordeling
				.Rows.Clear()
				.RowTemplate.Height = 28
				.ColumnHeadersHeight = 28
				.ColumnHeadersDefaultCellStyle.Font = New Font("", 11.0F, FontStyle.Bold)
				.ColumnHeadersVisible = True
				.Columns(0).HeaderText = gsRALVORIAGeneral.SetText(431, gsTranslationRALVORIAAsbestos(431), gsShowTranslationNumbers)
				.Columns(1).HeaderText = gsRALVORIAGeneral.SetText(432, gsTranslationRALVORIAAsbestos(432), gsShowTranslationNumbers)
				Dim MaxWidthLabel As Integer = 100
				Dim MaxWidthValue As Integer = 100
				If gvHiddenForm IsNot Nothing Then gvHiddenForm.Dispose()
				gvHiddenForm = New HiddenForm
				Dim WidthValue As Integer

				For r As Integer = 1 To NrRecords
					Dim sLabel As String = HeaderRecord(r)
					Dim sShow As String = "1"
					Dim bFound As Boolean = False
					If NrSettings > 0 Then
						For x As Integer = 1 To NrSettings
							' The match ignores case, and the first matching setting wins if a
							' field name appears in more than one section.
							If DatabaseFields(x).ToLower() = HeaderRecord(r).ToLower() Then
								sLabel = LabelFields(x)
								sShow = ShowFields(x)
								' Any Show value other than "0" is treated as visible, so an entry
								' such as "no" still shows the row.
								If sShow <> "0" Then sShow = "1"
								bFound = True
								Exit For
							End If
						Next
					End If
					' An unknown header is added as the next numbered section with Show "1" and
					' its own name as label. Because NrSettings grows, a later header with the
					' same name now matches this entry instead of being added again.
					If Not bFound Then
						NrSettings += 1
						ReDim Preserve DatabaseFields(NrSettings)
						ReDim Preserve ShowFields(NrSettings)
						ReDim Preserve LabelFields(NrSettings)
						DatabaseFields(NrSettings) = sLabel
						ShowFields(NrSettings) = "1"
						LabelFields(NrSettings) = sLabel
						Ini.WriteString("Setting_" & NrSettings.ToString(), "DatabaseField", DatabaseFields(NrSettings))
						Ini.WriteString("Setting_" & NrSettings.ToString(), "Show", ShowFields(NrSettings))
						Ini.WriteString("Setting_" & NrSettings.ToString(), "Label", LabelFields(NrSettings))
					End If
					If sShow <> "0" Then
						.Rows.Add()
						.Rows(.Rows.Count - 1).Cells(0).Value = sLabel
						.Rows(.Rows.Count - 1).Cells(1).Value = DataRecord(r)
						Dim iWidth As Integer = -1
						' The AutoSize label serves as a text ruler: the widest label text seen so
						' far is kept, with a floor of 100.
						With gvHiddenForm.lblWeetNiet
							.Font = .Font
							.Text = sLabel
							.AutoSize = True
							iWidth = gvHiddenForm.lblWeetNiet.Width
							.Text = sLabel
							If gvHiddenForm.lblWeetNiet.Width > MaxWidthLabel Then MaxWidthLabel = gvHiddenForm.lblWeetNiet.Width
							If MaxWidthLabel + 5 < 100 Then MaxWidthLabel = 100
						End With
						iWidth = -1
						With gvHiddenForm.lblWeetNiet
							.Font = .Font
							.Text = DataRecord(r)
							.AutoSize = True
							iWidth = gvHiddenForm.lblWeetNiet.Width
							.Text = DataRecord(r)
							If gvHiddenForm.lblWeetNiet.Width > MaxWidthValue Then MaxWidthValue = gvHiddenForm.lblWeetNiet.Width
							If MaxWidthValue + 5 < 100 Then MaxWidthValue = 100
						End With
					End If
				Next

				.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
				.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
				' Measured widths are scaled by 1.35, so a widest label of 200 gives a first
				' column of 270.
				.Columns(0).Width = CInt(MaxWidthLabel * 1.35)
				WidthValue = CInt(MaxWidthValue * 1.35)
				' The value column takes whatever grid width is left, minus 25, when that is more
				' than its own scaled width. For example, a grid of 800 with a label of 200 gives
				' 800 - 270 - 25 = 505, which beats a scaled value width of 203.
				If .Width - MaxWidthLabel * 1.35 > WidthValue Then WidthValue = CInt(.Width - MaxWidthLabel * 1.35 - 25.0)
				.Columns(1).Width = WidthValue
				.ClearSelection()
				.ReadOnly = True
			End With
			' The dialog is modal, so the form is disposed only after the user closes it.
			.ShowDialog()
		End With
		frmDetails.Dispose()
		Return sResult
	End Function
#End Region

#Region "Risicobeoordeling"
	''' <summary>
	''' Each ErrorStructure pairs one of these codes with a message for the caller.
	''' </summary>
	Public Enum BepaalRisicoBeoordeling_ResultCode
		OK = 0
		NotActivated = 1
		GegevensNietIngevuld = 2
		ConfiguratieOnjuist = 3
		TekstNietInConfiguratie = 4
	End Enum

	Public Structure BepaalRisicoBeoordeling_ErrorStructure
		Dim Code As BepaalRisicoBeoordeling_ResultCode
		Dim Message As String
	End Structure

#End Region

#Region "Location address"
	Public Enum EditComplexAddresses_ResultCode
		OK = 0
		NotActivated = 1

	End Enum

	Public Structure EditComplexAddresses_ErrorStructure
		Dim Code As EditComplexAddresses_ResultCode
		Dim Message As String
	End Structure

	''' <summary>
	''' Several names share a value, so either naming compares equal; for example, Plaats,
	''' Plaatsnaam and Place are all 2.
	''' </summary>
	Public Enum GetLocationAddress_Return
		Address = 0
		AddressAndPlace = 1
		Place = 2
		Zip = 3
		ZipAndPlace = 4
		' The same answers under the names that SolneDor uses.
		Straat = 0
		Street_Number_NumberLetter_NumberAddition = 0
		RESULT_RETURN = 0
		gs100_Location_And_Postalcode = 0
		Plaats = 2
		Plaatsnaam = 2
		RESULT_CITY = 2
		gs500_place_name = 2
		PostcodePlace = 4
	End Enum
#End Region

#Region "Investigationplan"
	Public Structure InvestigationPlan
		Dim Description As String
		Dim UseForComplex As String
		Dim UseForAddress As String
		Dim ShortDescription As String
		Dim Pre2017 As String
		Dim Norm As String

		Dim DefaultPlan As String
		Dim UniqueID As String
		Dim Type As String
		Dim Overview As String
		Dim ShowHide As String

		Dim ShowHideRapportage As String
		Dim TranslationINV As String
		Dim TranslationRAP As String
		Dim TranslationRAPMOD As String

		Dim NrOwnForms As Integer
		Dim OwnForms() As String
		Dim Voorloper As String
		Dim Achtervoegsel As String
		Dim NEN2991 As String
		Dim ReikwijdteFile As String
		Dim AanleidingFile As String
		Dim TypeAsbestFile As String
		Dim SoortAsbestFile As String
		Dim OppervlakteStructuurFile As String
		Dim OppervlakteConditieFile As String
		Dim ShowDocumentAtProjectStartup As String
		Dim ShowFormAtProjectStartup As String


	End Structure

#End Region

#Region "Project drawing"
	Public Enum ProjectDrawingsEdit_ResultCode
		OK = 0
		NotActivated = 1

	End Enum



#End Region

#Region "General"

	''' <summary>
	''' Aliases share values here as well: ERROR_None and Gereed both equal OK (0), and Canceled and
	''' Geannuleerd are both 9.
	''' </summary>
	Public Enum ResultCode_General
		OK = 0
		NotActivated = 1
		GeneralLocationNotFound = 2
		ErrorCopyDirectory = 3
		ErrorCopyDirectoryFilesizeDifference = 4
		EdittingProjectFileError = 5
		DeletingOldProjectFolder = 6
		ConfiguratiePathSameAsProjectpath = 7
		ErrorMovingFileToBackup = 8
		' Names that SolneDor compares with: ERROR_None and Gereed are OK; the others are results
		' that these functions do not give.
		ERROR_None = 0
		Gereed = 0
		Canceled = 9
		Geannuleerd = 9
		AbortAfterError = 10
		AlreadyExists = 11
		ReedsGearchiveerd = 11
		ErrorOccured = 12
		Gevonden = 13
		Unknown = 14
		Opgehouden = 15
		Inputfout = 16
	End Enum

	Public Structure ResultStructure_General
		Dim Code As ResultCode_General
		Dim Message As String
	End Structure

#End Region


End Class
