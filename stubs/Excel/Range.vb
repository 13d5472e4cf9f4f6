' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): a range of
' cells with its value, formula, formatting, font, fill and borders, read and written on the
' ClosedXML worksheet. Colours are Excel's numbers (red + green * 256 + blue * 65536: 255 is red).
Imports System.Globalization
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Address As String
        Friend ReadOnly Area As IXLRange

        Friend Sub New(sheet As Worksheet, address As String)
            Me.Sheet = sheet
            Me.Address = address.Replace("$", "").ToUpperInvariant()
            Area = sheet.Sheet.Range(Me.Address)
        End Sub

        ' Whole rows and whole columns carry their style on the rows/columns themselves.
        Friend ReadOnly Property Style As IXLStyle
            Get
                If Text.RegularExpressions.Regex.IsMatch(Address, "^\d+:\d+$") Then Return Sheet.Sheet.Rows(Address).Style
                If Text.RegularExpressions.Regex.IsMatch(Address, "^[A-Z]+:[A-Z]+$") Then Return Sheet.Sheet.Columns(Address).Style
                Return Area.Style
            End Get
        End Property

        ''' <summary>
        ''' Every getter that reads through FirstStyle reports only the first cell's setting. A
        ''' range whose cells differ therefore gives that cell's value in this stub, unlike Excel,
        ''' which gives Null for a mixed property.
        ''' </summary>
        Friend ReadOnly Property FirstStyle As IXLStyle
            Get
                Return Area.FirstCell().Style
            End Get
        End Property

        ' Read: the first cell's value, a Date, Double, String or Boolean, or Nothing when empty.
        ' Written: every cell of the range; text is taken as Excel takes typed text.
        Public Property Value As Object
            Get
                ' Only the first cell is read, so a range of several cells gives one value in this
                ' stub, unlike Excel, which returns a two-dimensional array holding every cell's
                ' value.
                Dim c = Area.FirstCell()
                Dim v As Object
                If c.HasFormula Then
                    Try
                        v = c.Value
                    Catch
                        v = c.CachedValue
                    End Try
                Else
                    v = c.Value
                End If
                If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then Return Nothing
                If TypeOf v Is TimeSpan Then Return DirectCast(v, TimeSpan).TotalDays
                If TypeOf v Is DateTime OrElse TypeOf v Is String OrElse TypeOf v Is Boolean Then Return v
                Return CDbl(v)
            End Get
            Set(value As Object)
                For Each c In Area.Cells()
                    WriteCell(c, value)
                Next
            End Set
        End Property

        ' Written like Value; read as the formula ("=...") or the value as text.
        Public Property Formula As Object
            Get
                Dim c = Area.FirstCell()
                If c.HasFormula Then Return "=" & c.FormulaA1
                Return CStr(Value)
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        ' Excel's data entry: "=..." is a formula, text that reads as a number or a date in the
        ' current culture becomes one, text with a leading or trailing blank stays text.
        Private Shared Sub WriteCell(c As IXLCell, value As Object)
            If value Is Nothing OrElse TypeOf value Is DBNull Then
                c.Clear(XLClearOptions.Contents)
            ElseIf TypeOf value Is DateTime Then
                c.SetValue(CDate(value))
            ElseIf TypeOf value Is Boolean Then
                c.SetValue(CBool(value))
            ElseIf TypeOf value Is String OrElse TypeOf value Is Char Then
                Dim s = CStr(value)
                Dim d As Double, f As DateTime
                If s.StartsWith("=") AndAlso s.Length > 1 Then
                    c.FormulaA1 = s.Substring(1)
                ElseIf s <> s.Trim() OrElse s = "" Then
                    c.SetValue(s)
                ElseIf Double.TryParse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, d) Then
                    c.SetValue(d)
                ElseIf DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, f) Then
                    c.SetValue(f)
                Else
                    c.SetValue(s)
                End If
            ElseIf IsNumeric(value) Then
                c.SetValue(CDbl(value))
            Else
                c.SetValue(value.ToString())
            End If
        End Sub

        Public Property NumberFormat As Object
            Get
                Return FirstStyle.NumberFormat.Format
            End Get
            Set(value As Object)
                Style.NumberFormat.Format = CStr(value)
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Select Case FirstStyle.Alignment.Horizontal
                    Case XLAlignmentHorizontalValues.Left : Return Constants.xlLeft
                    Case XLAlignmentHorizontalValues.Center : Return Constants.xlCenter
                    Case XLAlignmentHorizontalValues.Right : Return Constants.xlRight
                    Case Else : Return 1 ' xlGeneral
                End Select
            End Get
            Set(value As Object)
                Select Case CInt(value)
                    Case Constants.xlLeft : Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
                    Case Constants.xlCenter : Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
                    Case Constants.xlRight : Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
                    ' Other horizontal constants, such as xlJustify, xlDistributed and xlFill, all
                    ' become General in this stub, unlike Excel, which applies them.
                    Case Else : Style.Alignment.Horizontal = XLAlignmentHorizontalValues.General
                End Select
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Select Case FirstStyle.Alignment.Vertical
                    Case XLAlignmentVerticalValues.Center : Return Constants.xlCenter
                    Case XLAlignmentVerticalValues.Top : Return -4160 ' xlTop
                    Case Else : Return Constants.xlBottom
                End Select
            End Get
            Set(value As Object)
                Select Case CInt(value)
                    Case Constants.xlCenter : Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
                    Case -4160 : Style.Alignment.Vertical = XLAlignmentVerticalValues.Top
                    ' Vertical xlJustify and xlDistributed become Bottom in this stub, unlike
                    ' Excel, which applies them.
                    Case Else : Style.Alignment.Vertical = XLAlignmentVerticalValues.Bottom
                End Select
            End Set
        End Property

        ' Width, in characters, of the range's columns (the first one when read).
        Public Property ColumnWidth As Object
            Get
                Return Sheet.Sheet.Column(Area.RangeAddress.FirstAddress.ColumnNumber).Width
            End Get
            Set(value As Object)
                For n = Area.RangeAddress.FirstAddress.ColumnNumber To Area.RangeAddress.LastAddress.ColumnNumber
                    Sheet.Sheet.Column(n).Width = CDbl(value)
                Next
            End Set
        End Property

        Public Property WrapText As Object
            Get
                Return FirstStyle.Alignment.WrapText
            End Get
            Set(value As Object)
                Style.Alignment.WrapText = CBool(value)
            End Set
        End Property

        ' Degrees, -90 to 90 (the file keeps 91 to 180 for the downward ones).
        Public Property Orientation As Object
            Get
                Dim r = FirstStyle.Alignment.TextRotation
                Return If(r > 90, 90 - r, r)
            End Get
            Set(value As Object)
                Dim d = CInt(value)
                ' The named orientation constants (xlUpward, xlDownward, xlVertical) lie below
                ' -90, so they become 0 and the text stays horizontal in this stub, unlike Excel,
                ' which rotates or stacks the text.
                Style.Alignment.TextRotation = If(d < 0 AndAlso d >= -90, 90 - d, If(d > 90 OrElse d < -90, 0, d))
            End Set
        End Property

        ' An .xlsx file has no place for AddIndent; it is accepted and reads False.
        Public Property AddIndent As Object
            Get
                Return False
            End Get
            Set(value As Object)
            End Set
        End Property

        Public Property IndentLevel As Object
            Get
                Return FirstStyle.Alignment.Indent
            End Get
            Set(value As Object)
                Style.Alignment.Indent = CInt(value)
            End Set
        End Property

        Public Property ShrinkToFit As Object
            Get
                Return FirstStyle.Alignment.ShrinkToFit
            End Get
            Set(value As Object)
                Style.Alignment.ShrinkToFit = CBool(value)
            End Set
        End Property

        ' xlContext (-5002), xlLTR (-5003), xlRTL (-5004).
        Public Property ReadingOrder As Object
            Get
                Select Case FirstStyle.Alignment.ReadingOrder
                    Case XLAlignmentReadingOrderValues.LeftToRight : Return -5003
                    Case XLAlignmentReadingOrderValues.RightToLeft : Return -5004
                    Case Else : Return Constants.xlContext
                End Select
            End Get
            Set(value As Object)
                Select Case CInt(value)
                    Case -5003 : Style.Alignment.ReadingOrder = XLAlignmentReadingOrderValues.LeftToRight
                    Case -5004 : Style.Alignment.ReadingOrder = XLAlignmentReadingOrderValues.RightToLeft
                    Case Else : Style.Alignment.ReadingOrder = XLAlignmentReadingOrderValues.ContextDependent
                End Select
            End Set
        End Property

        Public Property MergeCells As Object
            Get
                Return Area.IsMerged()
            End Get
            Set(value As Object)
                If CBool(value) Then Area.Merge() Else Area.Unmerge()
            End Set
        End Property

        ' Makes this the sheet's selection (Application.Selection).
        Public Function [Select]() As Object
            Sheet.Selected = Me
            Return True
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly _r As Range

        Friend Sub New(r As Range)
            _r = r
        End Sub

        Public Property Bold As Object
            Get
                Return _r.FirstStyle.Font.Bold
            End Get
            Set(value As Object)
                _r.Style.Font.Bold = CBool(value)
            End Set
        End Property

        Public Property Size As Object
            Get
                Return _r.FirstStyle.Font.FontSize
            End Get
            Set(value As Object)
                _r.Style.Font.FontSize = CDbl(value)
            End Set
        End Property

        Public Property Name As Object
            Get
                Return _r.FirstStyle.Font.FontName
            End Get
            Set(value As Object)
                _r.Style.Font.FontName = CStr(value)
            End Set
        End Property

        ' An Excel colour number.
        Public Property Color As Object
            Get
                Return ExcelColor.ToNumber(_r.FirstStyle.Font.FontColor, _r.Sheet.Parent.Book)
            End Get
            Set(value As Object)
                _r.Style.Font.FontColor = ExcelColor.FromValue(value)
            End Set
        End Property

        ' Excel's XlThemeColor numbers are one more than the file's theme index (xlThemeColorLight1,
        ' 2, is the text colour, theme 1).
        Public Property ThemeColor As Object
            Get
                Dim c = _r.FirstStyle.Font.FontColor
                If c.ColorType <> XLColorType.Theme Then Return Nothing
                Return CInt(c.ThemeColor) + 1
            End Get
            Set(value As Object)
                _r.Style.Font.FontColor = XLColor.FromTheme(CType(CInt(value) - 1, XLThemeColor))
            End Set
        End Property

        ' Applies to a theme colour; an RGB colour is left as it is.
        Public Property TintAndShade As Object
            Get
                Dim c = _r.FirstStyle.Font.FontColor
                Return If(c.ColorType = XLColorType.Theme, c.ThemeTint, 0.0)
            End Get
            Set(value As Object)
                Dim c = _r.FirstStyle.Font.FontColor
                If c.ColorType = XLColorType.Theme Then
                    _r.Style.Font.FontColor = XLColor.FromTheme(c.ThemeColor, CDbl(value))
                End If
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly _r As Range

        Friend Sub New(r As Range)
            _r = r
        End Sub

        ' An Excel colour number; 16777215 (white) when the cell has no fill.
        Public Property Color As Object
            Get
                Dim fill = _r.FirstStyle.Fill
                If fill.PatternType = XLFillPatternValues.None Then Return 16777215.0
                Return ExcelColor.ToNumber(fill.BackgroundColor, _r.Sheet.Parent.Book)
            End Get
            Set(value As Object)
                _r.Style.Fill.PatternType = XLFillPatternValues.Solid
                _r.Style.Fill.BackgroundColor = ExcelColor.FromValue(value)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly _r As Range

        Friend Sub New(r As Range)
            _r = r
        End Sub

        ' xlContinuous draws a thin line on every side of every cell; anything else removes them.
        Public Property LineStyle As Object
            Get
                If _r.FirstStyle.Border.LeftBorder = XLBorderStyleValues.None Then Return -4142 ' xlLineStyleNone
                Return XlLineStyle.xlContinuous
            End Get
            Set(value As Object)
                Dim s = If(CInt(value) = XlLineStyle.xlContinuous, XLBorderStyleValues.Thin, XLBorderStyleValues.None)
                _r.Style.Border.OutsideBorder = s
                _r.Style.Border.InsideBorder = s
            End Set
        End Property
    End Class

    Friend Module ExcelColor
        Function FromValue(value As Object) As XLColor
            Dim n = CLng(value)
            Return XLColor.FromArgb(CInt(n And 255), CInt((n >> 8) And 255), CInt((n >> 16) And 255))
        End Function

        Function ToNumber(c As XLColor, book As XLWorkbook) As Double
            If c.ColorType = XLColorType.Theme Then c = book.Theme.ResolveThemeColor(c.ThemeColor)
            Dim d = c.Color
            Return d.R + d.G * 256.0 + d.B * 65536.0
        End Function
    End Module

End Namespace
