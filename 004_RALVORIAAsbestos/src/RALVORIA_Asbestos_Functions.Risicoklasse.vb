' Turns the result of the asbestos risk scoring into a risk class and presents it in one of three
' ways chosen by Mode. "MSG" returns a multi-line text with a per-factor breakdown. "MSGDGV" opens
' a modal details form with a grid. Any other Mode either draws on a circular gauge with a label
' or returns a one-line summary. Every path first makes a single call to BepaalRisicoBeoordeling,
' which supplies the total points, the chosen option number per factor, and an error structure
' whose Code selects either error output or class output. The bands are the same everywhere: more
' than 20 points is class 1 (red), fewer than 15 is class 3 (green), and 15 through 20 is class 2
' (orange-red). Colour and bold flag go back through ByRef arguments and any text as the return
' value, and nothing runs unless both the BRL flag and the ini setting enable it.
Imports System
Imports System.Linq
Imports Microsoft.VisualBasic
Imports System.Data.OleDb

Imports RALVORIA.Applications
Imports RALVORIA.Applications.LaboratoriumHelper

Imports RALVORIA.Camera
Imports RALVORIA.Camera.Interfaces

Imports RALVORIA.General

Imports System.Security.Cryptography
Imports System.Text
Imports System.Security

Imports RALVORIA.Polaroid
Imports RALVORIA.Types
Imports RALVORIA.Calculate
Imports System.Linq.Expressions

