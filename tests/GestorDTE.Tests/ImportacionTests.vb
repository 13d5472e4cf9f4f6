''' <summary>
''' Received DTE XML of FMAESRE/FMAESRD imported as invoices and guides
''' through FrmImportacion, and the OC XML files' dates adjusted.
''' </summary>
Public Class ImportacionTests

    ''' <summary>
    ''' Today's date as yyyy-MM-dd text. It is the issue date written into every received XML and
    ''' into the seeded invoice and guide rows.
    ''' </summary>
    Private ReadOnly Hoy As String = Fecha(0)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this wipe and seed runs before every test. The
    ''' seed has order OCC 0000004501 from supplier 76555444, issued 3 days ago and due in 27, with
    ''' one line for 4 units of PROD01 worth 8000 net. It maps 7801234 to PROD01 and AB12 to PROD02,
    ''' and already holds invoice 0000000999 from 96726970-0 and guide 0000000777, which an import
    ''' must count as found but not add.
    ''' </summary>
    Public Sub New()
        Ejecuta("DELETE FROM FMAESRE", "DELETE FROM FMAESRD", "DELETE FROM FACTURAS", "DELETE FROM PRODFACTURAS",
                "DELETE FROM REFERENCIAS", "DELETE FROM GDOCS", "DELETE FROM PRODGUIAS", "DELETE FROM MAEEN",
                "DELETE FROM MAEEDO", "DELETE FROM MAEDDO", "DELETE FROM TABCODAL", "DELETE FROM MAEPR",
                "INSERT INTO MAEEN (KOEN, TIEN, RTEN, NOKOEN) VALUES ('76555444', 'P', '76555444-1', 'MADERAS DEL NORTE SPA')",
                "INSERT INTO MAEEDO (IDMAEEDO, TIDO, NUDO, ENDO, ENDOFI, FEEMDO, FE01VEDO, VANEDO, VAIVDO, VABRDO) VALUES (1, 'OCC', '0000004501', '76555444', '76555444-1', '" & Fecha(-3) & "', '" & Fecha(27) & "', 10000, 1900, 11900)",
                "INSERT INTO MAEDDO (IDMAEDDO, IDMAEEDO, TIDO, NUDO, KOPRCT, CAPRCO1, VANELI, VAIVLI) VALUES (1, 1, 'OCC', '0000004501', 'PROD01', 4, 8000, 1520)",
                "INSERT INTO TABCODAL (KOPRAL, KOPR) VALUES ('7801234', 'PROD01')",
                "INSERT INTO TABCODAL (KOPRAL, KOPR) VALUES ('AB12', 'PROD02')",
                "INSERT INTO MAEPR (KOPR, NOKOPR) VALUES ('PROD01', 'TORNILLO ROSCALATA 6X1')",
                "INSERT INTO MAEPR (KOPR, NOKOPR) VALUES ('PROD02', 'TUERCA HEXAGONAL 1/4')",
                "INSERT INTO FACTURAS (IDFACTURAS, NUDO, EMISION, VENCIMIENTO, TOTALFACTURA, ESTADO, RUTEMISOR, OCC) VALUES (7, '0000000999', '" & Hoy & "', '" & Hoy & "', 5950, 'P', '96726970-0', '0000004501')",
                "INSERT INTO GDOCS (ID, NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL) VALUES (3, '0000000777', '" & Hoy & "', '76555444-1', 'DISTRIBUIDORA CENTRAL S.A.', '78222260-0', 'AV. MATTA 100', 1000, 190, 1190)")
    End Sub

    ''' <summary>
    ''' Returns the date Dias days from today, negative for the past, as yyyy-MM-dd text, the form
    ''' the SQL literals and XML dates use; Fecha(-3) is the order's issue date three days back.
    ''' </summary>
    Private Shared Function Fecha(ByVal Dias As Integer) As String
        Return Today.AddDays(Dias).ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' A received DTE as the ERP keeps it in FMAESRD.XML, and its FMAESRE reception Dias days from today.
    ''' </summary>
    Private Sub Recibe(ByVal Id As Integer, ByVal Tipo As Integer, ByVal Folio As Integer, ByVal Emisor As String, ByVal Lineas As XElement(), ByVal Referencias As XElement(), Optional ByVal Dias As Integer = 0)
        ' Each element of Lineas and Referencias is embedded as a child of Documento, and an empty
        ' array adds nothing. The header totals are fixed at 10000 net, 1900 VAT and 11900 total
        ' whatever the lines add up to, which is why every stored header is expected to carry
        ' those figures. The due date is always 30 days after today, and the ID reads for example
        ' T33F1234.
        Dim Xml As String =
            <DTE version="1.0">
                <Documento ID=<%= "T" & Tipo & "F" & Folio %>>
                    <Encabezado>
                        <IdDoc><TipoDTE><%= Tipo %></TipoDTE><Folio><%= Folio %></Folio><FchEmis><%= Hoy %></FchEmis><FchVenc><%= Fecha(30) %></FchVenc></IdDoc>
                        <Emisor><RUTEmisor><%= Emisor %></RUTEmisor><RznSoc>DISTRIBUIDORA CENTRAL S.A.</RznSoc><GiroEmis>FERRETERIA</GiroEmis></Emisor>
                        <Receptor><RUTRecep>78222260-0</RUTRecep><RznSocRecep>COMERCIAL ANDINA LTDA</RznSocRecep><DirRecep>AV. MATTA 100</DirRecep></Receptor>
                        <Totales><MntNeto>10000</MntNeto><TasaIVA>19</TasaIVA><IVA>1900</IVA><MntTotal>11900</MntTotal></Totales>
                    </Encabezado>
                    <%= Lineas %>
                    <%= Referencias %>
                    <TED version="1.0"><DD><RE><%= Emisor %></RE><TD><%= Tipo %></TD><F><%= Folio %></F></DD><FRMT algoritmo="SHA1withRSA">c2lnbmF0dXJl</FRMT></TED>
                    <TmstFirma><%= Hoy %>T10:15:00</TmstFirma>
                </Documento>
            </DTE>.ToString()
        ' The reception and its document share Id, so IDSRE links them and GDOCS.IDSRD can be
        ' expected to equal it. FECHARE is the reception date that the cut-off test varies. Each
        ' single quote in the XML is doubled so the SQL literal stays closed.
        Ejecuta("INSERT INTO FMAESRE (IDSRE, FECHARE, HORAGRAB, ARCHIVO) VALUES (" & Id & ", '" & Fecha(Dias) & "', 36000, 'ENVIO" & Id & ".xml')",
                "INSERT INTO FMAESRD (IDSRD, IDSRE, TIPODTE, FOLIO, RUTEMISOR, XML) VALUES (" & Id & ", " & Id & ", '" & Tipo & "', '" & Folio & "', '" & Emisor & "', '" & Xml.Replace("'", "''") & "')")
    End Sub

    ''' <summary>
    ''' Cantidad is a string, so a fractional quantity keeps its point in the XML ("2.5"). The
    ''' stored value is expected back as "2,5", so the assertions assume a culture whose decimal
    ''' separator is a comma.
    ''' </summary>
    Private Function Linea(ByVal N As Integer, ByVal Codigo As String, ByVal Nombre As String, ByVal Cantidad As String, ByVal Monto As Integer) As XElement
        Return <Detalle><NroLinDet><%= N %></NroLinDet><CdgItem><TpoCodigo>INT1</TpoCodigo><VlrCodigo><%= Codigo %></VlrCodigo></CdgItem>
                   <NmbItem><%= Nombre %></NmbItem><QtyItem><%= Cantidad %></QtyItem><UnmdItem>UN</UnmdItem><MontoItem><%= Monto %></MontoItem></Detalle>
    End Function

    ''' <summary>
    ''' TpoDocRef is passed as text; the first test expects 801 to be stored as OCC and 52 as GDV.
    ''' </summary>
    Private Function Referencia(ByVal N As Integer, ByVal Tipo As String, ByVal Folio As String, ByVal Razon As String) As XElement
        Return <Referencia><NroLinRef><%= N %></NroLinRef><TpoDocRef><%= Tipo %></TpoDocRef><FolioRef><%= Folio %></FolioRef><FchRef><%= Hoy %></FchRef><RazonRef><%= Razon %></RazonRef></Referencia>
    End Function

    ''' <summary>
    ''' Opens the import window from the main window's button and works it with Trabajo.
    ''' </summary>
    Private Sub Importa(ByVal Trabajo As Action(Of FrmImportacion))
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ' The handler is given to Responde before the click that opens the import window, so it is
        ' in place when the window appears. It runs Trabajo on the window and then closes it.
        Responde(New Action(Of Form)(Sub(Dialogo)
                                         Trabajo(CType(Dialogo, FrmImportacion))
                                         Dialogo.Close()
                                     End Sub))
        Ventana.btnImportar.PerformClick()
        ' Disposes the My.Forms default instance, so the next access builds a new import window
        ' instead of reusing one with the dates, checkboxes and lists a test left in it.
        GestorDTE.My.MyProject.Forms.FrmImportacion.Dispose()
        Cierra(Ventana)
    End Sub

    Private Shared Function Filas(ByVal Texto As String) As List(Of String)
        ' Each result row becomes its values joined by "|", with DBNull as empty text. A row
        ' ending in NULL columns therefore ends in a run of pipes, which the first test trims.
        Return Consulta(Texto).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) CStr(If(IsDBNull(v), "", v))))).ToList()
    End Function

    ''' <summary>
    ''' Invoices 1234 and 999 (type 33) and guide 1235 (type 52) are received. Processing invoices
    ''' finds only the two type 33 documents and adds only 1234, because 999 from the same issuer is
    ''' already in FACTURAS. The existing 999 still gets its order's dates written.
    ''' </summary>
    <Fact>
    Public Sub ImportaLasFacturasRecibidasConSusLineasYReferencias()
        ' The code AB12-3 is expected to be stored as AB12 and resolved through TABCODAL to
        ' PROD02, and 2.5 units for 2000 give a unit price of 800. Line one matches the order
        ' line: 8000 / 4 = 2000 each on both sides.
        Recibe(1, 33, 1234, "96726970-0", {Linea(1, "7801234", "TORNILLO ROSCALATA 6X1", "4", 8000), Linea(2, "AB12-3", "TUERCA 1/4", "2.5", 2000)},
               {Referencia(1, "801", "4501", "ORDEN DE COMPRA"), Referencia(2, "52", "881", "GUIA DE DESPACHO")})
        Recibe(2, 33, 999, "96726970-0", {Linea(1, "7801234", "TORNILLO", "1", 5000)}, {})
        Recibe(3, 52, 1235, "96726970-0", {Linea(1, "7801234", "TORNILLO", "1", 5000)}, {})
        Dim Lista As New List(Of String)
        Dim Amarillas As New List(Of String)
        Dim Contadores As String = ""

        Importa(Sub(Importacion)
                    Importacion.btnProcesar.PerformClick()
                    For Each Item As ListViewItem In Importacion.ListView1.Items
                        ' Sub-items 6, 7 and 12 hold the order number, the order's issue date and
                        ' the supplier name. Folios come back padded to ten digits.
                        Lista.Add(Item.Text & "|" & Item.SubItems(6).Text & "|" & Item.SubItems(7).Text & "|" & Item.SubItems(12).Text)
                        If Item.BackColor = Color.Yellow Then Amarillas.Add(Item.Text)
                    Next
                    Contadores = Importacion.Label2.Text & " / " & Importacion.Label3.Text
                End Sub)

        ' No message was recorded during the import.
        Assert.Empty(Mensajes)
        Assert.Equal("Facturas Encontradas: 2 / Facturas Agregadas: 1", Contadores)
        ' CStr of a Date uses the current culture's short date form, the text the list is expected
        ' to show for the order date.
        Dim EmisionOC As String = CStr(Today.AddDays(-3))
        Assert.Equal({"0000001234|0000004501|" & EmisionOC & "|MADERAS DEL NORTE SPA", "0000000999|0000004501|" & EmisionOC & "|MADERAS DEL NORTE SPA"}, Lista)
        Assert.Equal({"0000001234"}, Amarillas)
        ' The first SELECT checks the new invoice: its dates and totals come from the XML, and the
        ' order's totals (11900, 10000, 1900) and supplier come from MAEEDO and MAEEN. The type 52
        ' reference's folio is padded into GUIA. The UNION part checks that 999 received its
        ' order's issue and due dates; its NULL columns leave trailing pipes that TrimEnd removes.
        Assert.Equal({"0000001234|" & Today & "|" & Today.AddDays(30) & "|10000|1900|11900|P|0000004501|96726970-0|76555444|MADERAS DEL NORTE SPA|11900|10000|1900|0000000881",
                      "0000000999|" & Today.AddDays(-3) & "|" & Today.AddDays(27)},
                     Filas("SELECT NUDO, EMISION, VENCIMIENTO, MONTONETO, IVA, TOTALFACTURA, ESTADO, OCC, RUTEMISOR, RUTSECUNDARIO, DESCPROVEEDORSEC, TOTALOC, NETOOC, IVAOC, GUIA FROM FACTURAS WHERE NUDO = '0000001234' " &
                           "UNION ALL SELECT NUDO, OCCEMISION, OCCVENCIMIENTO, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL FROM FACTURAS WHERE NUDO = '0000000999'").
                         Select(Function(f) f.TrimEnd("|"c)))
        ' IDFACTURAS of the new invoice is set by the import, so it is read back to build the
        ' expected detail rows.
        Dim Id As Object = Valor("SELECT IDFACTURAS FROM FACTURAS WHERE NUDO = '0000001234'")
        ' PROD01 carries the order line's 4 units, 2000 unit price and 8000 total. PROD02 is not
        ' on the order, so its order columns are zero. DESCRANDOM is the MAEPR name, while
        ' DESCRIPCION keeps the name from the XML.
        Assert.Equal({Id & "|0000001234|1|7801234|PROD01|TORNILLO ROSCALATA 6X1|TORNILLO ROSCALATA 6X1|4|2000|8000|4|2000|8000|0000000881",
                      Id & "|0000001234|2|AB12|PROD02|TUERCA 1/4|TUERCA HEXAGONAL 1/4|2,5|800|2000|0|0|0|0000000881"},
                     Filas("SELECT IDFACTURAS, NUDO, LINEA, CODALT, PRODUCTO, DESCRIPCION, DESCRANDOM, CANTIDAD, PUNITARIO, TLINEA, CANTIDADOC, PUNITARIOOC, TLINEAOC, GUIA FROM PRODFACTURAS ORDER BY LINEA"))
        ' References keep their line numbers and unpadded folios, with 801 stored as OCC and 52 as
        ' GDV.
        Assert.Equal({"0000001234|1|OCC|4501|ORDEN DE COMPRA", "0000001234|2|GDV|881|GUIA DE DESPACHO"},
                     Filas("SELECT NUDO, LINEA, TIDO, FOLIO, RAZON FROM REFERENCIAS ORDER BY LINEA"))
    End Sub

    ''' <summary>
    ''' Guides 1500 and 777 and invoice 1501 are received from supplier 76555444-1. The guide run
    ''' finds the two type 52 documents and adds only 1500, because 777 is already in GDOCS.
    ''' </summary>
    <Fact>
    Public Sub ImportaLasGuiasRecibidasConSusLineas()
        Recibe(1, 52, 1500, "76555444-1", {Linea(1, "7801234", "TORNILLO ROSCALATA 6X1", "3", 1500), Linea(2, "AB12", "TUERCA 1/4", "2.5", 1000)}, {})
        Recibe(2, 52, 777, "76555444-1", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {})
        Recibe(3, 33, 1501, "76555444-1", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {})
        Dim Lista As New List(Of String)
        Dim Contadores As String = ""

        Importa(Sub(Importacion)
                    ' The receptions are dated today, Recibe's default, so a start date of today
                    ' includes them.
                    Importacion.dtGFechaInicial.Value = Today
                    Importacion.Button1.PerformClick()
                    For Each Item As ListViewItem In Importacion.ListView2.Items
                        ' Sub-item 3 is the issuer name and 8 the total, shown with a dot as
                        ' thousands separator. 777 shows 1.190, the total of its existing GDOCS
                        ' row, not the XML's 11900.
                        Lista.Add(Item.Text & "|" & Item.SubItems(3).Text & "|" & Item.SubItems(8).Text)
                    Next
                    Contadores = Importacion.lblGuiasEncontradas.Text & " / " & Importacion.lblGuiasAgregadas.Text
                End Sub)

        Assert.Empty(Mensajes)
        Assert.Equal("Guias Encontradas: 2 / Guias Agregadas: 1", Contadores)
        Assert.Equal({"0000001500|DISTRIBUIDORA CENTRAL S.A.|11.900", "0000000777|DISTRIBUIDORA CENTRAL S.A.|1.190"}, Lista)
        Dim Id As Object = Valor("SELECT ID FROM GDOCS WHERE NUDO = '0000001500'")
        ' The header amounts come from the XML, and IDSRD is the FMAESRD row the guide was read
        ' from.
        Assert.Equal({"0000001500|" & Today & "|76555444-1|DISTRIBUIDORA CENTRAL S.A.|78222260-0|AV. MATTA 100|10000|1900|11900|1"},
                     Filas("SELECT NUDO, EMISION, EMISOR, NOMBRE, RECEPTOR, DIRECCION, NETO, IVA, TOTAL, IDSRD FROM GDOCS WHERE ID = " & Id))
        ' Unit prices are amount over quantity: 1500 / 3 = 500 and 1000 / 2.5 = 400. Here AB12 has
        ' no suffix and is stored as sent.
        Assert.Equal({Id & "|0000001500|7801234|TORNILLO ROSCALATA 6X1|3|UN|500|1500|76555444-1|" & Today,
                      Id & "|0000001500|AB12|TUERCA 1/4|2,5|UN|400|1000|76555444-1|" & Today},
                     Filas("SELECT IDDOCUMENTO, NUDO, CODIGO, NOMBRE, CANTIDAD, UNIDAD, PUNITARIO, TOTAL, EMISOR, FECHA FROM PRODGUIAS ORDER BY ID"))
        ' Guide 777 was not inserted a second time.
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM GDOCS WHERE NUDO = '0000000777'")))
    End Sub

    ''' <summary>
    ''' Receptions range from 5 days back to 3 ahead, and both runs take two days back through
    ''' today. Stored: invoice 2001 (yesterday) and guide 3001 (today), so today, the end date, is
    ''' included. Dropped for date: 2002 and 3002 (5 back), and 2004, 3005 and 3003 (after today).
    ''' Invoice 2003 and guide 3004, though received today, are also expected to be left out.
    ''' </summary>
    <Fact>
    Public Sub ConFechaDeCorteImportaSoloLasRecepcionesDelRango()
        ' 2001's only line has no item code (CdgItem is optional).
        Recibe(1, 33, 2001, "96726970-0", {<Detalle><NroLinDet>1</NroLinDet><NmbItem>TORNILLO</NmbItem><QtyItem>1</QtyItem><MontoItem>1000</MontoItem></Detalle>}, {}, -1)
        Recibe(2, 33, 2002, "96726970-0", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {}, -5)
        Recibe(3, 33, 2003, "76555444-1", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {}, 0)
        Recibe(4, 52, 3001, "76555444-1", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {}, 0)
        Recibe(5, 52, 3002, "76555444-1", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {}, -5)
        Recibe(6, 52, 3003, "76555444-1", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {}, 3)
        Recibe(7, 52, 3004, "78222260-0", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {}, 0)
        Recibe(8, 33, 2004, "96726970-0", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {}, 1)
        Recibe(9, 52, 3005, "76555444-1", {Linea(1, "7801234", "TORNILLO", "1", 1000)}, {}, 1)

        Importa(Sub(Importacion)
                    ' Invoices are processed first, then guides on the same window; each run sets
                    ' its own start date, cut-off checkbox and end date.
                    Importacion.dtFechaInicial.Value = Today.AddDays(-2)
                    Importacion.chkCorte.Checked = True
                    Importacion.dtFechaFinal.Value = Today
                    Importacion.btnProcesar.PerformClick()
                    Importacion.dtGFechaInicial.Value = Today.AddDays(-2)
                    Importacion.chkCorteGuia.Checked = True
                    Importacion.dtGFechaFinal.Value = Today
                    Importacion.Button1.PerformClick()
                End Sub)

        Assert.Empty(Mensajes)
        ' Only the seeded 999 and 777 sit beside the documents kept by the date range.
        Assert.Equal({"0000000999", "0000002001"}, Filas("SELECT NUDO FROM FACTURAS ORDER BY NUDO"))
        Assert.Equal({"0000000777", "0000003001"}, Filas("SELECT NUDO FROM GDOCS ORDER BY NUDO"))
    End Sub

    ''' <summary>
    ''' Mono's File.SetCreationTime changes nothing on Linux, so there the test can only see the
    ''' handler read every OC file down to oc/cabecera/fecha_generacion without failing; where the
    ''' platform keeps creation times it also checks the date set.
    ''' </summary>
    <Fact>
    Public Sub AjustaLaFechaDeCreacionDeLosArchivosDeOrdenes()
        Dim Ventana As frmPrincipal = VentanaPrincipal()
        ' The GUID in the name gives each run its own folder.
        Dim Carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "OCXML" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Carpeta)
        ' sCarpetaOCXML is shared state pointed at the new folder for the click. Its old value is
        ' kept so Finally can put it back for later tests.
        Dim Carpeta0 As String = sCarpetaOCXML
        sCarpetaOCXML = Carpeta
        For Each Orden As Integer In {4501, 4502}
            ' The date text starts with "0" plus Orden - 4500, so 4501 gets 01 and 4502 gets 02.
            ' The assertions read it as day-month-year with the time kept.
            IO.File.WriteAllText(IO.Path.Combine(Carpeta, "oc_" & Orden & ".xml"),
                "<?xml version=""1.0"" encoding=""ISO-8859-1""?>" & vbCrLf &
                "<oc><cabecera><numero_orden>" & Orden & "</numero_orden><fecha_generacion>0" & (Orden - 4500) & "-12-2026 10:15:00</fecha_generacion>" &
                "<descripcion_forma_pago>30 DIAS FECHA FACTURA</descripcion_forma_pago></cabecera><detalle><item><codigo>7801234</codigo></item></detalle></oc>")
        Next
        Try
            Ventana.btnAjustarFecha.PerformClick()
            If Environment.OSVersion.Platform <> PlatformID.Unix Then
                Assert.Equal(New Date(2026, 12, 1, 10, 15, 0), IO.File.GetCreationTime(IO.Path.Combine(Carpeta, "oc_4501.xml")))
                Assert.Equal(New Date(2026, 12, 2, 10, 15, 0), IO.File.GetCreationTime(IO.Path.Combine(Carpeta, "oc_4502.xml")))
            End If
        Finally
            ' Runs even when an assertion fails: it restores the folder setting, deletes the
            ' folder with its files and closes the main window.
            sCarpetaOCXML = Carpeta0
            IO.Directory.Delete(Carpeta, True)
            Cierra(Ventana)
        End Try
    End Sub

End Class
