' Fills a new Excel workbook from the invoice rows in DataGridView1, and handles the main form's
' list views, tab control and invoice detail dialog. ExportaExcel writes a bold header row. It
' then writes one sheet row per grid row, or one row per installment when the payment condition
' lists several hyphen-separated terms, and finally sets font and margins before showing Excel to
' the user. The column-click handlers build a new ListViewColumnSortSimple on each click and use
' the list view's own Sorting property to remember and flip the direction. The double-click
' handler looks up the clicked invoice through the form's oFacturas object, loads its product
' lines through oDetalleFacturas and shows them in a modal frmMostrarFactura.
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Core
Imports Excel = Microsoft.Office.Interop.Excel 'biblioteca a importar para trabajar con Excel

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region "Procedimientos"

    'Excel
    Private Sub ExportaExcel()
        ' In the installment branch dEmision holds the first installment's due date, which later
        ' installments are offset from; in the single-term branch it holds the parsed issue date.
        Dim dEmision As Date
        Dim dVcto As Date
        Dim oProveedor As New clsTablaTABCODAL
        Cursor = Cursors.WaitCursor
        ' Excel is started before the Try so the Catch can quit it; on success it is not closed
        ' but made visible at the end.
        Dim excel_app As New Excel.Application
        Try
        Dim work_books As Excel.Workbook = _
            excel_app.Workbooks.Add(Type.Missing)
        Dim worksheet As Excel.Worksheet
        worksheet = CType(work_books.ActiveSheet, Excel.Worksheet)
        ' intFila is the next sheet row to write; row 1 is the header, so data starts at row 2 and
        ' after the loop intFila - 1 is the last row written.
        Dim intFila As Integer = 1
        Dim strCelda As String = ""
        Dim fila As DataGridViewRow

        'Cabecera
        strCelda = "A"
        ' Header titles cover A to D and G to K; column E has no title but receives the
        ' installment label in the installment branch, and F stays empty.
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "EMISION"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        strCelda = "B"
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "VENCIMIENTO"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        strCelda = "C"
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "FACTURA"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        strCelda = "D"
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "MONTO"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        strCelda = "G"
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "PROV.SECUNDARIO"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        strCelda = "H"
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "O.COMPRA"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        strCelda = "I"
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "PLAZO"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        strCelda = "J"
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "GUIA"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        strCelda = "K"
        With worksheet.Range(strCelda & intFila.ToString)
            .Formula = "GUIA IXLERO"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        intFila = intFila + 1
        For Each fila In DataGridView1.Rows
            If IsNothing(fila.Cells("CondicionPago").Value) Then
                fila.Cells("CondicionPago").Value = "" 'Viène vacia viene con Nothing y el Split no funciona. Necesita que venga vacia
            End If
            ' A condition such as "30-60-90" splits into three terms and produces three sheet
            ' rows; text with no hyphen, including the empty string, gives a single element and
            ' takes the single-row branch.
            Dim sPlazos() = fila.Cells("CondicionPago").Value.ToString.Split("-")

            ' The first grid row without an invoice number ends the export, so any rows after it
            ' are not written.
            If IsNothing(fila.Cells("Factura").Value) Then
                Exit For
            End If
            If sPlazos.Count > 1 Then
                For intIndice = 1 To sPlazos.Count
                    strCelda = "A"
                    ' Dates are read as fixed-position text: characters 0-1 are the day, 3-4 the
                    ' month and 6-9 the year; any other layout throws or builds a wrong date.
                    dVcto = New Date(fila.Cells("Emision").Value.Substring(6, 4), fila.Cells("Emision").Value.Substring(3, 2), fila.Cells("Emision").Value.Substring(0, 2))
                    worksheet.Range(strCelda & intFila.ToString).Formula = dVcto
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                    strCelda = "B"
                    dVcto = New Date(fila.Cells("Vencimiento").Value.Substring(6, 4), fila.Cells("Vencimiento").Value.Substring(3, 2), fila.Cells("Vencimiento").Value.Substring(0, 2))

                    ' Trace for "30-60-90" with due date D: installment 1 writes D and stores it
                    ' in dEmision, installment 2 writes D + 30 days from sPlazos(0), installment 3
                    ' writes D + 60 days from sPlazos(1); the last term is never added. Each term
                    ' must convert with CInt or the export throws.
                    If intIndice > 1 Then  'tiene mas de 1 plazo --> cuota
                        dVcto = DateAdd(DateInterval.Day, CInt(sPlazos(intIndice - 2)), dEmision)
                    Else
                        dEmision = dVcto
                    End If
                    worksheet.Range(strCelda & intFila.ToString).Formula = dVcto
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                    strCelda = "C"
                    worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("Factura").Value
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                    strCelda = "D"
                    ' The amount is split evenly: a Monto of 90000 over three terms writes 30000
                    ' on each row; the format shows no decimals, so an uneven split displays
                    ' rounded while the cell keeps the fraction.
                    worksheet.Range(strCelda & intFila.ToString).Formula = CDbl(fila.Cells("Monto").Value) / sPlazos.Count
                    worksheet.Range(strCelda & intFila.ToString).NumberFormat = "#,##0"
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlRight

                    strCelda = "E"
                    ' Writes, for example, " 2-3" for the second of three installments; the
                    ' leading space keeps Excel from reading the text as a date.
                    worksheet.Range(strCelda & intFila.ToString).Formula = " " & intIndice.ToString() & "-" & sPlazos.Count.ToString
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlLeft

                    strCelda = "G"
                    worksheet.Range(strCelda & intFila.ToString).Formula = Trim(fila.Cells("ProvSecundario").Value)
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlLeft

                    strCelda = "H"
                    worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("OCompra").Value
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                    strCelda = "I"
                    worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("Plazo").Value
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                    strCelda = "J"
                    ' A blank guide is copied unchanged; otherwise a value not greater than zero
                    ' is written as empty. IIf evaluates both of its branches before choosing one.
                    If CStr(fila.Cells("Guia").Value).Trim = "" Then
                        worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("Guia").Value
                    Else
                        worksheet.Range(strCelda & intFila.ToString).Formula = IIf(fila.Cells("Guia").Value > 0, fila.Cells("Guia").Value, "")
                    End If
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                    strCelda = "K"
                    worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("GIxlero").Value
                    worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                    intFila = intFila + 1
                Next

            Else
                strCelda = "A"
                ' Single-term rows carry the full amount and leave column E empty.
                dEmision = New Date(fila.Cells("Emision").Value.Substring(6, 4), fila.Cells("Emision").Value.Substring(3, 2), fila.Cells("Emision").Value.Substring(0, 2))
                worksheet.Range(strCelda & intFila.ToString).Formula = dEmision
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                strCelda = "B"
                dVcto = New Date(fila.Cells("Vencimiento").Value.Substring(6, 4), fila.Cells("Vencimiento").Value.Substring(3, 2), fila.Cells("Vencimiento").Value.Substring(0, 2))
                worksheet.Range(strCelda & intFila.ToString).Formula = dVcto
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                strCelda = "C"
                worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("Factura").Value
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                strCelda = "D"
                worksheet.Range(strCelda & intFila.ToString).Formula = CDbl(fila.Cells("Monto").Value)
                worksheet.Range(strCelda & intFila.ToString).NumberFormat = "#,##0"
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlRight

                strCelda = "G"
                worksheet.Range(strCelda & intFila.ToString).Formula = Trim(fila.Cells("ProvSecundario").Value)
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlLeft

                strCelda = "H"
                worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("OCompra").Value
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                strCelda = "I"
                worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("Plazo").Value
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                strCelda = "J"
                If CStr(fila.Cells("Guia").Value).Trim = "" Then
                    worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("Guia").Value
                Else
                    worksheet.Range(strCelda & intFila.ToString).Formula = IIf(fila.Cells("Guia").Value > 0, fila.Cells("Guia").Value, "")
                End If
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                strCelda = "K"
                worksheet.Range(strCelda & intFila.ToString).Formula = fila.Cells("GIxlero").Value
                worksheet.Range(strCelda & intFila.ToString).HorizontalAlignment = Excel.Constants.xlCenter

                intFila = intFila + 1
            End If
        Next

        With worksheet
            ' Styling covers A through M down to the last data row; with no data rows it covers
            ' only the header row.
            .Range("A1:M" & CStr(intFila - 1)).Font.Name = "Arial"
            .Range("A1:M" & CStr(intFila - 1)).Font.Size = 10
            .Range("A1:M" & CStr(intFila - 1)).Font.Color = ColorTranslator.ToOle(Color.Red)

            ' Excel page margins are given in points.
            .PageSetup.LeftMargin = 20
            .PageSetup.RightMargin = 20
            .PageSetup.TopMargin = 20
            .PageSetup.BottomMargin = 20
        End With
        Catch
            Cursor = Cursors.Default
            ' Alerts are turned off so Quit does not stop on a save prompt for the unsaved
            ' workbook; the exception is then rethrown to the caller with the cursor already
            ' restored.
            excel_app.DisplayAlerts = False
            excel_app.Quit()
            Throw
        End Try

        Cursor = Cursors.Default
        MsgBox("Exportación terminada", vbInformation, "Gestor de Facturas DTE")
        ' Showing Excel last hands the unsaved workbook to the user; nothing here saves it or
        ' releases the Excel objects.
        excel_app.Visible = True
    End Sub

