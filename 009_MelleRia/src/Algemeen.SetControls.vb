' Shows or hides form input rows, tab pages and menu items from per-section settings in one of two
' ini files, and colors mandatory inputs. IsyriLinrAsbestRapportage chooses the file:
' IniFileShowHideRapportage when it is true, IniFileShowHide otherwise. SetControlsAlgemeen reads
' a section's Show flag and mandatory flags and stacks visible rows by advancing the caller's top
' position. It also records each input it is given in loVeldenShowHide. SetTabAlgemeen and
' SetMenuCommon read a 0/1 flag from the ShowTab or ShowMenu section, keyed by the caller's name.
' Each method writes the value it settled on back to the same file (SetControlsAlgemeen only in
' some cases), so a key that is missing on first use gets stored with its default.
Imports RALVORIA.General.iniFile

Partial Public Class Algemeen

    ''' <summary>
    ''' Each input control that SetControlsAlgemeen laid out, with its section, default and label as
    ''' it laid them out last; the program checks its mandatory fields over them.
    ''' </summary>
    Public ReadOnly loVeldenShowHide As New Dictionary(Of Object, Object())

    ''' <summary>
    ''' Acts only when lsModus is "Show". liTop is advanced past the row just placed, so successive
    ''' calls stack rows vertically. Without liTop (-99999) the controls keep their place.
    ''' </summary>
    Public Sub SetControlsAlgemeen(lsModus As String, lsSection As String, lsDefault As String, Optional ByRef liTop As Integer = -99999, Optional ByRef lbLabel As Label = Nothing, Optional ByRef txTextbox As Object = Nothing, Optional ByRef btButton As Object = Nothing _
                                  , Optional ByRef btButton2 As Object = Nothing, Optional ByRef btButton3 As Object = Nothing, Optional ByRef btButton4 As Object = Nothing, Optional ExtraPArameters As Dictionary(Of String, String) = Nothing)

        Dim lsRes As String
        ' lsHideStyle stays "0" unless the unprefixed branch evaluates a condition; any other
        ' value later turns the input white and blocks the write-back of the mandatory flags.
        Dim lsHideStyle As String = "0"
        Dim lsverplichtWerkvoorbereiding As String
        Dim lsverplichtInventarisatie As String

        Dim lsverplichtRapportage As String

        If lsModus = "Show" Then
            ' The entry holds lsDefault before any prefix is stripped, and it is made even if the
            ' row ends up hidden; calling again for the same control replaces its entry.
            If Not IsNothing(txTextbox) Then loVeldenShowHide(txTextbox) = {lsSection, lsDefault, lbLabel}
            Dim lbOverruleHideStyle As Boolean = False
            Dim lbShowOverruled As Boolean = False
            Dim lbOverruleVerplicht As Boolean = False

            ' "YY" only forces the row visible; it is removed first, so a default such as "YYXZ1"
            ' still reaches the XX, XZ and ZZ checks below.
            If lsDefault.StartsWith("YY") Then
                lsDefault = lsDefault.Substring(2)
                lbShowOverruled = True
            End If

            ' These prefixes replace the ini lookups of the mandatory flags. XX makes the field
            ' optional and resets its back color. XZ does the same and also forces the row
            ' visible. ZZ makes it mandatory and visible, and suppresses every ini write at the
            ' end.
            If lsDefault.StartsWith("XX") Then
                lsverplichtWerkvoorbereiding = "0"
                lsverplichtInventarisatie = "0"
                lsverplichtRapportage = "0"

                lsDefault = lsDefault.Substring(2)
                lbOverruleHideStyle = True
                ' Panels take the control surface color and other inputs the window color;
                ' txTextbox must not be Nothing for a prefixed default.
                If TypeOf txTextbox Is Panel Then
                    txTextbox.Backcolor = SystemColors.Control

                Else
                    txTextbox.Backcolor = SystemColors.Window
                End If


            ElseIf lsDefault.StartsWith("XZ") Then
                lsverplichtWerkvoorbereiding = "0"
                lsverplichtInventarisatie = "0"
                lsverplichtRapportage = "0"

                lsDefault = lsDefault.Substring(2)
                lbOverruleHideStyle = True
                lbShowOverruled = True
                If TypeOf txTextbox Is Panel Then
                    txTextbox.Backcolor = SystemColors.Control
                Else
                    txTextbox.Backcolor = SystemColors.Window
                End If

            ElseIf lsDefault.StartsWith("ZZ") Then
                lsverplichtWerkvoorbereiding = "1"
                lsverplichtInventarisatie = "1"
                lsverplichtRapportage = "1"

                ' ZZ discards the rest of the default and uses "1", though lbShowOverruled forces
                ' the row visible anyway.
                lsDefault = "1"
                lbOverruleHideStyle = False
                lbShowOverruled = True
                lbOverruleVerplicht = True
            Else

                ' Without a prefix the mandatory flags come from the chosen ini file: VerplRap
                ' from the rapportage file, VerplWvb and VerplInv from the other. The flags of the
                ' other mode stay unassigned and are not used.
                If IsyriLinrAsbestRapportage() Then
                    lsverplichtRapportage = IniFileShowHideRapportage.GetString(lsSection, "VerplRap", "0")
                    Dim lsConditie As String = IniFileShowHideRapportage.GetString(lsSection, "conditie", "")
                    ' IsconditioMet turns the section's conditie entry into a hide style. "0"
                    ' keeps the flags as read and "-1" clears them. Any other non-zero value keeps
                    ' them, but the input is still whitened below and the flags are not written
                    ' back.
                    lsHideStyle = IsconditioMet(lsConditie, ExtraPArameters)
                    If lsHideStyle <> "0" Then
                        If lsHideStyle = "-1" Then
                            lsverplichtRapportage = "0"

                        End If
                    End If


                Else
                    lsverplichtWerkvoorbereiding = IniFileShowHide.GetString(lsSection, "VerplWvb", "0")
                    lsverplichtInventarisatie = IniFileShowHide.GetString(lsSection, "VerplInv", "0")

                    Dim lsConditie As String = IniFileShowHide.GetString(lsSection, "conditie", "")
                    lsHideStyle = IsconditioMet(lsConditie, ExtraPArameters)
                    If lsHideStyle <> "0" Then
                        If lsHideStyle = "-1" Then
                            lsverplichtWerkvoorbereiding = "0"
                            lsverplichtInventarisatie = "0"
                        End If
                    End If

                End If
            End If


            ' Show is read from the same file as the mandatory flags, with the possibly stripped
            ' lsDefault as fallback.
            Dim lsShow As String = ""

            If IsyriLinrAsbestRapportage() Then
                lsShow = IniFileShowHideRapportage.GetString(lsSection, "Show", lsDefault)
            Else
                lsShow = IniFileShowHide.GetString(lsSection, "Show", lsDefault)
            End If

            ' Forced visibility wins over the stored Show value, and it is itself never persisted.
            If lbShowOverruled Then
                lsShow = "1"
            End If


            ' Only exactly "1" shows the row; any other stored value, including an empty one,
            ' hides it.
            If lsShow = "1" Then
                ' -99999 is liTop's optional default and means the caller gave no position.
                If liTop > -99999 Then 'normaal geval
                    If Not IsNothing(lbLabel) Then
                        lbLabel.Top = liTop
                        lbLabel.Visible = True
                    End If
                    If Not IsNothing(txTextbox) Then
                        ' Inputs and buttons are placed 2 above the label's top. An input that is
                        ' not a Control keeps its Top but is still made visible.
                        If TypeOf txTextbox Is Control Then txTextbox.Top = liTop - 2
                        txTextbox.Visible = True
                        ' Outside preparation mode, with lbSetFontInventarisatie on, check boxes
                        ' get their own font and every other input gets the general inventory
                        ' font; the type name is matched lowercased by suffix.
                        If (Not lbModusVoorbereiding) And lbSetFontInventarisatie Then
                            If txTextbox.GetType().FullName.ToLower().ToString().EndsWith(".checkbox") Then
                                txTextbox.Font = lfFontInventarisatieCheckboxesOptions
                            Else
                                txTextbox.Font = lfFontInventarisatie
                            End If
                        End If
                    End If
                    If Not IsNothing(btButton) Then
                        btButton.Visible = True
                        btButton.Top = liTop - 2
                    End If
                    If Not IsNothing(btButton2) Then
                        btButton2.Visible = True
                        btButton2.Top = liTop - 2
                    End If
                    If Not IsNothing(btButton3) Then
                        btButton3.Visible = True
                        btButton3.Top = liTop - 2
                    End If
                    If Not IsNothing(btButton4) Then
                        btButton4.Visible = True
                        btButton4.Top = liTop - 2
                    End If
                    ' The height stays -1 if the input is Nothing or has no Height, so the minimum
                    ' of 27 below applies.
                    Dim liCTRLheight As Integer = -1
                    Try
                        liCTRLheight = txTextbox.Height
                    Catch ex As Exception

                    End Try

                    If Not IsNothing(txTextbox) Then
                        If (Not lbModusVoorbereiding) And lbSetFontInventarisatie Then
                            Try


                                ' For a combo box the height is taken from a temporary TextBox
                                ' that carries the inventory font, plus 2; the TextBox is disposed
                                ' straight after.
                                If txTextbox.GetType().FullName.ToLower().ToString().EndsWith(".combobox") Then

                                    Dim txControl As New Windows.Forms.TextBox
                                    txControl.Font = lfFontInventarisatie
                                    txControl.Text = "kkllll"

                                    liCTRLheight = txControl.Height + 2
                                    txControl.Dispose()
                                    txControl = Nothing

                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    End If

                    ' Rows are at least 27 high and 7 apart. For example, an input of height 20
                    ' advances liTop by 27 + 7 = 34, and one of height 30 by 37.
                    If liCTRLheight < 27 Then
                        liCTRLheight = 27
                    End If
                    liTop = liTop + (liCTRLheight + 7)
                Else 'bijzonder geval: GEEN usercontrols maar rechtstreeks de inputcontrols op het formtype (bv. subcategorie) en de labels moeten niet gezet worden
                    ' Without a position only the font changes; the label and buttons are neither
                    ' moved nor made visible.
                    If Not IsNothing(txTextbox) Then
                        If (Not lbModusVoorbereiding) And lbSetFontInventarisatie Then
                            txTextbox.Font = lfFontInventarisatie
                        End If
                    End If


                End If
                ' A condition-driven hide style paints the input white, before any mandatory color
                ' below overwrites it.
                If lsHideStyle <> "0" Then
                    txTextbox.Backcolor = Color.White
                End If

                If IsyriLinrAsbestRapportage() Then
                    ' In rapportage mode the VerplRap values "1" and "2" both count as mandatory;
                    ' the setting "geen", in any case, turns the coloring off.
                    If lsverplichtRapportage = "1" Or lsverplichtRapportage = "2" Then
                        If lsBackcolorVerplichtRapportage.ToLower <> "geen" Then

                            ' The color setting string is converted to an ARGB integer; if that
                            ' conversion fails, the fixed fallback color stays.
                            Dim col As Color = Color.FromArgb(-10281)
                            Try
                                col = Color.FromArgb(lsBackcolorVerplichtRapportage)
                            Catch

                            End Try
                            ' As ARGB, 16777215 has alpha 0 and would be transparent, so it is
                            ' mapped to opaque white instead.
                            If lsBackcolorVerplichtRapportage = "16777215" Then
                                col = Color.White
                            End If

                            If Not IsNothing(txTextbox) Then
                                ' DateTimePicker inputs never receive the mandatory back color.
                                If Not txTextbox.GetType().ToString().ToLower().EndsWith(".datetimepicker".ToLower) Then
                                    txTextbox.Backcolor = col

                                End If
                            End If

                        End If
                    End If
                Else
                    ' Outside rapportage, preparation mode checks VerplWvb and inventory mode
                    ' checks VerplInv, each only for the value "1"; the color handling matches the
                    ' branch above.
                    If lbModusVoorbereiding = True Then
                        If lsverplichtWerkvoorbereiding = "1" Then

                            If lsBackcolorVerplichtWerkvoorbereiding.ToLower <> "geen" Then
                                Dim col As Color = Color.FromArgb(-10281)
                                Try
                                    col = Color.FromArgb(lsBackcolorVerplichtWerkvoorbereiding)
                                Catch

                                End Try
                                If lsBackcolorVerplichtWerkvoorbereiding = "16777215" Then
                                    col = Color.White
                                End If

                                If Not IsNothing(txTextbox) Then
                                    If Not txTextbox.GetType().ToString().ToLower().EndsWith(".datetimepicker".ToLower) Then
                                        txTextbox.Backcolor = col
                                    End If
                                End If

                            End If
                        End If
                    Else
                        If lsverplichtInventarisatie = "1" Then
                            If lsBackcolorVerplichtInventarisatie.ToLower <> "geen" Then
                                Dim col As Color = Color.FromArgb(-10281)
                                Try
                                    col = Color.FromArgb(lsBackcolorVerplichtInventarisatie)
                                Catch

                                End Try
                                If lsBackcolorVerplichtInventarisatie = "16777215" Then
                                    col = Color.White
                                End If

                                If Not IsNothing(txTextbox) Then
                                    If Not txTextbox.GetType().ToString().ToLower().EndsWith(".datetimepicker".ToLower) Then
                                        Try
                                            txTextbox.Backcolor = col
                                        Catch

                                        End Try

                                    End If
                                End If
                            End If

                        End If
                    End If
                End If
                ' lsRes records whether the row was shown, for the Show write-back below.
                lsRes = "1"

            Else
                ' All hiding shares one Try, so an exception on one control skips the controls
                ' after it and is swallowed.
                Try

                    If Not IsNothing(lbLabel) Then
                        lbLabel.Visible = False
                    End If
                    If Not IsNothing(txTextbox) Then
                        txTextbox.Visible = False
                    End If
                    If Not IsNothing(btButton) Then
                        btButton.visible = False
                    End If
                    If Not IsNothing(btButton2) Then
                        btButton2.visible = False
                    End If
                    If Not IsNothing(btButton3) Then
                        btButton3.visible = False
                    End If
                    If Not IsNothing(btButton4) Then
                        btButton4.visible = False
                    End If
                Catch
                End Try
                lsRes = "0"
            End If
            ' Rows with a ZZ default, and sections whose name starts with XX in any case, are
            ' never written back.
            If Not lbOverruleVerplicht Then
                If Not lsSection.ToUpper.StartsWith("XX") Then


                    If IsyriLinrAsbestRapportage() Then
                        ' Show is stored only for positioned rows whose visibility came from the
                        ' ini file; a forced or unpositioned call leaves the stored value as it
                        ' was.
                        If liTop > -99999 And lbShowOverruled = False Then
                            IniFileShowHideRapportage.WriteString(lsSection, "Show", lsRes)
                        End If


                        ' Mandatory flags set by a prefix are never persisted; only values read
                        ' from the file, with no condition applied, are written back.
                        If lbOverruleHideStyle = False Then
                            If lsHideStyle = "0" Then
                                'Indien verplicht wegens conditie met waarschuwing-->niet als verplicht behouden 
                                IniFileShowHideRapportage.WriteString(lsSection, "VerplRap", lsverplichtRapportage)
                            End If
                        End If

                    Else
                        If liTop > -99999 And lbShowOverruled = False Then
                            IniFileShowHide.WriteString(lsSection, "Show", lsRes)
                        End If



                        If lbOverruleHideStyle = False Then

                            If lsHideStyle = "0" Then
                                'Indien verplicht wegens conditie met waarschuwing-->niet als verplicht behouden

                                IniFileShowHide.WriteString(lsSection, "VerplWvb", lsverplichtWerkvoorbereiding)
                                ' VerplWvb and VerplInv are written together, storing back the
                                ' values read above, including their "0" defaults on first use.
                                IniFileShowHide.WriteString(lsSection, "VerplInv", lsverplichtInventarisatie)

                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Reads the tab's flag from the ShowTab section, keyed by lsSection, and removes lsTabpage
    ''' from lsTab when the flag is "0". Nothing here adds a page back for "1".
    ''' </summary>
    Public Sub SetTabAlgemeen(lsSection As String, lsDefault As String, ByRef lsTab As TabControl, ByRef lsTabpage As TabPage)
        Dim lsRes As String
        If IsyriLinrAsbestRapportage() Then
            lsRes = IniFileShowHideRapportage.GetString("ShowTab", lsSection, lsDefault)
        Else
            lsRes = IniFileShowHide.GetString("ShowTab", lsSection, lsDefault)
        End If


        ' Only GegevensFactuur, compared case-insensitively, also accepts "2", which keeps the tab
        ' like "1". Any other value, such as "" or "3", falls back to lsDefault, which is itself
        ' not checked.
        If lsSection.ToLower = "GegevensFactuur".ToLower Then
            If lsRes <> "0" And lsRes <> "1" And lsRes <> "2" Then lsRes = lsDefault
        Else
            If lsRes <> "0" And lsRes <> "1" Then lsRes = lsDefault
        End If

        If lsRes = "0" Then
            Try
                lsTab.TabPages.Remove(lsTabpage)
            Catch ex As Exception

            End Try

        End If
        ' The checked value is written back, so a missing or invalid entry is replaced by the
        ' default.
        If IsyriLinrAsbestRapportage() Then
            IniFileShowHideRapportage.WriteString("ShowTab", lsSection, lsRes)
        Else
            IniFileShowHide.WriteString("ShowTab", lsSection, lsRes)
        End If

    End Sub
    ''' <summary>
    ''' Shows or hides lsMenu and the optional ToolstripButton from the ShowMenu flag keyed by
    ''' lsSection. OK is only ever set to True, when the item is shown, so one flag passed through
    ''' several calls ends True if any of them showed its item.
    ''' </summary>
    Public Sub SetMenuCommon(lsSection As String, lsDefault As String, ByRef lsMenu As ToolStripMenuItem, Optional ByRef OK As Boolean = False, Optional ByRef ToolstripButton As ToolStripButton = Nothing)
        Dim lsRes As String

        If IsyriLinrAsbestRapportage() Then
            lsRes = IniFileShowHideRapportage.GetString("ShowMenu", lsSection, lsDefault)
        Else
            lsRes = IniFileShowHide.GetString("ShowMenu", lsSection, lsDefault)
        End If

        ' Only "0" and "1" are accepted and anything else becomes lsDefault; any default other
        ' than "0" counts as shown.
        If lsRes <> "0" And lsRes <> "1" Then lsRes = lsDefault

        If lsRes = "0" Then
            Try
                lsMenu.Visible = False
            Catch ex As Exception

            End Try

            If Not IsNothing(ToolstripButton) Then
                Try
                    ToolstripButton.Visible = False
                Catch ex As Exception
                End Try
            End If


        Else
            OK = True
            Try
                lsMenu.Visible = True
            Catch ex As Exception

            End Try
            If Not IsNothing(ToolstripButton) Then
                Try
                    ToolstripButton.Visible = True
                Catch ex As Exception
                End Try
            End If
        End If
        ' The checked value is written back to the same file it was read from.
        If IsyriLinrAsbestRapportage() Then
            IniFileShowHideRapportage.WriteString("ShowMenu", lsSection, lsRes)
        Else
            IniFileShowHide.WriteString("ShowMenu", lsSection, lsRes)
        End If
    End Sub

End Class
