''' <summary>
''' From the listed invoice grid, the invoice's and a guide's detail windows
''' (double-click) and the context menu that assigns a secondary supplier or a guide.
''' </summary>
Public Class DetalleTests

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so every test starts from this data. Invoice 1
    ''' has GUIA 0000000123 and GUIARANDOM 0000000456, and both have GRC headers in MAEEDO.
    ''' GUIAIXLERO 0000000777 has no MAEEDO row. RUTSECUNDARIO starts as 77111222. Invoice lines and
    ''' guide lines are inserted with the higher id first, so the P001-before-P002 order the tests
    ''' expect is not insertion order.
    ''' </summary>
    Public Sub New()
        Ejecuta("DELETE FROM FACTURAS", "DELETE FROM PRODFACTURAS", "DELETE FROM REFERENCIAS", "DELETE FROM MAEEDO",
                "DELETE FROM MAEDDO", "DELETE FROM MAEEN", "DELETE FROM TABSU",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, MONTONETO, IVA, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, DESCPROVEEDORSEC, RECIBIDO, GUIA, GUIAIXLERO, GUIARANDOM) " &
                "VALUES (1, '0000004711', '2026-03-10', '2026-04-09', 10000, 1900, 11900, 'R', '0000000900', '77111222', 'FERRETERIA SUR LTDA', 0, '0000000123', '0000000777', '0000000456')",
                "INSERT INTO PRODFACTURAS (IDPRODFACTURAS, IDFACTURAS, NUDO, CODALT, PRODUCTO, DESCRIPCION, CANTIDAD, PUNITARIO, TLINEA) VALUES (2, 1, '0000004711', 'ALT-2', 'P002', 'Clavos', 5, 1000, 5000)",
                "INSERT INTO PRODFACTURAS (IDPRODFACTURAS, IDFACTURAS, NUDO, CODALT, PRODUCTO, DESCRIPCION, CANTIDAD, PUNITARIO, TLINEA) VALUES (1, 1, '0000004711', 'ALT-1', 'P001', 'Martillo', 2, 2500, 5000)",
                "INSERT INTO REFERENCIAS (IDREFERENCIA, NUDO, LINEA, TIDO, FOLIO, FECHA, RAZON) VALUES (1, '0000004711', 1, '801', '900', '2026-03-01', 'ORDEN')",
                "INSERT INTO REFERENCIAS (IDREFERENCIA, NUDO, LINEA, TIDO, FOLIO, FECHA, RAZON) VALUES (2, '0000004711', 2, '52', '123', '2026-03-05', 'GUIA')",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, ENDO, ENDOFI, SUDO, KOFUDO, FEEMDO, VANEDO, VAIVDO, VABRDO) VALUES (50, 'GRC', '0000000123', '77111222', '', 'CM', 'ADM', '2026-03-05', 10000, 1900, 11900)",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO) VALUES (51, 'GRC', '0000000456')",
                "INSERT INTO MAEDDO (IDMAEDDO, IDMAEEDO, NULIDO, KOPRCT, NOKOPR, CAPRCO1, PPPRNE, VABRLI) VALUES (2, 50, '00002', 'P002', 'CLAVOS', 5, 1000, 5950)",
                "INSERT INTO MAEDDO (IDMAEDDO, IDMAEEDO, NULIDO, KOPRCT, NOKOPR, CAPRCO1, PPPRNE, VABRLI) VALUES (1, 50, '00001', 'P001', 'MARTILLO', 2, 2500, 5950)",
                "INSERT INTO MAEEN (KOEN, TIEN, RTEN, NOKOEN) VALUES ('77111222', 'P', '77111222-3', 'FERRETERIA SUR LTDA')",
                "INSERT INTO MAEEN (KOEN, TIEN, RTEN, NOKOEN) VALUES ('76555444', 'P', '76555444-1', 'MADERAS DEL NORTE SPA')",
                "INSERT INTO TABSU (KOSU, NOKOSU) VALUES ('CM', 'CASA MATRIZ')")
    End Sub

    ''' <summary>
    ''' The main window with March 2026's invoices listed by issue date.
    ''' </summary>
    Private Function Listada() As frmPrincipal
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ' The invoice was issued 2026-03-10 and falls due 2026-04-09. With issue date chosen as
        ' the filter, only the issue date has to fall inside 1–31 March for the invoice to be
        ' listed as row 0.
        Ventana.RadioButton1.Checked = True
        Ventana.dtFechaInicial.Value = #3/1/2026#
        Ventana.dtFechaFinal.Value = #3/31/2026#
        Ventana.cmdListar.PerformClick()
        Return Ventana
    End Function

    Private Sub DobleClic(ByVal Ventana As frmPrincipal, ByVal Columna As String)
        ' The handler is invoked by name through Llama with row 0, the named column's index and a
        ' click count of 2, instead of real mouse input. DoEvents then lets pending window
        ' messages run before the test looks for the opened form.
        Llama(Ventana, "DataGridView1_CellMouseDoubleClick", Ventana.DataGridView1,
              New DataGridViewCellMouseEventArgs(Ventana.DataGridView1.Columns(Columna).Index, 0, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Right click on the first row, then the context menu's item.
    ''' </summary>
    Private Sub Menu(ByVal Ventana As frmPrincipal, ByVal Opcion As ToolStripMenuItem)
        ' Before the menu item runs, the grid's click handler gets a right-button click on row 0,
        ' column 4. Closing ContextMenuStrip1 afterwards keeps the menu from staying open into the
        ' next step.
        Llama(Ventana, "DataGridView1_CellMouseClick", Ventana.DataGridView1,
              New DataGridViewCellMouseEventArgs(4, 0, 5, 5, New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)))
        Opcion.PerformClick()
        Ventana.ContextMenuStrip1.Close()
        Application.DoEvents()
    End Sub

    Private Function Abierta(Of T As Form)() As T
        ' Single throws when no such form is open or when more than one is, so this call also
        ' checks that exactly one window opened.
        Return Application.OpenForms.OfType(Of T)().Single()
    End Function

    <Fact>
    Public Sub DobleClicEnUnaFacturaMuestraSuEncabezadoLineasYReferencias()
        Dim Ventana As frmPrincipal = Listada()
        DobleClic(Ventana, "Factura")

        Dim Detalle As frmMostrarFactura = Abierta(Of frmMostrarFactura)()
        Assert.Equal("0000004711", Detalle.TextBox1.Text)
        Assert.Equal("FERRETERIA SUR LTDA", Detalle.TextBox3.Text)
        ' TOTALFACTURA 11900 is expected with a dot thousands separator, and VENCIMIENTO
        ' 2026-04-09 as day-month-year.
        Assert.Equal("Total Factura: 11.900", Detalle.lblTotalFactura.Text)
        Assert.Equal("Fecha Vencimiento: 09-04-2026", Detalle.lblFechaVencimiento.Text)
        Assert.Equal({"ALT-1|P001|Martillo|2|2.500|5.000", "ALT-2|P002|Clavos|5|1.000|5.000"},
                     Detalle.ListView1.Items.Cast(Of ListViewItem).Select(Function(L) String.Join("|", L.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))))
        Assert.Equal("801 - 900   ORDEN   01-03-2026", Detalle.txtReferencia1.Text)
        Assert.Equal("52 - 123   GUIA   05-03-2026", Detalle.txtReferencia2.Text)
        ' There are two REFERENCIAS rows, so the second reference box shows and the third stays
        ' hidden.
        Assert.True(Detalle.txtReferencia2.Visible)
        Assert.False(Detalle.txtReferencia3.Visible)
        Cierra(Detalle)
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub DobleClicEnUnaGuiaMuestraLaGuiaDelERPOAvisaQueNoEsta()
        Dim Ventana As frmPrincipal = Listada()
        DobleClic(Ventana, "Guia")

        Dim Guia As FrmInfoGuia = Abierta(Of FrmInfoGuia)()
        Assert.Equal("0000000123", Guia.TxtNumero.Text)
        Assert.Equal("77111222", Guia.TxtEmisor.Text)
        Assert.Equal("FERRETERIA SUR LTDA", Guia.TxtNombre.Text)
        ' The guide's SUDO 'CM' is looked up in TABSU, which gives CASA MATRIZ.
        Assert.Equal("Sucursal: CASA MATRIZ", Guia.LblSucursal.Text)
        Assert.Equal("Total Guía: 11.900", Guia.lblTotal.Text)
        Assert.Equal({"P001|MARTILLO|2|2.500|5.950", "P002|CLAVOS|5|1.000|5.950"},
                     Guia.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(R) Not R.IsNewRow).Select(Function(R) String.Join("|", R.Cells.Cast(Of DataGridViewCell).Select(Function(C) C.FormattedValue))))
        Cierra(Guia)

        ' The GIxlero column holds 0000000777, which has no MAEEDO row. The double-click is
        ' expected to produce only the one message recorded in Mensajes and to open no
        ' FrmInfoGuia.
        Responde()
        DobleClic(Ventana, "GIxlero")
        Assert.Equal({"No está registrada la guia 0000000777"}, Mensajes)
        Assert.Empty(Application.OpenForms.OfType(Of FrmInfoGuia)())
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub ElProveedorSecundarioElegidoQuedaEnLaFacturaYEnLaFila()
        Dim Ventana As frmPrincipal = Listada()
        ' The dialog is searched with lower-case "maderas", which must still find MADERAS DEL
        ' NORTE SPA. Aceptar then takes that result.
        Responde(New Action(Of Form)(
            Sub(Buscar)
                Dim Dialogo As FrmBuscarProveedor = CType(Buscar, FrmBuscarProveedor)
                Dialogo.txtNombre.Text = "maderas"
                Dialogo.btnBuscar.PerformClick()
                Dialogo.btnAceptar.PerformClick()
            End Sub))
        Menu(Ventana, Ventana.AsignarProveedorSecundarioToolStripMenuItem)

        Dim Factura As DataRow = Consulta("SELECT RUTSECUNDARIO, DESCPROVEEDORSEC FROM FACTURAS WHERE IDFACTURAS = 1").Rows(0)
        ' The choice has to reach both the FACTURAS row and the already listed grid row without
        ' listing again.
        Assert.Equal({"76555444", "MADERAS DEL NORTE SPA"}, Factura.ItemArray)
        Assert.Equal("76555444", Ventana.DataGridView1.Rows(0).Cells("ProvSec").Value)
        Assert.Equal("MADERAS DEL NORTE SPA", Ventana.DataGridView1.Rows(0).Cells("ProvSecundario").Value)
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub LasGuiasSeAsignanConDiezDigitosYCeroLasBorra()
        Dim Ventana As frmPrincipal = Listada()
        ' "456" is expected to be stored padded to ten digits, 0000000456. MAEEDO has a GRC row
        ' with that number, so no message is expected.
        Responde("456")
        Menu(Ventana, Ventana.AsignarGuiaToolStripMenuItem)
        Assert.Empty(Mensajes)
        ' 789 has no MAEEDO row, so the confirmation is shown. Answering Yes stores 0000000789 in
        ' GUIACHILEMAT.
        Responde("789", DialogResult.Yes)
        Menu(Ventana, Ventana.AsignarGuiaChilematToolStripMenuItem)
        Assert.Equal({"¿La guia no está registrada, desea asociarla de igual forma?"}, Mensajes)
        ' Answering "0" is expected to leave GUIARANDOM empty, replacing the seeded 0000000456.
        Responde("0")
        Menu(Ventana, Ventana.AsignarGuiaRandomToolStripMenuItem)

        Dim Factura As DataRow = Consulta("SELECT GUIA, GUIACHILEMAT, GUIARANDOM FROM FACTURAS WHERE IDFACTURAS = 1").Rows(0)
        Assert.Equal({"0000000456", "0000000789", ""}, Factura.ItemArray)
        Dim Fila As DataGridViewRow = Ventana.DataGridView1.Rows(0)
        Assert.Equal({"0000000456", "0000000789", ""}, {Fila.Cells("Guia").Value, Fila.Cells("GChilemat").Value, Fila.Cells("GuiaRandom").Value})
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub DesistirDejaLaFacturaComoEstaba()
        Dim Ventana As frmPrincipal = Listada()
        ' Three ways of backing out follow: cancelling the search, an empty guide answer, and No
        ' for the unregistered 999. Only the last one is expected to show a message, and
        ' RUTSECUNDARIO and GUIA keep their seed values.
        Responde(New Action(Of Form)(Sub(Buscar) CType(Buscar, FrmBuscarProveedor).btnCancelar.PerformClick()))
        Menu(Ventana, Ventana.AsignarProveedorSecundarioToolStripMenuItem)
        Responde("")
        Menu(Ventana, Ventana.AsignarGuiaToolStripMenuItem)
        Responde("999", DialogResult.No)
        Menu(Ventana, Ventana.AsignarGuiaToolStripMenuItem)

        Assert.Equal({"¿La guia no está registrada, desea asociarla de igual forma?"}, Mensajes)
        Dim Factura As DataRow = Consulta("SELECT RUTSECUNDARIO, GUIA FROM FACTURAS WHERE IDFACTURAS = 1").Rows(0)
        Assert.Equal({"77111222", "0000000123"}, Factura.ItemArray)
        Assert.Equal("77111222", Ventana.DataGridView1.Rows(0).Cells("ProvSec").Value)
        Assert.Equal("0000000123", Ventana.DataGridView1.Rows(0).Cells("Guia").Value)
        Cierra(Ventana)
    End Sub

End Class
