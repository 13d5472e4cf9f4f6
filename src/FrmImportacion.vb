''' <summary>
''' Imports received XML documents into local tables and shows each one in a list. Invoices go to
''' FACTURAS, PRODFACTURAS and REFERENCIAS, and dispatch guides go to GDOCS and PRODGUIAS. Each
''' button runs ProcesaFacturas or ProcesaGuias. Each of these reads reception rows of one document
''' type for a date range, then preloads existing documents so that duplicates can be found by their
''' zero-padded folio (NUDO). It then passes each row's XML to ProcesaXml or ProcesaGuiaXml, which
''' walk the Encabezado, Detalle, Referencia and TED nodes in order. Those functions keep state in a
''' local structure, write new records when they reach TED, and add a ListView row. The form-level
''' entity and product masters are shared by both paths, and ProcesaFacturas reloads them before its
''' loop. Invoices are also matched against purchase-order rows in MAEEDO and MAEDDO.
''' </summary>
Public Class FrmImportacion
    ''' <summary>
    ''' Entity master shared by the whole form. ProcesaFacturas reloads it with KOEN, TIEN, RTEN and
    ''' NOKOEN. ProcesaXml then searches it by RTEN and KOEN and filters its Datos table on NOKOEN,
    ''' so those columns must stay in the reload query.
    ''' </summary>
    Public oMaestroEntidades As New clsTablaMAEEN
    ''' <summary>
    ''' Product master that is passed to both XML functions. Only ProcesaFacturas loads it (KOPR,
    ''' NOKOPR), so guide processing gets whatever it held from the last invoice run, if any.
    ''' </summary>
    Public oMaestProductos As New clsTablaMAEPR
    Private Sub FrmImportacion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Startup sets both invoice dates and gives the entity master a first load.
        Inicializa()
    End Sub
    Private Sub Inicializa()
        ' Setting dtFechaInicial raises its ValueChanged handler, which also copies the value into
        ' dtFechaFinal. The next line sets the same value again.
        dtFechaInicial.Value = Today
        dtFechaFinal.Value = Today
        ' This first load fetches only KOEN and RTEN for TIEN 'P'. ProcesaFacturas replaces it
        ' with a wider column set before any code reads NOKOEN.
        oMaestroEntidades.EjecutaQry("SELECT KOEN, RTEN FROM MAEEN WHERE TIEN = 'P'")
    End Sub

    ''' <summary>
    ''' Guide import: queries reception rows of TIPODTE 52 from the guide date pickers and preloads
    ''' recent GDOCS for duplicate checks. It then feeds each row's XML to ProcesaGuiaXml, adding up
    ''' its 0/1 results as the count of new guides.
    ''' </summary>
    Private Sub ProcesaGuias()
        Dim oRecep As New clsTablaRECEPCIONES
        Dim oTabAlt As New clsTablaTABCODAL
        Dim nCont As Integer = 0
        Dim nAgregadas As Integer
        ' fInicial is passed to ProcesaGuiaXml. fFinal keeps the picker value unless the final
        ' date is enabled, and only in that case is it used.
        Dim fInicial As Date = dtGFechaInicial.Value
        Dim fFinal As Date = dtGFechaFinal.Value

        Cursor = Cursors.WaitCursor
        ListView2.Items.Clear()
        ' Switches to the tab at index 1 so the list and progress bar being filled are visible.
        ' This relies on the "Guias" tab being second.
        If TabControl1.SelectedTab.Text <> "Guias" Then
            TabControl1.SelectTab(1)
        End If

        lblGuiasAgregadas.Text = "Guias Agregadas: "
        lblGuiasEncontradas.Text = "Guias Encontradas: "
        ' Lets the form repaint the cleared labels before the long query blocks the UI thread.
        Application.DoEvents()

        ' The start date is written as year-month-day text with two-digit month and day and parsed
        ' with CONVERT style 102. For example, month 3 and day 5 become "03" and "05" at 00:00:00,
        ' so rows from that midnight on are taken. One issuer RUT is excluded by literal.
        Dim sQry As String = "SELECT SRD.IDSRD, SRE.IDSRE, SRD.TIPODTE, SRD.FOLIO, SRD.RUTEMISOR, SRD.ESACEP AS ESACEPD, SRD.DESACEP AS DESACEPD, " & _
                                "COALESCE (SRD.ESACEPSII, - 666) AS ESACEPSII, SRD.DESACEPSII, SRE.FECHARE, SRE.HORAGRAB, SRE.ESACEP AS ESACEPE, " & _
                                "SRE.ARCHIVO, SRE.DESACEP AS DESACEPE, SRD.XML " & _
                        "FROM FMAESRE AS SRE WITH (NOLOCK) LEFT OUTER JOIN " & _
                                "FMAESRD AS SRD WITH (NOLOCK) ON SRD.IDSRE = SRE.IDSRE " & _
                        "WHERE (SRD.TIPODTE = 52) AND (SRE.FECHARE >= CONVERT(DATETIME, '" & fInicial.Year.ToString & "-" & Format(fInicial.Month, "00") & "-" & Format(fInicial.Day, "00") & " 00:00:00', 102)) AND RUTEMISOR NOT LIKE '78222260-0'"

        ' With the final date disabled the range is open-ended and only the lower bound applies.
        If dtGFechaFinal.Enabled Then
            ' One day is added so that "< next midnight" includes all of the final day.
            fFinal = DateAdd(DateInterval.Day, 1, dtGFechaFinal.Value)
            sQry &= " AND (SRE.FECHARE < CONVERT(DATETIME, '" & fFinal.Year.ToString & "-" & Format(fFinal.Month, "00") & "-" & Format(fFinal.Day, "00") & " 00:00:00', 102))"
        End If
        ' Each resulting row carries its document XML, which is read through oRecep.XML in the
        ' loop.
        oRecep.EjecutaQry(sQry)

        Dim oGDocs As New clsTablaGDOCS
        Dim oProdGuias As New clsTablaPRODGUIAS
        With oGDocs
            ' Loads guides emitted from 30 days before the start date. This object is the one
            ' ProcesaGuiaXml searches by NUDO, so the window decides which earlier guides count as
            ' already imported.
            .Parametros.Add(New SqlClient.SqlParameter With {.ParameterName = "FechaEmision", .DbType = DbType.Date, .Value = DateAdd(DateInterval.Day, -30, dtGFechaInicial.Value)})
            .EjecutaQry("SELECT * FROM GDOCS WITH (NOLOCK) WHERE EMISION >= @FechaEmision ")
        End With

        ProgressBar2.Minimum = 0
        ' The bar's maximum is the row count. The loop sets Value before incrementing, so it runs
        ' 0 to count-1 and never exceeds Maximum.
        ProgressBar2.Maximum = oRecep.Datos.Rows.Count
        ProgressBar2.Value = 0
        oRecep.MoveFirst()
        ' Shows the number of rows found before any parsing starts.
        lblGuiasEncontradas.Text = "Guias Encontradas: " & FormatNumber(oRecep.Datos.Rows.Count, 0)
        Application.DoEvents()
        nAgregadas = 0
        Dim nContParc As Integer = 0

        Do While Not oRecep.EOF
            ' Each call returns 1 when the guide was not found in oGDocs and 0 otherwise.
            nAgregadas += ProcesaGuiaXml(oRecep.XML, fInicial, oGDocs, oProdGuias, oTabAlt, oMaestProductos, oRecep)

            oRecep.MoveNext()
            ProgressBar2.Value = nCont
            nCont += 1
            nContParc += 1
            ' Refreshes the label and pumps messages once every ten rows (nContParc goes 0 to 9,
            ' then resets on the tenth), so the form stays responsive without repainting for every
            ' row.
            If nContParc > 9 Then
                nContParc = 0
                lblGuiasAgregadas.Text = "Guias Agregadas: " & FormatNumber(nAgregadas, 0)
                Application.DoEvents()
            End If
        Loop

        ' Final refresh, because the loop updates the label only on each tenth row.
        lblGuiasAgregadas.Text = "Guias Agregadas: " & FormatNumber(nAgregadas, 0)
        ProgressBar2.Value = 0
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Parses one guide XML and walks the children of its document node in document order.
    ''' Encabezado decides whether the guide is new, Detalle builds the product lines, and TED
    ''' writes the header and lines (for new guides) and adds the list row. Writing happens at TED,
    ''' so Encabezado and Detalle must come before it. Returns 1 for a guide not found in oGui,
    ''' otherwise 0.
    ''' </summary>
    Private Function ProcesaGuiaXml(ByVal sXml As String, ByVal FechaInicial As Date, ByVal oGui As clsTablaGDOCS, ByVal oProdGuias As clsTablaPRODGUIAS, ByVal cAlt As clsTablaTABCODAL, ByVal MaestroPr As clsTablaMAEPR, ByRef oDTE As clsTablaRECEPCIONES) As Integer
        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.LoadXml(sXml)
        Dim Nodos As Xml.XmlNodeList = xmlDoc.ChildNodes
        Dim Nodo As Xml.XmlNode = Nodos.Item(0)
        ' Takes the first child of the document and then its first child as the node holding
        ' Encabezado, Detalle and TED. The XML is expected to have exactly that nesting.
        Dim nodoDocumentos As Xml.XmlNode = Nodo.ChildNodes(0)
        Dim NLinea As Integer, nIdDocu As Integer
        ' Stays 0 unless Encabezado finds no stored guide with this folio.
        ProcesaGuiaXml = 0
        Dim Guia As _Guia

        ' Productos starts with one empty slot whose NLinea is 0. The write loop stops at the
        ' first such slot, so an empty array still ends the loop cleanly.
        ReDim Guia.Productos(0)
        For Each nodoDTE As Xml.XmlNode In nodoDocumentos.ChildNodes
            If nodoDTE.Name = "Encabezado" Then
                Dim oIdDoc As Xml.XmlNode = nodoDTE.Item("IdDoc")
                Dim nFolio As String = oIdDoc.Item("Folio").FirstChild.Value
                Dim fEmision As Date = CDate(oIdDoc.Item("FchEmis").FirstChild.Value)
                Dim nodoEmisor As Xml.XmlNode = nodoDTE.Item("Emisor")
                Dim nodoReceptor As Xml.XmlNode = nodoDTE.Item("Receptor")
                Dim nodoTotales As Xml.XmlNode = nodoDTE.Item("Totales")

                ' The folio goes through Ceros_Izquierda with width 10, giving the same NUDO form
                ' that is stored and searched in GDOCS.
                Guia.Nudo = Ceros_Izquierda(oIdDoc.Item("Folio").FirstChild.Value, 10)
                ' Any result of 0 or less is treated as not found, and the header fields are
                ' filled from the XML.
                nIdDocu = oGui.Buscar(Guia.Nudo, "NUDO")
                If nIdDocu <= 0 Then
                    ProcesaGuiaXml = 1
                    Guia.Emision = CDate(oIdDoc.Item("FchEmis").FirstChild.Value)
                    Guia.RutEmisor = nodoEmisor.Item("RUTEmisor").FirstChild.Value
                    Guia.NombreEmisor = nodoEmisor.Item("RznSoc").FirstChild.Value
                    Guia.RutReceptor = nodoReceptor.Item("RUTRecep").FirstChild.Value
                    Guia.Direccion = nodoReceptor.Item("DirRecep").FirstChild.Value
                    Guia.Neto = CDbl(nodoTotales.Item("MntNeto").FirstChild.Value)
                    Guia.IVA = CDbl(nodoTotales.Item("IVA").FirstChild.Value)
                    Guia.Total = CDbl(nodoTotales.Item("MntTotal").FirstChild.Value)
                End If
            ElseIf nodoDTE.Name = "Detalle" Then
                ' Lines are collected only for guides that were not found. For existing guides the
                ' stored copy is shown instead.
                If nIdDocu <= 0 Then
                    NLinea = CInt(nodoDTE.Item("NroLinDet").FirstChild.Value)
                    ' NroLinDet is 1-based and is turned into an array index. A line numbered 0
                    ' becomes -1 and is skipped.
                    NLinea = NLinea - 1
                    If NLinea <> -1 Then
                        ReDim Preserve Guia.Productos(NLinea + 1)
                        ' Stores the 1-based line number back. A non-zero NLinea is what the write
                        ' loop uses to tell a filled slot from the end marker.
                        Guia.Productos(NLinea).NLinea = NLinea + 1
                        Dim nodoCodigo As Xml.XmlNode = nodoDTE.Item("CdgItem")
                        ' CdgItem is optional, and its absence leaves an empty code.
                        If Not IsNothing(nodoCodigo) Then
                            Guia.Productos(NLinea).Codigo = nodoCodigo.Item("VlrCodigo").InnerText
                        Else
                            Guia.Productos(NLinea).Codigo = ""
                        End If
                        Guia.Productos(NLinea).Nombre = nodoDTE.Item("NmbItem").FirstChild.Value
                        Dim nodoUnidad As Xml.XmlNode = nodoDTE.Item("UnmdItem")
                        If IsNothing(nodoUnidad) Then
                            Guia.Productos(NLinea).Unidad = ""
                        ElseIf nodoUnidad.FirstChild.Value.Length > 10 Then
                            Guia.Productos(NLinea).Unidad = nodoUnidad.FirstChild.Value.Substring(0, 10)
                        Else
                            Guia.Productos(NLinea).Unidad = nodoUnidad.FirstChild.Value
                        End If
                        ' The decimal point is turned into a comma before CDbl, which parses with
                        ' the current culture. A comma-decimal culture reads "2.5" as 2,5, that
                        ' is, two and a half.
                        Guia.Productos(NLinea).Cantidad = CDbl(nodoDTE.Item("QtyItem").FirstChild.Value.Replace(".", ","))
                        ' The date text comes from the Encabezado already processed, so the header
                        ' must precede the details.
                        Guia.Productos(NLinea).Fecha = CStr(Guia.Emision)
                        ' PrcItem is optional and defaults to 0. The value read here is replaced
                        ' below in any case.
                        Dim nodoPrecio As Xml.XmlNode = nodoDTE.SelectSingleNode("PrcItem")
                        If Not IsNothing(nodoPrecio) Then
                            Guia.Productos(NLinea).PUnitario = CDbl(nodoDTE.Item("PrcItem").FirstChild.Value.Replace(".", ","))
                        Else
                            Guia.Productos(NLinea).PUnitario = 0
                        End If
                        Guia.Productos(NLinea).Total = CDbl(nodoDTE.Item("MontoItem").FirstChild.Value.Replace(".", ","))
                        Guia.Productos(NLinea).Emisor = Guia.RutEmisor
                        ' Unit price is recomputed as line total divided by quantity. For example,
                        ' MontoItem 1000 and QtyItem 4 give 250. A quantity of 0 gives an infinite
                        ' or NaN double rather than an exception.
                        Guia.Productos(NLinea).PUnitario = Guia.Productos(NLinea).Total / Guia.Productos(NLinea).Cantidad
                    End If
                End If
            ElseIf nodoDTE.Name = "TED" Then
                ' The header and lines are written only when Buscar returned exactly 0. Any other
                ' value takes the Else branch and shows the stored record.
                If nIdDocu = 0 Then
                    ' Takes the next ID from the GDOCS object. That ID also becomes IDDOCUMENTO of
                    ' every product line written below.
                    oGui.ID = oGui.ProximoID
                    oGui.NUDO = Guia.Nudo
                    oGui.EMISOR = Guia.RutEmisor
                    oGui.NOMBRE = Guia.NombreEmisor
                    oGui.RECEPTOR = Guia.RutReceptor
                    oGui.DIRECCION = Guia.Direccion
                    oGui.EMISION = CStr(Guia.Emision)
                    oGui.NETO = Guia.Neto
                    oGui.IVA = Guia.IVA
                    oGui.TOTAL = Guia.Total
                    ' Links the guide to the reception detail row it was read from, which is the
                    ' current row of the reader passed in.
                    oGui.IDSRD = oDTE.IDSRD
                    oGui.Agregar()

                    ' Walks the product slots in order and stops at the first one with NLinea 0,
                    ' which is the trailing marker or an unfilled gap.
                    For Each PG As _ProdGuias In Guia.Productos
                        If PG.NLinea = 0 Then Exit For
                        With oProdGuias
                            .ID = CInt(.ProximoID)
                            .NUDO = Guia.Nudo
                            .CANTIDAD = PG.Cantidad
                            .CODIGO = PG.Codigo
                            .EMISOR = PG.Emisor
                            .FECHA = PG.Fecha
                            ' Parent link to the guide header just added, through the ID set on
                            ' oGui before Agregar.
                            .IDDOCUMENTO = oGui.ID
                            .NOMBRE = PG.Nombre
                            .PUNITARIO = PG.PUnitario
                            .TOTAL = PG.Total
                            .UNIDAD = PG.Unidad
                            .Agregar()
                        End With
                    Next
                Else
                    ' For a guide that is already stored, the list row is filled from oGui's
                    ' current values, as left by the earlier Buscar.
                    Guia.Nudo = oGui.NUDO
                    Guia.RutEmisor = oGui.EMISOR
                    Guia.NombreEmisor = oGui.NOMBRE
                    Guia.RutReceptor = oGui.RECEPTOR
                    Guia.Direccion = oGui.DIRECCION
                    Guia.Emision = CDate(oGui.EMISION)
                    Guia.Neto = oGui.NETO
                    Guia.IVA = oGui.IVA
                    Guia.Total = oGui.TOTAL
                End If

                ' Exactly one list row is added per guide, at its TED node, whether the guide is
                ' new or already stored.
                Dim oListItem As New ListViewItem
                oListItem.Text = Guia.Nudo.Trim
                oListItem.SubItems.Add(CStr(Guia.Emision))
                oListItem.SubItems.Add(Guia.RutEmisor.Trim)
                oListItem.SubItems.Add(Guia.NombreEmisor.Trim)
                oListItem.SubItems.Add(Guia.RutReceptor.Trim)
                oListItem.SubItems.Add(Guia.Direccion.Trim)
                oListItem.SubItems.Add(FormatNumber(Guia.Neto, 0))
                oListItem.SubItems.Add(FormatNumber(Guia.IVA, 0))
                oListItem.SubItems.Add(FormatNumber(Guia.Total, 0))
                ListView2.Items.Add(oListItem)

            End If
        Next nodoDTE
    End Function
    ''' <summary>
    ''' Invoice import: queries reception rows of TIPODTE 33 from one issuer RUT for the chosen
    ''' dates. It preloads FACTURAS from 15 days before the start and reloads the alternate-code,
    ''' entity and product tables. It then runs ProcesaXml on each row and adds up the number of new
    ''' invoices.
    ''' </summary>
    Private Sub ProcesaFacturas()
        Dim oRecep As New clsTablaRECEPCIONES
        Dim oTabAlt As New clsTablaTABCODAL
        Dim nCont As Integer = 0
        Dim nAgregadas As Integer
        Dim fInicial As Date = dtFechaInicial.Value
        ' Moved one day past the final date so the range below can use "less than next midnight".
        Dim fFinal As Date = DateAdd(DateInterval.Day, 1, dtFechaFinal.Value)

        Cursor = Cursors.WaitCursor
        ' Tab index 0 is expected to be the "Facturas" tab.
        If TabControl1.SelectedTab.Text <> "Facturas" Then
            TabControl1.SelectTab(0)
        End If
        ListView1.Items.Clear()
        Label3.Text = "Facturas Agregadas: "
        Label2.Text = "Facturas Encontradas: "
        Application.DoEvents()

        Dim sQry As String = "SELECT SRD.IDSRD, SRE.IDSRE, SRD.TIPODTE, SRD.FOLIO, SRD.RUTEMISOR, SRD.ESACEP AS ESACEPD, SRD.DESACEP AS DESACEPD, " & _
                                "COALESCE (SRD.ESACEPSII, - 666) AS ESACEPSII, SRD.DESACEPSII, SRE.FECHARE, SRE.HORAGRAB, SRE.ESACEP AS ESACEPE, " & _
                                "SRE.ARCHIVO, SRE.DESACEP AS DESACEPE, SRD.XML " & _
                        "FROM FMAESRE AS SRE WITH (NOLOCK) LEFT OUTER JOIN " & _
                                "FMAESRD AS SRD WITH (NOLOCK) ON SRD.IDSRE = SRE.IDSRE " & _
                        "WHERE (SRD.TIPODTE = 33) AND (SRD.RUTEMISOR = '96726970-0') "

        ' With a final date the filter is a half-open range built from {d 'yyyy-mm-dd'} date
        ' literals. Without one it compares FECHARE to the start day's midnight value only.
        If dtFechaFinal.Enabled Then
            fFinal = DateAdd(DateInterval.Day, 1, dtFechaFinal.Value)
            ' The end date was moved one day ahead, so the range takes in the whole chosen final day
            ' up to, but not including, the next midnight.
            sQry &= "AND (SRE.FECHARE >= {d '" & fInicial.Year.ToString & "-" & Format(fInicial.Month, "00") & "-" & Format(fInicial.Day, "00") & "'}" & _
                                    " AND SRE.FECHARE < {d '" & fFinal.Year.ToString & "-" & Format(fFinal.Month, "00") & "-" & Format(fFinal.Day, "00") & " '})"
        Else
            sQry &= "AND (SRE.FECHARE = {d '" & fInicial.Year.ToString & "-" & Format(fInicial.Month, "00") & "-" & Format(fInicial.Day, "00") & "'})"
        End If
        ' Runs the reception query; its rows drive the loop below.
        oRecep.EjecutaQry(sQry)

        Dim oFact As New clsTablaFACTURAS
        Dim oProdFact As New clsTablaPRODFACTURAS
        With oFact
            ' Loads invoices emitted from 15 days before the start. This object is the one
            ' ProcesaXml searches by NUDO and then updates, so the window decides which invoices
            ' count as already imported.
            .Parametros.Add(New SqlClient.SqlParameter With {.ParameterName = "FechaEmision", .DbType = DbType.Date, .Value = DateAdd(DateInterval.Day, -15, dtFechaInicial.Value)})
            .EjecutaQry("SELECT * FROM FACTURAS WITH (NOLOCK) WHERE EMISION >= @FechaEmision ")
        End With
        ' Refreshes the alternate-code table that ProcesaXml uses to map line codes to products.
        oTabAlt.RecargaDatosTabla()
        ' Reload with NOKOEN and TIEN 'P' or 'A'. ProcesaXml reads NOKOEN and filters Datos on it,
        ' so the narrower startup query would not be enough.
        oMaestroEntidades.EjecutaQry("SELECT KOEN, TIEN, RTEN, NOKOEN FROM MAEEN WITH (NOLOCK) WHERE TIEN IN ('P','A')")
        oMaestroEntidades.MoveFirst()
        ' The product master is loaded here so ProcesaXml can read NOKOPR for mapped products.
        oMaestProductos.EjecutaQry("SELECT KOPR, NOKOPR FROM MAEPR WITH (NOLOCK)")

        ProgressBar1.Minimum = 0
        ProgressBar1.Maximum = oRecep.Datos.Rows.Count
        ProgressBar1.Value = 0
        oRecep.MoveFirst()
        Label2.Text = "Facturas Encontradas: " & FormatNumber(oRecep.Datos.Rows.Count, 0)
        Application.DoEvents()
        nAgregadas = 0
        Dim nContParc As Integer = 0

        Do While Not oRecep.EOF
            ' Each call returns 1 for an invoice that was added and 0 for one already present.
            nAgregadas += ProcesaXml(oRecep.XML, fInicial, oFact, oProdFact, oTabAlt, oMaestProductos)

            oRecep.MoveNext()
            ' As in the guide loop, Value lags the counter by one so it stays within Maximum.
            ProgressBar1.Value = nCont
            nCont += 1
            nContParc += 1
            If nContParc > 9 Then
                nContParc = 0
                ' Label and message pump run once every ten rows.
                Label3.Text = "Facturas Agregadas: " & FormatNumber(nAgregadas, 0)
                Application.DoEvents()
            End If
        Loop

        Label3.Text = "Facturas Agregadas: " & FormatNumber(nAgregadas, 0)
        ProgressBar1.Value = 0
        Cursor = Cursors.Default
    End Sub
    Private Sub ChkCorte_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCorte.CheckedChanged
        ' The final-date picker's enabled state is what ProcesaFacturas checks to choose between a
        ' date range and a single day.
        If chkCorte.Checked Then
            dtFechaFinal.Enabled = True
        Else
            dtFechaFinal.Enabled = False
        End If
    End Sub

    Private Sub BtnProcesar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcesar.Click
        ' This button only imports invoices; guides are run from Button1.
        ProcesaFacturas()
    End Sub

    ''' <summary>
    ''' Parses one invoice XML. Encabezado either reloads an existing invoice and jumps to Salta, or
    ''' inserts a new FACTURAS row. For a new invoice, each Detalle fills xFact.Lineas. Each
    ''' Referencia writes a REFERENCIAS row and may set the order, guide and secondary provider on
    ''' the invoice. TED maps and writes the product lines. The invoice always ends as one ListView
    ''' row. Returns 1 only when a new invoice was added.
    ''' </summary>
    Private Function ProcesaXml(ByVal sArcXml As String, ByVal fInicial As Date, ByVal oFact As clsTablaFACTURAS, oProdFact As clsTablaPRODFACTURAS, ByVal CodAlt As clsTablaTABCODAL, ByVal OmAEpR As clsTablaMAEPR) As Integer
        Dim SArcSal As String = Application.LocalUserAppDataPath & "\temp.xml"

        Dim xmlDoc As New Xml.XmlDocument
        xmlDoc.LoadXml(sArcXml)
        Dim Nodos As Xml.XmlNodeList = xmlDoc.ChildNodes
        Dim Nodo As Xml.XmlNode = Nodos.Item(0)
        ' Same nesting as the guide XML: the children of the document's first child hold the
        ' Encabezado, Detalle, Referencia and TED nodes.
        Dim nodoDocumentos As Xml.XmlNode = Nodo.ChildNodes(0)

        ' xFact gathers header, order and line data across nodes and feeds both the database
        ' writes and the list row.
        Dim xFact As _Factura
        Dim sCondVenta As String = ""
        Dim NombreArc As String = ""
        Dim Folio As String = ""
        Dim dMtoNeto As Double = 0
        Dim dIva As Double = 0
        Dim dTotFac As Double = 0
        Dim dTLinea As Double = 0
        Dim sProv As String = ""
        Dim nId As Long = 0
        Dim oFacturas As New clsTablaFACTURAS
        Dim nIdDocu As Integer = 0
        ' oEnc holds purchase-order header rows from MAEEDO and OmAEdD holds order line rows from
        ' MAEDDO. Both are requeried per lookup.
        Dim oEnc As clsTablaMAEEDO
        Dim oListItem As New ListViewItem
        Dim OmAEdD As ClsTablaMAEDDO
        ' One reference object is reused for every Referencia node; each Agregar writes the values
        ' set just before it.
        Dim oRef As New clsTablaREFERENCIAS
        oEnc = New clsTablaMAEEDO
        OmAEdD = New ClsTablaMAEDDO
        ProcesaXml = 0
        For Each nodoDTE As Xml.XmlNode In nodoDocumentos.ChildNodes
            ' Node names are lower-cased, so this switch matches regardless of their case.
            Select Case nodoDTE.Name.ToLower
                Case "encabezado"
                    ' The first child of Encabezado is read as the IdDoc node holding Folio,
                    ' FchEmis and FchVenc.
                    Dim nodoIdDoc As Xml.XmlNode = nodoDTE.FirstChild
                    xFact.Nudo = Ceros_Izquierda(nodoIdDoc.Item("Folio").FirstChild.Value, 10)
                    ' A positive result means the invoice is already stored, and the branch below
                    ' copies its fields from oFact.
                    nIdDocu = oFact.Buscar(xFact.Nudo, "NUDO")
                    xFact.Emision = CDate(nodoIdDoc.Item("FchEmis").ChildNodes(0).Value)
                    ' FchVenc is read unconditionally, so an invoice without a due date cannot be
                    ' parsed.
                    xFact.Vencimiento = CDate(nodoIdDoc.Item("FchVenc").ChildNodes(0).Value)
                    ' The RUT is taken as the text of the first child of Emisor.
                    Dim nodoEmisor As Xml.XmlNode = nodoDTE.Item("Emisor").ChildNodes(0)
                    xFact.RutEmisor = nodoEmisor.ChildNodes(0).Value

                    Dim nodoReceptor As Xml.XmlNode = nodoDTE.Item("Receptor").ChildNodes(0)
                    xFact.RutSecundario = ""

                    Dim nodoTotales As Xml.XmlNode = nodoDTE.Item("Totales")
                    xFact.MontoNeto = CDbl(nodoTotales.Item("MntNeto").ChildNodes(0).Value)
                    xFact.Iva = CDbl(nodoTotales.Item("IVA").ChildNodes(0).Value)
                    xFact.TotalFactura = CDbl(nodoTotales.Item("MntTotal").ChildNodes(0).Value)

                    xFact.Guia = ""
                    xFact.DescProveedorSec = ""

                    ' Existing invoice: stored values replace the XML ones, the order header is
                    ' fetched by OCC, and the secondary provider name is refreshed when the
                    ' order's ENDOFI matches an entity RTEN.
                    If nIdDocu > 0 Then
                        xFact.Emision = oFact.EMISION
                        xFact.Vencimiento = oFact.VENCIMIENTO
                        xFact.RutEmisor = oFact.RUTEMISOR
                        xFact.TotalFactura = oFact.TOTALFACTURA
                        xFact.Occ = oFact.OCC
                        ' Single quotes are doubled before the value goes into the SQL string
                        ' literal. For example, O'B becomes O''B.
                        oEnc.EjecutaQry("SELECT ENDOFI, FEEMDO, FE01VEDO FROM MAEEDO WITH (NOLOCK) WHERE TIDO = 'OCC' AND NUDO = '" & Replace(xFact.Occ, "'", "''") & "'")
                        oEnc.MoveFirst()
                        xFact.EmisionOC = oEnc.FEEMDO
                        xFact.VencimientoOC = oEnc.FE01VEDO
                        xFact.TotalOC = oFact.TOTALOC
                        xFact.Recibido = oFact.RECIBIDO
                        xFact.Estado = oFact.ESTADO
                        xFact.RutSecundario = oFact.RUTSECUNDARIO
                        xFact.Guia = oFact.GUIA

                        If oMaestroEntidades.Buscar(oEnc.ENDOFI, "RTEN") > 0 Then
                            oFact.DESCPROVEEDORSEC = oMaestroEntidades.NOKOEN.Trim
                        End If
                        xFact.DescProveedorSec = oFact.DESCPROVEEDORSEC
                        ' Leaves the node loop at once, so details, references and TED are not
                        ' processed again for a stored invoice. The Salta block then refreshes
                        ' order dates and saves.
                        GoTo Salta
                    Else
                        ' New invoice: the next ID is reserved and the state starts as "P".
                        nId = oFact.ProximoID
                        xFact.Estado = "P"
                    End If
                    ' No order query has run on oEnc yet for a new invoice. Any order values are
                    ' set later by a reference of type 801 and saved there.
                    xFact.EmisionOC = oEnc.FEEMDO
                    xFact.VencimientoOC = oEnc.FE01VEDO
                    xFact.NetoOC = oEnc.VANEDO
                    xFact.TotalOC = oEnc.VABRDO
                    xFact.IvaOC = oEnc.VAIVDO

                    ' The new row is filled on a fresh record and inserted with Agregar before any
                    ' Referencia node, so later Guardar calls have a stored invoice to update.
                    oFact.NuevoRegistro()
                    oFact.IDFACTURAS = CInt(nId)
                    oFact.EMISION = xFact.Emision
                    oFact.IVA = xFact.Iva
                    oFact.MONTONETO = xFact.MontoNeto
                    oFact.NUDO = Ceros_Izquierda(xFact.Nudo.Trim, 10)
                    oFact.RUTEMISOR = xFact.RutEmisor
                    oFact.RUTSECUNDARIO = xFact.RutSecundario
                    oFact.ESTADO = xFact.Estado
                    oFact.TOTALFACTURA = xFact.TotalFactura
                    oFact.VENCIMIENTO = xFact.Vencimiento
                    oFact.RECIBIDO = xFact.Recibido
                    oFact.ESTADO = xFact.Estado
                    oFact.NETOOC = xFact.NetoOC
                    oFact.TOTALOC = xFact.TotalOC
                    oFact.IVAOC = xFact.IvaOC
                    oFact.OCCEMISION = xFact.EmisionOC
                    oFact.OCCVENCIMIENTO = xFact.VencimientoOC
                    oFact.GUIA = xFact.Guia
                    oFact.Agregar()

                    ' Finds the just-added invoice again by NUDO. The Detalle reads of
                    ' oFact.EMISION and VENCIMIENTO and the Guardar calls in the reference cases
                    ' act on oFact's current row.
                    oFact.Buscar(xFact.Nudo, "NUDO")
                    ProcesaXml = ProcesaXml + 1
                Case "detalle"
                    If nIdDocu <= 0 Then
                        ' The first child of Detalle is read as NroLinDet.
                        Dim NLinea As Integer = CInt(nodoDTE.ChildNodes(0).ChildNodes(0).Value)
                        ReDim Preserve xFact.Lineas(NLinea)
                        With xFact.Lineas(NLinea - 1)
                            .Linea = NLinea
                            .Nudo = xFact.Nudo
                            .Descripcion = ""
                            .DescRandom = ""
                            .Vencimiento = oFact.VENCIMIENTO
                            .Emision = oFact.EMISION
                            ' The second child is read as CdgItem for a first code. The loop below
                            ' replaces it with each non-"0" VlrCodigo found, so the last non-zero
                            ' code wins. For example, "0" then "A1" leaves "A1".
                            Dim nodoVlr As Xml.XmlNode = nodoDTE.ChildNodes(1).Item("VlrCodigo")
                            .CodAlt = If(IsNothing(nodoVlr), "", nodoVlr.InnerText)
                            For Each nodoCampo As Xml.XmlElement In nodoDTE
                                Select Case nodoCampo.Name
                                    ' NroLinDet was already read above and needs nothing here.
                                    Case "NroLinDet"
                                    Case "CdgItem"
                                        For Each nodoValor As Xml.XmlElement In nodoCampo
                                            If nodoValor.Name = "VlrCodigo" Then
                                                If nodoValor.FirstChild.Value <> "0" Then
                                                    .CodAlt = nodoValor.FirstChild.Value
                                                End If
                                            End If
                                        Next
                                    Case "NmbItem"
                                        ' Single quotes in the text are replaced with a
                                        ' double-quote character.
                                        .Descripcion = nodoCampo.FirstChild.Value.Trim.Replace("'", """")
                                    Case "QtyItem"
                                        ' Point becomes comma before CDbl, for a comma-decimal
                                        ' culture.
                                        .Cantidad = CDbl(nodoCampo.FirstChild.Value.Replace(".", ","))
                                    Case "UnmdItem"
                                        Dim sUnidad As String = nodoCampo.FirstChild.Value
                                        ' Units are cut to 10 characters before trimming, as in
                                        ' the guide import.
                                        If sUnidad.Length > 10 Then sUnidad = sUnidad.Substring(0, 10)
                                        .Unidad = sUnidad.Trim.Replace("'", """")
                                    Case "MontoItem"
                                        .TLinea = CDbl(nodoCampo.FirstChild.Value.Replace(".", ","))
                                End Select
                            Next nodoCampo
                            ' Unit price is the line amount over quantity. For example, 900 over 3
                            ' gives 300, and a zero quantity gives an infinite or NaN double.
                            .PUnitario = .TLinea / .Cantidad
                            .Recibido = 0
                        End With
                    End If
                ' References are handled by TpoDocRef. Code 801 sets the order (TIDO "OCC"), 33 is
                ' stored as "FCV", and 50 and 52 both set the guide and are stored as "GDV". Other
                ' codes are ignored.
                Case "referencia"
                    If Not IsNothing(nodoDTE.Item("TpoDocRef")) Then
                        If nodoDTE.Item("TpoDocRef").InnerText = "801" Then
                            ' The order folio is padded like NUDO, because it is used to find the
                            ' order header by NUDO in MAEEDO.
                            xFact.Occ = Ceros_Izquierda(nodoDTE.Item("FolioRef").InnerText, 10)
                            oFact.OCC = xFact.Occ
                            xFact.DescProveedorSec = ""
                            oFact.DESCPROVEEDORSEC = xFact.DescProveedorSec

                            oRef.IDREFERENCIA = CInt(oRef.ProximoID)
                            ' NroLinRef, FolioRef, RazonRef and FchRef are all read directly, so
                            ' each must be present in a reference node.
                            oRef.LINEA = CInt(nodoDTE.Item("NroLinRef").FirstChild.Value)
                            oRef.NUDO = xFact.Nudo
                            oRef.TIDO = "OCC"
                            oRef.FOLIO = nodoDTE.Item("FolioRef").FirstChild.Value
                            oRef.RAZON = nodoDTE.Item("RazonRef").FirstChild.Value
                            oRef.FECHA = CDate(nodoDTE.Item("FchRef").FirstChild.Value)
                            oRef.Agregar()

                            ' Order data is fetched only for a new invoice, whose row this
                            ' reference then updates.
                            If nIdDocu <= 0 Then
                                oEnc.EjecutaQry("SELECT ENDOFI, FEEMDO, FE01VEDO, VAIVDO, VANEDO, VABRDO FROM MAEEDO WITH (NOLOCK) WHERE TIDO = 'OCC' AND NUDO = '" & Replace(Ceros_Izquierda(xFact.Occ, 10), "'", "''") & "'")
                                oEnc.MoveFirst()
                                ' When no order row is found, the order fields stay as they were,
                                ' but the invoice is still saved below with its new OCC.
                                If oEnc.Datos.Rows.Count > 0 Then
                                    xFact.EmisionOC = oEnc.FEEMDO
                                    xFact.VencimientoOC = oEnc.FE01VEDO
                                    xFact.NetoOC = oEnc.VANEDO
                                    xFact.IvaOC = oEnc.VAIVDO
                                    xFact.TotalOC = oEnc.VABRDO

                                    ' A dash after the first character keeps only the part before
                                    ' it. For example, "1234-5" becomes "1234", and the result is
                                    ' then looked up as KOEN.
                                    If oEnc.ENDOFI.Trim.IndexOf("-") > 0 Then
                                        xFact.RutSecundario = oEnc.ENDOFI.Trim.Split("-"c)(0)
                                    Else
                                        xFact.RutSecundario = oEnc.ENDOFI.Trim
                                    End If
                                    oFact.RUTSECUNDARIO = xFact.RutSecundario

                                    If oMaestroEntidades.Buscar(xFact.RutSecundario, "KOEN") > 0 Then
                                        oFact.DESCPROVEEDORSEC = oMaestroEntidades.NOKOEN.Trim
                                    End If
                                    xFact.DescProveedorSec = oFact.DESCPROVEEDORSEC
                                    oFact.NETOOC = xFact.NetoOC
                                    oFact.TOTALOC = xFact.TotalOC
                                    oFact.IVAOC = xFact.IvaOC

                                End If
                                ' Saves OCC, secondary RUT, provider name and order totals to the
                                ' invoice row.
                                oFact.Guardar()

                            End If
                        ElseIf nodoDTE.Item("TpoDocRef").FirstChild.Value = "33" Then
                            oRef.IDREFERENCIA = CInt(oRef.ProximoID)
                            oRef.LINEA = CInt(nodoDTE.Item("NroLinRef").FirstChild.Value)
                            oRef.NUDO = xFact.Nudo
                            oRef.TIDO = "FCV"
                            oRef.FOLIO = nodoDTE.Item("FolioRef").FirstChild.Value
                            oRef.RAZON = nodoDTE.Item("RazonRef").FirstChild.Value
                            oRef.FECHA = CDate(nodoDTE.Item("FchRef").FirstChild.Value)
                            oRef.Agregar()

                            ' The name search runs only while neither a secondary RUT nor a
                            ' provider name is known, and only when the reason text is not the
                            ' literal "IXLERO".
                            If xFact.RutSecundario = "" And xFact.DescProveedorSec = "" And oRef.RAZON <> "IXLERO" Then
                                ' Matches the upper-cased reason text anywhere inside NOKOEN, with
                                ' quotes doubled for the filter expression, and uses the first
                                ' matching row.
                                Dim oRow() As DataRow = oMaestroEntidades.Datos.Select("NOKOEN LIKE '%" & nodoDTE.Item("RazonRef").FirstChild.Value.Trim.ToUpper.Replace("'", "''") & "%'")
                                If oRow.Count > 0 Then
                                    xFact.RutSecundario = oRow(0).Item("KOEN").ToString.Trim
                                    oFact.RUTSECUNDARIO = xFact.RutSecundario.Trim
                                    xFact.DescProveedorSec = oRow(0).Item("NOKOEN").ToString.Trim
                                    oFact.DESCPROVEEDORSEC = xFact.DescProveedorSec
                                Else
                                    ' Without a match, the reason text becomes the provider name
                                    ' and the secondary RUT stays empty.
                                    xFact.DescProveedorSec = oRef.RAZON
                                    oFact.DESCPROVEEDORSEC = xFact.DescProveedorSec
                                End If
                                oFact.Guardar()
                            End If

                        ElseIf nodoDTE.Item("TpoDocRef").FirstChild.Value = "50" Then
                            oRef.IDREFERENCIA = CInt(oRef.ProximoID)
                            oRef.LINEA = CInt(nodoDTE.Item("NroLinRef").FirstChild.Value)
                            oRef.NUDO = xFact.Nudo
                            oRef.TIDO = "GDV"
                            oRef.FOLIO = nodoDTE.Item("FolioRef").FirstChild.Value
                            oRef.RAZON = nodoDTE.Item("RazonRef").FirstChild.Value
                            oRef.FECHA = CDate(nodoDTE.Item("FchRef").FirstChild.Value)
                            oRef.Agregar()

                            ' The guide folio is padded to the 10-character NUDO form, which is
                            ' both stored and shown.
                            xFact.Guia = Ceros_Izquierda(nodoDTE.Item("FolioRef").FirstChild.Value, 10)
                            oFact.GUIA = xFact.Guia

                            If xFact.RutSecundario = "" And xFact.DescProveedorSec = "" And oRef.RAZON <> "IXLERO" Then
                                Dim oRow() As DataRow = oMaestroEntidades.Datos.Select("NOKOEN LIKE '%" & nodoDTE.Item("RazonRef").FirstChild.Value.Trim.ToUpper.Replace("'", "''") & "%'")
                                If oRow.Count > 0 Then
                                    xFact.RutSecundario = oRow(0).Item("KOEN").ToString.Trim
                                    oFact.RUTSECUNDARIO = xFact.RutSecundario.Trim
                                    xFact.DescProveedorSec = oRow(0).Item("NOKOEN").ToString.Trim
                                    oFact.DESCPROVEEDORSEC = xFact.DescProveedorSec
                                Else
                                    xFact.DescProveedorSec = oRef.RAZON
                                    oFact.DESCPROVEEDORSEC = oRef.RAZON
                                End If
                            ElseIf xFact.RutSecundario = "" And oRef.RAZON <> "IXLERO" And xFact.Occ <> "" Then
                                Dim oRow() As DataRow = oMaestroEntidades.Datos.Select("NOKOEN LIKE '%" & nodoDTE.Item("RazonRef").FirstChild.Value.Trim.ToUpper.Replace("'", "''") & "%'")
                                If oRow.Count > 0 Then
                                    xFact.RutSecundario = oRow(0).Item("KOEN").ToString.Trim
                                    oFact.RUTSECUNDARIO = xFact.RutSecundario.Trim
                                    xFact.DescProveedorSec = oRow(0).Item("NOKOEN").ToString.Trim
                                    oFact.DESCPROVEEDORSEC = xFact.DescProveedorSec
                                Else
                                    xFact.DescProveedorSec = oRef.RAZON
                                    oFact.DESCPROVEEDORSEC = oRef.RAZON
                                End If
                            End If
                            ' Saved in every case for this reference type, since the guide number
                            ' always changes.
                            oFact.Guardar()
                        ElseIf nodoDTE.Item("TpoDocRef").FirstChild.Value = "52" Then
                            oRef.IDREFERENCIA = CInt(oRef.ProximoID)
                            oRef.LINEA = CInt(nodoDTE.Item("NroLinRef").FirstChild.Value)
                            oRef.NUDO = xFact.Nudo
                            oRef.TIDO = "GDV"
                            oRef.FOLIO = nodoDTE.Item("FolioRef").FirstChild.Value
                            oRef.RAZON = nodoDTE.Item("RazonRef").FirstChild.Value
                            oRef.FECHA = CDate(nodoDTE.Item("FchRef").FirstChild.Value)
                            oRef.Agregar()

                            xFact.Guia = Ceros_Izquierda(nodoDTE.Item("FolioRef").FirstChild.Value, 10)
                            oFact.GUIA = xFact.Guia

                            ' For type 52 only the first condition is tried, and a failed search
                            ' leaves both fields unchanged.
                            If xFact.RutSecundario = "" And xFact.DescProveedorSec = "" And oRef.RAZON <> "IXLERO" Then
                                Dim oRow() As DataRow = oMaestroEntidades.Datos.Select("NOKOEN LIKE '%" & nodoDTE.Item("RazonRef").FirstChild.Value.Trim.ToUpper.Replace("'", "''") & "%'")
                                If oRow.Count > 0 Then
                                    xFact.RutSecundario = oRow(0).Item("KOEN").ToString.Trim
                                    oFact.RUTSECUNDARIO = xFact.RutSecundario.Trim
                                    xFact.DescProveedorSec = oRow(0).Item("NOKOEN").ToString.Trim
                                    oFact.DESCPROVEEDORSEC = xFact.DescProveedorSec
                                End If
                            End If
                            oFact.Guardar()

                        End If
                    End If
                ' TED is where lines are written, so all Detalle nodes must come before it.
                ' Existing invoices never reach this point because of the jump to Salta.
                Case "ted"
                    If nIdDocu <= 0 Then
                        For Each ProdFact As _LineaDetalleXml In xFact.Lineas
                            Dim xCont As Integer
                            ' Skips the empty trailing slot and any unfilled gap.
                            If ProdFact.Linea <> 0 Then
                                ' The line's code is looked up as an alternate code. A match gives
                                ' the product code and its name from the product master.
                                xCont = CodAlt.Buscar(ProdFact.CodAlt, "KOPRAL")
                                If xCont > 0 Then
                                    ProdFact.Producto = CodAlt.KOPR
                                    OmAEpR.Buscar(ProdFact.Producto, "KOPR")
                                    ProdFact.DescRandom = OmAEpR.NOKOPR
                                    ProdFact.Producto = OmAEpR.KOPR
                                Else
                                    ' Fallback: retries with the part before the first dash. For
                                    ' example, "AB12-X" is tried as "AB12", and on a match the
                                    ' stored code becomes that prefix.
                                    Dim CodArr() As String = ProdFact.CodAlt.Split("-"c)
                                    xCont = CodAlt.Buscar(CodArr(0).Trim, "KOPRAL")
                                    If xCont > 0 Then
                                        OmAEpR.Buscar(CodAlt.KOPR, "KOPR")
                                        ProdFact.DescRandom = OmAEpR.NOKOPR.Trim
                                        ProdFact.CodAlt = CodArr(0)
                                        ProdFact.Producto = CodAlt.KOPR
                                    End If
                                End If

                                ' Finds the order line for this product under the invoice's order
                                ' number; quotes are doubled in both values.
                                OmAEdD.EjecutaQry("SELECT TIDO, NUDO, KOPRCT, CAPRCO1, VANELI, VAIVLI, VABRLI FROM MAEDDO WITH (NOLOCK) WHERE TIDO = 'OCC' AND NUDO = '" & Replace(xFact.Occ, "'", "''") & "' AND KOPRCT = '" & Replace(ProdFact.Producto, "'", "''") & "'")
                                OmAEdD.MoveFirst()
                                If OmAEdD.Count > 0 Then
                                    ProdFact.CantidadOC = OmAEdD.CAPRCO1
                                    ' Order unit price is net line value over ordered quantity.
                                    ' For example, 1200 over 4 gives 300.
                                    ProdFact.PUnitarioOC = OmAEdD.VANELI / OmAEdD.CAPRCO1
                                    ProdFact.TLineaOC = OmAEdD.VANELI
                                    ProdFact.IvaLinea = OmAEdD.VAIVLI
                                End If

                                With oProdFact
                                    .IDPRODFACTURAS = CInt(.ProximoID)
                                    ' The parent ID comes from the invoice row added at
                                    ' Encabezado.
                                    .IDFACTURAS = oFact.IDFACTURAS
                                    .NUDO = ProdFact.Nudo
                                    .LINEA = ProdFact.Linea
                                    .CODALT = ProdFact.CodAlt
                                    .UNIDAD = ProdFact.Unidad
                                    .PRODUCTO = ProdFact.Producto
                                    .EMISION = CStr(ProdFact.Emision)
                                    .VENCIMIENTO = CStr(ProdFact.Vencimiento)
                                    .CANTIDAD = ProdFact.Cantidad
                                    .PUNITARIO = ProdFact.PUnitario
                                    .TLINEA = ProdFact.TLinea
                                    .IVALINEA = ProdFact.IvaLinea
                                    .RECIBIDO = ProdFact.Recibido
                                    .ESTADO = ProdFact.Estado
                                    .DESCRIPCION = ProdFact.Descripcion
                                    .DESCRANDOM = ProdFact.DescRandom
                                    .CANTIDADOC = ProdFact.CantidadOC
                                    .PUNITARIOOC = ProdFact.PUnitarioOC
                                    .TLINEAOC = ProdFact.TLineaOC
                                    ' Every line carries the invoice's guide number as set by any
                                    ' earlier reference.
                                    .GUIA = xFact.Guia
                                    .Agregar()
                                End With
                            End If
                        Next
                    End If
            End Select
        Next nodoDTE
' Target of the jump taken for invoices that are already stored; the refresh below runs only in
' that case.
Salta:

        ' Stored invoice: list values come from oFact, and when the order header is found its
        ' dates are written back to the invoice and saved.
        If nIdDocu > 0 Then
            xFact.Nudo = oFact.NUDO
            xFact.Vencimiento = oFact.VENCIMIENTO
            xFact.Emision = oFact.EMISION
            xFact.RutSecundario = oFact.RUTSECUNDARIO
            xFact.TotalFactura = oFact.TOTALFACTURA
            xFact.Occ = oFact.OCC
            xFact.TotalOC = oFact.TOTALOC
            xFact.Recibido = oFact.RECIBIDO
            xFact.Estado = oFact.ESTADO
            xFact.Guia = oFact.GUIA
            xFact.DescProveedorSec = oFact.DESCPROVEEDORSEC
            ' The order folio is padded and quote-escaped before the lookup.
            oEnc.EjecutaQry("SELECT ENDOFI, FEEMDO, FE01VEDO, VAIVDO, VANEDO, VABRDO FROM MAEEDO WITH (NOLOCK) WHERE TIDO = 'OCC' AND NUDO = '" & Replace(Ceros_Izquierda(xFact.Occ, 10), "'", "''") & "'")
            oEnc.MoveFirst()
            If oEnc.Datos.Rows.Count > 0 Then
                xFact.EmisionOC = oEnc.FEEMDO
                xFact.VencimientoOC = oEnc.FE01VEDO
                xFact.NetoOC = oEnc.VANEDO
                xFact.IvaOC = oEnc.VAIVDO
                oFact.OCCEMISION = oEnc.FEEMDO
                oFact.OCCVENCIMIENTO = oEnc.FE01VEDO
                oFact.Guardar()
            End If
        End If

        ' Each processed XML adds exactly one row, new or existing.
        oListItem.Text = xFact.Nudo
        oListItem.SubItems.Add(CStr(xFact.Emision))
        oListItem.SubItems.Add(CStr(xFact.Vencimiento))
        oListItem.SubItems.Add(xFact.RutSecundario)
        oListItem.SubItems.Add(FormatNumber(xFact.TotalFactura, 0))
        oListItem.SubItems.Add(xFact.Guia)
        oListItem.SubItems.Add(xFact.Occ)
        oListItem.SubItems.Add(CStr(xFact.EmisionOC))
        oListItem.SubItems.Add(CStr(xFact.VencimientoOC))
        oListItem.SubItems.Add(FormatNumber(xFact.TotalOC, 0))
        oListItem.SubItems.Add(CStr(xFact.Recibido))
        oListItem.SubItems.Add(xFact.Estado)
        oListItem.SubItems.Add(xFact.DescProveedorSec)
        ' Yellow marks invoices added in this run, where Buscar returned 0.
        If nIdDocu = 0 Then
            oListItem.BackColor = Color.Yellow
        End If

        ListView1.Items.Add(oListItem)
    End Function
    Private Sub DtFechaInicial_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtFechaInicial.ValueChanged
        ' Moving the start date resets the final date to it, so the final date has to be chosen
        ' after the start.
        dtFechaFinal.Value = dtFechaInicial.Value
    End Sub

    Private Sub ChkCorteGuia_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCorteGuia.CheckedChanged
        ' The enabled state of the guide final date decides whether ProcesaGuias adds an upper
        ' bound to its query.
        If chkCorteGuia.Checked Then
            dtGFechaFinal.Enabled = True
        Else
            dtGFechaFinal.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Runs the guide import; invoices use btnProcesar.
        ProcesaGuias()
    End Sub
End Class
