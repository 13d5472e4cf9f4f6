''' <summary>
''' Listing the invoices of a date range against the ERP's guides, finding an
''' invoice or a guide, marking all, and showing or hiding rows.
''' </summary>
Public Class ListadoFacturasTests
    Implements IDisposable

    ''' <summary>
    ''' The commission setting is shared by all tests. Its value at construction is kept so Dispose
    ''' can restore it after Lista sets it to 5.
    ''' </summary>
    Private ReadOnly Comision As Single = GestorDTE.My.MySettings.Default.PComision

    ''' <summary>
    ''' With 5 % commission, guide total 10000 becomes 10500, exactly 1001's total, while 1002's
    ''' 10700 is 200 off. 1003 has its own FCC row in MAEEDO. 1004 is issued before the listed month
    ''' but falls due in it. 1005 points to Ixlero guide 6001 (4760 × 1.05 = 4998). 1006 has no
    ''' guide, but order 4506's guide 7001 holds its product P1. 1007 already stores guide 8001
    ''' (7000 × 1.05 = 7350).
    ''' </summary>
    Public Sub New()
        Ejecuta("DELETE FROM MAEEN", "DELETE FROM FACTURAS", "DELETE FROM REFERENCIAS", "DELETE FROM PRODFACTURAS",
                "DELETE FROM MAEEDO", "DELETE FROM MAEDDO", "DELETE FROM GDOCS",
                "INSERT INTO MAEEN (KOEN, TIEN, RTEN, NOKOEN) VALUES ('77111222', 'P', '77111222', 'FERRETERIA SUR LTDA'), ('76555444', 'P', '76555444', 'MADERAS DEL NORTE SPA')",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, DESCPROVEEDORSEC, GUIA, GUIAIXLERO, GUIARANDOM, RECIBIDO) VALUES " &
                "(1, '0000001001', '2026-03-02', '2026-04-01', 10500, 'P', '4501', '77111222', 'FERRETERIA SUR LTDA', '5001', '', '', 1), " &
                "(2, '0000001002', '2026-03-10', '2026-05-09', 10700, 'P', '4502', '76555444', 'MADERAS DEL NORTE SPA', '5002', '', '', 1), " &
                "(3, '0000001003', '2026-03-20', '2026-04-19', 20000, 'P', '4503', '', '', '', '', '', 1), " &
                "(4, '0000001004', '2026-02-10', '2026-03-12', 30000, 'P', '4504', '77111222', 'FERRETERIA SUR LTDA', '', '', '', 1), " &
                "(5, '0000001005', '2026-03-22', '2026-04-21', 5000, 'P', '4505', '76555444', 'MADERAS DEL NORTE SPA', '', '6001', '', 1), " &
                "(6, '0000001006', '2026-03-23', '2026-04-22', 9000, 'P', '4506', '76555444', 'MADERAS DEL NORTE SPA', '', '', '', 1), " &
                "(7, '0000001007', '2026-03-24', '2026-04-23', 7350, 'P', '4507', '76555444', 'MADERAS DEL NORTE SPA', '', '', '8001', 1)",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, VABRDO) VALUES (11, 'GRC', '0000005001', 10000), (12, 'GRC', '0000005002', 10000), (13, 'FCC', '0000001003', 20000), " &
                "(14, 'GRC', '0000006001', 4760), (15, 'GRC', '0000007001', 1000), (16, 'GRC', '0000008001', 7000)",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, ENDOFI) VALUES (17, 'OCC', '4503', '76555444')",
                "INSERT INTO MAEDDO (IDMAEDDO, IDMAEEDO, TIDO, NUDO, NULIDO, KOPRCT, TIDOPA, NUDOPA) VALUES (1, 15, 'GRC', '0000007001', '00001', 'P1', 'OCC', '4506')",
                "INSERT INTO PRODFACTURAS (IDPRODFACTURAS, IDFACTURAS, NUDO, PRODUCTO) VALUES (1, 6, '0000001006', 'P1')",
                "INSERT INTO REFERENCIAS (IDREFERENCIA, NUDO, LINEA, TIDO, FOLIO, RAZON) VALUES " &
                "(1, '0000001001', 1, '801', '4501', 'ORDEN'), (2, '0000001001', 2, 'GDV', '777', 'IXLERO')",
                "INSERT INTO GDOCS (ID, NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL) VALUES " &
                "(1, '0000009001', '2026-03-05', '77111222-3', 'FERRETERIA SUR LTDA', '76000111-2', 'CALLE 1', 1000, 190, 1190), " &
                "(2, '0000009002', '2026-03-06', '76555444-1', 'MADERAS DEL NORTE SPA', '76000111-2', 'CALLE 2', 2000, 380, 2380)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GestorDTE.My.MySettings.Default.PComision = Comision
    End Sub

    ''' <summary>
    ''' These are the ToArgb hex values of Color.Green, Color.Orange and Color.Red, as Colores
    ''' writes them.
    ''' </summary>
    Private Const Verde As String = "FF008000", Naranja As String = "FFFFA500", Rojo As String = "FFFF0000"

    ''' <summary>The main window with the invoices of March 2026 listed, 5 % commission.</summary>
    Private Shared Function Lista(Optional ByVal Proveedor As String = "< Todos >", Optional ByVal PorEmision As Boolean = True) As frmPrincipal
        ' The commission is set before the window is built and listed. Both radio buttons are set
        ' so the choice between issue date and due date is explicit.
        GestorDTE.My.MySettings.Default.PComision = 5
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        Ventana.dtFechaInicial.Value = #3/1/2026#
        Ventana.dtFechaFinal.Value = #3/31/2026#
        Ventana.RadioButton1.Checked = PorEmision
        Ventana.RadioButton2.Checked = Not PorEmision
        Ventana.cmbProveedores.SelectedItem = Proveedor
        Ventana.cmdListar.PerformClick()
        Return Ventana
    End Function

    ''' <summary>The Guias tab with the guides of March 2026 listed.</summary>
    Private Shared Sub ListaGuias(ByVal Ventana As frmPrincipal)
        ' Tab index 1 is the guides tab, which has its own date pickers.
        Ventana.TabControl1.SelectedIndex = 1
        Ventana.dtGuiasFInicial.Value = #3/1/2026#
        Ventana.dtGuiasFFinal.Value = #3/31/2026#
        Ventana.btnListarGuias.PerformClick()
    End Sub

    Private Shared Function Filas(ByVal Ventana As frmPrincipal, ByVal Columna As String) As IEnumerable(Of String)
        ' CStr turns an empty cell (Nothing) into "", which is what blank columns are compared
        ' against.
        Return Ventana.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(f) CStr(f.Cells(Columna).Value)).ToList()
    End Function

    Private Shared Function Colores(ByVal Ventana As frmPrincipal) As IEnumerable(Of String)
        ' Each RegG cell holds a Bitmap. The pixel at (8, 8) is taken as its color and written as
        ' ARGB hex to compare with Verde, Naranja and Rojo.
        Return Ventana.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(f) CType(f.Cells("RegG").Value, Bitmap).GetPixel(8, 8).ToArgb().ToString("X")).ToList()
    End Function

    ''' <summary>ESTADO, GUIARANDOM and RECIBIDO of each invoice as saved, in NUDO order.</summary>
    Private Shared Function Guardadas() As IEnumerable(Of String)
        ' An empty GUIARANDOM leaves two spaces, as in "P  1".
        Return Consulta("SELECT ESTADO, GUIARANDOM, RECIBIDO FROM FACTURAS ORDER BY NUDO").Rows.Cast(Of DataRow)().
            Select(Function(r) CStr(r("ESTADO") & " " & r("GUIARANDOM") & " " & CInt(r("RECIBIDO")))).ToList()
    End Function

    ''' <summary>
    ''' 1004 is left out by its issue date. 1001 and 1002 take their guide from GUIA: green for the
    ''' exact match and orange for the 200 difference. 1003 has no guide and is registered.
    ''' </summary>
    <Fact>
    Public Sub ListarCruzaLasFacturasConSusGuiasYLoGuarda()
        Dim Ventana As frmPrincipal = Lista()

        Assert.Equal({"0000001001", "0000001002", "0000001003", "0000001005", "0000001006", "0000001007"}, Filas(Ventana, "Factura"))
        Assert.Equal({"0000005001", "0000005002", ""}, Filas(Ventana, "GuiaRandom").Take(3))
        Assert.Equal({Verde, Naranja, Verde}, Colores(Ventana).Take(3))
        Assert.Equal({"0", "0", "1"}, Filas(Ventana, "FacturaRegistrada").Take(3))
        Assert.Equal({"801-4501  ORDEN", "", ""}, Filas(Ventana, "Referencias").Take(3))
        ' 1003 has no secondary supplier: it takes the name of its order's entity.
        Assert.Equal("MADERAS DEL NORTE SPA", Filas(Ventana, "ProvSecundario")(2))
        Assert.Equal("0000000777", Filas(Ventana, "GIxlero").First())
        ' 62.550 is the sum of the six listed totals (10500 + 10700 + 20000 + 5000 + 9000 + 7350),
        ' with a dot as thousands separator; 6 is the row count.
        Assert.Equal("62.550", Ventana.txtTotalFacturas.Text)
        Assert.Equal("6", Ventana.txtNumeroVencimientos.Text)
        ' The green match is saved with RECIBIDO 0 and the orange one with 2, both storing the
        ' padded guide. 1003 becomes R, and 1004, not listed, is untouched.
        Assert.Equal({"P 0000005001 0", "P 0000005002 2", "R  1", "P  1"}, Guardadas().Take(4))
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub SinGuiaBuscaLaIxleroLuegoLasDeLaOrdenYRespetaLaRandomGuardada()
        ' Invoice 1008 has products P1 and P2, while its order 4508's only guide 7002 holds P1 and
        ' P9.
        Ejecuta("INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, GUIA, GUIAIXLERO, GUIARANDOM, RECIBIDO) VALUES " &
                "(8, '0000001008', '2026-03-25', '2026-04-24', 9000, 'P', '4508', '76555444', '', '', '', 1)",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, VABRDO) VALUES (18, 'GRC', '0000007002', 1000)",
                "INSERT INTO MAEDDO (IDMAEDDO, IDMAEEDO, TIDO, NUDO, NULIDO, KOPRCT, TIDOPA, NUDOPA) VALUES " &
                "(2, 18, 'GRC', '0000007002', '00001', 'P1', 'OCC', '4508'), (3, 18, 'GRC', '0000007002', '00002', 'P9', 'OCC', '4508')",
                "INSERT INTO PRODFACTURAS (IDPRODFACTURAS, IDFACTURAS, NUDO, PRODUCTO) VALUES (2, 8, '0000001008', 'P1'), (3, 8, '0000001008', 'P2')")
        Dim Ventana As frmPrincipal = Lista()

        ' 1005: its Ixlero guide is within tolerance; 1006: the order's guide is far from the total
        ' but has the invoice's products; 1007: a Random guide already stored is only checked;
        ' 1008: the order's guide lacks one of the invoice's products, so it is dropped.
        Assert.Equal({"0000006001", "0000007001", "0000008001", ""}, Filas(Ventana, "GuiaRandom").Skip(3))
        Assert.Equal({Verde, Naranja, Verde, Rojo}, Colores(Ventana).Skip(3))
        ' 1005 and 1006 store the guide found, with RECIBIDO 0 and 2. 1007 keeps its unpadded 8001
        ' and RECIBIDO 1, and 1008 keeps an empty guide.
        Assert.Equal({"P 0000006001 0", "P 0000007001 2", "P 8001 1", "P  1"}, Guardadas().Skip(4))
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub FiltraPorVencimientoOEmisionYProveedorYNoListaConFechasInvertidas()
        ' For this supplier, by due date only 1004 falls in the range; by issue date only 1001
        ' does.
        Dim Ventana As frmPrincipal = Lista("FERRETERIA SUR LTDA", PorEmision:=False)
        Assert.Equal({"0000001004"}, Filas(Ventana, "Factura"))
        Cierra(Ventana)

        Ventana = Lista("FERRETERIA SUR LTDA")
        Assert.Equal({"0000001001"}, Filas(Ventana, "Factura"))
        Ventana.dtFechaFinal.Value = #2/28/2026#
        ' An end date before the start date disables the list button.
        Assert.False(Ventana.cmdListar.Enabled)
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub BuscaUnaFacturaYUnaGuiaRellenandoConCeros()
        Dim Ventana As frmPrincipal = Lista()
        ' The search text is padded to ten digits, and 1005 is in the fourth row because 1004 is
        ' not listed.
        Ventana.txtBuscar.Text = "1005"
        Ventana.Button2.PerformClick()
        Assert.Equal("0000001005", Ventana.txtBuscar.Text)
        Assert.True(Ventana.DataGridView1.Rows(3).Selected)

        ListaGuias(Ventana)
        Ventana.txtBuscar.Text = "9002"
        ' On the guides tab the search runs from Enter in the search box, so the key handler is
        ' called with an Enter event.
        Llama(Ventana, "txtBuscar_KeyUp", Ventana.txtBuscar, New KeyEventArgs(Keys.Enter))
        Assert.Equal({"0000009002"}, Ventana.ListView2.SelectedItems.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub AvisaCuandoLaFacturaOLaGuiaNoEstaEnLaSeleccion()
        ' 1004 exists but is outside the listed range, and guide 9003 is not in GDOCS, so each
        ' search records its own message.
        Dim Ventana As frmPrincipal = Lista()
        Responde()
        Ventana.txtBuscar.Text = "1004"
        Ventana.Button2.PerformClick()
        ListaGuias(Ventana)
        Ventana.txtBuscar.Text = "9003"
        Ventana.Button2.PerformClick()

        Assert.Equal({"La factura no esta en esta selección", "La guia no esta en esta selección"}, Mensajes)
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub MarcarTodosMarcaLasFacturasVisiblesOLasGuias()
        Dim Ventana As frmPrincipal = Lista()
        ' With the registered 1003 hidden, checking all marks only visible rows, so the third
        ' stays unchecked; unchecking clears every row.
        Ventana.BtnOcultarRegistradas.PerformClick()
        Ventana.CheckBox1.Checked = True
        Assert.Equal({"True", "True", "False", "True", "True", "True"}, Filas(Ventana, "Seleccion"))
        Ventana.CheckBox1.Checked = False
        Assert.Equal({"False", "False", "False", "False", "False", "False"}, Filas(Ventana, "Seleccion"))

        ListaGuias(Ventana)
        ' On the guides tab the same checkbox checks both guide items.
        Ventana.CheckBox1.Checked = True
        Assert.Equal({True, True}, Ventana.ListView2.Items.Cast(Of ListViewItem)().Select(Function(i) i.Checked))
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub LosBotonesMuestranYOcultanFilasYLaColumnaRandom()
        Dim Ventana As frmPrincipal = Lista()
        Dim Visibles = Function() String.Concat(Ventana.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(f) If(f.Visible, "V", "-")))

        ' Only 1003 is registered. Showing pending gives the same view as hiding registered and
        ' hides its own button, and hiding pending leaves only 1003.
        Ventana.BtnOcultarRegistradas.PerformClick()
        Assert.Equal("VV-VVV", Visibles())
        Ventana.BtnMostarTodos.PerformClick()
        Assert.Equal("VVVVVV", Visibles())
        Ventana.BtnMostrarPendientes.PerformClick()
        Assert.Equal("VV-VVV", Visibles())
        Assert.False(Ventana.BtnMostrarPendientes.Visible)
        Ventana.BtnOcultarPendientes.PerformClick()
        Assert.Equal("--V---", Visibles())

        ' The GuiaRandom column starts hidden and follows CBMostrarInfoRandom.
        Assert.False(Ventana.GuiaRandom.Visible)
        Ventana.CBMostrarInfoRandom.Checked = True
        Assert.True(Ventana.GuiaRandom.Visible)
        Ventana.CBMostrarInfoRandom.Checked = False
        Assert.False(Ventana.GuiaRandom.Visible)
        Cierra(Ventana)
    End Sub

End Class
