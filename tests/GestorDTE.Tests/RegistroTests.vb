''' <summary>
''' The listed invoices checked in the main window, registered into KASIEDO/KASIDDO from
''' their Random guide through FrmRegistroFacturas.
''' </summary>
Public Class RegistroTests
    Implements IDisposable

    ''' <summary>
    ''' Seeds three staff (OLD inactive), two branches each with one warehouse in company 01,
    ''' commission product ZCOM and terms 30-60-90 for order 4500. Invoice 1234 (order 4500) has
    ''' guide 5001: two lines, 250000 net, ENDOFI 77111222. Invoice 1235 (order 4501) has guide
    ''' 5002: one line, 100000 net, empty ENDOFI.
    ''' </summary>
    Public Sub New()
        Ejecuta("DELETE FROM TABFU", "DELETE FROM TABSU", "DELETE FROM TABBO", "DELETE FROM MAEPR", "DELETE FROM MAEEN",
                "DELETE FROM FACTURAS", "DELETE FROM REFERENCIAS", "DELETE FROM MAEEOC", "DELETE FROM MAEEDO", "DELETE FROM MAEDDO",
                "DELETE FROM KASIEDO", "DELETE FROM KASIDDO",
                "INSERT INTO TABFU (KOFU, NOKOFU, INACTIVO) VALUES ('ADM', 'Administrador', 0)",
                "INSERT INTO TABFU (KOFU, NOKOFU, INACTIVO) VALUES ('JPG', 'Juan Perez', 0)",
                "INSERT INTO TABFU (KOFU, NOKOFU, INACTIVO) VALUES ('OLD', 'Antiguo', -1)",
                "INSERT INTO TABSU (KOSU, NOKOSU) VALUES ('CM', 'Casa Matriz')",
                "INSERT INTO TABSU (KOSU, NOKOSU) VALUES ('SN', 'Sucursal Norte')",
                "INSERT INTO TABBO (EMPRESA, KOSU, KOBO) VALUES ('01', 'CM', 'B01')",
                "INSERT INTO TABBO (EMPRESA, KOSU, KOBO) VALUES ('01', 'SN', 'B07')",
                "INSERT INTO MAEPR (TIPR, KOPR, NOKOPR) VALUES ('SSN', 'ZCOM', 'COMISION VENTA')",
                "INSERT INTO MAEEOC (NroOrdenCompra, CondicionPago) VALUES (4500, '30-60-90')",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, GUIA, GUIAIXLERO, GUIARANDOM) " &
                "VALUES (1, '0000001234', '2026-03-02', '2026-04-01', 306425, 'P', '4500', '77111222', '5001', '', '')",
                "INSERT INTO MAEEDO (IDMAEEDO, EMPRESA, TIDO, NUDO, ENDO, ENDOFI, FEEMDO, VANEDO, VAIVDO, VABRDO) " &
                "VALUES (501, '01', 'GRC', '0000005001', '96726970', '77111222', '2026-03-01', 250000, 47500, 297500)",
                "INSERT INTO MAEDDO (IDMAEDDO, IDMAEEDO, EMPRESA, TIDO, NUDO, ENDO, NULIDO, SULIDO, BOSULIDO, TIPR, KOPRCT, NOKOPR, CAPRCO1, UD01PR, POIVLI, PPPRNE, VANELI, VAIVLI, VABRLI) " &
                "VALUES (9001, 501, '01', 'GRC', '0000005001', '96726970', '00001', 'CM', 'B01', 'FPN', 'TORN10', 'TORNILLO', 100, 'UN', 19, 1500, 150000, 28500, 178500)",
                "INSERT INTO MAEDDO (IDMAEDDO, IDMAEEDO, EMPRESA, TIDO, NUDO, ENDO, NULIDO, SULIDO, BOSULIDO, TIPR, KOPRCT, NOKOPR, CAPRCO1, UD01PR, POIVLI, PPPRNE, VANELI, VAIVLI, VABRLI) " &
                "VALUES (9002, 501, '01', 'GRC', '0000005001', '96726970', '00002', 'CM', 'B01', 'FPN', 'CLAV05', 'CLAVO', 50, 'UN', 19, 2000, 100000, 19000, 119000)",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, GUIA, GUIAIXLERO, GUIARANDOM) " &
                "VALUES (2, '0000001235', '2026-03-10', '2026-04-09', 122570, 'P', '4501', '76555444', '5002', '', '')",
                "INSERT INTO MAEEDO (IDMAEEDO, EMPRESA, TIDO, NUDO, ENDO, ENDOFI, FEEMDO, VANEDO, VAIVDO, VABRDO) " &
                "VALUES (502, '01', 'GRC', '0000005002', '96726970', '', '2026-03-09', 100000, 19000, 119000)",
                "INSERT INTO MAEDDO (IDMAEDDO, IDMAEEDO, EMPRESA, TIDO, NUDO, ENDO, NULIDO, SULIDO, BOSULIDO, TIPR, KOPRCT, NOKOPR, CAPRCO1, UD01PR, POIVLI, PPPRNE, VANELI, VAIVLI, VABRLI) " &
                "VALUES (9003, 502, '01', 'GRC', '0000005002', '96726970', '00001', 'CM', 'B01', 'FPN', 'PERN08', 'PERNO', 40, 'UN', 19, 2500, 100000, 19000, 119000)")
    End Sub

    ''' <summary>
    ''' The window saves its choices in the settings; they go back to their defaults for the other tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GestorDTE.My.MySettings.Default.PComision = 0
        GestorDTE.My.MySettings.Default.Funcionario = ""
        GestorDTE.My.MySettings.Default.Sucursal = ""
        ' Save writes the reset values, so the stored settings do not carry JPG and SN into later
        ' runs.
        GestorDTE.My.MySettings.Default.Save()
    End Sub

    ''' <summary>
    ''' Lists the invoices of March 2026 by issue date and checks the given invoice numbers.
    ''' </summary>
    Private Function Lista(ByVal ParamArray Marcadas() As String) As frmPrincipal
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ' RadioButton1 lists by issue date.
        Ventana.RadioButton1.Checked = True
        Ventana.dtFechaInicial.Value = #3/1/2026#
        Ventana.dtFechaFinal.Value = #3/31/2026#
        Ventana.cmdListar.PerformClick()
        For Each Fila As DataGridViewRow In Ventana.DataGridView1.Rows
            ' Every listed row is set, so invoices not named end up unchecked.
            Fila.Cells("Seleccion").Value = Marcadas.Contains(CStr(Fila.Cells("Factura").Value))
        Next
        Return Ventana
    End Function

    ''' <summary>
    ''' Opens the registration window from the main window, lets Prepara choose in it, clicks
    ''' Registrar and closes it.
    ''' </summary>
    Private Sub Registra(ByVal Ventana As frmPrincipal, ByVal Prepara As Action(Of FrmRegistroFacturas))
        ' Prepara and the Registrar click run inside the dialog handler, so an exception there is
        ' kept in Fallo instead of reaching the test directly. It is rethrown after the main
        ' window's click, and ExceptionDispatchInfo keeps its original stack trace.
        Dim Fallo As Exception = Nothing
        Responde(New Action(Of Form)(
            Sub(Dialogo)
                Dim Registro As FrmRegistroFacturas = CType(Dialogo, FrmRegistroFacturas)
                Try
                    Prepara(Registro)
                    Registro.BtnRegistrar.PerformClick()
                Catch Ex As Exception
                    Fallo = Ex
                Finally
                    ' Closing in Finally closes the window even when Prepara or the click throws.
                    Registro.Close()
                End Try
            End Sub))
        Ventana.BtnRegistrar.PerformClick()
        If Fallo IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Fallo).Throw()
    End Sub

    <Fact>
    Public Sub RegistraCadaFacturaMarcadaConLasLineasDeSuGuiaYLaComision()
        ' At 3 %, guide 5001's 250000 net plus 7500 gives 257500, 48925 VAT at 19 % and 306425
        ' total, matching 1234. Guide 5002's 100000 gives 103000, 19570 and 122570, matching 1235.
        GestorDTE.My.MySettings.Default.PComision = 3
        Dim Ventana As frmPrincipal = Lista("0000001234", "0000001235")
        Assert.Equal({"0000005001", "0000005002"}, Ventana.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(F) CStr(F.Cells("GuiaRandom").Value)))

        Registra(Ventana, Sub(Registro)
                              Registro.CmbFuncionarios.SelectedItem = "Juan Perez"
                              Registro.CmbSucursal.SelectedItem = "Sucursal Norte"
                          End Sub)

        Assert.Equal({"Registro de Facturas Terminado"}, Mensajes)
        Dim Cabeceras As DataTable = Consulta("SELECT * FROM KASIEDO ORDER BY NUDO")
        Dim C As DataRow = Cabeceras.Rows(0)
        ' The header is FCC for company 01, with ENDO and ENDOFI from the guide, branch SN and
        ' staff JPG from the choices, and the invoice number as LIBRO.
        Assert.Equal({"01", "FCC", "0000001234", "96726970", "77111222", "SN", "JPG", "0000001234"},
                     {C("EMPRESA"), C("TIDO"), C("NUDO"), C("ENDO"), C("ENDOFI"), C("SUDO"), C("KOFUDO"), C("LIBRO")})
        ' Terms 30-60-90 give three due dates. The first is the invoice's due date (issue + 30
        ' days), the last is issue + 90 days, and today is the registration date.
        Assert.Equal({#3/2/2026#, #4/1/2026#, #5/31/2026#, #3/2/2026#, Today}, {C("FEEMDO"), C("FE01VEDO"), C("FEULVEDO"), C("FECHATRIB"), C("FEER")})
        Assert.Equal({257500.0, 48925.0, 306425.0, 3.0}, {C("VANEDO"), C("VAIVDO"), C("VABRDO"), C("NUVEDO")})
        ' The second guide has no ENDOFI, so the invoice's secondary supplier is used; its order is not in
        ' MAEEOC, so it has one due date.
        C = Cabeceras.Rows(1)
        Assert.Equal({"0000001235", "76555444", 103000.0, 19570.0, 122570.0, 1.0, #4/9/2026#, #4/9/2026#},
                     {C("NUDO"), C("ENDOFI"), C("VANEDO"), C("VAIVDO"), C("VABRDO"), C("NUVEDO"), C("FE01VEDO"), C("FEULVEDO")})
        ' Header totals equal the sums of the lines, commission line included: 150000 + 100000 +
        ' 7500 = 257500 net.
        For Each Cabecera As DataRow In Cabeceras.Rows
            Assert.Equal({Cabecera("VANEDO"), Cabecera("VAIVDO"), Cabecera("VABRDO")},
                         Consulta("SELECT SUM(VANELI), SUM(VAIVLI), SUM(VABRLI) FROM KASIDDO WHERE IDMAEEDO = " & Cabecera("IDMAEEDO").ToString).Rows(0).ItemArray)
        Next

        Dim Lineas As DataTable = Consulta("SELECT * FROM KASIDDO WHERE IDMAEEDO = " & Cabeceras.Rows(0)("IDMAEEDO").ToString & " ORDER BY NULIDO")
        ' Guide lines are copied in order as FCC lines pointing back to guide 0000005001 (TIDOPA
        ' GRC), with IDRST holding the guide line's IDMAEDDO.
        Assert.Equal({"00001/TORN10/FCC/GRC/0000005001/9001", "00002/CLAV05/FCC/GRC/0000005001/9002"},
                     Lineas.Rows.Cast(Of DataRow).Take(2).Select(Function(L) String.Join("/", L("NULIDO"), L("KOPRCT"), L("TIDO"), L("TIDOPA"), L("NUDOPA"), L("IDRST"))))
        Assert.Equal({#3/2/2026#, Today, Today}, {Lineas.Rows(0)("FEEMLI"), Lineas.Rows(0)("FEERLI"), Lineas.Rows(0)("FEERLIMODI")})
        ' The commission is the third line: ZCOM with its MAEPR name, branch SN with its TABBO
        ' warehouse B07, staff JPG, and 7500 net, 8925 gross (7500 × 1.19).
        Dim Comision As DataRow = Lineas.Rows(2)
        Assert.Equal({"00003", "ZCOM", "COMISION VENTA", "SN", "B07", "JPG", 7500.0, 8925.0},
                     {Comision("NULIDO"), Comision("KOPRCT"), Comision("NOKOPR"), Comision("SULIDO"), Comision("BOSULIDO"), Comision("KOFULIDO"), Comision("PPPRNE"), Comision("PPPRBR")})
        ' The chosen staff and branch are saved as their codes.
        Assert.Equal({"JPG", "SN"}, {GestorDTE.My.MySettings.Default.Funcionario, GestorDTE.My.MySettings.Default.Sucursal})
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub NoRegistraLaYaRegistradaNiLaSinGuiaNiLaNoMarcadaYRecuerdaLaEleccion()
        GestorDTE.My.MySettings.Default.PComision = 3
        ' 1236 shares guide 5001 but has its own FCC row in MAEEDO, as a registered invoice does.
        ' Order 4509 of 1237 has no guide.
        Ejecuta("INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, GUIA, GUIAIXLERO, GUIARANDOM) " &
                "VALUES (3, '0000001236', '2026-03-03', '2026-04-02', 306425, 'P', '4500', '77111222', '', '', '0000005001')",
                "INSERT INTO MAEEDO (IDMAEEDO, EMPRESA, TIDO, NUDO) VALUES (601, '01', 'FCC', '0000001236')",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, GUIA, GUIAIXLERO, GUIARANDOM) " &
                "VALUES (4, '0000001237', '2026-03-04', '2026-04-03', 50000, 'P', '4509', '77111222', '', '', '')")
        ' 1235 is listed but left unchecked.
        Dim Ventana As frmPrincipal = Lista("0000001234", "0000001236", "0000001237")
        Dim Eleccion As New List(Of String)

        ' Registered twice: the second time KASIEDO already holds the invoice for this staff member.
        Registra(Ventana, Sub(Registro)
                              Registro.CmbFuncionarios.SelectedItem = "Juan Perez"
                              Registro.CmbSucursal.SelectedItem = "Sucursal Norte"
                              ' The commission is typed as "2.5", then focus passes through the
                              ' box to the Registrar button, as when a user tabs out before
                              ' clicking.
                              Registro.TxtComision.Text = "2.5"
                              Registro.TxtComision.Focus()
                              Registro.BtnRegistrar.Focus()
                          End Sub)
        ' The second opening reads the staff, branch and commission it starts with, and the staff
        ' list, which leaves out the inactive OLD. The "2,5" it shows follows the culture's comma.
        Registra(Ventana, Sub(Registro) Eleccion.AddRange({Registro.CmbFuncionarios.Text, Registro.CmbSucursal.Text, Registro.TxtComision.Text,
                                                           String.Join("/", Registro.CmbFuncionarios.Items.Cast(Of String))}))

        Assert.Equal({"Juan Perez", "Sucursal Norte", "2,5", "Administrador/Juan Perez"}, Eleccion)
        Assert.Equal({"0000001234"}, Consulta("SELECT NUDO FROM KASIEDO").Rows.Cast(Of DataRow).Select(Function(C) CStr(C("NUDO"))))
        ' Two guide lines plus one commission line, all from the first registration.
        Assert.Equal(3, Valor("SELECT COUNT(*) FROM KASIDDO"))
        ' 250000 × 2.5 % = 6250.
        Assert.Equal(6250.0, Valor("SELECT VANELI FROM KASIDDO WHERE KOPRCT = 'ZCOM'"))
        Cierra(Ventana)
    End Sub

End Class
