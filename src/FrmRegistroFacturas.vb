''' <summary>
''' Registers the invoices checked in frmPrincipal.DataGridView1 as FCC documents in
''' KASIEDO/KASIDDO, each built from the GRC guide named in its row plus an extra commission line.
''' On load it restores the commission percentage and fills the employee and branch combos. Each
''' combo's selection handler looks up the chosen name, stores the matching code in the combo's Tag
''' and in My.Settings, and the branch handler also positions Bodegas on that branch's warehouse.
''' BtnRegistrar_Click reads those Tags and the Bodegas position, so the combos must have a
''' selection before registering. The shared Sucursales, Bodegas and Funcionaros tables stay open
''' for the form's life.
''' </summary>
Public Class FrmRegistroFacturas

    Private Funcionaros As New clsTablaTABFU With {.ConnectionString = sConexion}
    Private Sucursales As New clsTablaTABSU With {.ConnectionString = sConexion}
    Private Bodegas As New clsTablaTABBO With {.ConnectionString = sConexion}

    ''' <summary>
    ''' Fills the branch combo in table order and selects the branch whose code matches the saved
    ''' setting, or index 0 if none does.
    ''' </summary>
    Private Sub LlenaComboSucursales()
        Sucursales.RecargaDatosTabla()
        ' Bodegas is reloaded here because the SelectedIndexChanged fired by the assignment at the
        ' end of this method searches it.
        Bodegas.RecargaDatosTabla()
        Sucursales.MoveFirst()
        Dim sSucursal As String = My.Settings.Sucursal
        Dim iPos As Integer = 0
        Dim I As Integer
        While Not Sucursales.EOF
            CmbSucursal.Items.Add(Sucursales.NOKOSU.Trim)
            If sSucursal = Sucursales.KOSU.Trim Then
                iPos = I
            End If
            I += 1
            Sucursales.MoveNext()
        End While
        ' Assigning the index raises CmbSucursal_SelectedIndexChanged, which sets CmbSucursal.Tag
        ' and the warehouse position.
        CmbSucursal.SelectedIndex = iPos
    End Sub

    ''' <summary>
    ''' For each checked row, copies the guide's header and lines into a new FCC header and lines,
    ''' then appends one commission line valued at the commission percentage of the guide's net
    ''' total.
    ''' </summary>
    Private Sub BtnRegistrar_Click(sender As System.Object, e As System.EventArgs) Handles BtnRegistrar.Click
        BtnRegistrar.Enabled = False
        Dim TMaeProd As clsTablaMAEPR
        Dim DocuemntosSel As New clsTablaMAEEDO With {.ConnectionString = sConexion}
        Dim Documentos As New ClsTablaMAEDDO With {.ConnectionString = sConexion}
        Dim Documento As New clsTablaMAEEDO With {.ConnectionString = sConexion}
        Dim Detalle As New ClsTablaMAEDDO With {.ConnectionString = sConexion}
        Dim cabecera As New clsTablaKASIEDO With {.ConnectionString = sConexion}
        Dim linea As New clsTablaKASIDDO With {.ConnectionString = sConexion}
        Dim porcentPP As Single
        Dim NumeroLinea As Integer
        Dim Factura As ClsDocumento
        Dim RenglonProducto As ClsDetalleDocumento
        Dim Msg As String

        TMaeProd = New clsTablaMAEPR With {.ConnectionString = sConexion}
        ' Parsing happens before the loop, so non-numeric text raises an error before anything is
        ' written.
        porcentPP = CSng(TxtComision.Text)
        Me.Cursor = Cursors.WaitCursor
        For Each row As DataGridViewRow In frmPrincipal.DataGridView1.Rows
            ' Unchecked rows are ignored, and checked rows are skipped by the three checks below.
            If row.Cells("Seleccion").Value = True Then
                Dim registros As Integer = 0
                ' Skips rows whose invoice number already exists as an FCC in MAEEDO.
                registros = Documento.EjecutaQry("SELECT TIDO FROM MAEEDO WHERE TIDO='FCC' AND NUDO='" & row.Cells("Factura").Value.ToString.Replace("'", "''") & "'")
                If registros > 0 Then
                    Continue For
                End If
                ' Skips rows already registered here: KASIEDO.LIBRO receives the invoice number
                ' and KOFUDO the employee code when a header is written below.
                registros = cabecera.EjecutaQry("SELECT TIDO FROM KASIEDO WHERE TIDO='FCC' AND LIBRO='" + row.Cells("Factura").Value.ToString.Replace("'", "''") + "' AND KOFUDO='" + CStr(CmbFuncionarios.Tag).Replace("'", "''") + "'")
                If registros > 0 Then
                    Continue For
                End If
                'buscar guia
                If row.Cells("GuiaRandom").Value.ToString.Trim = "" Then
                    Continue For
                End If
                Factura = New ClsDocumento
                Dim totsupuesto1 As Double = 0
                Dim Netosupuesto1 As Double = 0
                Dim ivasupuesto1 As Double = 0
                ' A null condition becomes an empty string, which splits into one element and
                ' takes the single-due-date branch.
                Dim vRes As String() = If(row.Cells("CondicionPago").Value, "").ToString.Split("-"c)
                DocuemntosSel.EjecutaQry("SELECT * FROM MAEEDO WHERE TIDO = 'GRC' AND NUDO = '" & row.Cells("GuiaRandom").Value.ToString.Replace("'", "''") & "'")
                DocuemntosSel.MoveFirst()
                ' Only the first guide header returned is used, and its lines are read in NULIDO
                ' order.
                Documentos.EjecutaQry("SELECT * FROM MAEDDO WHERE IDMAEEDO = " & DocuemntosSel.IDMAEEDO.ToString & " ORDER BY NULIDO")
                Documentos.MoveFirst()
                ' Commission net, VAT and gross are computed from the sum of all guide lines; e.g.
                ' a net sum of 100000 at 5 gives 5000 net, 950 VAT (19%) and 5950 gross.
                Netosupuesto1 = Math.Round(Documentos.Datos.Compute("SUM(VANELI)", "") * CDbl(TxtComision.Text) / 100, 0)
                ivasupuesto1 = Math.Round(Netosupuesto1 * 0.19, 2)
                totsupuesto1 = Math.Round(Netosupuesto1 + ivasupuesto1, 0)
                'Creacion de Factura Completa 
                Factura.Tipo = "FCC"
                Factura.Sucursal = CmbSucursal.Tag
                ' The Factura object carries the number through Ceros_Izquierda with width 10,
                ' while the header at cabecera.NUDO stores the grid value as typed.
                Factura.Numero = Ceros_Izquierda(row.Cells("Factura").Value.ToString, 10)
                Factura.Entidad = "96726970"
                ' When the guide has no physical entity, the grid's ProvSec value is used; IIf
                ' evaluates both arguments, so ProvSec is read either way.
                Factura.EntidadFisica = IIf(DocuemntosSel.ENDOFI.Trim = "", row.Cells("ProvSec").Value.ToString.Trim, DocuemntosSel.ENDOFI)
                Factura.FechaEmision = row.Cells("Emision").Value
                Factura.FechaPrimerVencimiento = row.Cells("Vencimiento").Value
                ' For "30-60-90" the split gives 3 parts, so three due dates are stored and the
                ' last is the first due date plus vRes(1) = 60 days.
                If vRes.Count > 1 Then
                    Factura.CantidadVencimientos = vRes.Count
                    Factura.FechaUltimoVencimiento = DateAdd(DateInterval.Day, CInt(vRes(vRes.Count - 2)), Factura.FechaPrimerVencimiento)
                Else
                    Factura.CantidadVencimientos = 1
                    Factura.FechaUltimoVencimiento = row.Cells("Vencimiento").Value
                End If
                Factura.Usuario = CmbFuncionarios.Tag
                Factura.IVA = 19
                cabecera.NuevoRegistro()
                cabecera.EMPRESA = "01"
                cabecera.TIDO = "FCC"
                cabecera.NUDO = row.Cells("Factura").Value.ToString
                cabecera.ENDO = "96726970"
                cabecera.ENDOFI = Factura.EntidadFisica
                cabecera.TIGEDO = "E"
                cabecera.SUDO = CmbSucursal.Tag
                cabecera.LUVTDO = ""
                cabecera.FEEMDO = row.Cells("Emision").Value
                cabecera.KOFUDO = CmbFuncionarios.Tag
                cabecera.ESPGDO = "P"
                cabecera.MEARDO = "N"
                cabecera.MODO = "$"
                cabecera.TIMODO = "N"
                cabecera.TAMODO = 700
                ' Header totals are the guide's line totals plus the commission amounts; with the
                ' example above, VANEDO is 100000 + 5000 = 105000.
                cabecera.VAIVDO = Math.Round(Documentos.Datos.Compute("SUM(VAIVLI)", "") + ivasupuesto1, 0)
                cabecera.VANEDO = Documentos.Datos.Compute("SUM(VANELI)", "") + Netosupuesto1
                cabecera.VABRDO = Documentos.Datos.Compute("SUM(VABRLI)", "") + totsupuesto1
                cabecera.FE01VEDO = Factura.FechaPrimerVencimiento
                cabecera.FEULVEDO = Factura.FechaUltimoVencimiento
                cabecera.NUVEDO = Factura.CantidadVencimientos
                cabecera.FEER = Today
                ' LIBRO mirrors NUDO so the duplicate check above can find this header.
                cabecera.LIBRO = cabecera.NUDO
                cabecera.LAHORA = Today
                cabecera.TIDOELEC = True
                cabecera.FECHATRIB = row.Cells("Emision").Value
                cabecera.FLIQUIFCV = Today
                cabecera.KOCRYPT = "442E6F06FFD5FFAE0D0387A3BDE3F4"
                cabecera.LISACTIVA = "TABPP03C"
                ' Agregar must run before the lines are built, since each line takes
                ' cabecera.IDMAEEDO as its parent link.
                cabecera.Agregar()
                ' NumeroLinea tracks the highest guide line number so the commission line can
                ' follow it.
                NumeroLinea = 1
                While Not Documentos.EOF
                    ' The same linea object is reused; NuevoRegistro starts a fresh record for
                    ' each guide line.
                    RenglonProducto = New ClsDetalleDocumento
                    With linea
                        .NuevoRegistro()
                        .IDMAEEDO = cabecera.IDMAEEDO
                        .IDMAEDDO = 0
                        .ARCHIRST = "MAEDDO"
                        ' ARCHIRST/IDRST and the *PA fields below point each copied line back to
                        ' its source guide line.
                        .IDRST = Documentos.IDMAEDDO
                        .EMPRESA = "01"
                        .TIDO = cabecera.TIDO
                        .NUDO = cabecera.NUDO
                        .ENDO = cabecera.ENDO
                        .ENDOFI = cabecera.ENDOFI
                        .LILG = "SI"
                        .NULIDO = Documentos.NULIDO
                        .SULIDO = Documentos.SULIDO
                        .BOSULIDO = Documentos.BOSULIDO
                        .KOFULIDO = Documentos.KOFULIDO
                        .TIPR = Documentos.TIPR
                        .KOPRCT = Documentos.KOPRCT
                        .UDTRPR = Documentos.UDTRPR
                        .RLUDPR = Documentos.RLUDPR
                        .CAPRCO1 = Documentos.CAPRCO1
                        .CAPRAD1 = 0
                        ' The pending quantity equals the ordered quantity and the delivered
                        ' quantity is zero.
                        .CAPREX1 = .CAPRCO1
                        .UD01PR = Documentos.UD01PR
                        .CAPRCO2 = Documentos.CAPRCO2
                        .CAPRAD2 = 0
                        .CAPREX2 = .CAPRCO2
                        .UD02PR = Documentos.UD02PR
                        .KOLTPR = Documentos.KOLTPR
                        .MOPPPR = Documentos.MOPPPR
                        .TIMOPPPR = Documentos.TIMOPPPR
                        .TAMOPPPR = 1
                        .PPPRNELT = Documentos.PPPRNELT
                        .PPPRNE = Documentos.PPPRNE
                        .PPPRBRLT = Documentos.PPPRBRLT
                        .PPPRBR = Documentos.PPPRBR
                        .POIVLI = Documentos.POIVLI
                        .VAIVLI = Documentos.VAIVLI
                        .VANELI = Documentos.VANELI
                        .VABRLI = Documentos.VABRLI
                        .TIGELI = "E"
                        .EMPREPA = "01"
                        .TIDOPA = Documentos.TIDO
                        .NUDOPA = Documentos.NUDO
                        .ENDOPA = Documentos.ENDO
                        .NULIDOPA = Documentos.NULIDO
                        .FEEMLI = cabecera.FEEMDO
                        .FEERLI = Today
                        .PPPRPM = Documentos.PPPRPM
                        .PPPRNERE1 = Documentos.PPPRNERE1
                        .PPPRNERE2 = Documentos.PPPRNERE2
                        .NOKOPR = Documentos.NOKOPR
                        .ALTERNAT = Documentos.ALTERNAT
                        .PPOPPR = Documentos.PPOPPR
                        .TASADORIG = Documentos.TASADORIG
                        .LINCONDESP = False
                        .PPPRPMSUC = Documentos.PPPRPMSUC
                        .PPPRPMIFRS = Documentos.PPPRPMIFRS
                        .COSTOTRIB = Documentos.COSTOTRIB
                        .COSTOIFRS = Documentos.COSTOIFRS
                        .FEERLIMODI = Today
                        .Agregar()
                    End With
                    ' NULIDO is a text field converted here; a non-numeric value raises an error
                    ' mid-document, after the header and earlier lines were already added.
                    If CInt(Documentos.NULIDO) > NumeroLinea Then
                        NumeroLinea = CInt(Documentos.NULIDO)
                    End If
                    RenglonProducto.Tipo = Factura.Tipo
                    RenglonProducto.Numero = Factura.Numero
                    RenglonProducto.Entidad = Factura.Entidad
                    RenglonProducto.EntidadFisica = Factura.EntidadFisica
                    RenglonProducto.Linea = CInt(Documentos.NULIDO)
                    RenglonProducto.Sucursal = Documentos.SULIDO
                    RenglonProducto.Bodega = Documentos.BOSULIDO
                    RenglonProducto.Usuario = Factura.Usuario
                    RenglonProducto.TipoProducto = Documentos.TIPR
                    RenglonProducto.Codigo = Documentos.KOPRCT
                    RenglonProducto.Unidad = Documentos.UDTRPR
                    RenglonProducto.RelacionUnidades = Documentos.RLUDPR
                    RenglonProducto.Cantidad01 = Documentos.CAPRCO1
                    RenglonProducto.CantidadEntregada01 = 0
                    RenglonProducto.Unidad01 = Documentos.UD01PR
                    RenglonProducto.Cantidad02 = Documentos.CAPRCO2
                    RenglonProducto.CantidadEntregada02 = 0
                    RenglonProducto.Unidad02 = Documentos.UD02PR
                    RenglonProducto.ListaPrecio = Documentos.KOLTPR
                    RenglonProducto.IVA = CInt(Factura.IVA)
                    RenglonProducto.CostoPP = Documentos.PPPRNELT
                    Msg = ""
                    Documentos.MoveNext()
                End While

                NumeroLinea = NumeroLinea + 1
                With linea
                    .NuevoRegistro()
                    .IDMAEEDO = cabecera.IDMAEEDO
                    .IDMAEDDO = 0
                    .ARCHIRST = ""
                    .IDRST = 0
                    .EMPRESA = "01"
                    .ENDO = cabecera.ENDO
                    .LILG = "SI"
                    .NULIDO = Ceros_Izquierda(NumeroLinea.ToString, 5)
                    .SULIDO = CmbSucursal.Tag
                    ' The warehouse comes from the position Bodegas.Buscar left when the branch
                    ' was chosen.
                    .BOSULIDO = Bodegas.KOBO.Trim
                    .KOFULIDO = CmbFuncionarios.Tag
                    ' The commission line uses product ZCOM with quantity 1 and list TABPP03C, the
                    ' same list set on the header.
                    .TIPR = "SSN"
                    .KOPRCT = "ZCOM"
                    .UDTRPR = 1
                    .RLUDPR = 1
                    .CAPRCO1 = 1
                    .CAPREX1 = 0
                    .CAPRNC1 = 0
                    .UD01PR = "UN"
                    .CAPRCO2 = 1
                    .CAPREX2 = 0
                    .CAPRNC2 = 0
                    .UD02PR = "UN"
                    .KOLTPR = "TABPP03C"
                    .MOPPPR = "$"
                    .TIMOPPPR = "N"
                    .TAMOPPPR = 1
                    .PPPRNELT = 0
                    ' Compute sums the whole table regardless of the cursor, so this equals
                    ' Netosupuesto1 even though the loop has reached EOF.
                    .PPPRNE = Math.Round((Documentos.Datos.Compute("SUM(VANELI)", "") * (CDbl(TxtComision.Text) / 100)), 0)
                    .PPPRBRLT = 0
                    ' Gross unit price adds 19% VAT and keeps two decimals, e.g. 5000 becomes
                    ' 5950.
                    .PPPRBR = Math.Round(.PPPRNE * 1.19, 2)
                    .POIVLI = 19
                    .VAIVLI = ivasupuesto1
                    .VANELI = Netosupuesto1
                    .VABRLI = totsupuesto1
                    .TIGELI = "I"
                    .EMPREPA = ""
                    .FEEMLI = cabecera.FEEMDO
                    .FEERLI = Today
                    .PPPRPM = 0
                    ' The product description is looked up from MAEPR by code; the first returned
                    ' row supplies NOKOPR.
                    TMaeProd.EjecutaQry("SELECT NOKOPR FROM MAEPR WHERE KOPR = '" & .KOPRCT.Trim & "'")
                    TMaeProd.MoveFirst()
                    .NOKOPR = TMaeProd.NOKOPR
                    .PPOPPR = 0
                    .LINCONDESP = True
                    .FEERLIMODI = Today
                    .Agregar()
                End With

            End If
        Next
        Me.Cursor = Cursors.Default
        BtnRegistrar.Enabled = True
        MsgBox("Registro de Facturas Terminado", MsgBoxStyle.Information, "Registro de Facturas")
    End Sub

    ''' <summary>
    ''' Fills the combo with active employees sorted by name and selects the one whose code matches
    ''' the saved setting, else index 0.
    ''' </summary>
    Private Sub LlenaComboFuncionarios()
        Funcionaros.EjecutaQry("SELECT * FROM TABFU WHERE INACTIVO=0 ORDER BY NOKOFU")
        Funcionaros.MoveFirst()
        Dim sFuncionario As String = My.Settings.Funcionario
        Dim iPos As Integer = 0
        Dim I As Integer = 0
        While Not Funcionaros.EOF()
            CmbFuncionarios.Items.Add(Funcionaros.NOKOFU.Trim)
            If sFuncionario = Funcionaros.KOFU.Trim Then
                iPos = I
            End If
            Funcionaros.MoveNext()
            I += 1
        End While
        ' Assigning the index raises CmbFuncionarios_SelectedIndexChanged, which sets the Tag used
        ' as employee code when registering.
        CmbFuncionarios.SelectedIndex = iPos
    End Sub

    ''' <summary>
    ''' The commission is restored before the combos are filled, and the combo fills trigger the
    ''' handlers that set both Tags.
    ''' </summary>
    Private Sub FrmRegistroFacturas_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        TxtComision.Text = My.Settings.PComision
        LlenaComboFuncionarios()
        LlenaComboSucursales()
    End Sub

    Private Sub CmbFuncionarios_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbFuncionarios.SelectedIndexChanged
        ' The combo shows names, so the record is found by NOKOFU and its code KOFU becomes the
        ' Tag and the saved default.
        Funcionaros.Buscar(CmbFuncionarios.Text, "NOKOFU")
        CmbFuncionarios.Tag = Funcionaros.KOFU.Trim
        My.Settings.Funcionario = Funcionaros.KOFU.Trim
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' A point is turned into a comma before conversion, e.g. "2.5" becomes "2,5", and the
    ''' converted value is saved as the default commission.
    ''' </summary>
    Private Sub TxtComision_Validated(sender As Object, e As System.EventArgs) Handles TxtComision.Validated
        Dim iPos As Integer = InStr(TxtComision.Text, ".")
        If iPos > 0 Then
            TxtComision.Text = TxtComision.Text.Replace(".", ",")
        End If
        My.Settings.PComision = CSng(TxtComision.Text)
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Finds the branch by displayed name, stores its code as Tag and default, then positions
    ''' Bodegas on the warehouse row for that branch code.
    ''' </summary>
    Private Sub CmbSucursal_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbSucursal.SelectedIndexChanged
        Sucursales.Buscar(CmbSucursal.Text, "NOKOSU")
        CmbSucursal.Tag = Sucursales.KOSU.Trim
        My.Settings.Sucursal = Sucursales.KOSU.Trim
        My.Settings.Save()
        Bodegas.Buscar(Sucursales.KOSU.Trim, "KOSU")
    End Sub
End Class
