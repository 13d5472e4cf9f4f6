Imports ClosedXML.Excel

''' <summary>
''' The invoice and guide lists exported to a workbook, and the due-date workbook
''' updated against the ERP.
''' </summary>
Public Class ExcelTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every one: it empties the
    ''' tables the tests touch and seeds two March invoices and two March guides. Invoice 1001
    ''' carries payment condition '30' through order 501, and invoice 1002 carries '30-60-90'
    ''' through order 502. MAEEDO and MAEVEN are only emptied, and each due-date test inserts its
    ''' own ERP rows.
    ''' </summary>
    Public Sub New()
        Ejecuta("DELETE FROM FACTURAS", "DELETE FROM REFERENCIAS", "DELETE FROM MAEEOC", "DELETE FROM GDOCS",
                "DELETE FROM MAEEDO", "DELETE FROM MAEVEN",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, DESCPROVEEDORSEC, GUIA, GUIAIXLERO, GUIARANDOM) " &
                "VALUES (1, '0000001001', '2026-03-02', '2026-04-01', 119000, 'R', '501', '77111222-3', 'FERRETERIA SUR LTDA', '0000004321', '', '0000005555')",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, OCC, RUTSECUNDARIO, DESCPROVEEDORSEC, GUIA, GUIAIXLERO, GUIARANDOM) " &
                "VALUES (2, '0000001002', '2026-03-05', '2026-04-04', 300000, 'R', '502', '77111222-3', 'FERRETERIA SUR LTDA', '', '', '0000006666')",
                "INSERT INTO MAEEOC (NroOrdenCompra, CondicionPago) VALUES (501, '30')",
                "INSERT INTO MAEEOC (NroOrdenCompra, CondicionPago) VALUES (502, '30-60-90')",
                "INSERT INTO GDOCS (ID, NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL) " &
                "VALUES (1, '0000000777', '2026-03-10', '77111222-3', 'FERRETERIA SUR LTDA', '76000000-0', 'AV. LOS ROBLES 123', 10000, 1900, 11900)",
                "INSERT INTO GDOCS (ID, NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL) " &
                "VALUES (2, '0000000778', '2026-03-11', '76555444-1', 'MADERAS DEL NORTE SPA', '76000000-0', 'AV. LOS ROBLES 123', 5000, 950, 5950)")
    End Sub

    Private Shared ReadOnly Planillas As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Planillas")

    ''' <summary>
    ''' Creates the folder first so GetFiles does not throw when nothing has been exported yet, then
    ''' returns full paths.
    ''' </summary>
    Private Shared Function Libros() As String()
        IO.Directory.CreateDirectory(Planillas)
        Return IO.Directory.GetFiles(Planillas, "*.xlsx")
    End Function

    ''' <summary>
    ''' Clicks Exportar a Excel and returns the workbook it leaves in Planillas (Nothing if none),
    ''' read and removed from there.
    ''' </summary>
    Private Shared Function Exporta(ByVal Ventana As frmPrincipal) As XLWorkbook
        ' The listing is taken before the click so the new workbook is found as the set
        ' difference; SingleOrDefault throws if the click leaves more than one new file.
        Dim Antes As String() = Libros()
        ' With no answers queued, any message box is closed with OK and Mensajes starts empty, so
        ' callers see only this export's messages.
        Responde()
        Ventana.btnExportarExcel.PerformClick()
        Dim Nuevo As String = Libros().Except(Antes).SingleOrDefault()
        If Nuevo Is Nothing Then Return Nothing
        ' The file is read into memory and deleted before the workbook is built, so no file stays
        ' open and Planillas does not fill up across tests.
        Dim Contenido As Byte() = IO.File.ReadAllBytes(Nuevo)
        IO.File.Delete(Nuevo)
        Return New XLWorkbook(New IO.MemoryStream(Contenido))
    End Function

    <Fact>
    Public Sub ExportaLasFacturasListadasConUnaFilaPorCuota()
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ' RadioButton1 with a March range lists both invoices, issued on 2 and 5 March.
        Ventana.RadioButton1.Checked = True
        Ventana.dtFechaInicial.Value = New Date(2026, 3, 1)
        Ventana.dtFechaFinal.Value = New Date(2026, 3, 31)
        Ventana.cmdListar.PerformClick()

        Using Libro As XLWorkbook = Exporta(Ventana)
            Dim Hoja As IXLWorksheet = Libro.Worksheet(1)
            ' Columns E and F have no header; E holds the instalment label checked below.
            Assert.Equal({"EMISION", "VENCIMIENTO", "FACTURA", "MONTO", "", "", "PROV.SECUNDARIO", "O.COMPRA", "PLAZO", "GUIA", "GUIA IXLERO"},
                         Hoja.Range("A1:K1").Cells().Select(Function(c) c.GetString()))
            Assert.Equal({"Exportación terminada"}, Mensajes)
            ' One invoice in one row, the other in its three instalments.
            Assert.Equal(New Date(2026, 3, 2), Hoja.Cell("A2").GetDateTime())
            Assert.Equal(New Date(2026, 4, 1), Hoja.Cell("B2").GetDateTime())
            ' Zero-padded texts come back as numbers: '0000001001' as 1001 and GUIA '0000004321'
            ' as 4321; I2 is the 30 of the payment condition.
            Assert.Equal({1001.0, 119000.0, 501.0, 30.0, 4321.0}, {"C2", "D2", "H2", "I2", "J2"}.Select(Function(c) Hoja.Cell(c).GetDouble()))
            Assert.Equal("FERRETERIA SUR LTDA", Hoja.Cell("G2").GetString())
            ' The instalments of 1002 fall 30, 60 and 90 days after its emission on 5 March: 4
            ' April, 4 May and 3 June.
            Assert.Equal({New Date(2026, 4, 4), New Date(2026, 5, 4), New Date(2026, 6, 3)}, {3, 4, 5}.Select(Function(f) Hoja.Cell(f, 2).GetDateTime()))
            Assert.Equal({1002.0, 1002.0, 1002.0}, {3, 4, 5}.Select(Function(f) Hoja.Cell(f, 3).GetDouble()))
            ' The total is split evenly across the three instalments: 300000 / 3 = 100000 each.
            Assert.Equal({100000.0, 100000.0, 100000.0}, {3, 4, 5}.Select(Function(f) Hoja.Cell(f, 4).GetDouble()))
            Assert.Equal({" 1-3", " 2-3", " 3-3"}, {3, 4, 5}.Select(Function(f) Hoja.Cell(f, 5).GetString()))
            Assert.True(Hoja.Row(6).IsEmpty())
        End Using
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub ExportaLasGuiasMarcadas()
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        Ventana.TabControl1.SelectedIndex = 1
        Ventana.dtGuiasFInicial.Value = New Date(2026, 3, 1)
        Ventana.dtGuiasFFinal.Value = New Date(2026, 3, 31)
        Ventana.btnListarGuias.PerformClick()
        ' Only the first guide is checked, and only checked guides are exported, so row 5 must
        ' stay empty.
        Ventana.ListView2.Items(0).Checked = True

        Using Libro As XLWorkbook = Exporta(Ventana)
            Dim Hoja As IXLWorksheet = Libro.Worksheet(1)
            ' The guide sheet is laid out differently from the invoice one: a title in B1, headers
            ' on row 3 from column B, and data from row 4.
            Assert.Equal("LISTADO DE GUIAS", Hoja.Cell("B1").GetString())
            Assert.Equal({"GUIA", "EMISION", "EMISOR", "NOMBRE", "RECEPTOR", "DIRECCION", "NETO", "IVA", "TOTAL"},
                         Hoja.Range("B3:J3").Cells().Select(Function(c) c.GetString()))
            Assert.Equal(777.0, Hoja.Cell("B4").GetDouble())
            Assert.Equal(New Date(2026, 3, 10), Hoja.Cell("C4").GetDateTime())
            Assert.Equal({"77111222-3", "FERRETERIA SUR LTDA", "76000000-0", "AV. LOS ROBLES 123"}, Hoja.Range("D4:G4").Cells().Select(Function(c) c.GetString()))
            Assert.Equal({10000.0, 1900.0, 11900.0}, Hoja.Range("H4:J4").Cells().Select(Function(c) c.GetDouble()))
            Assert.True(Hoja.Row(5).IsEmpty())
        End Using
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub SinGuiasMarcadasNoExportaNada()
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        Ventana.TabControl1.SelectedIndex = 1
        Ventana.dtGuiasFInicial.Value = New Date(2026, 3, 1)
        Ventana.dtGuiasFFinal.Value = New Date(2026, 3, 31)
        Ventana.btnListarGuias.PerformClick()

        ' With nothing checked no workbook appears, so Exporta returns Nothing, and a single
        ' message box explains why.
        Assert.Null(Exporta(Ventana))
        Assert.Equal({"Primero debe seleccionar los articulos a exportar"}, Mensajes)
        Cierra(Ventana)
    End Sub

    ''' <summary>
    ''' A due-date workbook as the user keeps it: a first sheet, and on the second a header row and
    ''' one row per (due date, invoice, amount, credit note, mark) from column B, pending rows in red.
    ''' </summary>
    Private Shared Function Planilla(ByVal ParamArray Filas()() As Object) As String
        ' A unique name in the temp folder keeps repeated runs from sharing a workbook.
        Dim Archivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "vencimientos-" & Guid.NewGuid().ToString("N") & ".xlsx")
        Using Libro As New XLWorkbook()
            ' The first sheet is only a placeholder; the due-date data sits on the second sheet,
            ' which is the one the tests read back.
            Libro.AddWorksheet("Resumen")
            Dim Hoja As IXLWorksheet = Libro.AddWorksheet("Vencimientos")
            ' Headers start at column B, so a row's fourth value (credit note) lands in E, its
            ' fifth (mark) in F, and GUIA in K, column 11 as read by the tests.
            Dim Cabecera() As String = {"VENCIMIENTO", "FACTURA", "MONTO", "NC", "", "", "", "", "", "GUIA"}
            For c As Integer = 0 To Cabecera.Length - 1
                Hoja.Cell(1, c + 2).Value = Cabecera(c)
            Next
            For f As Integer = 0 To Filas.Length - 1
                For c As Integer = 0 To Filas(f).Length - 1
                    ' Row f of the arguments goes to sheet row f + 2; a row shorter than the
                    ' header leaves its later cells blank.
                    Hoja.Cell(f + 2, c + 2).Value = Filas(f)(c)
                Next
                Hoja.Row(f + 2).Style.Font.FontColor = XLColor.Red
            Next
            Libro.SaveAs(Archivo)
        End Using
        Return Archivo
    End Function

    ''' <summary>
    ''' Opens Act. Vencimientos from the main window and runs it on the workbook with the tolerance
    ''' given, the workbook hidden unless Mostrar.
    ''' </summary>
    Private Shared Sub ActualizaVencimientos(ByVal Archivo As String, ByVal Tolerancia As String, ByVal Mostrar As Boolean)
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ' One Action is queued: the timer posts it once the update dialog is open and modal, and
        ' any message box the update raises afterwards is closed with OK because nothing else is
        ' queued.
        Responde(New Action(Of Form)(
            Sub(Formulario)
                Dim Dialogo As FrmActualizaVencimientos = CType(Formulario, FrmActualizaVencimientos)
                Dialogo.TxtArchivo.Text = Archivo
                Dialogo.TxtTolerancia.Text = Tolerancia
                Dialogo.CBMostrar.Checked = Mostrar
                Dialogo.BtnActualizar.PerformClick()
                Dialogo.Close()
            End Sub))
        ' This returns only after the dialog closes, since the queued action runs while the dialog
        ' is shown modally.
        Ventana.BtnActualizarVencimientos.PerformClick()
        ' Disposed here: its finalizer would run after Mono has closed the display.
        GestorDTE.My.MyProject.Forms.FrmActualizaVencimientos.Dispose()
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub ActualizaLaPlanillaDeVencimientosContraElErp()
        ' Each invoice has one instalment (NUVEDO 1), so the sheet amounts are compared with
        ' VABRDO.
        Ejecuta("INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, VABRDO, NUVEDO) VALUES (10, 'FCC', '0000001001', 119000, 1)",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, VABRDO, NUVEDO) VALUES (11, 'FCC', '0000001002', 300000, 1)")
        ' Rows 2 to 5 hold 1001 at 119003 (3 off 119000), 1002 at 250000 (50000 off 300000), 1001
        ' with no due date, and 1001 at its exact total.
        Dim Archivo As String = Planilla({New Date(2026, 4, 1), 1001, 119003},
                                         {New Date(2026, 4, 4), 1002, 250000},
                                         {"", 1001, 119000},
                                         {New Date(2026, 4, 1), 1001, 119000})
        ' Row 3 is not red: its amount is checked all the same.
        Using Libro As New XLWorkbook(Archivo)
            Libro.Worksheet(2).Row(3).Style.Font.FontColor = XLColor.Black
            Libro.Save()
        End Using

        ActualizaVencimientos(Archivo, "5", False)

        Assert.Equal({"Fin de la Actualización"}, Mensajes)
        Using Libro As New XLWorkbook(Archivo)
            Dim Hoja As IXLWorksheet = Libro.Worksheet(2)
            ' Column K gets the invoice's GUIARANDOM without leading zeros: 1001 gives 5555, not
            ' its GUIA 4321. Rows 4 and 5 come back untouched.
            Assert.Equal({"5555", "6666", "", ""}, {2, 3, 4, 5}.Select(Function(f) Hoja.Cell(f, 11).GetString()))
            Assert.Equal({"F", "F", "", ""}, {2, 3, 4, 5}.Select(Function(f) Hoja.Cell(f, 6).GetString()))
            ' Only the amount outside 300000 ± 5 is filled red.
            Assert.Equal(XLFillPatternValues.None, Hoja.Cell("D2").Style.Fill.PatternType)
            Assert.Equal(XLColor.FromArgb(255, 0, 0), Hoja.Cell("D3").Style.Fill.BackgroundColor)
        End Using
        ' The choices were saved, not only kept in memory.
        GestorDTE.My.MySettings.Default.Reload()
        ' The settings hold the path, and the tolerance text '5' is stored as the number 5.
        Assert.Equal(Archivo, GestorDTE.My.MySettings.Default.ArchivoVencimientos)
        Assert.Equal(5, GestorDTE.My.MySettings.Default.Tolerancia)

        ' An empty tolerance is rejected before any update runs: the only message is the
        ' validation one, not 'Fin de la Actualización'.
        ActualizaVencimientos(Archivo, "", False)
        Assert.Equal({"Ingrese una tolerancia numérica"}, Mensajes)
        IO.File.Delete(Archivo)
    End Sub

    <Fact>
    Public Sub LasCuotasYNotasDeCreditoSeVerificanEnElErp()
        ' 1002 has two instalments in MAEVEN, so its sheet rows are compared with each due date's
        ' VAVE minus VAABVE; NCC 77 of 19000 is the credit note.
        Ejecuta("INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, VABRDO, NUVEDO) VALUES (10, 'FCC', '0000001001', 119000, 1)",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, VABRDO, NUVEDO) VALUES (11, 'FCC', '0000001002', 300000, 2)",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, VABRDO, NUVEDO) VALUES (12, 'NCC', '0000000077', 19000, 1)",
                "INSERT INTO MAEVEN (IDMAEVEN, IDMAEEDO, FEVE, VAVE, VAABVE) VALUES (1, 11, '2026-04-04', 150000, 0)",
                "INSERT INTO MAEVEN (IDMAEVEN, IDMAEEDO, FEVE, VAVE, VAABVE) VALUES (2, 11, '2026-05-04', 150000, 50000)")
        ' Instalments of 1002 against MAEVEN (the second has 100000 pending), a credit note of 1001,
        ' and a row already marked, which is left alone.
        Dim Archivo As String = Planilla({New Date(2026, 4, 4), 1002, 150002},
                                         {New Date(2026, 5, 4), 1002, 150000},
                                         {New Date(2026, 4, 1), 1001, 19000, "NC 77"},
                                         {New Date(2026, 4, 1), 1001, 119000, "", "F"})

        ' Reading through a MemoryStream leaves the file closed so it can be deleted right after;
        ' the same checks apply to the shown copy and to the saved file.
        Dim Comprueba = Sub(Libro As String)
                            Using Leido As New XLWorkbook(New IO.MemoryStream(IO.File.ReadAllBytes(Libro)))
                                Dim Hoja As IXLWorksheet = Leido.Worksheet(2)
                                ' Rows 2 to 4 get the guides of 1002 and 1001 (GUIARANDOM 6666 and
                                ' 5555); row 5, already marked F, keeps its empty guide.
                                Assert.Equal({"6666", "6666", "5555", ""}, {2, 3, 4, 5}.Select(Function(f) Hoja.Cell(f, 11).GetString()))
                                Assert.Equal({"F", "F", "F", "F"}, {2, 3, 4, 5}.Select(Function(f) Hoja.Cell(f, 6).GetString()))
                                ' Only row 3 is filled: 150000 against 150000 − 50000 = 100000
                                ' pending is outside the tolerance of 5, while row 2's 150002 is
                                ' only 2 off.
                                Assert.Equal({False, True, False, False}, {2, 3, 4, 5}.Select(Function(f) Hoja.Cell(f, 4).Style.Fill.PatternType = XLFillPatternValues.Solid))
                                ' The credit note's row turns green.
                                Assert.Equal(XLColor.FromArgb(0, 176, 80), Hoja.Cell("C4").Style.Font.FontColor)
                            End Using
                        End Sub

        ' With the workbook shown the file is left as it was and the result is shown in Planillas.
        Dim Antes As String() = Libros()
        ActualizaVencimientos(Archivo, "5", True)
        ' The program waits for the user again.
        Application.RaiseIdle(EventArgs.Empty)
        Using Libro As New XLWorkbook(Archivo)
            Assert.Equal("", Libro.Worksheet(2).Cell("F2").GetString())
        End Using
        ' Single throws unless exactly one new workbook appeared in Planillas.
        Dim Mostrado As String = Libros().Except(Antes).Single()
        Comprueba(Mostrado)
        IO.File.Delete(Mostrado)

        ' The same file runs again with Mostrar off; since the shown run left it unchanged, the
        ' saved result must match the shown one.
        ActualizaVencimientos(Archivo, "5", False)

        Comprueba(Archivo)
        IO.File.Delete(Archivo)
    End Sub

End Class
