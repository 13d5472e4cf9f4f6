' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): a workbook and
' its Worksheets collection, held in memory by ClosedXML and written to its .xlsx file by Save.
Namespace Microsoft.Office.Interop.Excel

    Public Class Workbook
        Private ReadOnly _app As Application
        Private ReadOnly _sheets As New List(Of Worksheet)
        Friend ReadOnly Book As ClosedXML.Excel.XLWorkbook
        Friend FullName As String
        Friend ReadOnly FromFile As Boolean
        Friend Active As Worksheet

        Friend Sub New(app As Application, book As ClosedXML.Excel.XLWorkbook, fullName As String)
            _app = app
            Me.Book = book
            Me.FullName = fullName
            FromFile = fullName <> ""
            For Each s In book.Worksheets
                _sheets.Add(New Worksheet(Me, s))
            Next
            Active = If(_sheets.FirstOrDefault(Function(h) h.Sheet.TabActive), _sheets(0))
        End Sub

        Friend ReadOnly Property App As Application
            Get
                Return _app
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return Active
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return New Sheets(_sheets)
            End Get
        End Property

        ' Writes the workbook to its file; one that has none yet gets a new one in Planillas.
        Public Sub Save()
            If FullName = "" Then
                FullName = Application.NewFileName()
                Book.SaveAs(FullName)
            Else
                Book.Save()
            End If
        End Sub

        ' Releases the workbook, saving it first only when SaveChanges is True.
        Public Sub Close(Optional SaveChanges As Object = False)
            If SaveChanges Then Save()
            _app.Workbooks.Items.Remove(Me)
            If _app.ActiveWorkbook Is Me Then _app.ActiveWorkbook = _app.Workbooks.Items.LastOrDefault()
            Book.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly _sheets As List(Of Worksheet)

        Friend Sub New(sheets As List(Of Worksheet))
            _sheets = sheets
        End Sub

        ' Counted from 1, or by the sheet's name.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    Return _sheets.First(Function(h) String.Equals(h.Sheet.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                End If
                Return _sheets(CInt(Index) - 1)
            End Get
        End Property
    End Class

End Namespace