Partial Public Class RALVORIA_Asbestos_Functions

    ''' <summary>
    ''' The four Bron values are the user's selections for type, kind, surface structure and surface
    ''' condition, and they are shown as-is in the output. The two directories and four Config names
    ''' are only passed through to BepaalRisicoBeoordeling. circularProgress and
    ''' lblRisicobeoordelingPunten are read only when Mode is neither "MSG" nor "MSGDGV".
    ''' lblRisicobeoordelingPunten is written only when a gauge is passed.
    ''' </summary>
    Public Function StelRisicoklasseIn(Mode As String, ByRef BackColor As Color, ByRef Bold As Boolean, gsFlagRisicobeoordelingBRL As String, IniFileShowHide As iniFile, BronTypeAsbest As String, BronSoortAsbest As String, BronStructuurOppervlakte As String, BronConditieOppervlakte As String, DirConfigCentral As String, DirConfig As String, ConfigTypeAsbest As String, ConfigSoortAsbest As String, ConfigOppervlakteStructuur As String, ConfigOppervlakteConditie As String, ByRef circularProgress As CircularProgressBar.CircularProgressBar, ByRef lblRisicobeoordelingPunten As Label) As String
        ' Outputs are reset before any test, so when the feature is switched off the caller gets
        ' an empty string, black and not bold, and a passed gauge is left untouched.
        StelRisicoklasseIn = ""
        BackColor = Color.Black
        Bold = False

        ' The flag must equal the string "1" exactly; any other value, including an empty string,
        ' skips all work.
        If gsFlagRisicobeoordelingBRL = "1" Then

            ' The default "0" means a missing "Show" key in section "BronRisicobeoordelingBRL"
            ' hides the assessment just like an explicit "0".
            If IniFileShowHide.GetString("BronRisicobeoordelingBRL", "Show", "0") = "1" Then

                ' Only err.Code and err.Message are read below; every branch compares Code with
                ' four known values and has its own Else text for any other value.
                Dim err As BepaalRisicoBeoordeling_ErrorStructure
                Dim RisicobeoordelingPunten As Integer
                Dim BronConfig_TypeAsbestKeuzeNummer As Integer
                Dim BronConfig_TypeAsbestPunten As Integer
                Dim BronConfig_SoortAsbestKeuzeNummer As Integer
                Dim BronConfig_OppervlakteStructuurKeuzeNummer As Integer
                Dim BronConfig_OppervlakteConditieKeuzeNummer As Integer
                Dim BronConfig_TypeAsbestOmschrijving As String
                Dim BronConfig_SoortAsbestOmschrijving As String
                Dim BronConfig_OppervlakteStrukText As String
                Dim BronConfig_OppervlakteConditieText As String
                Dim BronConfig_TypeAsbestPuntenText As String

                ' One call computes everything: the ByRef arguments come back filled with the
                ' total points, the option number chosen for each factor, and, for the type
                ' factor, a points text that is shown only when option 5 is chosen.
                err = BepaalRisicoBeoordeling("INV", RisicobeoordelingPunten, BronConfig_TypeAsbestPunten, BronTypeAsbest, BronConfig_TypeAsbestKeuzeNummer, BronConfig_TypeAsbestOmschrijving, BronConfig_TypeAsbestPuntenText, BronSoortAsbest, BronConfig_SoortAsbestKeuzeNummer, BronConfig_SoortAsbestOmschrijving, BronStructuurOppervlakte, BronConfig_OppervlakteStructuurKeuzeNummer, BronConfig_OppervlakteStrukText, BronConditieOppervlakte, BronConfig_OppervlakteConditieKeuzeNummer, BronConfig_OppervlakteConditieText, DirConfigCentral, DirConfig, ConfigTypeAsbest, ConfigSoortAsbest, ConfigOppervlakteStructuur, ConfigOppervlakteConditie)

                ' "MSG" builds plain text: on an error, a translated header plus err.Message; on
                ' OK, the total, the class line and one detail line per factor.
                If Mode = "MSG" Then
                    ' All three error codes colour pink and prefix a different translated text
                    ' (350, 351, 352) to err.Message; Bold stays False.
                    If err.Code = BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld Then
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(350, gsTranslationRALVORIAAsbestos(350), gsShowTranslationNumbers) + " " + err.Message.ToString
                        BackColor = Color.Pink
                    ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist Then
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(351, gsTranslationRALVORIAAsbestos(351), gsShowTranslationNumbers) + " " + err.Message.ToString
                        BackColor = Color.Pink
                    ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie Then
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(352, gsTranslationRALVORIAAsbestos(352), gsShowTranslationNumbers) + " " + err.Message.ToString
                        BackColor = Color.Pink
                    ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.OK Then

                        Dim gsStelRisicoklasseText As String

                        ' This translated prefix is followed by the class digit, giving "prefix
                        ' 1", "prefix 2" or "prefix 3"; the details form reuses the same text for
                        ' its conclusion label.
                        gsStelRisicoklasseText = gsRALVORIAGeneral.SetText(354, gsTranslationRALVORIAAsbestos(354), gsShowTranslationNumbers)

                        ' First line of the result: translated text 353, a space, the total, and a
                        ' line break.
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(353, gsTranslationRALVORIAAsbestos(353), gsShowTranslationNumbers) + " " + RisicobeoordelingPunten.ToString + vbNewLine
                        ' Band test in order: 21 or more is class 1 with Bold set; otherwise below
                        ' 15 is class 3; everything else is class 2. For example 20 gives class 2,
                        ' 15 gives class 2 and 14 gives class 3.
                        If RisicobeoordelingPunten > 20 Then
                            StelRisicoklasseIn = StelRisicoklasseIn + gsStelRisicoklasseText + " 1" + vbNewLine + gsRALVORIAGeneral.SetText(355, gsTranslationRALVORIAAsbestos(355), gsShowTranslationNumbers)
                            BackColor = Color.Red
                            Bold = True
                        ElseIf RisicobeoordelingPunten < 15 Then
                            StelRisicoklasseIn = StelRisicoklasseIn + gsStelRisicoklasseText + " 3" + vbNewLine + gsRALVORIAGeneral.SetText(356, gsTranslationRALVORIAAsbestos(356), gsShowTranslationNumbers)
                            BackColor = Color.Green
                        Else
                            StelRisicoklasseIn = StelRisicoklasseIn + gsStelRisicoklasseText + " 2" + vbNewLine + gsRALVORIAGeneral.SetText(357, gsTranslationRALVORIAAsbestos(357), gsShowTranslationNumbers)
                            BackColor = Color.OrangeRed
                        End If
                        ' Two line breaks separate the conclusion from the detail block that
                        ' follows.
                        StelRisicoklasseIn = StelRisicoklasseIn + vbNewLine & vbNewLine

                        ' Details toevoegen
                        Dim gsRisicobeoordelingPunten As String
                        Dim gsRisicobeoordelingPunten2 As String
                        Dim gsRisicobeoordelingTerm As String
                        ' Three translated fragments are shared by every detail line: 363 precedes
                        ' the option number, 364 follows the points, and 362 sits between the
                        ' user's selection and the points part.
                        gsRisicobeoordelingPunten = gsRALVORIAGeneral.SetText(363, gsTranslationRALVORIAAsbestos(363), gsShowTranslationNumbers)
                        gsRisicobeoordelingPunten2 = gsRALVORIAGeneral.SetText(364, gsTranslationRALVORIAAsbestos(364), gsShowTranslationNumbers)

                        gsRisicobeoordelingTerm = gsRALVORIAGeneral.SetText(362, gsTranslationRALVORIAAsbestos(362), gsShowTranslationNumbers)

                        ' Each detail line has the shape "label selection term prefix N = P
                        ' suffix". For example, type option 2 produces "... 2 = 10 ..." after the
                        ' selected type text.
                        StelRisicoklasseIn = StelRisicoklasseIn + gsRALVORIAGeneral.SetText(358, gsTranslationRALVORIAAsbestos(358), gsShowTranslationNumbers) + " " + BronTypeAsbest + " " + gsRisicobeoordelingTerm + " "

                        ' The points shown per option are literal strings in this method and are
                        ' not derived from RisicobeoordelingPunten, so changing a scoring value
                        ' means editing these strings too.
                        Select Case BronConfig_TypeAsbestKeuzeNummer
                            Case 1
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 1 = 20 " + gsRisicobeoordelingPunten2
                            Case 2
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 2 = 10 " + gsRisicobeoordelingPunten2
                            Case 3
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 3 = 5 " + gsRisicobeoordelingPunten2
                            Case 4
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 4 = 5 " + gsRisicobeoordelingPunten2
                            Case 5
                                ' Option 5 is the only type option whose points come from data:
                                ' the text returned by BepaalRisicoBeoordeling, not a literal.
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 5 = " + BronConfig_TypeAsbestPuntenText + " " + gsRisicobeoordelingPunten2
                            Case Else
                                ' An option number outside the listed cases appends translated
                                ' text 365 instead of the points part. The line still ends
                                ' normally and the remaining factors are still listed, unlike the
                                ' "MSGDGV" path which aborts.
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRALVORIAGeneral.SetText(365, gsTranslationRALVORIAAsbestos(365), gsShowTranslationNumbers)
                        End Select

                        StelRisicoklasseIn = StelRisicoklasseIn + vbNewLine

                        StelRisicoklasseIn = StelRisicoklasseIn + gsRALVORIAGeneral.SetText(359, gsTranslationRALVORIAAsbestos(359), gsShowTranslationNumbers) + " " + BronSoortAsbest + " " + gsRisicobeoordelingTerm + " "
                        ' The kind factor has two options, worth 2 and 0 points in this text.
                        Select Case BronConfig_SoortAsbestKeuzeNummer
                            Case 1
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 1 = 2 " + gsRisicobeoordelingPunten2
                            Case 2
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 2 = 0 " + gsRisicobeoordelingPunten2
                            Case Else
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRALVORIAGeneral.SetText(365, gsTranslationRALVORIAAsbestos(365), gsShowTranslationNumbers)
                        End Select

                        StelRisicoklasseIn = StelRisicoklasseIn + vbNewLine

                        StelRisicoklasseIn = StelRisicoklasseIn + gsRALVORIAGeneral.SetText(360, gsTranslationRALVORIAAsbestos(360), gsShowTranslationNumbers) + " " + BronStructuurOppervlakte + " " + gsRisicobeoordelingTerm + " "
                        ' Surface structure options show 10, 5 or 0 points.
                        Select Case BronConfig_OppervlakteStructuurKeuzeNummer
                            Case 1
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 1 = 10 " + gsRisicobeoordelingPunten2
                            Case 2
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 2 = 5 " + gsRisicobeoordelingPunten2
                            Case 3
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 3 = 0 " + gsRisicobeoordelingPunten2
                            Case Else
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRALVORIAGeneral.SetText(365, gsTranslationRALVORIAAsbestos(365), gsShowTranslationNumbers)
                        End Select

                        StelRisicoklasseIn = StelRisicoklasseIn + vbNewLine

                        StelRisicoklasseIn = StelRisicoklasseIn + gsRALVORIAGeneral.SetText(361, gsTranslationRALVORIAAsbestos(361), gsShowTranslationNumbers) + " " + BronConditieOppervlakte + " " + gsRisicobeoordelingTerm + " "
                        ' Surface condition options show 6, 3 or 0 points. The highest options of
                        ' all four factors add up to 20 + 2 + 10 + 6 = 38, the same value used as
                        ' the gauge maximum below.
                        Select Case BronConfig_OppervlakteConditieKeuzeNummer
                            Case 1
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 1 = 6 " + gsRisicobeoordelingPunten2
                            Case 2
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 2 = 3 " + gsRisicobeoordelingPunten2
                            Case 3
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRisicobeoordelingPunten + " 3 = 0 " + gsRisicobeoordelingPunten2
                            Case Else
                                StelRisicoklasseIn = StelRisicoklasseIn + gsRALVORIAGeneral.SetText(365, gsTranslationRALVORIAAsbestos(365), gsShowTranslationNumbers)
                        End Select
                        StelRisicoklasseIn = StelRisicoklasseIn + vbNewLine
                        ' Einde details toevoegen
                    Else
                        ' An err.Code outside the four known values returns translated text 366,
                        ' with the colour left black.
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(366, gsTranslationRALVORIAAsbestos(366), gsShowTranslationNumbers)
                    End If
                ElseIf Mode = "MSGDGV" Then
                    ' Error handling mirrors "MSG" with the same texts and pink colour; no form is
                    ' opened for an error.
                    If err.Code = BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld Then
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(350, gsTranslationRALVORIAAsbestos(350), gsShowTranslationNumbers) + " " + err.Message.ToString
                        BackColor = Color.Pink
                    ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist Then
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(351, gsTranslationRALVORIAAsbestos(351), gsShowTranslationNumbers) + " " + err.Message.ToString
                        BackColor = Color.Pink
                    ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie Then
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(352, gsTranslationRALVORIAAsbestos(352), gsShowTranslationNumbers) + " " + err.Message.ToString
                        BackColor = Color.Pink
                    ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.OK Then

                        ' Hoofd Form tonen met Details
                        Dim gsRisicobeoordelingTerm As String
                        Dim gsRisicobeoordelingPunten As String
                        Dim gsRisicobeoordelingPunten2 As String

                        ' vetFont is declared outside the Using block so it can be disposed after
                        ' the form, because lblConclusie1 and the grid style still reference it
                        ' while the form exists.
                        Dim vetFont As Font = Nothing
                        ' A new form is created on each call and disposed at End Using, including
                        ' when one of the Return statements inside leaves early.
                        Using frm As New RisicobeoordelingDetails

                        gsRisicobeoordelingPunten = gsRALVORIAGeneral.SetText(363, gsTranslationRALVORIAAsbestos(363), gsShowTranslationNumbers)
                        gsRisicobeoordelingTerm = gsRALVORIAGeneral.SetText(362, gsTranslationRALVORIAAsbestos(362), gsShowTranslationNumbers)
                        gsRisicobeoordelingPunten2 = gsRALVORIAGeneral.SetText(364, gsTranslationRALVORIAAsbestos(364), gsShowTranslationNumbers)

                        ' tmp is filled later with the class prefix for the conclusion label.
                        Dim tmp As String = ""
                        Dim row1 As String
                        Dim row2 As String
                        Dim row3 As String
                        With frm
                            .Text = gsRALVORIAGeneral.SetText(380, gsTranslationRALVORIAAsbestos(380), gsShowTranslationNumbers)

                            ' Grid layout: column 0 holds the factor label, column 1 the user's
                            ' selection, column 2 the option number text, and column 3 the points
                            ' text. Each Rows.Add is followed by writes to Rows(Count - 1), so
                            ' each factor's cells must be written before the next row is added.
                            With .dgvRisicobeoordeling
                                ' Clearing first ensures the grid ends with exactly five rows:
                                ' four factors and the total.
                                .Rows.Clear()
                                ' The template height is set before any row is added, so every
                                ' added row gets a height of 28.
                                .RowTemplate.Height = 28
                                .Rows.Add()
                                .Rows(.Rows.Count - 1).Cells(0).Value = gsRALVORIAGeneral.SetText(381, gsTranslationRALVORIAAsbestos(381), gsShowTranslationNumbers)

                                tmp = ""

                                ' These defaults never reach the grid: every matching case
                                ' overwrites both values, and every other case returns before the
                                ' cells are written.
                                row1 = gsRALVORIAGeneral.SetText(382, gsTranslationRALVORIAAsbestos(382), gsShowTranslationNumbers)
                                row2 = gsRALVORIAGeneral.SetText(383, gsTranslationRALVORIAAsbestos(383), gsShowTranslationNumbers)

                                ' row3 carries the raw selection text, which lands in column 1
                                ' despite the numbering of the variable names.
                                row3 = BronTypeAsbest
                                Select Case BronConfig_TypeAsbestKeuzeNummer
                                    Case 1
                                        row1 = gsRisicobeoordelingPunten + " " + "1"
                                        row2 = "20" + " " + gsRisicobeoordelingPunten2
                                    Case 2
                                        row1 = gsRisicobeoordelingPunten + " " + "2"
                                        row2 = "10" + " " + gsRisicobeoordelingPunten2
                                    Case 3
                                        row1 = gsRisicobeoordelingPunten + " " + "3"
                                        row2 = "5" + " " + gsRisicobeoordelingPunten2
                                    Case 4
                                        row1 = gsRisicobeoordelingPunten + " " + "4"
                                        row2 = "5" + " " + gsRisicobeoordelingPunten2
                                    Case 5
                                        row1 = gsRisicobeoordelingPunten + " " + "5"
                                        row2 = BronConfig_TypeAsbestPuntenText.ToString + " " + gsRisicobeoordelingPunten2
                                    Case Else
                                        ' Unlike "MSG", an unknown option aborts. The function
                                        ' returns translated text 365 at once, and the form is
                                        ' disposed without being shown. vetFont is still Nothing
                                        ' at this point and BackColor stays black.
                                        Return gsRALVORIAGeneral.SetText(365, gsTranslationRALVORIAAsbestos(365), gsShowTranslationNumbers)
                                End Select

                                ' Cell writes come after the Select so that row1 and row2 hold the
                                ' values chosen for this factor.
                                .Rows(.Rows.Count - 1).Cells(1).Value = row3
                                .Rows(.Rows.Count - 1).Cells(2).Value = row1
                                .Rows(.Rows.Count - 1).Cells(3).Value = row2

                                ' Same pattern for the kind factor: add a row, label it, then fill
                                ' columns 1 to 3.
                                .Rows.Add()
                                .Rows(.Rows.Count - 1).Cells(0).Value = gsRALVORIAGeneral.SetText(384, gsTranslationRALVORIAAsbestos(384), gsShowTranslationNumbers)

                                row1 = gsRALVORIAGeneral.SetText(382, gsTranslationRALVORIAAsbestos(382), gsShowTranslationNumbers)
                                row2 = gsRALVORIAGeneral.SetText(383, gsTranslationRALVORIAAsbestos(383), gsShowTranslationNumbers)

                                row3 = BronSoortAsbest
                                Select Case BronConfig_SoortAsbestKeuzeNummer
                                    Case 1
                                        row1 = gsRisicobeoordelingPunten + " " + "1"
                                        row2 = "2" + " " + gsRisicobeoordelingPunten2
                                    Case 2
                                        row1 = gsRisicobeoordelingPunten + " " + "2"
                                        row2 = "0" + " " + gsRisicobeoordelingPunten2
                                    Case Else
                                        ' Same early return as for the type factor; rows already
                                        ' added disappear with the disposed form.
                                        Return gsRALVORIAGeneral.SetText(365, gsTranslationRALVORIAAsbestos(365), gsShowTranslationNumbers)
                                End Select

                                .Rows(.Rows.Count - 1).Cells(1).Value = row3
                                .Rows(.Rows.Count - 1).Cells(2).Value = row1
                                .Rows(.Rows.Count - 1).Cells(3).Value = row2

                                .Rows.Add()
                                .Rows(.Rows.Count - 1).Cells(0).Value = gsRALVORIAGeneral.SetText(385, gsTranslationRALVORIAAsbestos(385), gsShowTranslationNumbers)

                                row1 = gsRALVORIAGeneral.SetText(382, gsTranslationRALVORIAAsbestos(382), gsShowTranslationNumbers)
                                row2 = gsRALVORIAGeneral.SetText(383, gsTranslationRALVORIAAsbestos(383), gsShowTranslationNumbers)

                                row3 = BronStructuurOppervlakte
                                Select Case BronConfig_OppervlakteStructuurKeuzeNummer
                                    Case 1
                                        row1 = gsRisicobeoordelingPunten + " " + "1"
                                        row2 = "10" + " " + gsRisicobeoordelingPunten2
                                    Case 2
                                        row1 = gsRisicobeoordelingPunten + " " + "2"
                                        row2 = "5" + " " + gsRisicobeoordelingPunten2
                                    Case 3
                                        row1 = gsRisicobeoordelingPunten + " " + "3"
                                        row2 = "0" + " " + gsRisicobeoordelingPunten2
                                    Case Else
                                        ' Same early return for an unknown structure option.
                                        Return gsRALVORIAGeneral.SetText(365, gsTranslationRALVORIAAsbestos(365), gsShowTranslationNumbers)
                                End Select

                                .Rows(.Rows.Count - 1).Cells(1).Value = row3
                                .Rows(.Rows.Count - 1).Cells(2).Value = row1
                                .Rows(.Rows.Count - 1).Cells(3).Value = row2

                                .Rows.Add()
                                .Rows(.Rows.Count - 1).Cells(0).Value = gsRALVORIAGeneral.SetText(386, gsTranslationRALVORIAAsbestos(386), gsShowTranslationNumbers)

                                row1 = gsRALVORIAGeneral.SetText(382, gsTranslationRALVORIAAsbestos(382), gsShowTranslationNumbers)
                                row2 = gsRALVORIAGeneral.SetText(383, gsTranslationRALVORIAAsbestos(383), gsShowTranslationNumbers)

                                row3 = BronConditieOppervlakte
                                Select Case BronConfig_OppervlakteConditieKeuzeNummer
                                    Case 1
                                        row1 = gsRisicobeoordelingPunten + " " + "1"
                                        row2 = "6" + " " + gsRisicobeoordelingPunten2
                                    Case 2
                                        row1 = gsRisicobeoordelingPunten + " " + "2"
                                        row2 = "3" + " " + gsRisicobeoordelingPunten2
                                    Case 3
                                        row1 = gsRisicobeoordelingPunten + " " + "3"
                                        row2 = "0" + " " + gsRisicobeoordelingPunten2
                                    Case Else
                                        ' Same early return for an unknown condition option; after
                                        ' this Select, all four factors are known to be valid.
                                        Return gsRALVORIAGeneral.SetText(365, gsTranslationRALVORIAAsbestos(365), gsShowTranslationNumbers)
                                End Select

                                .Rows(.Rows.Count - 1).Cells(1).Value = row3
                                .Rows(.Rows.Count - 1).Cells(2).Value = row1
                                .Rows(.Rows.Count - 1).Cells(3).Value = row2

                                ' The bold style is applied only to the total row's label cell and
                                ' value cell. ApplyStyle copies the set properties into each
                                ' cell's own style, so other rows keep the default font.
                                Dim style As New DataGridViewCellStyle
                                ' This single font object is shared by the cell style and by
                                ' lblConclusie1, so it is disposed exactly once, after the form
                                ' has been disposed.
                                vetFont = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
                                style.Font = vetFont

                                .Rows.Add()
                                .Rows(.Rows.Count - 1).Cells(0).Value = gsRALVORIAGeneral.SetText(387, gsTranslationRALVORIAAsbestos(387), gsShowTranslationNumbers)
                                .Rows(.Rows.Count - 1).Cells(0).Style.ApplyStyle(style)

                                ' The total row leaves columns 1 and 2 empty and puts the total
                                ' plus suffix 364 in column 3.
                                row1 = ""
                                row2 = ""
                                row3 = RisicobeoordelingPunten.ToString + " " + gsRisicobeoordelingPunten2
                                .Rows(.Rows.Count - 1).Cells(1).Value = row2
                                .Rows(.Rows.Count - 1).Cells(2).Value = row1
                                .Rows(.Rows.Count - 1).Cells(3).Value = row3
                                .Rows(.Rows.Count - 1).Cells(3).Style.ApplyStyle(style)

                                ' Only the total cell is coloured, using the same bands as the
                                ' text paths; for example, 22 points gives red.
                                If RisicobeoordelingPunten > 20 Then
                                    .Rows(.Rows.Count - 1).Cells(3).Style.BackColor = Color.Red
                                ElseIf RisicobeoordelingPunten < 15 Then
                                    .Rows(.Rows.Count - 1).Cells(3).Style.BackColor = Color.Green
                                Else
                                    .Rows(.Rows.Count - 1).Cells(3).Style.BackColor = Color.OrangeRed
                                End If

                                ' Clearing the selection and making the grid read-only and
                                ' disabled turns it into a display-only table with no highlighted
                                ' cell.
                                .ClearSelection()
                                .ReadOnly = True
                                .Enabled = False

                            End With

                            ' Conclusion area: lblConclusie gets a heading, lblConclusie1 the
                            ' class in bold and in the band colour, and lblConclusie2 the
                            ' translated text for that class (355, 356 or 357, as in "MSG").
                            tmp = gsRALVORIAGeneral.SetText(354, gsTranslationRALVORIAAsbestos(354), gsShowTranslationNumbers)
                            .lblConclusie.Text = gsRALVORIAGeneral.SetText(388, gsTranslationRALVORIAAsbestos(388), gsShowTranslationNumbers)
                            ' Texts and colour are reset first, so only the band test below
                            ' decides the final values.
                            .lblConclusie1.Text = ""
                            .lblConclusie2.Text = ""
                            .lblConclusie1.ForeColor = Color.Black
                            .lblConclusie1.Font = vetFont

                            If RisicobeoordelingPunten > 20 Then
                                .lblConclusie1.Text = tmp + " 1"
                                .lblConclusie2.Text = gsRALVORIAGeneral.SetText(355, gsTranslationRALVORIAAsbestos(355), gsShowTranslationNumbers)
                                .lblConclusie1.ForeColor = Color.Red
                            ElseIf RisicobeoordelingPunten < 15 Then
                                .lblConclusie1.Text = tmp + " 3"
                                .lblConclusie2.Text = gsRALVORIAGeneral.SetText(356, gsTranslationRALVORIAAsbestos(356), gsShowTranslationNumbers)
                                .lblConclusie1.ForeColor = Color.Green
                            Else '2
                                .lblConclusie1.Text = tmp + " 2"
                                .lblConclusie2.Text = gsRALVORIAGeneral.SetText(357, gsTranslationRALVORIAAsbestos(357), gsShowTranslationNumbers)
                                .lblConclusie1.ForeColor = Color.OrangeRed
                            End If

                            ' ShowDialog blocks until the user closes the form; only then does the
                            ' method continue and return.
                            .ShowDialog()

                        End With
                        End Using
                        ' This runs after End Using has disposed the form. The return value for
                        ' this path is then fixed to "NOMSG", and BackColor and Bold remain black
                        ' and False.
                        vetFont.Dispose()
                        ' Hoofd Form tonen met Details

                        StelRisicoklasseIn = "NOMSG"
                    Else
                        ' An unknown err.Code returns translated text 366 without opening the
                        ' form.
                        StelRisicoklasseIn = gsRALVORIAGeneral.SetText(366, gsTranslationRALVORIAAsbestos(366), gsShowTranslationNumbers)
                    End If
                Else
                    ' For any other Mode: if a gauge is passed, the result is drawn on the gauge
                    ' and label and the return stays empty except for an unknown code. Without a
                    ' gauge, a one-line summary text is returned.
                    If Not IsNothing(circularProgress) Then
                        ' The maximum of 38 matches the sum of the highest option points listed in
                        ' the detail texts. Value and text colour are reset first, so the error
                        ' cases show an empty black ring.
                        circularProgress.Maximum = 38
                        circularProgress.Value = 0
                        circularProgress.ForeColor = Color.Black
                        ' The three error codes blank the label and show "n.b." in the gauge. Pink
                        ' goes back to the caller, while the gauge's own colours stay at their
                        ' reset values.
                        If err.Code = BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld Then
                            lblRisicobeoordelingPunten.Text = ""
                            circularProgress.Text = "n.b."
                            BackColor = Color.Pink
                        ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist Then
                            lblRisicobeoordelingPunten.Text = ""
                            circularProgress.Text = "n.b."
                            BackColor = Color.Pink
                        ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie Then
                            lblRisicobeoordelingPunten.Text = ""
                            circularProgress.Text = "n.b."
                            BackColor = Color.Pink
                        ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.OK Then
                            ' Same bands as the other paths. The gauge value is the raw total, so
                            ' 17 fills 17 of 38 steps and shows "RC2" in orange-red.
                            If RisicobeoordelingPunten > 20 Then
                                ' The label passes False as the show-numbers flag, unlike the
                                ' other paths, so this text is built without
                                ' gsShowTranslationNumbers.
                                lblRisicobeoordelingPunten.Text = RisicobeoordelingPunten.ToString & " " & gsRALVORIAGeneral.SetText(374, gsTranslationRALVORIAAsbestos(374), False)
                                circularProgress.Value = RisicobeoordelingPunten
                                ' The short "RC" code followed by the class digit is written
                                ' straight into the gauge, not taken from translations.
                                circularProgress.Text = "RC1"
                                circularProgress.ProgressColor = Color.Red
                                circularProgress.ForeColor = Color.Red
                                BackColor = Color.Red
                                Bold = True
                            ElseIf RisicobeoordelingPunten < 15 Then
                                lblRisicobeoordelingPunten.Text = RisicobeoordelingPunten.ToString & " " & gsRALVORIAGeneral.SetText(374, gsTranslationRALVORIAAsbestos(374), False)
                                circularProgress.Value = RisicobeoordelingPunten
                                circularProgress.Text = "RC3"
                                circularProgress.ProgressColor = Color.Green
                                circularProgress.ForeColor = Color.Green
                                BackColor = Color.Green
                            Else
                                lblRisicobeoordelingPunten.Text = RisicobeoordelingPunten.ToString & " " & gsRALVORIAGeneral.SetText(374, gsTranslationRALVORIAAsbestos(374), False)
                                circularProgress.Value = RisicobeoordelingPunten
                                circularProgress.Text = "RC2"
                                circularProgress.ForeColor = Color.OrangeRed
                                circularProgress.ProgressColor = Color.OrangeRed
                                BackColor = Color.OrangeRed
                            End If
                        Else
                            ' For an unknown code, the gauge stays at 0 with black text and the
                            ' label keeps its previous text; translated text 373 is returned.
                            StelRisicoklasseIn = gsRALVORIAGeneral.SetText(373, gsTranslationRALVORIAAsbestos(373), gsShowTranslationNumbers)
                        End If
                        ' Update followed by Refresh repaints the gauge immediately, so the new
                        ' value is visible even if the caller keeps the UI thread busy afterwards.
                        circularProgress.Update()
                        circularProgress.Refresh()
                    Else
                        ' Without a gauge, the error cases use translated texts 367 to 369, which
                        ' differ from those used by the message paths, but are still followed by
                        ' err.Message.
                        If err.Code = BepaalRisicoBeoordeling_ResultCode.GegevensNietIngevuld Then
                            StelRisicoklasseIn = gsRALVORIAGeneral.SetText(367, gsTranslationRALVORIAAsbestos(367), gsShowTranslationNumbers) + " " + err.Message.ToString
                            BackColor = Color.Pink
                        ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.ConfiguratieOnjuist Then
                            StelRisicoklasseIn = gsRALVORIAGeneral.SetText(368, gsTranslationRALVORIAAsbestos(368), gsShowTranslationNumbers) + " " + err.Message.ToString
                            BackColor = Color.Pink
                        ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.TekstNietInConfiguratie Then
                            StelRisicoklasseIn = gsRALVORIAGeneral.SetText(369, gsTranslationRALVORIAAsbestos(369), gsShowTranslationNumbers) + " " + err.Message.ToString
                            BackColor = Color.Pink
                        ElseIf err.Code = BepaalRisicoBeoordeling_ResultCode.OK Then
                            ' Summary shape: the class text (370, 371 or 372), then the total and
                            ' unit text 374 in parentheses. For example, 22 points gives the
                            ' class-1 text with "(22 ...)", red and Bold set.
                            If RisicobeoordelingPunten > 20 Then
                                StelRisicoklasseIn = gsRALVORIAGeneral.SetText(370, gsTranslationRALVORIAAsbestos(370), gsShowTranslationNumbers) + " (" + RisicobeoordelingPunten.ToString + " " + gsRALVORIAGeneral.SetText(374, gsTranslationRALVORIAAsbestos(374), gsShowTranslationNumbers) + ")"
                                BackColor = Color.Red
                                Bold = True
                            ElseIf RisicobeoordelingPunten < 15 Then
                                StelRisicoklasseIn = gsRALVORIAGeneral.SetText(371, gsTranslationRALVORIAAsbestos(371), gsShowTranslationNumbers) + " (" + RisicobeoordelingPunten.ToString + " " + gsRALVORIAGeneral.SetText(374, gsTranslationRALVORIAAsbestos(374), gsShowTranslationNumbers) + ")"
                                BackColor = Color.Green
                            Else
                                StelRisicoklasseIn = gsRALVORIAGeneral.SetText(372, gsTranslationRALVORIAAsbestos(372), gsShowTranslationNumbers) + " (" + RisicobeoordelingPunten.ToString + " " + gsRALVORIAGeneral.SetText(374, gsTranslationRALVORIAAsbestos(374), gsShowTranslationNumbers) + ")"
                                BackColor = Color.OrangeRed
                            End If
                        Else
                            ' An unknown err.Code returns translated text 373 with the colour left
                            ' black.
                            StelRisicoklasseIn = gsRALVORIAGeneral.SetText(373, gsTranslationRALVORIAAsbestos(373), gsShowTranslationNumbers)
                        End If
                    End If
                End If
            End If
        End If
    End Function

End Class
