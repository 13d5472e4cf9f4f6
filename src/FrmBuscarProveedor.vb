''' <summary>
''' Supplier search used by "Asignar proveedor secundario". Suppliers of MAEEN (TIEN = 'P') are
''' found by part of the name; choosing one leaves "KOEN|NOKOEN" in Tag and closes. Closing
''' without a choice leaves Tag as "" (not Nothing), which the caller takes as no change.
''' </summary>
Public Class FrmBuscarProveedor

    Public Sub New()
        InitializeComponent()
        Me.Tag = ""
    End Sub

    Private Sub Buscar()
        Dim oEntidades As New clsTablaMAEEN
        Dim oItem As ListViewItem
        ' LIKE wildcards typed by the user are taken literally.
        Dim sNombre As String = txtNombre.Text.Trim.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]")

        lvProveedores.Items.Clear()
        oEntidades.Parametros.Add(New SqlClient.SqlParameter With {.ParameterName = "@Nombre", .Value = "%" & sNombre & "%"})

        Me.Cursor = Cursors.WaitCursor
        Try
            oEntidades.ConnectionString = sConexion
            oEntidades.EjecutaQry("SELECT KOEN, RTEN, NOKOEN FROM MAEEN WHERE TIEN = 'P' AND NOKOEN LIKE @Nombre ORDER BY NOKOEN")
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("No se pudo buscar proveedores: " & ex.Message, MsgBoxStyle.Critical, "Buscar Proveedor")
            Exit Sub
        End Try

        lvProveedores.BeginUpdate()
        oEntidades.MoveFirst()
        Do Until oEntidades.EOF
            oItem = New ListViewItem
            oItem.Text = If(oEntidades.KOEN, "").Trim
            oItem.SubItems.Add(If(oEntidades.RTEN, "").Trim)
            oItem.SubItems.Add(If(oEntidades.NOKOEN, "").Trim)
            lvProveedores.Items.Add(oItem)
            oEntidades.MoveNext()
        Loop
        lvProveedores.EndUpdate()
        Me.Cursor = Cursors.Default

        If lvProveedores.Items.Count = 0 Then
            MsgBox("No se encontraron proveedores con ese nombre.", MsgBoxStyle.Information, "Buscar Proveedor")
            txtNombre.Focus()
        Else
            lvProveedores.Items(0).Selected = True
            lvProveedores.Focus()
        End If
    End Sub

    Private Sub Elegir()
        If lvProveedores.SelectedItems.Count = 0 Then
            MsgBox("Debe seleccionar un proveedor de la lista.", MsgBoxStyle.Exclamation, "Buscar Proveedor")
            Exit Sub
        End If
        Dim oItem As ListViewItem = lvProveedores.SelectedItems(0)
        Me.Tag = oItem.Text & "|" & oItem.SubItems(2).Text
        Me.Close()
    End Sub

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Buscar()
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Elegir()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Tag = ""
        Me.Close()
    End Sub

    Private Sub lvProveedores_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvProveedores.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Elegir()
        End If
    End Sub

    ' Enter searches while the name box has the focus and chooses while the list has it.
    Private Sub txtNombre_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNombre.Enter
        Me.AcceptButton = btnBuscar
    End Sub

    Private Sub lvProveedores_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvProveedores.Enter
        Me.AcceptButton = btnAceptar
    End Sub

End Class
