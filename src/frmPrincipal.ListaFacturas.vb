' Fills the main form's invoice grid from the FACTURAS table and checks each invoice against
' dispatch guides in the MAEEDO and MAEDDO tables. ListaFacturas picks one of four queries from
' the date-field radio button and the provider combo. For each invoice it loads the references and
' the purchase-order header, then tries GUIA, then GUIAIXLERO, then the guides tied to its OCC. It
' writes the outcome back to FACTURAS before adding a grid row, and ComparaProductos is the
' fallback when a candidate guide's amount is outside tolerance. BuscaPlazo and BuscaNodo read a
' payment-term day count from a purchase-order XML file, and TextoSQL escapes string values before
' they are spliced into SQL text.
Imports System.Xml
Imports System.IO
Imports System.Text

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the UI thread, so the DoEvents calls keep the form repainting during the per-invoice
    ''' queries. The grid is cleared first because later code reaches each new row through the
    ''' counter i, which must equal that row's index.
    ''' </summary>
    Private Sub ListaFacturas()
        ' Construye el listado de facturas según filtros

        Dim TablaOC1 As New clsTablaMAEEDO
        ' TotalFacturas adds up TOTALFACTURA over the listed invoices, and nFilas holds the row
        ' counts that EjecutaQry returns.
        Dim RefFactura As New clsTablaREFERENCIAS, TotalFacturas As Double = 0, nFilas As Integer
        Dim guia1 As String
        Dim i As Integer

        CheckBox1.Checked = False
        Me.Cursor = Cursors.WaitCursor
        oFacturas.Parametros.Clear()
        DataGridView1.Rows.Clear()

        Dim TablaMAEDDO As New ClsTablaMAEDDO
        TablaMAEDDO.ConnectionString = sConexion
        Dim TablaOC As New clsTablaMAEEDO
        TablaOC.ConnectionString = sConexion
        ' Tolerance, in the same units as TOTALFACTURA, within which a guide amount plus
        ' commission counts as matching the invoice total.
        Dim aVariacion As Double = 100

        Application.DoEvents()

        ' RadioButton2 filters by VENCIMIENTO, otherwise by EMISION, and a provider selected
        ' beyond index 0 adds a RUTSECUNDARIO filter. Dates are written as ODBC {d 'yyyy-MM-dd'}
        ' literals with month and day padded, so month 3 becomes 03, and BETWEEN includes both
        ' ends.
        If RadioButton2.Checked Then
            If cmbProveedores.SelectedIndex > 0 Then
                ' The provider is found by its name in NOKOEN and its RTEN is read from
                ' oMaestroEntidades. If Buscar returns 0 or less, sRut stays empty and the query
                ' matches only rows whose RUTSECUNDARIO is empty.
                Dim nPos As Integer = oMaestroEntidades.Buscar(cmbProveedores.Text, "NOKOEN")
                Dim sRut As String = ""
                If nPos > 0 Then
                    sRut = oMaestroEntidades.RTEN
                End If
                oFacturas.EjecutaQry("DECLARE @FechaInicial DATE, @FechaFinal DATE SET @FechaInicial = {d '" &
                                     dtFechaInicial.Value.Year.ToString & "-" & Format(dtFechaInicial.Value.Month, "00") & "-" & Format(dtFechaInicial.Value.Day, "00") &
                                     "'} SET @FechaFinal = {d '" &
                                     dtFechaFinal.Value.Year.ToString & "-" & Format(dtFechaFinal.Value.Month, "00") & "-" & Format(dtFechaFinal.Value.Day, "00") &
                                     "'} SELECT IDFACTURAS, NUDO, FORMAT(EMISION,'dd-MM-yyyy') AS EMISION, FORMAT(VENCIMIENTO,'dd-MM-yyyy') AS VENCIMIENTO, MONTONETO, IVA, TOTALFACTURA, ESTADO, OCC, RUTEMISOR, RUTSECUNDARIO, RECIBIDO, DESCPROVEEDORSEC, TOTALOC, NETOOC, IVAOC, GUIA, GUIAIXLERO, GUIARANDOM, FORMAT(OCCEMISION,'dd-MM-yyyy') AS OCCEMISION, FORMAT(OCCVENCIMIENTO,'dd-MM-yyyy') AS OCCVENCIMIENTO, [1VENCIMIENTO], [2VENCIMIENTO], [3VENCIMIENTO], [4VENCIMIENTO], [5VENCIMIENTO], MONTOVENCIMIENTOS, ABONADO FROM FACTURAS WHERE VENCIMIENTO BETWEEN @FechaInicial AND @FechaFinal AND RUTSECUNDARIO = '" &
                                     TextoSQL(sRut) & "' ORDER BY NUDO")
            Else
                ' Uses the same date range as the declared variables but writes it inline in the
                ' WHERE clause, so it returns what the VENCIMIENTO query above returns without its
                ' provider filter.
                oFacturas.EjecutaQry("DECLARE @FechaInicial DATE, @FechaFinal DATE SET @FechaInicial = {d '" &
                                     dtFechaInicial.Value.Year.ToString & "-" & Format(dtFechaInicial.Value.Month, "00") & "-" & Format(dtFechaInicial.Value.Day, "00") &
                                     "'} SET @FechaFinal = {d '" &
                                     dtFechaFinal.Value.Year.ToString & "-" & Format(dtFechaFinal.Value.Month, "00") & "-" & Format(dtFechaFinal.Value.Day, "00") &
                                     "'} SELECT IDFACTURAS, NUDO, FORMAT(EMISION,'dd-MM-yyyy') AS EMISION, FORMAT(VENCIMIENTO,'dd-MM-yyyy') AS VENCIMIENTO, MONTONETO, IVA, TOTALFACTURA, ESTADO, OCC, RUTEMISOR, RUTSECUNDARIO, RECIBIDO, DESCPROVEEDORSEC, TOTALOC, NETOOC, IVAOC, GUIA, GUIAIXLERO, GUIARANDOM, FORMAT(OCCEMISION,'dd-MM-yyyy') AS OCCEMISION, FORMAT(OCCVENCIMIENTO,'dd-MM-yyyy') AS OCCVENCIMIENTO, [1VENCIMIENTO], [2VENCIMIENTO], [3VENCIMIENTO], [4VENCIMIENTO], [5VENCIMIENTO], MONTOVENCIMIENTOS, ABONADO FROM FACTURAS WHERE VENCIMIENTO BETWEEN {d '" &
                                     dtFechaInicial.Value.Year.ToString & "-" & Format(dtFechaInicial.Value.Month, "00") & "-" & Format(dtFechaInicial.Value.Day, "00") &
                                     "'} AND {d '" &
                                     dtFechaFinal.Value.Year.ToString & "-" & Format(dtFechaFinal.Value.Month, "00") & "-" & Format(dtFechaFinal.Value.Day, "00") &
                                     "'}  ORDER BY NUDO")
            End If
        ElseIf cmbProveedores.SelectedIndex > 0 Then
            ' Same provider lookup as above, here paired with the EMISION date filter.
            Dim nPos As Integer = oMaestroEntidades.Buscar(cmbProveedores.Text, "NOKOEN")
            Dim sRut As String = ""
            If nPos > 0 Then
                sRut = oMaestroEntidades.RTEN
            End If
            oFacturas.EjecutaQry("DECLARE @FechaInicial DATE, @FechaFinal DATE SET @FechaInicial = {d '" &
                                 dtFechaInicial.Value.Year.ToString & "-" & Format(dtFechaInicial.Value.Month, "00") & "-" & Format(dtFechaInicial.Value.Day, "00") &
                                 "'} SET @FechaFinal = {d '" &
                                 dtFechaFinal.Value.Year.ToString & "-" & Format(dtFechaFinal.Value.Month, "00") & "-" & Format(dtFechaFinal.Value.Day, "00") &
                                 "'} SELECT IDFACTURAS, NUDO, FORMAT(EMISION,'dd-MM-yyyy') AS EMISION, FORMAT(VENCIMIENTO,'dd-MM-yyyy') AS VENCIMIENTO, MONTONETO, IVA, TOTALFACTURA, ESTADO, OCC, RUTEMISOR, RUTSECUNDARIO, RECIBIDO, DESCPROVEEDORSEC, TOTALOC, NETOOC, IVAOC, GUIA, GUIAIXLERO, GUIARANDOM, FORMAT(OCCEMISION,'dd-MM-yyyy') AS OCCEMISION, FORMAT(OCCVENCIMIENTO,'dd-MM-yyyy') AS OCCVENCIMIENTO, [1VENCIMIENTO], [2VENCIMIENTO], [3VENCIMIENTO], [4VENCIMIENTO], [5VENCIMIENTO], MONTOVENCIMIENTOS, ABONADO FROM FACTURAS WHERE EMISION BETWEEN @FechaInicial AND @FechaFinal AND RUTSECUNDARIO = '" &
                                 TextoSQL(sRut) & "' ORDER BY NUDO")
        Else
            oFacturas.EjecutaQry("DECLARE @FechaInicial DATE, @FechaFinal DATE SET @FechaInicial = {d '" &
                                 dtFechaInicial.Value.Year.ToString & "-" & Format(dtFechaInicial.Value.Month, "00") & "-" & Format(dtFechaInicial.Value.Day, "00") &
                                 "'} SET @FechaFinal = {d '" &
                                 dtFechaFinal.Value.Year.ToString & "-" & Format(dtFechaFinal.Value.Month, "00") & "-" & Format(dtFechaFinal.Value.Day, "00") &
                                 "'} SELECT IDFACTURAS, NUDO, FORMAT(EMISION,'dd-MM-yyyy') AS EMISION, FORMAT(VENCIMIENTO,'dd-MM-yyyy') AS VENCIMIENTO, MONTONETO, IVA, TOTALFACTURA, ESTADO, OCC, RUTEMISOR, RUTSECUNDARIO, RECIBIDO, DESCPROVEEDORSEC, TOTALOC, NETOOC, IVAOC, GUIA, GUIAIXLERO, GUIARANDOM, FORMAT(OCCEMISION,'dd-MM-yyyy') AS OCCEMISION, FORMAT(OCCVENCIMIENTO,'dd-MM-yyyy') AS OCCVENCIMIENTO, [1VENCIMIENTO], [2VENCIMIENTO], [3VENCIMIENTO], [4VENCIMIENTO], [5VENCIMIENTO], MONTOVENCIMIENTOS, ABONADO FROM FACTURAS WHERE EMISION BETWEEN @FechaInicial AND @FechaFinal ORDER BY NUDO")
        End If

        ' One progress step per invoice row returned.
        ProgressBar1.Maximum = oFacturas.Count
        oFacturas.MoveFirst()

        DataGridView1.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        i = 0
        Do While oFacturas.EOF <> True

            Dim ListItem As New ListViewItem
            Dim nPlazo As Integer

            ' References are read for each invoice, ordered by LINEA, to fill the Referencias
            ' combo later in the loop.
            RefFactura.EjecutaQry("SELECT * FROM REFERENCIAS WITH ( NOLOCK ) WHERE NUDO = '" & TextoSQL(oFacturas.NUDO) & "' ORDER BY LINEA")
            RefFactura.MoveFirst()

            ' Purchase-order header for the invoice's OCC. ENDOFI is used only below, to name a
            ' missing secondary provider.
            TablaOC1.EjecutaQry("SELECT FEEMDO, FE01VEDO, ENDOFI FROM MAEEDO WHERE TIDO = 'OCC' AND NUDO = '" & TextoSQL(oFacturas.OCC) & "'")
            TablaOC1.MoveFirst()

            ' An invoice with no secondary RUT gets DESCPROVEEDORSEC from the entity whose RTEN
            ' equals the order's ENDOFI, and the record is saved at once.
            If oFacturas.RUTSECUNDARIO = "" Then
                If oMaestroEntidades.Buscar(TablaOC1.ENDOFI, "RTEN") > 0 Then
                    oFacturas.DESCPROVEEDORSEC = oMaestroEntidades.NOKOEN.Trim
                Else
                    oFacturas.DESCPROVEEDORSEC = "" ' Error al encontrar proveedor secundario
                End If
                oFacturas.Guardar()
            End If

            Dim sEstado As String = "", sEstadoAcep As Image

            ' Payment term in days from emission to due date, shown in the Plazo column.
            nPlazo = DateDiff(DateInterval.Day, oFacturas.EMISION, oFacturas.VENCIMIENTO)
            If nPlazo / 10 <> nPlazo \ 10 Then
                nPlazo = Math.Round(nPlazo, 0, MidpointRounding.AwayFromZero)
            End If

            sEstadoAcep = ImageList1.Images(1)

            Dim icono As Image
            Dim estado As Integer

            guia1 = ""

            estado = 0
            ' Only invoices still marked P are checked for an FCC document with the same number.
            ' Any other ESTADO is treated as found (nFilas = 1).
            If oFacturas.ESTADO.Trim = "P" Then

                Application.DoEvents()

                nFilas = TablaMAEDDO.EjecutaQry("SELECT DISTINCT TIDO, NUDO FROM MAEEDO WITH (NOLOCK) WHERE TIDO='FCC' AND NUDO='" & TextoSQL(oFacturas.NUDO) & "'")

            Else
                nFilas = 1
            End If

            ' A found invoice gets image 0 and estado 1, and FACTURAS.ESTADO is set to R. This
            ' update runs on every listing for each such invoice, including those whose ESTADO was
            ' already past P.
            If nFilas = 0 Then
                icono = ImageList1.Images(1)
                estado = 0
                sEstadoAcep = ImageList1.Images(1)
            Else
                icono = ImageList1.Images(0)
                estado = 1
                TablaMAEDDO.EjecutaQry("UPDATE FACTURAS SET ESTADO='R' WHERE IDFACTURAS = " & oFacturas.IDFACTURAS.ToString)
                sEstadoAcep = ImageList1.Images(0)
            End If

            Dim existe As Boolean = False

            Dim TablaFacturas As New clsTablaFACTURAS
            TablaFacturas.ConnectionString = sConexion

            Dim dMontoGuia As Double = 0, dMontoGuiaComision As Double = 0

            ' Default guide shown is GUIARANDOM padded to 10 characters, and it stays that way
            ' when estado is 1.
            guia1 = Ceros_Izquierda(oFacturas.GUIARANDOM, 10)

            existe = ExisteGuia(oFacturas.GUIA, oFacturas.NUDO, dMontoGuia)

            Application.DoEvents()

            ' Guide amount raised by the commission percentage. Example: a guide of 1000 with
            ' PComision 19 gives 1190. Against an invoice total of 1250 the accepted band is 1150
            ' to 1350, so it matches.
            dMontoGuiaComision = dMontoGuia * (1 + My.Settings.PComision / 100)

            ' Guide checking runs only for invoices with no FCC document. In this branch RECIBIDO
            ' becomes 0 when a guide's commissioned amount is within tolerance, 2 when a guide is
            ' accepted outside tolerance, and 1 when none is accepted, paired with images 0, 2 and
            ' 1.
            If estado = 0 Then

                ' With GUIARANDOM blank or all zeros, candidate guides are searched and the chosen
                ' one is written to GUIARANDOM. Otherwise the stored guide is only re-checked and
                ' FACTURAS is not updated.
                If oFacturas.GUIARANDOM.Trim = "" Or oFacturas.GUIARANDOM.Trim = "0000000000" Then

                    existe = ExisteGuia(oFacturas.GUIA, oFacturas.NUDO, dMontoGuia)

                    dMontoGuiaComision = dMontoGuia * (1 + My.Settings.PComision / 100)

                    If existe Then

                        guia1 = Ceros_Izquierda(oFacturas.GUIA, 10)

                        ' Outside the ±aVariacion band the GUIA is still kept but flagged with
                        ' RECIBIDO 2. Both outcomes are written to FACTURAS by invoice number.
                        If dMontoGuiaComision < oFacturas.TOTALFACTURA - aVariacion Or dMontoGuiaComision > oFacturas.TOTALFACTURA + aVariacion Then

                            sEstadoAcep = ImageList1.Images(2)
                            TablaFacturas.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM = '" & TextoSQL(guia1) & "', RECIBIDO=2 WHERE NUDO = '" & TextoSQL(oFacturas.NUDO.Trim) & "'")
                            oFacturas.RECIBIDO = 2

                        Else
                            sEstadoAcep = ImageList1.Images(0)
                            TablaFacturas.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM = '" & TextoSQL(guia1) & "', RECIBIDO=0 WHERE NUDO = '" & TextoSQL(oFacturas.NUDO.Trim) & "'")
                            oFacturas.RECIBIDO = 0
                        End If

                    Else

                        ' When GUIA does not resolve, the guide referenced as GUIAIXLERO is
                        ' tried with the same tolerance rule.
                        existe = ExisteGuia(oFacturas.GUIAIXLERO, oFacturas.NUDO, dMontoGuia)

                        If existe Then ' Existen Guias Mismo Folio

                            dMontoGuiaComision = dMontoGuia * (1 + My.Settings.PComision / 100)

                            guia1 = Ceros_Izquierda(oFacturas.GUIAIXLERO, 10)

                            ' Same band check as for GUIA, with GUIAIXLERO as the guide that gets
                            ' stored.
                            If dMontoGuiaComision < oFacturas.TOTALFACTURA - aVariacion Or dMontoGuiaComision > oFacturas.TOTALFACTURA + aVariacion Then
                                oFacturas.RECIBIDO = 2
                                sEstadoAcep = ImageList1.Images(2)
                                TablaFacturas.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM = '" & TextoSQL(guia1) & "', RECIBIDO=2 WHERE NUDO = '" & TextoSQL(oFacturas.NUDO.Trim) & "'")
                            Else
                                sEstadoAcep = ImageList1.Images(0)
                                TablaFacturas.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM = '" & TextoSQL(guia1) & "', RECIBIDO=0 WHERE NUDO = '" & TextoSQL(oFacturas.NUDO.Trim) & "'")
                                oFacturas.RECIBIDO = 0
                            End If

                        Else

                            ' Every distinct document whose MAEDDO lines point back to the
                            ' invoice's OCC becomes a candidate guide. RECIBIDO 1 and image 1 are
                            ' the default and are not written to FACTURAS unless a candidate is
                            ' accepted.
                            nFilas = TablaMAEDDO.EjecutaQry("SELECT DISTINCT TIDO,NUDO FROM MAEDDO WITH (NOLOCK) WHERE TIDOPA ='OCC' AND NUDOPA = '" & TextoSQL(oFacturas.OCC) & "'")
                            guia1 = ""
                            Dim comparacion As Boolean = False

                            sEstadoAcep = ImageList1.Images(1)
                            oFacturas.RECIBIDO = 1

                            If nFilas > 0 Then

                                ' The loop does not stop at an accepted candidate, so a later
                                ' candidate overwrites guia1, the image and RECIBIDO and may issue
                                ' its own UPDATE. The last candidate decides what the row shows.
                                For iGuia As Integer = 0 To TablaMAEDDO.Datos.Rows.Count - 1

                                    guia1 = Ceros_Izquierda(TablaMAEDDO.Datos.Rows(iGuia)("NUDO"), 10)

                                    ' The return value is ignored; only the amount left in
                                    ' dMontoGuia is compared.
                                    ExisteGuia(guia1, oFacturas.NUDO, dMontoGuia)

                                    dMontoGuiaComision = dMontoGuia * (1 + My.Settings.PComision / 100)

                                    If dMontoGuiaComision < oFacturas.TOTALFACTURA - aVariacion Or dMontoGuiaComision > oFacturas.TOTALFACTURA + aVariacion Then

                                        ' An amount mismatch is still accepted when
                                        ' ComparaProductos finds every invoice product on the
                                        ' guide.
                                        comparacion = ComparaProductos(oFacturas.NUDO.Trim, TablaMAEDDO.Datos.Rows(iGuia).Item("NUDO").ToString.Trim)

                                        If comparacion Then

                                            oFacturas.RECIBIDO = 2
                                            sEstadoAcep = ImageList1.Images(2)
                                            TablaFacturas.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM = '" & TextoSQL(guia1) & "', RECIBIDO=2 WHERE NUDO = '" & TextoSQL(oFacturas.NUDO.Trim) & "'")
                                        Else

                                            sEstadoAcep = ImageList1.Images(1)
                                            guia1 = "" ' NO EXISTE ESA GUIA PARA ESTA FACTURA
                                        End If

                                    Else
                                        sEstadoAcep = ImageList1.Images(0)
                                        TablaFacturas.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM = '" & TextoSQL(guia1) & "', RECIBIDO=0 WHERE NUDO = '" & TextoSQL(oFacturas.NUDO.Trim) & "'")
                                        oFacturas.RECIBIDO = 0
                                    End If

                                Next

                            End If

                        End If

                    End If

                Else

                    ' For an already stored guide, only the image is recomputed from the amount
                    ' check. RECIBIDO keeps its loaded value and nothing is written.
                    guia1 = Ceros_Izquierda(oFacturas.GUIARANDOM, 10)

                    existe = ExisteGuia(oFacturas.GUIARANDOM, oFacturas.NUDO, dMontoGuia)

                    dMontoGuiaComision = dMontoGuia * (1 + My.Settings.PComision / 100)

                    If dMontoGuiaComision < oFacturas.TOTALFACTURA - aVariacion Or dMontoGuiaComision > oFacturas.TOTALFACTURA + aVariacion Then
                        sEstadoAcep = ImageList1.Images(2)
                    Else
                        sEstadoAcep = ImageList1.Images(0)
                    End If

                End If

            End If

            ' Purchase order looked up by OCC, used only for its CondicionPago in the last grid
            ' column.
            Dim TablaOrdenes As New clsTablaMAEEOC
            TablaOrdenes.ConnectionString = sConexion

            TablaOrdenes.EjecutaQry("SELECT * FROM MAEEOC WHERE NroOrdenCompra = '" & TextoSQL(oFacturas.OCC) & "'")
            TablaOrdenes.MoveFirst()

            ' All-zero and "0" placeholders are blanked for display.
            If oFacturas.GUIAIXLERO = "0000000000" Then oFacturas.GUIAIXLERO = ""
            If guia1 = "0000000000" Then guia1 = ""
            If oFacturas.GUIA.Trim = "0" Then oFacturas.GUIA = ""

            ' Values must follow the grid's column order exactly. A column added or moved in the
            ' designer shifts every later value into the wrong column.
            DataGridView1.Rows.Add(False, icono, FormatDateTime(oFacturas.EMISION, DateFormat.ShortDate),
                                   FormatDateTime(oFacturas.VENCIMIENTO, DateFormat.ShortDate),
                                   oFacturas.NUDO, FormatNumber(oFacturas.TOTALFACTURA, 0, True),
                                   oFacturas.RUTSECUNDARIO,
                                   oFacturas.DESCPROVEEDORSEC, oFacturas.OCC, "", "", nPlazo, oFacturas.GUIA, oFacturas.GUIAIXLERO.ToString, guia1, sEstadoAcep, oFacturas.RECIBIDO, oFacturas.ESTADO, estado, TablaOrdenes.CondicionPago)

            ' i equals the index of the row just added, because the grid was cleared before the
            ' loop and one row is added per invoice.
            With DataGridView1.Rows(i)

                .Cells("Monto").Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Cells("Guia").Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Cells("GIxlero").Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Cells("Plazo").Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Cells("Recibido").Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Cells("Estado").Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Cells("Emision").Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Cells("Vencimiento").Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                ' The cell is cast directly to a combo cell, so the Referencias column must be a
                ' combo column or the cast throws.
                Dim item As DataGridViewComboBoxCell = DirectCast(.Cells("Referencias"), DataGridViewComboBoxCell)
                item.DropDownWidth = 200

                If RefFactura.Count > 0 Then
                    Do While RefFactura.EOF <> True
                        item.Items.Add(RefFactura.TIDO & "-" & RefFactura.FOLIO.Trim & "  " & RefFactura.RAZON.Trim)
                        ' A IXLERO GDV reference overrides the GIxlero cell, padded to 10
                        ' digits. A later such reference replaces an earlier one.
                        If RefFactura.RAZON.Trim = "IXLERO" And RefFactura.TIDO = "GDV" Then
                            DataGridView1.Rows(i).Cells("GIxlero").Value = Ceros_Izquierda(RefFactura.FOLIO.Trim, 10)
                        End If
                        RefFactura.MoveNext()
                    Loop

                    ' The first reference becomes the displayed value. With no references the
                    ' combo stays empty.
                    item.Value = item.Items(0)

                End If

            End With

            ProgressBar1.Value += 1
            ' The totals include every listed invoice, whatever its guide result.
            TotalFacturas = TotalFacturas + oFacturas.TOTALFACTURA

            oFacturas.MoveNext()
            i = i + 1
        Loop

        txtTotalFacturas.Text = FormatNumber(TotalFacturas, 0, True)
        ' Uses oFacturas.Count, the same figure that set the progress maximum.
        txtNumeroVencimientos.Text = FormatNumber(oFacturas.Count, 0, True)
        ProgressBar1.Value = 0
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns True only when the GRC guide nGuia has as many MAEDDO lines as the invoice has
    ''' PRODFACTURAS rows, and every invoice PRODUCTO equals some guide KOPRCT after trimming.
    ''' Matching checks presence, not one-to-one pairing. Invoice products A, A against guide lines
    ''' A, B pass, since both counts are 2 and A is found each time. With no guide header, unequal
    ''' counts or zero lines on both sides it returns False.
    ''' </summary>
    Private Function ComparaProductos(ByVal nFactura As String, ByVal nGuia As String) As Boolean
        ' Compara los productos de la factura electrónica contra los productos de la guía, no importa si los precios son distintos
        ' el proceso lo realiza en base a la cantidad de productos que posea cada uno de los documentos

        Dim n1 As Integer
        ' nError holds the number of invoice product rows returned, not an error code.
        Dim nError As Integer
        Dim nId As Long
        Dim existe As Boolean
        Dim cEstado As Boolean = False

        n1 = 0
        nId = 0
        nError = 0

        Dim TablaProductosFactura As New clsTablaPRODFACTURAS
        TablaProductosFactura.ConnectionString = sConexion

        Dim TablaMAEDDO As New ClsTablaMAEDDO
        TablaMAEDDO.ConnectionString = sConexion

        existe = False

        nError = TablaProductosFactura.EjecutaQry("SELECT * FROM PRODFACTURAS WHERE NUDO = '" & TextoSQL(nFactura) & "'")
        TablaProductosFactura.MoveFirst()

        ' Only the first GRC header with that number is used.
        n1 = TablaMAEDDO.EjecutaQry("SELECT IDMAEEDO FROM MAEEDO WHERE TIDO='GRC' AND NUDO='" & TextoSQL(nGuia) & "'")
        If n1 > 0 Then

            nId = TablaMAEDDO.Datos.Rows(0)("IDMAEEDO")
            n1 = TablaMAEDDO.EjecutaQry("SELECT * FROM MAEDDO WHERE IDMAEEDO = " & nId.ToString & " ORDER BY NULIDO")

            If n1 = nError Then ' Las cantidades de productos de guía y factura producto son idénticas

                Do While TablaProductosFactura.EOF <> True
                    existe = False
                    ' The guide lines are rewound for each invoice product, giving a nested scan.
                    TablaMAEDDO.MoveFirst()
                    Do While TablaMAEDDO.EOF <> True
                        If TablaProductosFactura.PRODUCTO.Trim = TablaMAEDDO.KOPRCT.Trim Then
                            existe = True
                            Exit Do
                        End If
                        TablaMAEDDO.MoveNext()
                    Loop
                    ' Every invoice product must appear on the guide. The first line that fails to
                    ' match sets cEstado to False and ends the comparison.
                    If existe = True Then
                        cEstado = True
                    Else
                        cEstado = False
                        Exit Do
                    End If
                    TablaProductosFactura.MoveNext()
                Loop
            End If
        End If

        Return cEstado
    End Function


    ''' <summary>
    ''' Reads oc_&lt;sOC&gt;.xml from sCarpetaOCXML and returns the leading integer of
    ''' oc/cabecera/descripcion_forma_pago, such as 30 for text starting "30 ". A missing
    ''' descripcion_forma_pago or a non-numeric first word gives 0. A missing file or a missing oc
    ''' or cabecera element raises to the caller, because those steps are outside the Try.
    ''' </summary>
    Private Function BuscaPlazo(ByVal sOC As String) As Integer

        Dim OcNode As XmlNode
        Dim eNode As XmlNode
        Dim aNode As XmlNode
        Dim nPlazo As Integer

        Dim FilenameOC As String = Path.Combine(sCarpetaOCXML, "oc_" & sOC & ".xml")
        Dim oDocument As New XmlDocument
        Dim sXML As String
        Dim MyFile As System.IO.StreamReader

        ' Read as ASCII, so any non-ASCII byte in the file is decoded as "?" before parsing.
        MyFile = FileIO.FileSystem.OpenTextFileReader(FilenameOC, Encoding.ASCII)
        sXML = MyFile.ReadToEnd
        nPlazo = 0
        MyFile.Close()

        oDocument.LoadXml(sXML)
        OcNode = BuscaNodo(oDocument, "oc")
        aNode = BuscaNodo(OcNode, "cabecera")
        eNode = BuscaNodo(aNode, "descripcion_forma_pago")

        Try

            ' 15 DIAS FECHA FACTURA

            nPlazo = eNode.InnerText.Split(" ")(0)

        Catch ex As Exception
        End Try

        Return nPlazo

    End Function

    ''' <summary>
    ''' Looks only at the direct children of the given node and returns the first whose Name,
    ''' including any prefix, equals sNombreNodo exactly. Returns Nothing when none does.
    ''' </summary>
    Private Function BuscaNodo(ByRef DocumentoXML As XmlDocument, ByVal sNombreNodo As String) As XmlNode

        Dim i As Integer
        Dim rNodo As XmlNode
        Dim n As Integer

        n = DocumentoXML.ChildNodes.Count - 1
        rNodo = Nothing

        For i = 0 To n
            If DocumentoXML.ChildNodes(i).Name = sNombreNodo Then
                rNodo = DocumentoXML.ChildNodes(i)
                Exit For
            End If
        Next

        Return rNodo

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, for example a'b
    ''' becomes a''b. Nothing becomes an empty string.
    ''' </summary>
    Private Function TextoSQL(ByVal sValor As String) As String
        If sValor Is Nothing Then Return ""
        Return sValor.Replace("'", "''")
    End Function

End Class
