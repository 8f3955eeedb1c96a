' Stand-in for the TX Text Control ActiveX (AxTx4oleLib / Tx4oleLib), which does not exist here.
' It keeps the inserted text, tables and fields of the called members and saves the document as
' a plain PDF (format 12) or as text (any other format). Fonts, borders and rulers are kept only
' as values.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Namespace Tx4oleLib
    Public Enum TableCellAttributeConstants
        txTableCellHorizontalExt = 1
        txTableCellLeftBorderWidth = 2
        txTableCellTopBorderWidth = 3
        txTableCellRightBorderWidth = 4
        txTableCellBottomBorderWidth = 5
        txTableCellLeftTextGap = 6
        txTableCellTopTextGap = 7
        txTableCellRightTextGap = 8
        txTableCellBottomTextGap = 9
    End Enum
End Namespace

Namespace AxTx4oleLib
    ''' <summary>Base of the ActiveX stand-ins: a plain control with the designer's members.</summary>
    Public Class AxTXControlBase
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize
        Public Property OcxState As AxHost.State
        Public ReadOnly Property hWnd As Integer
            Get
                Return Handle.ToInt32
            End Get
        End Property
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
    Public Class AxTXRuler
        Inherits AxTXControlBase
    End Class
    Public Class AxTXStatusBar
        Inherits AxTXControlBase
    End Class
    Public Class AxTXButtonBar
        Inherits AxTXControlBase
    End Class

    ''' <summary>
    ''' The document is one string; each table stands in it as one private-use character
    ''' (U+E000 + table index), and fields are kept as 1-based start positions.
    ''' </summary>
    Public Class AxTXTextControl
        Inherits AxTXControlBase
        Private Class TxTable
            Public Id As Integer
            Public Cells(,) As String
            Public Widths() As Integer
        End Class
        Private Class TxField
            Public Start As Integer
            Public Data As String
        End Class
        Private ReadOnly Doc As New StringBuilder
        Private ReadOnly Tables As New List(Of TxTable)
        Private ReadOnly Fields As New List(Of TxField)
        Private liSelStart As Integer
        Public Event Change As EventHandler

        Public Property FontName As String = "Arial"
        Public Property FontSize As Integer = 10
        Public Property FontBold As Integer
        Public Property Alignment As Integer
        Public Property TableGridLines As Boolean
        Public Property PageMarginT As Integer = 1440
        Public Property PageMarginB As Integer = 1440
        Public Property PageMarginL As Integer = 1440
        Public Property PageMarginR As Integer = 1440
        Public Property PageHeight As Integer = 16838
        Public Property PageWidth As Integer = 11906
        Public Property FormatSelection As Boolean
        Public Property ViewMode As Integer
        Public Property SelLength As Integer
        Public Property FieldCurrent As Integer
        Public Property ButtonBarHandle As Integer
        Public Property RulerHandle As Integer
        Public Property VerticalRulerHandle As Integer
        Public Property StatusBarHandle As Integer

        Public Overrides Property Text As String
            Get
                Return Doc.ToString
            End Get
            Set(value As String)
                Doc.Clear() : Tables.Clear() : Fields.Clear() : liSelStart = 0
                Insert(value)
            End Set
        End Property
        Public Property SelStart As Integer
            Get
                Return liSelStart
            End Get
            Set(value As Integer)
                liSelStart = Math.Max(0, Math.Min(value, Doc.Length))
            End Set
        End Property
        ''' <summary>Replaces the selection with the text and puts the caret after it.</summary>
        Public Property SelText As String
            Get
                Return Doc.ToString(liSelStart, Math.Min(SelLength, Doc.Length - liSelStart))
            End Get
            Set(value As String)
                Dim liLen As Integer = Math.Min(SelLength, Doc.Length - liSelStart)
                If liLen > 0 Then Doc.Remove(liSelStart, liLen)
                SelLength = 0
                Insert(value)
            End Set
        End Property
        Private Sub Insert(ByVal lsText As String)
            If lsText Is Nothing Then lsText = ""
            Doc.Insert(liSelStart, lsText)
            For Each f In Fields
                If f.Start - 1 >= liSelStart Then f.Start += lsText.Length
            Next
            liSelStart += lsText.Length
            RaiseEvent Change(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Pages as laid out: lines that fit between the margins, and form feeds.</summary>
        Public ReadOnly Property CurrentPages As Integer
            Get
                ' Pagination uses a fixed line height of 280 twips whatever FontSize says, where
                ' the real control paginates by the laid-out text; with the default A4 page and
                ' 1440-twip margins that is (16838 - 1440 - 1440) \ 280 = 49 lines per page.
                Dim liPerPage As Integer = Math.Max(1, (PageHeight - PageMarginT - PageMarginB) \ 280)
                Dim liPages As Integer = 1, liLines As Integer = 0
                For Each lsLine In Lines()
                    If lsLine Is Nothing Then
                        liPages += 1 : liLines = 0
                    Else
                        liLines += 1
                        If liLines > liPerPage Then liPages += 1 : liLines = 1
                    End If
                Next
                Return liPages
            End Get
        End Property

        Public Sub TableInsert(ByVal Rows As Integer, ByVal Columns As Integer, ByVal Position As Integer, ByVal Id As Integer)
            Dim t As New TxTable With {.Id = Id}
            ReDim t.Cells(Rows, Columns)
            ReDim t.Widths(Columns)
            Tables.Add(t)
            If Position >= 0 Then SelStart = Position
            Insert(ChrW(&HE000 + Tables.Count - 1))
        End Sub
        Private Function FindTable(ByVal Id As Integer) As TxTable
            For liIndex As Integer = Tables.Count - 1 To 0 Step -1
                If Tables(liIndex).Id = Id AndAlso Doc.ToString.IndexOf(ChrW(&HE000 + liIndex)) >= 0 Then Return Tables(liIndex)
            Next
            Throw New ArgumentException("No table with id " & Id)
        End Function
        Public Function TableRows(ByVal Id As Integer) As Integer
            Return FindTable(Id).Cells.GetUpperBound(0)
        End Function
        Public Property TableCellText(ByVal Id As Integer, ByVal Row As Integer, ByVal Col As Integer) As String
            Get
                Return FindTable(Id).Cells(Row, Col)
            End Get
            Set(value As String)
                FindTable(Id).Cells(Row, Col) = value
                RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property
        ''' <summary>1-based position of the table in the text.</summary>
        Public ReadOnly Property TableCellStart(ByVal Id As Integer, ByVal Row As Integer, ByVal Col As Integer) As Integer
            Get
                ' Row and Col are ignored, so every cell of a table reports the one position of
                ' the table's placeholder character, while the real control gives each cell its
                ' own start position.
                Return Doc.ToString.IndexOf(ChrW(&HE000 + Tables.IndexOf(FindTable(Id)))) + 1
            End Get
        End Property
        Public Sub TableCellAttribute(ByVal Id As Integer, ByVal Row As Integer, ByVal Col As Integer, ByVal Attribute As Tx4oleLib.TableCellAttributeConstants, ByVal Value As Integer)
            Dim t As TxTable = FindTable(Id)
            ' Only the horizontal extent is stored; border widths and text gaps are dropped,
            ' whereas the real control applies them to the cell's borders and spacing.
            If Attribute = Tx4oleLib.TableCellAttributeConstants.txTableCellHorizontalExt Then t.Widths(Col) = Value
        End Sub

        ''' <summary>Makes the selection a field; its number becomes FieldCurrent.</summary>
        Public Sub FieldInsert(ByVal lsText As String)
            If lsText <> "" Then SelText = lsText : liSelStart -= lsText.Length
            Fields.Add(New TxField With {.Start = liSelStart + 1, .Data = ""})
            FieldCurrent = Fields.Count
        End Sub
        Public Property FieldData(ByVal Id As Integer) As String
            Get
                Return Fields(Id - 1).Data
            End Get
            Set(value As String)
                Fields(Id - 1).Data = value
            End Set
        End Property
        Public ReadOnly Property FieldStart As Integer
            Get
                Return Fields(FieldCurrent - 1).Start
            End Get
        End Property
        ''' <summary>The field after Id in text order (0 starts at the first); 0 when there is none.</summary>
        Public Function FieldNext(ByVal Id As Integer, ByVal Type As Integer) As Integer
            Dim liStart As Integer = If(Id > 0, Fields(Id - 1).Start, 0)
            Dim liNext As Integer = 0
            For liIndex As Integer = 1 To Fields.Count
                Dim f As TxField = Fields(liIndex - 1)
                If (f.Start > liStart OrElse (f.Start = liStart AndAlso liIndex > Id)) AndAlso liIndex <> Id Then
                    If liNext = 0 OrElse f.Start < Fields(liNext - 1).Start Then liNext = liIndex
                End If
            Next
            Return liNext
        End Function

        ''' <summary>The document as printed lines; Nothing stands for a page break.</summary>
        Private Function Lines() As List(Of String)
            Dim lLines As New List(Of String)
            Dim lsLine As New StringBuilder
            Dim lsDoc As String = Doc.ToString.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
            For Each c As Char In lsDoc
                If c = vbLf OrElse c = vbFormFeed Then
                    lLines.Add(lsLine.ToString) : lsLine.Clear()
                    If c = vbFormFeed Then lLines.Add(Nothing)
                ElseIf AscW(c) >= &HE000 AndAlso AscW(c) < &HE000 + Tables.Count Then
                    If lsLine.Length > 0 Then lLines.Add(lsLine.ToString) : lsLine.Clear()
                    Dim t As TxTable = Tables(AscW(c) - &HE000)
                    For liRow As Integer = 1 To t.Cells.GetUpperBound(0)
                        Dim lsCells As New List(Of String)
                        For liCol As Integer = 1 To t.Cells.GetUpperBound(1)
                            lsCells.Add(t.Cells(liRow, liCol) & "")
                        Next
                        lLines.Add(String.Join(vbTab, lsCells))
                    Next
                Else
                    lsLine.Append(c)
                End If
            Next
            If lsLine.Length > 0 Then lLines.Add(lsLine.ToString)
            Return lLines
        End Function

        ''' <summary>Saves the document: format 12 as PDF, any other as plain text.</summary>
        Public Sub Save(ByVal FileName As String, ByVal Position As Integer, ByVal Format As Integer, ByVal Selection As Boolean)
            ' Position and Selection are ignored, so the whole document is always written, unlike
            ' the control, which can save just the current selection.
            If Format <> 12 Then
                File.WriteAllText(FileName, String.Join(vbCrLf, Lines().ConvertAll(Function(l) If(l, vbFormFeed))))
                Return
            End If
            Dim liPerPage As Integer = Math.Max(1, (PageHeight - PageMarginT - PageMarginB) \ 280)
            Dim lPages As New List(Of List(Of String)) From {New List(Of String)}
            For Each lsLine In Lines()
                If lsLine Is Nothing OrElse lPages(lPages.Count - 1).Count >= liPerPage Then lPages.Add(New List(Of String))
                If lsLine IsNot Nothing Then lPages(lPages.Count - 1).Add(lsLine)
            Next
            WritePdf(FileName, lPages)
        End Sub
        Private Sub WritePdf(ByVal FileName As String, ByVal lPages As List(Of List(Of String)))
            Dim enc As Encoding = Encoding.GetEncoding(1252)
            Dim lObjects As New List(Of String)
            Dim lsKids As New StringBuilder
            lObjects.Add("<< /Type /Catalog /Pages 2 0 R >>")
            lObjects.Add("")
            lObjects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
            Dim liW As Integer = PageWidth \ 20, liH As Integer = PageHeight \ 20
            For Each lPage In lPages
                Dim lsContent As New StringBuilder("BT /F1 10 Tf 14 TL " & (PageMarginL \ 20) & " " & (liH - PageMarginT \ 20) & " Td" & vbLf)
                For Each lsLine In lPage
                    lsContent.Append("(" & lsLine.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)").Replace(vbTab, "    ") & ") '" & vbLf)
                Next
                lsContent.Append("ET")
                lObjects.Add("<< /Length " & enc.GetByteCount(lsContent.ToString) & " >>" & vbLf & "stream" & vbLf & lsContent.ToString & vbLf & "endstream")
                lObjects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & liW & " " & liH & "] /Resources << /Font << /F1 3 0 R >> >> /Contents " & lObjects.Count & " 0 R >>")
                lsKids.Append(lObjects.Count & " 0 R ")
            Next
            lObjects(1) = "<< /Type /Pages /Kids [" & lsKids.ToString & "] /Count " & lPages.Count & " >>"
            Using fs As New FileStream(FileName, FileMode.Create)
                Dim lOffsets As New List(Of Long)
                Dim Write = Sub(s As String)
                                Dim b() As Byte = enc.GetBytes(s)
                                fs.Write(b, 0, b.Length)
                            End Sub
                Write("%PDF-1.4" & vbLf)
                For liIndex As Integer = 0 To lObjects.Count - 1
                    lOffsets.Add(fs.Position)
                    Write((liIndex + 1) & " 0 obj" & vbLf & lObjects(liIndex) & vbLf & "endobj" & vbLf)
                Next
                Dim lXref As Long = fs.Position
                Write("xref" & vbLf & "0 " & (lObjects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each lOffset In lOffsets
                    Write(lOffset.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                Write("trailer" & vbLf & "<< /Size " & (lObjects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & lXref & vbLf & "%%EOF" & vbLf)
            End Using
        End Sub
    End Class
End Namespace
