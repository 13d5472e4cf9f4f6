' Handles part of the main form's work: opening the import dialog, keeping the date pickers in
' step, a select-all checkbox for the invoice grid and the guide list, and exporting checked
' guides to a new Excel workbook. It also works out, for each invoice row, how much of it has been
' received, by comparing invoiced quantities in PRODFACTURAS with quantities on the matching guide
' lines in MAEDDO. That check relies on the form-level table objects oFacturas and
' oDetalleFacturas: the invoice is positioned first, then its detail lines are loaded and walked.
' Export and select-all choose their target from the active tab of TabControl1.
Imports Microsoft.Office.Interop

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

#Region "Variables Privadas"
#End Region

    ''' <summary>
    ''' Scans only the direct children of NodoXML, not deeper descendants, and returns the first
    ''' child whose Name equals sNombreNodo. With no match, or with no children, the result is
    ''' Nothing, so callers must check it before use.
    ''' </summary>
    Private Function BuscaNodo(ByRef NodoXML As Xml.XmlNode, ByVal sNombreNodo As String) As Xml.XmlNode
        Dim iLoop As Integer
        Dim oNodo As Xml.XmlNode = Nothing

        For iLoop = 0 To NodoXML.ChildNodes.Count - 1
            If NodoXML.ChildNodes(iLoop).Name = sNombreNodo Then
                oNodo = NodoXML.ChildNodes(iLoop)
                Exit For
            End If
        Next

        Return oNodo

    End Function

    Private Sub btnImportar_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles btnImportar.Click
        FrmImportacion.ShowDialog(Me)
    End Sub


    Private Sub dtFechaInicial_ValueChanged( _
    ByVal sender As Object, _
    ByVal e As System.EventArgs) _
    Handles dtFechaInicial.ValueChanged
        ' Copying the start date into the end date collapses the range to a single day each time
        ' the start date changes; VerificaFechas then runs on that new range.
        dtFechaFinal.Value = dtFechaInicial.Value
        VerificaFechas()
    End Sub

    ''' <summary>
    ''' Returns the Sunday after vFecha and never vFecha itself. A Sunday input jumps a full week
    ''' ahead. Any other day is stepped forward one day at a time until it lands on a Sunday, so a
    ''' Wednesday gives the Sunday four days later. The time of day in vFecha is carried through
    ''' unchanged.
    ''' </summary>
    Private Function UltimoDiaSemana(ByVal vFecha As Date) As Date
        Dim TmpFecha As Date
        Dim DiaSemana As DayOfWeek

        DiaSemana = vFecha.DayOfWeek
        Select Case DiaSemana
            Case DayOfWeek.Sunday
                TmpFecha = DateAdd(DateInterval.Day, 7, vFecha)
            Case Else
                TmpFecha = vFecha
                Do While DiaSemana <> DayOfWeek.Sunday
                    TmpFecha = DateAdd(DateInterval.Day, 1, TmpFecha)
                    DiaSemana = TmpFecha.DayOfWeek
                Loop
        End Select

        Return TmpFecha
    End Function


    ''' <summary>
    ''' Acts as a select-all toggle for whichever tab is showing, and records the state in sFacturas
    ''' or sGuias for that tab. On the first tab only visible grid rows are ticked in column 0, so
    ''' filtered-out rows keep their mark.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles CheckBox1.CheckedChanged
        Dim TmpItem As DataGridViewRow
        Dim oItem As DataGridViewRow
        Dim oItemLst As Windows.Forms.ListViewItem
        Dim oItemListG As Windows.Forms.ListViewItem

        If TabControl1.SelectedIndex = 0 Then
            sFacturas = CheckBox1.Checked
            If CheckBox1.Checked Then
                For Each oItem In DataGridView1.Rows
                    ' The loop stops, rather than skips, at the first row with an empty column 1,
                    ' so any rows after that one are left unchanged.
                    If IsNothing(oItem.Cells(1).Value) Then
                        Exit For
                    End If
                    If oItem.Visible = True Then
                        oItem.Cells(0).Value = True
                    End If
                Next
            Else
                For Each TmpItem In DataGridView1.Rows
                    If IsNothing(TmpItem.Cells(1).Value) Then
                        Exit For
                    End If
                    If TmpItem.Visible = True Then
                        TmpItem.Cells(0).Value = False
                    End If
                Next
            End If
        Else
            sGuias = CheckBox1.Checked
            If CheckBox1.Checked Then
                ' On the other tabs every ListView2 item is set, with no visibility check.
                For Each oItemLst In ListView2.Items
                    oItemLst.Checked = True
                Next
            Else
                For Each oItemListG In ListView2.Items
                    oItemListG.Checked = False
                Next
            End If
        End If
    End Sub

    Private Sub btnVerificarRecepcion_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles btnVerificarRecepcion.Click
        Dim oGdocs As clsTablaGDOCS
        Dim Factura As String
        Dim TotalPrdFact As Double
        Dim TotalPrdRec As Double
        Dim oTabCodal As clsTablaTABCODAL
        Dim oProdGuias As clsTablaPRODGUIAS
        Dim oMaeddo As ClsTablaMAEDDO
        Dim oRef As clsTablaREFERENCIAS
        Dim oItem As DataGridViewRow
        Dim porRecibido As Single

        ' An empty grid is left alone; the grid has no blank new row, so one row is one invoice.
        If DataGridView1.Rows.Count = 0 Then
            Exit Sub
        End If

        oGdocs = New clsTablaGDOCS()
        oRef = New clsTablaREFERENCIAS()
        oProdGuias = New clsTablaPRODGUIAS()
        oMaeddo = New ClsTablaMAEDDO()
        oTabCodal = New clsTablaTABCODAL()
        Cursor = Cursors.WaitCursor
        ' The bar's value is set from each row's zero-based Index, so the last value is Count - 1
        ' and always stays within Maximum.
        ProgressBar1.Maximum = DataGridView1.Rows.Count
        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0

        oTabCodal.EjecutaQry("SELECT KOPRAL, KOPR, NOKOPRAL, KOEN FROM TABCODAL")

        For Each oItem In DataGridView1.Rows
            ' The loop ends at the first row with no invoice number, so later rows get no
            ' percentage.
            Factura = oItem.Cells("Factura").Value
            If IsNothing(Factura) Then
                Exit For
            End If
            ' Column 11 turns blue while its row is being worked out and back to white afterwards;
            ' the DoEvents call below lets that repaint show.
            oItem.Cells(11).Style.BackColor = Color.Blue
            ' Positions oFacturas on the invoice so its NUDO and GUIA fields are available. Single
            ' quotes are doubled before they are put into the SQL text.
            oFacturas.Buscar(Factura, "NUDO")
            oDetalleFacturas.EjecutaQry( _
                "SELECT * " & _
                "FROM PRODFACTURAS WITH ( NOLOCK ) " & _
                "WHERE NUDO = '" & Replace(oFacturas.NUDO, "'", "''") & "'")
            oDetalleFacturas.MoveFirst()
            porRecibido = 0.0
            TotalPrdRec = 0.0
            TotalPrdFact = 0.0

            Do While oDetalleFacturas.EOF = False
                ' Looks up the invoice's guide lines as document type GRC first. If none exist, it
                ' falls back to the same document number as type FCC. The same query is sent again
                ' for each detail line, because it depends only on the invoice.
                oMaeddo.EjecutaQry( _
                    "SELECT NUDO, NULIDO, BOSULIDO, KOPRCT, CAPRCO1, " & _
                            "TIDOPA, NUDOPA " & _
                    "FROM MAEDDO WITH ( NOLOCK ) " & _
                    "WHERE NUDO = '" & Replace(oFacturas.GUIA.Trim(), "'", "''") & "' " & _
                    "AND TIDO = 'GRC' " & _
                    "ORDER BY NULIDO")
                If oMaeddo.Count = 0 Then
                    oMaeddo.EjecutaQry( _
                        "SELECT NUDO, NULIDO, BOSULIDO, KOPRCT, CAPRCO1, " & _
                                "TIDOPA, NUDOPA " & _
                        "FROM MAEDDO WITH ( NOLOCK ) " & _
                        "WHERE NUDO = '" & Replace(oFacturas.GUIA.Trim(), "'", "''") & "' " & _
                        "AND TIDO = 'FCC' " & _
                        "ORDER BY NULIDO")
                    oMaeddo.MoveFirst()
                Else
                    oMaeddo.MoveFirst()
                End If

                ' Every invoice line adds to the invoiced total, even when no guide exists or its
                ' product is blank. This means unmatched lines lower the percentage.
                TotalPrdFact += oDetalleFacturas.CANTIDAD
                If oMaeddo.Count > 0 AndAlso oDetalleFacturas.PRODUCTO.Trim() <> "" Then
                    'Se busca las lineas de la guia según el producto
                    'que se esta despachando(refacturando o facturando)
                    oMaeddo.Buscar(oDetalleFacturas.PRODUCTO, "KOPRCT")
                    TotalPrdRec += oMaeddo.CAPRCO1
                End If
                oDetalleFacturas.MoveNext()
            Loop

            ' With zero invoiced quantity the percentage stays at 0, which avoids dividing by
            ' zero.
            If TotalPrdFact <> 0 Then
                porRecibido = (TotalPrdRec / TotalPrdFact) * 100.0
            End If
            ' Whole percentages are stored as numbers, and fractional ones as two-decimal text.
            ' For example, 8 received of 10 invoiced stores 80, while 2 of 3 gives 66.666...,
            ' which is stored as "66.67".
            If porRecibido <> Int(porRecibido) Then
                oItem.Cells("Recibido").Value = FormatNumber(porRecibido, 2)
            Else
                oItem.Cells("Recibido").Value = porRecibido
            End If
            Application.DoEvents()
            ProgressBar1.Value = oItem.Index
            oItem.Cells(11).Style.BackColor = Color.White
        Next

        ProgressBar1.Value = 0
        Cursor = Cursors.Default

    End Sub

    Private Sub btnExportarExcel_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) _
    Handles btnExportarExcel.Click

        ' Chooses the export by the caption of the selected tab, not its index, so renaming a tab
        ' stops its export. Guides need at least one checked item first.
        If TabControl1.SelectedTab.Text = "Facturas" Then
            ExportaExcel()
        ElseIf TabControl1.SelectedTab.Text = "Guias" Then
            If ListView2.CheckedItems.Count = 0 Then
                MsgBox("Primero debe seleccionar los articulos a exportar")
                Exit Sub
            End If
            ExportaGuias()
        End If
    End Sub

    ''' <summary>
    ''' Builds a new workbook with the title in B1, bold headers in row 3 across B to J, and one
    ''' data row per checked ListView2 item from row 4. Columns C to J come from SubItems 1 to 8 in
    ''' order. Excel is shown only at the end, and the workbook is left open and unsaved.
    ''' </summary>
    Private Sub ExportaGuias()
        Dim oTabCodal As clsTablaTABCODAL
        Dim oExcel As Excel.Application
        Dim oLibro As Excel.Workbook
        Dim oHoja As Excel.Worksheet
        Dim Fila As Integer
        Dim sCampo As String
        Dim Loop1 As Windows.Forms.ListViewItem

        oTabCodal = New clsTablaTABCODAL()
        Cursor = Cursors.WaitCursor

        oExcel = New Excel.Application
        oLibro = oExcel.Workbooks.Add
        oHoja = oLibro.ActiveSheet
        ' Row 3 holds the headers; the title sits in row 1.
        Fila = 3
        sCampo = ""

        ' Column A is kept narrow so the table starts one column in.
        oHoja.Range("A:A").ColumnWidth = 2
        With oHoja.Range("B1")
            .Formula = "LISTADO DE GUIAS"
            .Font.Size = 16
            .HorizontalAlignment = Excel.Constants.xlLeft
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        sCampo = "B"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "GUIA"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        sCampo = "C"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "EMISION"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        sCampo = "D"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "EMISOR"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        sCampo = "E"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "NOMBRE"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 19
            .Font.Bold = True
        End With

        sCampo = "F"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "RECEPTOR"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        sCampo = "G"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "DIRECCION"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 30
            .Font.Bold = True
        End With

        sCampo = "H"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "NETO"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        sCampo = "I"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "IVA"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        sCampo = "J"
        With oHoja.Range(sCampo & Fila.ToString())
            .Formula = "TOTAL"
            .HorizontalAlignment = Excel.Constants.xlCenter
            .ColumnWidth = 13
            .Font.Bold = True
        End With

        ' Moves to row 4, the first data row.
        Fila += 1
        For Each Loop1 In ListView2.CheckedItems
            sCampo = "B"
            oHoja.Range(sCampo & Fila.ToString()).Formula = Loop1.Text
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlCenter
            sCampo = "C"
            oHoja.Range(sCampo & Fila.ToString()).Formula = Loop1.SubItems(1).Text
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlCenter
            sCampo = "D"
            oHoja.Range(sCampo & Fila.ToString()).Formula = Loop1.SubItems(2).Text
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlCenter
            sCampo = "E"
            oHoja.Range(sCampo & Fila.ToString()).Formula = Loop1.SubItems(3).Text
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlLeft
            sCampo = "F"
            oHoja.Range(sCampo & Fila.ToString()).Formula = Loop1.SubItems(4).Text
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlCenter
            sCampo = "G"
            oHoja.Range(sCampo & Fila.ToString()).Formula = Loop1.SubItems(5).Text
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlLeft
            sCampo = "H"
            ' The amount columns go through CDbl so Excel stores real numbers it can format. A
            ' sub-item text that cannot be read as a number under the current culture raises an
            ' exception here and ends the export.
            oHoja.Range(sCampo & Fila.ToString()).Formula = CDbl(Loop1.SubItems(6).Text)
            oHoja.Range(sCampo & Fila.ToString()).NumberFormat = "#,##0.00"
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlRight
            sCampo = "I"
            oHoja.Range(sCampo & Fila.ToString()).Formula = CDbl(Loop1.SubItems(7).Text)
            oHoja.Range(sCampo & Fila.ToString()).NumberFormat = "#,##0.00"
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlRight
            sCampo = "J"
            oHoja.Range(sCampo & Fila.ToString()).Formula = CDbl(Loop1.SubItems(8).Text)
            oHoja.Range(sCampo & Fila.ToString()).NumberFormat = "#,##0.00"
            oHoja.Range(sCampo & Fila.ToString()).HorizontalAlignment = Excel.Constants.xlRight
            Fila += 1
        Next

        With oHoja
            ' Fila - 1 is the last row written. For example, five checked items fill rows 4 to 8
            ' and leave Fila at 9, so borders and the small font cover B3:J8.
            .Range("B3:J" & (Fila - 1).ToString).Cells.Borders.LineStyle = Excel.XlLineStyle.xlContinuous
            .Range("B3:J" & (Fila - 1).ToString).Font.Size = 8
            .PageSetup.LeftMargin = 20
            .PageSetup.RightMargin = 20
            .PageSetup.TopMargin = 20
            .PageSetup.BottomMargin = 20
            ' Rows 1 to 3, the title and headers, repeat at the top of every printed page.
            .PageSetup.PrintTitleRows = "$1:$3"
            .PageSetup.PrintTitleColumns = ""
        End With

        Cursor = Cursors.Default
        MsgBox("Exportación terminada", MsgBoxStyle.Information, "Gestor de Facturas DTE")

        ' The workbook is made visible only after the user closes the completion message.
        oExcel.Visible = True
    End Sub


End Class
