' Stands in for Microsoft Excel's interop assembly (Microsoft.Office.Interop.Excel): the Excel
' application and its Workbooks collection, working on .xlsx files through ClosedXML. There is no
' window: making the application visible saves each workbook that has no file yet as an .xlsx in
' the folder "Planillas" beside the program (Libro1.xlsx, Libro2.xlsx, ... never overwriting), and
' the next time the program waits for the user each workbook opened from a file and left open is
' written there too, leaving its own file as it was.
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Private ReadOnly _workbooks As Workbooks
        Private _visible As Boolean
        Friend ActiveWorkbook As Workbook

        Public Sub New()
            _workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value Then
                    For Each wb In _workbooks.Items
                        If wb.FullName = "" Then wb.Save()
                    Next
                    RemoveHandler System.Windows.Forms.Application.Idle, AddressOf ShowOpened
                    AddHandler System.Windows.Forms.Application.Idle, AddressOf ShowOpened
                End If
            End Set
        End Property

        ' Runs once, when the program next waits for the user: what it left in each workbook it
        ' opened from a file is written as the next LibroN.xlsx in Planillas.
        Private Sub ShowOpened(sender As Object, e As EventArgs)
            RemoveHandler System.Windows.Forms.Application.Idle, AddressOf ShowOpened
            For Each wb In _workbooks.Items
                If wb.FromFile Then wb.Book.SaveAs(NewFileName())
            Next
        End Sub

        ' There are no dialogs to turn off; the setting is only kept.
        Public Property DisplayAlerts As Boolean = True

        ' The range last selected on the active sheet (A1 when nothing was selected).
        Public ReadOnly Property Selection As Object
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Dim hoja = ActiveWorkbook.Active
                If hoja.Selected Is Nothing Then Return hoja.Range("A1")
                Return hoja.Selected
            End Get
        End Property

        Public Sub Quit()
            For Each wb In _workbooks.Items.ToArray()
                wb.Close()
            Next
        End Sub

        ' Next free LibroN.xlsx in the Planillas folder beside the program.
        Friend Shared Function NewFileName() As String
            Dim folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Planillas")
            Directory.CreateDirectory(folder)
            Dim n = 1
            While File.Exists(Path.Combine(folder, "Libro" & n & ".xlsx"))
                n += 1
            End While
            Return Path.Combine(folder, "Libro" & n & ".xlsx")
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly _app As Application
        Friend ReadOnly Items As New List(Of Workbook)

        Friend Sub New(app As Application)
            _app = app
        End Sub

        ' A new workbook with one sheet; the template argument (Type.Missing in the program) is ignored.
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim book As New ClosedXML.Excel.XLWorkbook()
            book.AddWorksheet("Hoja1")
            Return Track(New Workbook(_app, book, ""))
        End Function

        Public Function Open(Filename As String) As Workbook
            Dim fullName = Path.GetFullPath(Filename)
            Return Track(New Workbook(_app, New ClosedXML.Excel.XLWorkbook(fullName), fullName))
        End Function

        Private Function Track(wb As Workbook) As Workbook
            Items.Add(wb)
            _app.ActiveWorkbook = wb
            Return wb
        End Function
    End Class

End Namespace
