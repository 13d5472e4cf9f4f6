' Finds invoices and dispatch guides on the main form, opens detail windows for them, shows or
' hides grid rows by their registered flag, and selects or re-dates XML files by creation time. A
' search box entry is routed to one of two searches according to the active tab. Detail windows
' are filled by SQL text built by hand, with each quoted string value passed through SqlTexto.
' Results are read from the table wrapper classes with MoveFirst, MoveNext and EOF. Several
' handlers depend on form-level state kept by the rest of the class: Fila, oFacturas,
' oDetalleFacturas, sConexion and sCarpetaOCXML.
Imports System
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Text

Imports GestorDTE.SelnoNex

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts any value to text and doubles each single quote, so the value can sit inside a
    ''' quoted SQL literal. For example, O'Brien becomes O''Brien, and Nothing becomes an empty
    ''' string.
    ''' </summary>
    Private Function SqlTexto(ByVal valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

    Private Sub ppp()
        Dim fooAsType As Object = "test string"
        Dim fooIsType As System.Type

        ' Demonstrate TypeOf...Is.
        Dim result As Boolean = TypeOf fooAsType Is String
        System.Console.WriteLine("TypeOf foo Is String: " & result.ToString())
        ' Demonstrate GetType = GetType.
        Dim traditionalType As System.Type = GetType(String)
        System.Console.WriteLine("GetType(String): " + traditionalType.Name)
        fooIsType = fooAsType.GetType()
        System.Console.WriteLine("foo.GetType(): " + fooIsType.Name)
        ' Demonstrate foo.GetType() = GetType().
        result = fooAsType.GetType() Is GetType(String)
        System.Console.WriteLine("foo.GetType() Is GetType(String): " + result.ToString())

    End Sub

    ''' <summary>
    ''' The Search button and the Enter key in txtBuscar both use the same routing. Tab 0 searches
    ''' invoices in DataGridView1, and any other tab searches guides in ListView2.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If TabControl1.SelectedIndex = 0 Then
            BuscaFactura()
        Else
            BuscaGuia()
        End If
    End Sub

    ''' <summary>
    ''' Looks for a row whose Factura cell equals the normalized search text. It selects the first
    ''' match, focuses the grid and scrolls that row to the top.
    ''' </summary>
    Private Sub BuscaFactura()
        Dim sFactura As String
        Dim lEncontro As Boolean

        sFactura = txtBuscar.Text
        lEncontro = False

        ' Text shorter than 10 characters goes through Ceros_Izquierda with width 10. The
        ' normalized value is written back to the box, so the user sees exactly what was compared.
        If sFactura.Length < 10 Then
            sFactura = Ceros_Izquierda(sFactura, 10)
        End If
        txtBuscar.Text = sFactura

        ' Only rows already loaded in the grid are searched. Exit For stops at the first match, so
        ' any duplicate invoice numbers further down are not selected.
        For Each ofila As DataGridViewRow In DataGridView1.Rows
            If ofila.Cells("Factura").Value = sFactura Then
                ofila.Selected = True
                DataGridView1.Focus()
                DataGridView1.FirstDisplayedScrollingRowIndex = ofila.Index
                lEncontro = True
                Exit For
            End If
        Next
        If lEncontro = False Then
            MsgBox("La factura no esta en esta selección", MsgBoxStyle.Exclamation, "Buscar Factura")
        End If
    End Sub

    ''' <summary>
    ''' Works like BuscaFactura but searches the text of the ListView2 items instead of a grid
    ''' column. EnsureVisible scrolls the match into view.
    ''' </summary>
    Private Sub BuscaGuia()
        Dim sGuia As String
        Dim lEncontro As Boolean

        sGuia = txtBuscar.Text
        lEncontro = False

        ' Normalizes to width 10 in the same way as invoices, so guide numbers and invoice numbers
        ' are compared in the same form.
        If sGuia.Length < 10 Then
            sGuia = Ceros_Izquierda(sGuia, 10)
        End If
        txtBuscar.Text = sGuia

        For Each oitem As ListViewItem In ListView2.Items
            If oitem.Text = sGuia Then
                oitem.Selected = True
                oitem.EnsureVisible()
                ListView2.Focus()
                lEncontro = True
                Exit For
            End If
        Next
        If lEncontro = False Then
            MsgBox("La guia no esta en esta selección", MsgBoxStyle.Exclamation, "Buscar Guia")
        End If
    End Sub

    Private Sub txtBuscar_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBuscar.KeyUp
        If e.KeyCode = Keys.Enter Then
            If TabControl1.SelectedIndex = 0 Then
                BuscaFactura()
            Else
                BuscaGuia()
            End If
        End If
    End Sub

    Private Sub btnListarGuias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListarGuias.Click
        ListaGuias()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' On a left double-click, opens a modal window showing the selected guide's header from GDOCS
    ''' and its product lines from PRODGUIAS. Both are looked up by the item text as NUDO.
    ''' </summary>
    Private Sub ListView2_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A double-click on an empty area leaves no selection, so there is nothing to look up.
            If ListView2.SelectedItems.Count = 0 Then Exit Sub

            Dim oItem As ListViewItem
            Dim oGuias As New clsTablaGDOCS
            Dim oDetalleGuias As New clsTablaPRODGUIAS
            oItem = ListView2.SelectedItems.Item(0)

            oGuias.EjecutaQry("SELECT * FROM GDOCS WHERE NUDO = '" & SqlTexto(oItem.Text) & "'")
            oGuias.MoveFirst()
            Dim frmMostrar As New frmMostrarGuia
            frmMostrar.TextBox1.Text = oGuias.NUDO.Trim
            frmMostrar.TextBox2.Text = oGuias.EMISOR.Trim
            frmMostrar.TextBox3.Text = oGuias.NOMBRE.Trim
            frmMostrar.lblFechaEmision.Text = "Fecha Emisión: " & oGuias.EMISION
            frmMostrar.lblNeto.Text = "Neto Factura: " & FormatNumber(oGuias.NETO, 0, TriState.True)
            frmMostrar.lblTotal.Text = "Total Factura: " & FormatNumber(oGuias.TOTAL, 0, TriState.True)
            frmMostrar.lblIva.Text = "Iva Factura: " & FormatNumber(oGuias.IVA, 0, TriState.True)

            oDetalleGuias.EjecutaQry("SELECT * FROM PRODGUIAS WHERE NUDO = '" & SqlTexto(oItem.Text) & "'")
            oDetalleGuias.MoveFirst()
            While Not oDetalleGuias.EOF
                Dim oItem2 As New ListViewItem
                ' A null CODIGO or NOMBRE becomes an empty cell. Calling Trim on a null value
                ' would throw.
                If IsNothing(oDetalleGuias.CODIGO) Then
                    oItem2.Text = ""
                Else
                    oItem2.Text = oDetalleGuias.CODIGO.Trim
                End If
                If IsNothing(oDetalleGuias.NOMBRE) Then
                    oItem2.SubItems.Add("")
                Else
                    oItem2.SubItems.Add(oDetalleGuias.NOMBRE.Trim)
                End If
                oItem2.SubItems.Add(oDetalleGuias.CANTIDAD)
                oItem2.SubItems.Add(FormatNumber(oDetalleGuias.PUNITARIO, 0, TriState.True))
                oItem2.SubItems.Add(FormatNumber(oDetalleGuias.TOTAL, 0, TriState.True))
                frmMostrar.ListView1.Items.Add(oItem2)
                oDetalleGuias.MoveNext()
            End While
            ' Shown modally with this form as owner, so the main form stays blocked until the
            ' guide window is closed.
            frmMostrar.ShowDialog(Me)

        End If
    End Sub

    ''' <summary>
    ''' A right-click stores the clicked row index in the shared Fila field before opening
    ''' ContextMenuStrip1 at the cursor. This lets the menu's handlers know which row was targeted.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Fila = e.RowIndex
            ContextMenuStrip1.Show(Control.MousePosition.X, Control.MousePosition.Y)

        End If
    End Sub

    ''' <summary>
    ''' A left double-click on columns 12 through 15 opens the guide window through MuestraGuia. A
    ''' double-click on any other column opens the invoice detail window for that row.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If e.ColumnIndex > 11 And e.ColumnIndex < 16 Then
                MuestraGuia(e)
            Else
                If e.ColumnIndex = 13 Then

                    If e.RowIndex < 0 Then Exit Sub
                    Dim orow As DataGridViewRow = DataGridView1.Rows(e.RowIndex)

                    Dim oEncabezados As New clsTablaMAEEDO()
                    oEncabezados.ConnectionString = sConexion
                    Dim oLineas As New ClsTablaMAEDDO()
                    oLineas.ConnectionString = sConexion

                    oEncabezados.EjecutaQry("SELECT * FROM MAEEDO WHERE TIDO = 'GRC' AND NUDO = '" & SqlTexto(orow.Cells("GIxlero").Value) & "'")
                    oEncabezados.MoveFirst()

                ElseIf e.ColumnIndex = 14 Or e.ColumnIndex = 15 Then
                    MuestraGuia(e)
                Else

                    If e.RowIndex < 0 Then Exit Sub
                    Dim orow As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
                    Dim oReferencias As New clsTablaREFERENCIAS
                    ' Positions the shared oFacturas record on the invoice whose NUDO matches the
                    ' row's Factura cell. All of the labels below are read from that record.
                    oFacturas.Buscar(orow.Cells("Factura").Value, "NUDO")

                    Dim frmMostrar As New frmMostrarFactura
                    frmMostrar.TextBox1.Text = oFacturas.NUDO
                    frmMostrar.TextBox2.Text = oFacturas.RUTSECUNDARIO
                    frmMostrar.TextBox3.Text = oFacturas.DESCPROVEEDORSEC
                    frmMostrar.lblOrdenCompra.Text = "Orden de Compra: " & oFacturas.OCC
                    frmMostrar.lblFechaEmision.Text = "Fecha Emisión: " & oFacturas.EMISION
                    frmMostrar.lblFechaVencimiento.Text = "Fecha Vencimiento: " & oFacturas.VENCIMIENTO
                    frmMostrar.lblRecibido.Text = "% Recibido: " & oFacturas.RECIBIDO.ToString
                    frmMostrar.lblNetoFactura.Text = "Neto Factura: " & FormatNumber(oFacturas.MONTONETO, 0, TriState.True)
                    frmMostrar.lblEstatus.Text = "Estatus: " & oFacturas.ESTADO
                    frmMostrar.lblTotalFactura.Text = "Total Factura: " & FormatNumber(oFacturas.TOTALFACTURA, 0, TriState.True)
                    frmMostrar.lblIvaFactura.Text = "Iva Factura: " & FormatNumber(oFacturas.IVA, 0, TriState.True)
                    ' Invoice lines are linked by the numeric IDFACTURAS rather than by NUDO. They
                    ' are ordered by IDPRODFACTURAS so they display in the order they were
                    ' inserted.
                    oDetalleFacturas.EjecutaQry("SELECT * FROM PRODFACTURAS WHERE IDFACTURAS = " & oFacturas.IDFACTURAS.ToString & " ORDER BY IDPRODFACTURAS")
                    oDetalleFacturas.MoveFirst()
                    While Not oDetalleFacturas.EOF
                        Dim oItem As New ListViewItem
                        oItem.Text = oDetalleFacturas.CODALT.Trim
                        oItem.SubItems.Add(oDetalleFacturas.PRODUCTO.Trim)
                        oItem.SubItems.Add(oDetalleFacturas.DESCRIPCION.Trim)
                        oItem.SubItems.Add(oDetalleFacturas.CANTIDAD)
                        oItem.SubItems.Add(FormatNumber(oDetalleFacturas.PUNITARIO, 0, TriState.True))
                        oItem.SubItems.Add(FormatNumber(oDetalleFacturas.TLINEA, 0, TriState.True))
                        frmMostrar.ListView1.Items.Add(oItem)
                        oDetalleFacturas.MoveNext()
                    End While

                    ''BUSCO LAS REFERENCIAS 
                    oReferencias.EjecutaQry("SELECT * FROM REFERENCIAS WITH ( NOLOCK ) WHERE NUDO = '" & SqlTexto(oFacturas.NUDO) & "' ORDER BY LINEA")
                    oReferencias.MoveFirst()
                    While Not oReferencias.EOF
                        ' Indice values 0 to 3 each reveal and fill one of four reference slots. A
                        ' reference with any other Indice is read but not displayed.
                        Select Case oReferencias.Indice
                            Case 0
                                frmMostrar.Label3.Visible = True
                                frmMostrar.txtReferencia1.Visible = True
                                frmMostrar.txtReferencia1.Text = oReferencias.TIDO.Trim & " - " & oReferencias.FOLIO.Trim & "   " & oReferencias.RAZON.Trim & "   " & oReferencias.FECHA.ToShortDateString
                            Case 1
                                frmMostrar.Label4.Visible = True
                                frmMostrar.txtReferencia2.Visible = True
                                frmMostrar.txtReferencia2.Text = oReferencias.TIDO.Trim & " - " & oReferencias.FOLIO.Trim & "   " & oReferencias.RAZON.Trim & "   " & oReferencias.FECHA.ToShortDateString
                            Case 2
                                frmMostrar.Label5.Visible = True
                                frmMostrar.txtReferencia3.Visible = True
                                frmMostrar.txtReferencia3.Text = oReferencias.TIDO.Trim & " - " & oReferencias.FOLIO.Trim & "   " & oReferencias.RAZON.Trim & "   " & oReferencias.FECHA.ToShortDateString
                            Case 3
                                frmMostrar.Label6.Visible = True
                                frmMostrar.txtReferencia4.Visible = True
                                frmMostrar.txtReferencia4.Text = oReferencias.TIDO.Trim & " - " & oReferencias.FOLIO.Trim & "   " & oReferencias.RAZON.Trim & "   " & oReferencias.FECHA.ToShortDateString
                        End Select
                        oReferencias.MoveNext()
                    End While
                    ' Shown modeless, unlike the guide window, so several invoice windows can be
                    ' open at once.
                    frmMostrar.Show(Me)


                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the guide referenced by the double-clicked cell in MAEEDO. It then fills
    ''' FrmInfoGuia with the header, the branch name from TABSU, the entity name from MAEEN, and the
    ''' lines from MAEDDO.
    ''' </summary>
    Private Sub MuestraGuia(ByVal e As DataGridViewCellMouseEventArgs)
        ' A header row gives a negative RowIndex and has no data row behind it.
        If e.RowIndex < 0 Then Exit Sub
        Dim oRes As Integer
        Dim orow As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        Dim oEncabezados As New clsTablaMAEEDO()
        oEncabezados.ConnectionString = sConexion
        Dim oLineas As New ClsTablaMAEDDO()
        oLineas.ConnectionString = sConexion
        Dim oAux As New clsTablaMAEEN
        oAux.ConnectionString = sConexion
        Dim oAuxSU As New clsTablaTABSU
        oAuxSU.ConnectionString = sConexion
        Dim frmMostrar As New FrmInfoGuia

        ' The column picks which guide number is looked up: 12 uses Guia, 13 uses GIxlero, and
        ' 14 and 15 use GuiaRandom. All are searched in MAEEDO as TIDO 'GRC'.
        Select Case e.ColumnIndex
            Case 12
                oRes = oEncabezados.EjecutaQry("SELECT * FROM MAEEDO WHERE TIDO = 'GRC' AND NUDO = '" & SqlTexto(orow.Cells("Guia").Value) & "'")
            Case 13
                oRes = oEncabezados.EjecutaQry("SELECT * FROM MAEEDO WHERE TIDO = 'GRC' AND NUDO = '" & SqlTexto(orow.Cells("GIxlero").Value) & "'")
            Case 14, 15
                oRes = oEncabezados.EjecutaQry("SELECT * FROM MAEEDO WHERE TIDO = 'GRC' AND NUDO = '" & SqlTexto(orow.Cells("GuiaRandom").Value) & "'")
        End Select
        ' A zero result from EjecutaQry is treated as "guide not registered". A column outside 12
        ' to 15 runs no query, so oRes stays 0 and the same message is shown.
        If oRes = 0 Then
            ' Math.Min maps column 15 to cell 14. For example, a double-click on column 15 reports
            ' the value in column 14, while columns 12 to 14 report their own cell.
            MsgBox("No está registrada la guia " + orow.Cells(Math.Min(e.ColumnIndex, 14)).Value)
            Exit Sub
        End If
        oEncabezados.MoveFirst()
        ' SUDO on the guide header is the key used to read the branch name, NOKOSU, shown below.
        oAuxSU.EjecutaQry("SELECT * FROM TABSU WHERE KOSU = '" & SqlTexto(oEncabezados.SUDO.Trim) & "'")
        oAuxSU.MoveFirst()

        With frmMostrar
            .TxtNumero.Text = orow.Cells(Math.Min(e.ColumnIndex, 14)).Value
            ' A non-blank ENDOFI takes precedence as the emitter code. ENDO is used only when
            ' ENDOFI is blank. Either way, the display name is NOKOEN from MAEEN for that code.
            If Not oEncabezados.ENDOFI.Trim = "" Then
                .TxtEmisor.Text = oEncabezados.ENDOFI.Trim
                oAux.EjecutaQry("SELECT NOKOEN FROM MAEEN WHERE KOEN = '" & SqlTexto(oEncabezados.ENDOFI.Trim) & "'")
                oAux.MoveFirst()
                .TxtNombre.Text = oAux.NOKOEN.Trim
            Else
                .TxtEmisor.Text = oEncabezados.ENDO.Trim
                oAux.EjecutaQry("SELECT NOKOEN FROM MAEEN WHERE KOEN = '" & SqlTexto(oEncabezados.ENDO.Trim) & "'")
                oAux.MoveFirst()
                .TxtNombre.Text = oAux.NOKOEN.Trim
            End If
            .LblResponsable.Text = "Responsable: " & oEncabezados.KOFUDO.Trim
            .LblSucursal.Text = "Sucursal: " & oAuxSU.NOKOSU.Trim
            .lblFechaEmision.Text = "Fecha Emisión: " & FormatDateTime(oEncabezados.FEEMDO, DateFormat.ShortDate)
            .lblNeto.Text = "Neto Guía: " & FormatNumber(oEncabezados.VANEDO, 0, TriState.True)
            .lblIva.Text = "Iva Guía: " & FormatNumber(oEncabezados.VAIVDO, 0, TriState.True)
            .lblTotal.Text = "Total Guía: " & FormatNumber(oEncabezados.VABRDO, 0, TriState.True)

        End With
        ' Lines are joined by the header's numeric IDMAEEDO and ordered by NULIDO. Each one
        ' becomes a grid row of product code, product name, quantity, unit price and line value.
        oLineas.EjecutaQry("SELECT * FROM MAEDDO WHERE IDMAEEDO = " & oEncabezados.IDMAEEDO.ToString & " ORDER BY NULIDO")
        oLineas.MoveFirst()
        While Not oLineas.EOF
            frmMostrar.DataGridView1.Rows.Add(oLineas.KOPRCT.Trim, oLineas.NOKOPR.Trim, oLineas.CAPRCO1, oLineas.PPPRNE, oLineas.VABRLI)
            oLineas.MoveNext()
        End While
        frmMostrar.Show(Me)
    End Sub

    ''' <summary>
    ''' Undoes every row filter below by making all grid rows visible again.
    ''' </summary>
    Private Sub btnMostrarTodos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMostarTodos.Click
        For Each ofila As DataGridViewRow In DataGridView1.Rows
            DataGridView1.Rows(ofila.Index).Visible = True
        Next
    End Sub

    ''' <summary>
    ''' Returns the names of the files in a folder whose creation time matches the chosen option,
    ''' measured against the day of vFecha. The lower bound is 00:00:00 of that day and the upper
    ''' bound is 23:59:59. Option 0 keeps files created within that day. Options 1 and 2 keep files
    ''' created after, or at or after, the start of the day. Options 3 and 4 compare against the end
    ''' of the day. Any other option returns an empty array.
    ''' </summary>
    Private Function FiltrarArchivosPorFecha(ByVal sDirectorio As String, ByVal vFecha As Date, Optional ByVal opcFiltro As Integer = 0) As String()
        Dim sAux As String = ""
        Dim DirectorioInfo As New DirectoryInfo(sDirectorio)
        Dim Archivos = DirectorioInfo.GetFiles()

        Dim sSeparador As String = ""
        ' The time part of vFecha is discarded by formatting only the date and appending a fixed
        ' time. The bounds therefore always cover a whole calendar day.
        Dim dtDesde As Date = CDate(vFecha.ToShortDateString() + " 00:00:00")
        Dim dtHasta As Date = CDate(vFecha.ToShortDateString() + " 23:59:59")

        Select Case opcFiltro
            Case 0 '-- Entre fecha desde y hasta
                For Each archivo As FileInfo In Archivos
                    If archivo.CreationTime >= dtDesde And archivo.CreationTime <= dtHasta Then
                        sAux = sAux + sSeparador + archivo.Name
                        sSeparador = ","
                    End If
                Next
            Case 1 '-- Maayor a Fecha Desde
                For Each archivo As FileInfo In Archivos
                    If archivo.CreationTime > dtDesde Then
                        sAux = sAux + sSeparador + archivo.Name
                        sSeparador = ","
                    End If
                Next
            Case 2 '-- Mayor e igual a Fecha Desde
                For Each archivo As FileInfo In Archivos
                    If archivo.CreationTime >= dtDesde Then
                        sAux = sAux + sSeparador + archivo.Name
                        sSeparador = ","
                    End If
                Next
            Case 3 '-- Menor a Fecha Desde
                For Each archivo As FileInfo In Archivos
                    If archivo.CreationTime < dtHasta Then
                        sAux = sAux + sSeparador + archivo.Name
                        sSeparador = ","
                    End If
                Next
            Case 4 '-- Menor o Igual a Fecha Desde
                For Each archivo As FileInfo In Archivos
                    If archivo.CreationTime <= dtHasta Then
                        sAux = sAux + sSeparador + archivo.Name
                        sSeparador = ","
                    End If
                Next
        End Select
        ' Names are collected as one comma-joined string and split at the end. RemoveEmptyEntries
        ' makes an empty result become an empty array rather than an array holding one empty
        ' string.
        Return sAux.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Overload that covers a whole-day range. It runs from 00:00:00 on vDesde to 23:59:59 on
    ''' vHasta, both inclusive. If vDesde falls after vHasta, no file matches.
    ''' </summary>
    Private Function FiltrarArchivosPorFecha(ByVal sDirectorio As String, ByVal vDesde As Date, ByVal vHasta As Date) As String()
        Dim sAux As String = ""
        Dim DirectorioInfo As New DirectoryInfo(sDirectorio)
        Dim Archivos = DirectorioInfo.GetFiles()
        Dim sSeparador As String = ""

        Dim dtDesde As Date = CDate(vDesde.ToShortDateString() + " 00:00:00")
        Dim dtHasta As Date = CDate(vHasta.ToShortDateString() + " 23:59:59")

        For Each archivo As FileInfo In Archivos
            If archivo.CreationTime >= dtDesde And archivo.CreationTime <= dtHasta Then
                sAux = sAux + sSeparador + archivo.Name
                sSeparador = ","
            End If
        Next
        Return sAux.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Sets each file's creation time in sCarpetaOCXML to the fecha_generacion value found under
    ''' oc/cabecera in its XML. Later date filtering by creation time then follows the document date
    ''' instead of the copy date.
    ''' </summary>
    Private Sub btnAjustarFecha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAjustarFecha.Click
        '-- realizo la búsqueda en el directorio
        Dim lstArchivosAux As IEnumerable(Of String) = Directory.EnumerateFiles(sCarpetaOCXML)
        Dim dtFecha As Date
        Dim sArchivo_Fecha As String

        For Each s As String In lstArchivosAux
            sArchivo_Fecha = s
            '-- Abro el archivo
            Dim oXML = New XmlDocument
            ' With XmlResolver set to Nothing, LoadXml does not fetch external resources
            ' referenced by the document.
            oXML.XmlResolver = Nothing
            ' The whole file is read as ASCII text and parsed from that string. Reading and
            ' parsing happen outside the Try, so an unreadable or malformed file ends the loop
            ' with an exception.
            Dim Lector = FileSystem.OpenTextFileReader(sArchivo_Fecha, Encoding.ASCII)
            Dim LineaXML As String
            LineaXML = Lector.ReadToEnd
            Lector.Close()
            oXML.LoadXml(LineaXML)

            Dim nOraculoVenta As XmlNode = BuscaNodo(oXML, "oc")
            Dim nCabecera As XmlNode = BuscaNodo(nOraculoVenta, "cabecera")
            Dim nFechaGeneracion As XmlNode = BuscaNodo(nCabecera, "fecha_generacion")


            ' If the date text cannot be converted, or the creation time cannot be set, that file
            ' is skipped silently and the loop continues.
            Try
                dtFecha = nFechaGeneracion.InnerText
                System.IO.File.SetCreationTime(sArchivo_Fecha, dtFecha)
            Catch ex As Exception
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Checking the box shows only GuiaRandom. Unchecking it hides both GuiaRandom and OrdenRandom.
    ''' </summary>
    Private Sub CBMostrarInfoRandom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBMostrarInfoRandom.CheckedChanged
        If CBMostrarInfoRandom.Checked Then
            GuiaRandom.Visible = True
        Else
            OrdenRandom.Visible = False
            GuiaRandom.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the registration form modally. No grid refresh happens here after it closes.
    ''' </summary>
    Private Sub BtnRegistrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRegistrar.Click
        Dim frmRegistro As New FrmRegistroFacturas

        frmRegistro.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Hides rows whose FacturaRegistrada cell equals 1 and shows all others, so only pending
    ''' invoices remain.
    ''' </summary>
    Private Sub BtnOcultarRegistradas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOcultarRegistradas.Click

        For Each ofila As DataGridViewRow In DataGridView1.Rows

            If ofila.Cells("FacturaRegistrada").Value = 1 Then
                DataGridView1.Rows(ofila.Index).Visible = False
            Else
                DataGridView1.Rows(ofila.Index).Visible = True
            End If


        Next

    End Sub

    ''' <summary>
    ''' Toggles the visibility of the hide-registered and update-due-dates buttons. It then shows
    ''' only rows with FacturaRegistrada equal to 1. Calling it again flips the buttons back but
    ''' reapplies the same row filter.
    ''' </summary>
    Private Sub MostrarRegistradas()


        BtnOcultarRegistradas.Visible = Not BtnOcultarRegistradas.Visible
        BtnActualizarVencimientos.Visible = Not BtnActualizarVencimientos.Visible

        For Each ofila As DataGridViewRow In DataGridView1.Rows

            If ofila.Cells("FacturaRegistrada").Value = 1 Then
                DataGridView1.Rows(ofila.Index).Visible = True
            Else
                DataGridView1.Rows(ofila.Index).Visible = False
            End If


        Next


    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub

    ''' <summary>
    ''' Mirrors BtnOcultarRegistradas: rows with FacturaRegistrada equal to 0 are hidden, so only
    ''' registered invoices stay visible.
    ''' </summary>
    Private Sub BtnOcultarPendientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOcultarPendientes.Click

        For Each ofila As DataGridViewRow In DataGridView1.Rows

            If ofila.Cells("FacturaRegistrada").Value = 0 Then
                DataGridView1.Rows(ofila.Index).Visible = False
            Else
                DataGridView1.Rows(ofila.Index).Visible = True
            End If


        Next


    End Sub
End Class
