''' <summary>
''' The guide list, verifying reception of the listed invoices, a guide's
''' detail from the list and sorting a list by a column.
''' </summary>
Public Class GuiasTests

    ''' <summary>
    ''' This runs before each test and seeds four guides, of which 999 (1 February) falls outside
    ''' the listed range. It also seeds lines for two of the guides, two unreceived invoices with
    ''' their lines, and MAEDDO lines recording what arrived for guide 4512 (as GRC) and guide 87
    ''' (as FCC).
    ''' </summary>
    Public Sub New()
        Ejecuta("DELETE FROM GDOCS", "DELETE FROM PRODGUIAS", "DELETE FROM FACTURAS", "DELETE FROM PRODFACTURAS", "DELETE FROM MAEDDO",
                "INSERT INTO GDOCS (ID, NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL) VALUES (1, '0000004512', '2026-01-10', '77111222-3', 'FERRETERIA SUR LTDA', '96726970-0', 'AV. MATTA 120', 7563, 1437, 9000)",
                "INSERT INTO GDOCS (ID, NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL) VALUES (2, '0000000087', '2025-12-15', '76555444-1', 'MADERAS DEL NORTE SPA', '96726970-0', 'RUTA 5 KM 12', 100840, 19160, 120000)",
                "INSERT INTO GDOCS (ID, NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL) VALUES (3, '0000000300', '2026-01-02', '77111222-3', 'FERRETERIA SUR LTDA', '96726970-0', 'AV. MATTA 120', 29412, 5588, 35000)",
                "INSERT INTO GDOCS (ID, NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL) VALUES (4, '0000000999', '2026-02-01', '77111222-3', 'FERRETERIA SUR LTDA', '96726970-0', 'AV. MATTA 120', 1, 0, 1)",
                "INSERT INTO PRODGUIAS (ID, NUDO, CODIGO, NOMBRE, CANTIDAD, PUNITARIO, TOTAL) VALUES (1, '0000004512', 'TOR-10', 'TORNILLO 10MM', 12, 350, 4200)",
                "INSERT INTO PRODGUIAS (ID, NUDO, CODIGO, NOMBRE, CANTIDAD, PUNITARIO, TOTAL) VALUES (2, '0000004512', 'CLA-2', 'CLAVO 2 PULGADAS', 2.5, 1345, 3363)",
                "INSERT INTO PRODGUIAS (ID, NUDO, CODIGO, NOMBRE, CANTIDAD, PUNITARIO, TOTAL) VALUES (3, '0000000087', 'TAB-1', 'TABLA PINO', 4, 25210, 100840)",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, RUTSECUNDARIO, GUIA, RECIBIDO) VALUES (1, '0000001001', '2026-01-10', '2026-02-09', 9000, 'R', '77111222-3', '0000004512', 0)",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, RUTSECUNDARIO, GUIA, RECIBIDO) VALUES (2, '0000001002', '2026-01-20', '2026-02-09', 120000, 'R', '76555444-1', '0000000087', 0)",
                "INSERT INTO PRODFACTURAS (IDPRODFACTURAS, IDFACTURAS, NUDO, PRODUCTO, CANTIDAD) VALUES (1, 1, '0000001001', 'TOR-10', 12)",
                "INSERT INTO PRODFACTURAS (IDPRODFACTURAS, IDFACTURAS, NUDO, PRODUCTO, CANTIDAD) VALUES (2, 1, '0000001001', 'CLA-2', 3)",
                "INSERT INTO PRODFACTURAS (IDPRODFACTURAS, IDFACTURAS, NUDO, PRODUCTO, CANTIDAD) VALUES (3, 1, '0000001001', '', 1)",
                "INSERT INTO PRODFACTURAS (IDPRODFACTURAS, IDFACTURAS, NUDO, PRODUCTO, CANTIDAD) VALUES (4, 2, '0000001002', 'TAB-1', 4)",
                "INSERT INTO MAEDDO (TIDO, NUDO, NULIDO, KOPRCT, CAPRCO1) VALUES ('GRC', '0000004512', '00001', 'TOR-10', 12)",
                "INSERT INTO MAEDDO (TIDO, NUDO, NULIDO, KOPRCT, CAPRCO1) VALUES ('GRC', '0000004512', '00002', 'CLA-2', 1)",
                "INSERT INTO MAEDDO (TIDO, NUDO, NULIDO, KOPRCT, CAPRCO1) VALUES ('FCC', '0000000087', '00001', 'TAB-1', 4)")
    End Sub

    Private Function ListaGuias(ByVal Ventana As frmPrincipal) As String()
        Ventana.TabControl1.SelectedIndex = 1
        ' A picker keeps the time of day; the first day still counts whole.
        Ventana.dtGuiasFInicial.Value = #12/15/2025 2:30:00 PM#
        ' Both ends carry an afternoon time: the guide of 15 December is still listed, and 999 of
        ' 1 February is not.
        Ventana.dtGuiasFFinal.Value = #1/31/2026 2:30:00 PM#
        Ventana.btnListarGuias.PerformClick()
        ' Returns the guide numbers from the first column, in list order.
        Return Ventana.ListView2.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text).ToArray()
    End Function

    <Fact>
    Public Sub ListarGuiasLlenaLaListaConLasGuiasDelRango()
        Dim Ventana As frmPrincipal = VentanaPrincipal()

        ' The guides appear in the seeded order, not sorted by date or by number.
        Assert.Equal({"0000004512", "0000000087", "0000000300"}, ListaGuias(Ventana))
        ' Dates are shown as dd-MM-yyyy, and amounts use a dot as the thousands separator.
        Assert.Equal({"0000004512", "10-01-2026", "77111222-3", "FERRETERIA SUR LTDA", "96726970-0", "AV. MATTA 120", "7.563", "1.437", "9.000"},
                     Ventana.ListView2.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(Celda) Celda.Text))
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub VerificarRecepcionPoneElPorcentajeRecibidoDeCadaFactura()
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ' Lists the invoices issued from 1 January up to Hasta, runs the reception check and
        ' returns each row's Recibido text.
        Dim Verifica = Function(Hasta As Date) As String()
                           Ventana.RadioButton1.Checked = True
                           Ventana.dtFechaInicial.Value = #1/1/2026#
                           Ventana.dtFechaFinal.Value = Hasta
                           Ventana.cmdListar.PerformClick()
                           Ventana.btnVerificarRecepcion.PerformClick()
                           ' Recibido is a percentage written with a decimal comma: invoice 1001
                           ' gives 13 / 16 × 100 = 81,25. Invoice 1002, issued 20 January, appears
                           ' only once Hasta reaches 31 January, and its 4 of 4 units give 100.
                           Return Ventana.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(Fila) CStr(Fila.Cells("Recibido").Value)).ToArray()
                       End Function

        ' 13 of 16 units: the GRC guide's lines, and a line with no product counts only as invoiced;
        ' a list of one invoice is checked too.
        Assert.Equal({"81,25"}, Verifica(#1/15/2026#))
        ' The second invoice's guide is found only as FCC.
        Assert.Equal({"81,25", "100"}, Verifica(#1/31/2026#))
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub DobleClicEnUnaGuiaMuestraSuCabeceraYSusLineas()
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ListaGuias(Ventana)
        Ventana.ListView2.Items(0).Selected = True
        Dim Vista As New List(Of String)
        ' The detail window opens modally; the queued action reads its header and lines, then
        ' closes it.
        Responde(New Action(Of Form)(
            Sub(Detalle)
                Dim Guia As frmMostrarGuia = CType(Detalle, frmMostrarGuia)
                Vista.AddRange({Guia.TextBox1.Text, Guia.TextBox2.Text, Guia.TextBox3.Text, Guia.lblFechaEmision.Text, Guia.lblNeto.Text, Guia.lblIva.Text, Guia.lblTotal.Text})
                For Each Linea As ListViewItem In Guia.ListView1.Items
                    Vista.Add(String.Join("|", Linea.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(Celda) Celda.Text)))
                Next
                Guia.Close()
            End Sub))
        ' Invokes the private handler as a double click would. It returns only after the detail
        ' window closes, so Vista is complete by then.
        Llama(Ventana, "ListView2_MouseDoubleClick", Ventana.ListView2, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))

        ' Quantities keep their decimals with a comma (2.5 as 2,5), while amounts get dot
        ' thousands separators.
        Assert.Equal({"0000004512", "77111222-3", "FERRETERIA SUR LTDA", "Fecha Emisión: 10-01-2026", "Neto Factura: 7.563", "Iva Factura: 1.437", "Total Factura: 9.000",
                      "TOR-10|TORNILLO 10MM|12|350|4.200", "CLA-2|CLAVO 2 PULGADAS|2,5|1.345|3.363"}, Vista)
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub ClicEnUnEncabezadoOrdenaComoNumeroOFechaYAlternaElSentido()
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ListaGuias(Ventana)
        ' Clicks a column header through the private handler and returns that column's texts in
        ' their new order.
        Dim Ordena = Function(Columna As Integer) As String()
                         Llama(Ventana, "ListView2_ColumnClick", Ventana.ListView2, New ColumnClickEventArgs(Columna))
                         Return Ventana.ListView2.Items.Cast(Of ListViewItem).Select(Function(Item) Item.SubItems(Columna).Text).ToArray()
                     End Function

        ' NETO sorts numerically; sorted as text, '100.840' would come first.
        Assert.Equal({"7.563", "29.412", "100.840"}, Ordena(6))
        ' A second click on the same column reverses the order.
        Assert.Equal({"100.840", "29.412", "7.563"}, Ordena(6))
        ' A date column sorts chronologically; sorted as text, '02-01-2026' would come before
        ' '15-12-2025'. Moving to another column starts in ascending order.
        Assert.Equal({"15-12-2025", "02-01-2026", "10-01-2026"}, Ordena(1))
        Cierra(Ventana)
    End Sub

End Class
