' Handles the main form's actions on the invoice grid: showing only pending invoices, attaching a
' secondary supplier or one of three guide numbers to an invoice, and keeping the date and
' settings controls in step. Each menu handler acts on the grid row whose index is in the shared
' field Fila. It reads the invoice number from that row's Factura cell, writes the change to
' FACTURAS through EjecutaQry, and then copies the same value into the grid so no reload is
' needed. Each handler resets Fila to -1 when done, so Fila must point at a valid row before one
' of them runs.
Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    Private Sub BtnMostrarPendientes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMostrarPendientes.Click

        ' Flipping both flags swaps which button of the pair is visible, as long as they start in
        ' opposite states.
        BtnOcultarPendientes.Visible = Not BtnOcultarPendientes.Visible
        BtnMostrarPendientes.Visible = Not BtnMostrarPendientes.Visible

        ' Rows whose FacturaRegistrada equals 0 stay visible and every other row is hidden.
        For Each FilaGrid As DataGridViewRow In Me.DataGridView1.Rows
            If FilaGrid.Cells("FacturaRegistrada").Value = 0 Then
                DataGridView1.Rows(FilaGrid.Index).Visible = True
            Else
                DataGridView1.Rows(FilaGrid.Index).Visible = False
            End If
        Next
    End Sub

    Private Sub AsignarProveedorSecundarioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsignarProveedorSecundarioToolStripMenuItem.Click

        Dim frm As New FrmBuscarProveedor
        frm.ShowDialog(Me)

        ' FrmBuscarProveedor returns its choice in Tag as two parts split by a pipe: the first
        ' part goes to RUTSECUNDARIO and the second to DESCPROVEEDORSEC. An empty Tag means no
        ' supplier was picked, so nothing is written.
        If frm.Tag <> "" Then
            'Actualiza el proveedor secundario
            Dim mArray As String()
            Dim Tabla = New clsTablaFACTURAS
            Tabla.ConnectionString = sConexion
            mArray = frm.Tag.ToString.Split("|"c)
            ' Both parts have their single quotes doubled before being placed in the statement;
            ' the WHERE clause picks the invoice whose NUDO equals the Factura cell of row Fila.
            Tabla.EjecutaQry("UPDATE FACTURAS SET RUTSECUNDARIO='" & mArray(0).Replace("'", "''") & "', DESCPROVEEDORSEC='" & mArray(1).Replace("'", "''") & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
            Me.DataGridView1.Rows(Fila).Cells("ProvSec").Value = mArray(0).Trim
            Me.DataGridView1.Rows(Fila).Cells("ProvSecundario").Value = mArray(1).Trim
        End If
        ' Fila is cleared whether or not a supplier was chosen.
        Fila = -1
    End Sub

    Private Sub AsignarGuiaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsignarGuiaToolStripMenuItem.Click
        ' The input is trimmed first, so a blank entry, or a cancelled prompt (InputBox returns an
        ' empty string on Cancel), exits without changes.
        Dim Entrada = InputBox("Introduzca el Número de Guia", "Gestor DTE").Trim
        If Entrada = "" Then
            Fila = -1
            Exit Sub
        End If
        Dim NumeroGuia = Ceros_Izquierda(Entrada, 10)
        Dim Tabla As New clsTablaMAEEDO


        Tabla.ConnectionString = sConexion

        ' When Ceros_Izquierda yields ten zeros, the request is treated as unlinking: GUIA is set
        ' to an empty string and the grid cell is blanked, with no lookup in MAEEDO.
        If NumeroGuia = "0000000000" Then
            NumeroGuia = ""
            Tabla.EjecutaQry("UPDATE FACTURAS SET GUIA='" & NumeroGuia & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
            Me.DataGridView1.Rows(Fila).Cells("Guia").Value = NumeroGuia
        Else
            ' Any other number is looked up among MAEEDO documents of type GRC, and Tabla.Count
            ' shows whether it is registered.
            Tabla.EjecutaQry("SELECT NUDO FROM MAEEDO WHERE TIDO='GRC' AND NUDO='" & Replace(NumeroGuia, "'", "''") & "'")
            If Tabla.Count = 0 Then
                ' An unregistered guide is still stored if the user confirms; answering No leaves
                ' both the database and the grid unchanged.
                If MsgBox("¿La guia no está registrada, desea asociarla de igual forma?", vbQuestion + vbYesNo, "Gestor DTE") = vbYes Then
                    Tabla.EjecutaQry("UPDATE FACTURAS SET GUIA='" & Replace(NumeroGuia, "'", "''") & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
                    Me.DataGridView1.Rows(Fila).Cells("Guia").Value = NumeroGuia
                End If
            Else
                Tabla.EjecutaQry("UPDATE FACTURAS SET GUIA='" & Replace(NumeroGuia, "'", "''") & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
                Me.DataGridView1.Rows(Fila).Cells("Guia").Value = NumeroGuia
            End If
        End If
        Fila = -1
    End Sub

    ''' <summary>
    ''' Follows the same steps as the GUIA handler, but writes the GUIACHILEMAT column and the
    ''' GChilemat cell.
    ''' </summary>
    Private Sub AsignarGuiaChilematToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsignarGuiaChilematToolStripMenuItem.Click
        Dim Entrada = InputBox("Introduzca el Número de Guia", "Gestor DTE").Trim
        If Entrada = "" Then
            Fila = -1
            Exit Sub
        End If
        Dim NumeroGuia = Ceros_Izquierda(Entrada, 10)
        Dim Tabla As New clsTablaMAEEDO

        Tabla.ConnectionString = sConexion

        If NumeroGuia = "0000000000" Then
            NumeroGuia = ""
            Tabla.EjecutaQry("UPDATE FACTURAS SET GUIACHILEMAT='" & NumeroGuia & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
            Me.DataGridView1.Rows(Fila).Cells("GChilemat").Value = NumeroGuia
            Tabla.EjecutaQry("SELECT NUDO FROM MAEEDO WHERE TIDO='GRC' AND NUDO='" & NumeroGuia & "'")
        Else
            Tabla.EjecutaQry("SELECT NUDO FROM MAEEDO WHERE TIDO='GRC' AND NUDO='" & Replace(NumeroGuia, "'", "''") & "'")
            If Tabla.Count = 0 Then
                If MsgBox("¿La guia no está registrada, desea asociarla de igual forma?", vbQuestion + vbYesNo, "Gestor DTE") = vbYes Then
                    Tabla.EjecutaQry("UPDATE FACTURAS SET GUIACHILEMAT='" & Replace(NumeroGuia, "'", "''") & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
                    Me.DataGridView1.Rows(Fila).Cells("GChilemat").Value = NumeroGuia
                End If
            Else
                Tabla.EjecutaQry("UPDATE FACTURAS SET GUIACHILEMAT='" & Replace(NumeroGuia, "'", "''") & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
                Me.DataGridView1.Rows(Fila).Cells("GChilemat").Value = NumeroGuia
            End If
        End If
        Fila = -1

    End Sub

    Private Sub dtGuiasFInicial_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtGuiasFInicial.ValueChanged

    End Sub

    ''' <summary>
    ''' Converts any cell value to text and doubles each single quote so the value fits inside a
    ''' quoted SQL literal, for example a'b becomes a''b; a Nothing value becomes an empty string.
    ''' </summary>
    Private Function TextoSql(ByVal Valor As Object) As String
        Return Convert.ToString(Valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Enables listing only when the start date is not after the end date; equal dates are allowed.
    ''' </summary>
    Private Sub VerificaFechas()
        If Me.dtFechaInicial.Value > Me.dtFechaFinal.Value Then
            cmdListar.Enabled = False
        Else
            cmdListar.Enabled = True
        End If
    End Sub

    Private Sub dtGuiasFFinal_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtGuiasFFinal.ValueChanged

    End Sub

    Private Sub dtFechaFinal_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtFechaFinal.ValueChanged
        VerificaFechas()
    End Sub


    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Stores the button's checked state, so False is saved when it is cleared, and saves
        ' settings at once so the choice persists across runs.
        My.Settings.Emision = Me.RadioButton1.Checked
        My.Settings.Save()
    End Sub

    Private Sub BtnActualizarVencimientos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActualizarVencimientos.Click
        ' Shows the default instance of FrmActualizaVencimientos modally, so this form waits until
        ' it closes.
        FrmActualizaVencimientos.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reports whether a guide number exists as a GRC document in MAEEDO and, if it does, passes
    ''' back its amount through MontoGuia.
    ''' </summary>
    Private Function ExisteGuia(ByVal NumeroGuia As String, ByVal NumeroFactura As String, ByRef MontoGuia As Double) As Boolean
        Dim Existe As Int32
        Dim Tabla As New clsTablaMAEEDO
        Tabla.ConnectionString = sConexion
        ExisteGuia = False

        ' An empty number returns False without querying and leaves MontoGuia untouched.
        If NumeroGuia = "" Then
        Else
            ' The number is padded the same way the assignment handlers pad it before storing, so
            ' stored guides match. The value EjecutaQry returns is used as the row count.
            Existe = Tabla.EjecutaQry("SELECT NUDO,VABRDO FROM MAEEDO WHERE TIDO='GRC' AND NUDO='" & Replace(Ceros_Izquierda(NumeroGuia, 10), "'", "''") & "'")
            Tabla.MoveFirst()
            If Existe > 0 Then
                ' MontoGuia takes VABRDO from the first row; it is written only when a match
                ' exists, so callers otherwise keep their previous value.
                MontoGuia = Tabla.VABRDO
                ExisteGuia = True
            End If
        End If
    End Function


    ''' <summary>
    ''' Works like the other guide handlers but writes GUIARANDOM and the GuiaRandom cell, and also
    ''' sets the RegG image: index 0 when the guide is found in MAEEDO, and index 1 when it is
    ''' cleared or stored while unregistered.
    ''' </summary>
    Private Sub AsignarGuiaRandomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AsignarGuiaRandomToolStripMenuItem.Click
        Dim Entrada = InputBox("Introduzca el Número de Guia", "Gestor DTE").Trim
        If Entrada = "" Then
            Fila = -1
            Exit Sub
        End If
        Dim NumeroGuia = Ceros_Izquierda(Entrada, 10)
        Dim Tabla As New clsTablaMAEEDO


        Tabla.ConnectionString = sConexion

        If NumeroGuia = "0000000000" Then
            NumeroGuia = ""
            Tabla.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM ='" & NumeroGuia & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
            Me.DataGridView1.Rows(Fila).Cells("GuiaRandom").Value = NumeroGuia
            Me.DataGridView1.Rows(Fila).Cells("RegG").Value = ImageList1.Images(1)
            Tabla.EjecutaQry("SELECT NUDO FROM MAEEDO WHERE TIDO='GRC' AND NUDO='" & NumeroGuia & "'")
        Else
            Tabla.EjecutaQry("SELECT NUDO FROM MAEEDO WHERE TIDO='GRC' AND NUDO='" & Replace(NumeroGuia, "'", "''") & "'")
            If Tabla.Count = 0 Then
                If MsgBox("¿La guia no está registrada, desea asociarla de igual forma?", vbQuestion + vbYesNo, "Gestor DTE") = vbYes Then
                    Tabla.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM='" & Replace(NumeroGuia, "'", "''") & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
                    Me.DataGridView1.Rows(Fila).Cells("GuiaRandom").Value = NumeroGuia
                    Me.DataGridView1.Rows(Fila).Cells("RegG").Value = ImageList1.Images(1)
                End If
            Else
                Tabla.EjecutaQry("UPDATE FACTURAS SET GUIARANDOM='" & Replace(NumeroGuia, "'", "''") & "' WHERE NUDO='" & TextoSql(Me.DataGridView1.Rows(Fila).Cells("Factura").Value) & "'")
                Me.DataGridView1.Rows(Fila).Cells("GuiaRandom").Value = NumeroGuia
                Me.DataGridView1.Rows(Fila).Cells("RegG").Value = ImageList1.Images(0)
            End If
        End If
        ' Fila is reset on every path except the early exit, which resets it itself.
        Fila = -1
    End Sub
End Class