#End Region

#Region "Formulario"

    Private Sub ListView1_ColumnClick1(
    ByVal sender As Object,
    ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
    Handles ListView1.ColumnClick

        ' The direction toggles from the list's current Sorting: None or Descending becomes
        ' Ascending, and Ascending becomes Descending. Because of this, the first click on a
        ' different column still flips the previous column's order.
        Dim objSorter As New ListViewColumnSortSimple()

        ' Determine what the last sort order was and change it.
        If ListView1.Sorting = SortOrder.Ascending Then
            objSorter.Sorting = SortOrder.Descending
        Else
            objSorter.Sorting = SortOrder.Ascending
        End If

        ' Set the ListView1 sort order to the new sort order.
        ListView1.Sorting = objSorter.Sorting

        ' Set the column number that is to be sorted; default to text sorting
        Select Case e.Column
            ' These indexes match the column layout of ListView1; if columns are added or
            ' reordered, these cases must change or values will be compared as the wrong type.
            Case 4, 8 'monto, Recibido
                objSorter.TipoOrden = ListViewColumnSortSimple._DataType.Numerico
            Case 1, 2, 6, 7
                objSorter.TipoOrden = ListViewColumnSortSimple._DataType.Fecha
            Case Else
                objSorter.TipoOrden = ListViewColumnSortSimple._DataType.Caracteres
        End Select
        ' ColumnIndex and TipoOrden must be set before the sorter is assigned below, because
        ' assigning ListViewItemSorter sorts the items immediately.
        objSorter.ColumnIndex = e.Column

        ' Assign the object as the ListViewItemSorter property.
        ListView1.ListViewItemSorter = objSorter
    End Sub

    ''' <summary>
    ''' Same toggle as ListView1, with the column types of the guide list: amounts as numbers and
    ''' the issue date as a date.
    ''' </summary>
    Private Sub ListView2_ColumnClick(
       ByVal sender As Object,
       ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
       Handles ListView2.ColumnClick

        Dim objSorter As New ListViewColumnSortSimple()

        ' Determine what the last sort order was and change it.
        If ListView2.Sorting = SortOrder.Ascending Then
            objSorter.Sorting = SortOrder.Descending
        Else
            objSorter.Sorting = SortOrder.Ascending
        End If

        ' Set the ListView2 sort order to the new sort order.
        ListView2.Sorting = objSorter.Sorting

        ' Set the column number that is to be sorted; default to text sorting
        Select Case e.Column
            ' These indexes follow ListView2's own column layout, which differs from that of
            ' ListView1.
            Case 6, 7, 8 'neto, iva, total
                objSorter.TipoOrden = ListViewColumnSortSimple._DataType.Numerico
            Case 1
                objSorter.TipoOrden = ListViewColumnSortSimple._DataType.Fecha
            Case Else
                objSorter.TipoOrden = ListViewColumnSortSimple._DataType.Caracteres
        End Select
        ' As in ListView1, the sorter must be fully set before it is assigned, since the
        ' assignment triggers the sort.
        objSorter.ColumnIndex = e.Column

        ' Assign the object as the ListViewItemSorter property.
        ListView2.ListViewItemSorter = objSorter

    End Sub

    ''' <summary>
    ''' CheckBox1 is shared by both tabs: it shows sFacturas on the first tab and sGuias on any
    ''' other, and GroupBox3 is visible only away from the first tab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 0 Then
            CheckBox1.Checked = sFacturas
            GroupBox3.Visible = False
        Else
            CheckBox1.Checked = sGuias
            GroupBox3.Visible = True
        End If
    End Sub

    Private Sub ListView1_MouseDoubleClick1(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim oItem As ListViewItem
        Dim oLista As frmMostrarFactura
        Dim oItemDetalle As ListViewItem

        ' Only a left double-click with a selection opens the detail, and only the first selected
        ' item is used.
        If e.Button = Windows.Forms.MouseButtons.Left Then

            If ListView1.SelectedItems.Count = 0 Then
                Exit Sub
            End If

            oItem = ListView1.SelectedItems(0)

            ' The item text is the invoice number, looked up in the NUDO field; the values read
            ' below come from whatever record this lookup leaves current in oFacturas.
            oFacturas.Buscar(oItem.Text, "NUDO")

            oLista = New frmMostrarFactura
            With oLista
                .TextBox1.Text = oFacturas.NUDO
                .TextBox2.Text = oFacturas.RUTSECUNDARIO
                .TextBox3.Text = oFacturas.DESCPROVEEDORSEC
                .lblOrdenCompra.Text = "Orden de Compra: " & oFacturas.OCC
                .lblFechaEmision.Text = "Fecha Emisión: " & oFacturas.EMISION
                .lblFechaVencimiento.Text = "Fecha Vencimiento: " & oFacturas.VENCIMIENTO
                .lblRecibido.Text = "% Recibido: " & oFacturas.RECIBIDO.ToString
                ' FormatNumber with 0 decimal places shows the amounts as whole numbers.
                .lblNetoFactura.Text = "Neto Factura: " & FormatNumber(oFacturas.MONTONETO, 0, vbTrue)
                .lblEstatus.Text = "Estatus: " & oFacturas.ESTADO
                .lblTotalFactura.Text = "Total Factura: " & FormatNumber(oFacturas.TOTALFACTURA, 0, vbTrue)
                .lblIvaFactura.Text = "Iva Factura: " & FormatNumber(oFacturas.IVA, 0, vbTrue)

                ' Product lines are fetched by the invoice's IDFACTURAS, concatenated into the
                ' query text, in IDPRODFACTURAS order. The loop then walks them from the first
                ' record until EOF, adding one six-column row per line to the dialog's own
                ' ListView1.
                oDetalleFacturas.EjecutaQry("SELECT * FROM PRODFACTURAS WHERE IDFACTURAS = " & oFacturas.IDFACTURAS.ToString & " ORDER BY IDPRODFACTURAS")
                oDetalleFacturas.MoveFirst()
                Do While oDetalleFacturas.EOF = False
                    oItemDetalle = New ListViewItem
                    oItemDetalle.Text = oDetalleFacturas.CODALT.Trim
                    oItemDetalle.SubItems.Add(oDetalleFacturas.PRODUCTO.Trim)
                    oItemDetalle.SubItems.Add(oDetalleFacturas.DESCRIPCION.Trim)
                    oItemDetalle.SubItems.Add(CStr(oDetalleFacturas.CANTIDAD))
                    oItemDetalle.SubItems.Add(FormatNumber(oDetalleFacturas.PUNITARIO, 0, vbTrue))
                    oItemDetalle.SubItems.Add(FormatNumber(oDetalleFacturas.TLINEA, 0, vbTrue))
                    .ListView1.Items.Add(oItemDetalle)
                    oDetalleFacturas.MoveNext()
                Loop

                ' ShowDialog blocks this handler until the dialog is closed, with this form as its
                ' owner.
                .ShowDialog(Me)

            End With

        End If
    End Sub

#End Region

End Class
