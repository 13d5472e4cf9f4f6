' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): a worksheet
' (ranges by address, rows, page setup, activation) over a ClosedXML worksheet.
Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend ReadOnly Parent As Workbook
        Friend ReadOnly Sheet As ClosedXML.Excel.IXLWorksheet
        Friend Selected As Range

        Friend Sub New(parent As Workbook, sheet As ClosedXML.Excel.IXLWorksheet)
            Me.Parent = parent
            Me.Sheet = sheet
        End Sub

        ' A cell ("B3"), an area ("B3:J9"), whole columns ("A:A") or whole rows ("4:5").
        Public ReadOnly Property Range(Cell1 As String) As Range
            Get
                Return New Range(Me, Cell1)
            End Get
        End Property

        ' Rows("4:5") or Rows(4).
        Public ReadOnly Property Rows(RowIndex As Object) As Range
            Get
                Dim address = CStr(RowIndex)
                If Not address.Contains(":") Then address = address & ":" & address
                Return New Range(Me, address)
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return New PageSetup(Sheet.PageSetup)
            End Get
        End Property

        Public Sub Activate()
            Parent.Active = Me
            Parent.App.ActiveWorkbook = Parent
        End Sub
    End Class

    ' Margins in points, as Excel gives them (ClosedXML keeps inches); title rows/columns as "$1:$3".
    Public Class PageSetup
        Private ReadOnly _ps As ClosedXML.Excel.IXLPageSetup

        Friend Sub New(ps As ClosedXML.Excel.IXLPageSetup)
            _ps = ps
        End Sub

        Public Property LeftMargin As Double
            Get
                Return _ps.Margins.Left * 72
            End Get
            Set(value As Double)
                _ps.Margins.Left = value / 72
            End Set
        End Property

        Public Property RightMargin As Double
            Get
                Return _ps.Margins.Right * 72
            End Get
            Set(value As Double)
                _ps.Margins.Right = value / 72
            End Set
        End Property

        Public Property TopMargin As Double
            Get
                Return _ps.Margins.Top * 72
            End Get
            Set(value As Double)
                _ps.Margins.Top = value / 72
            End Set
        End Property

        Public Property BottomMargin As Double
            Get
                Return _ps.Margins.Bottom * 72
            End Get
            Set(value As Double)
                _ps.Margins.Bottom = value / 72
            End Set
        End Property

        Public Property PrintTitleRows As String
            Get
                If _ps.FirstRowToRepeatAtTop = 0 Then Return ""
                Return "$" & _ps.FirstRowToRepeatAtTop & ":$" & _ps.LastRowToRepeatAtTop
            End Get
            Set(value As String)
                ' An empty string leaves the repeated rows as they were, while in Excel assigning
                ' an empty PrintTitleRows clears the print titles.
                If value <> "" Then _ps.SetRowsToRepeatAtTop(value.Replace("$", ""))
            End Set
        End Property

        Public Property PrintTitleColumns As String
            Get
                If _ps.FirstColumnToRepeatAtLeft = 0 Then Return ""
                Return "$" & ClosedXML.Excel.XLHelper.GetColumnLetterFromNumber(_ps.FirstColumnToRepeatAtLeft) &
                       ":$" & ClosedXML.Excel.XLHelper.GetColumnLetterFromNumber(_ps.LastColumnToRepeatAtLeft)
            End Get
            Set(value As String)
                ' As with rows, an empty string is ignored here, while Excel clears the title
                ' columns when given one.
                If value <> "" Then _ps.SetColumnsToRepeatAtLeft(value.Replace("$", ""))
            End Set
        End Property
    End Class

End Namespace
