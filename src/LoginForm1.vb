''' <summary>
''' Login dialog shown by frmPrincipal_Load. The staff code and password are checked against
''' TABFU (KOFU, PWFU). A match sets the global Usuario to the staff code; a mismatch or Cancel
''' closes with Usuario left empty, so the caller shows the dialog again.
''' </summary>
Public Class LoginForm1

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim oFuncionarios As New clsTablaTABFU
        Dim nRegistros As Integer

        ' A new table object each time, so Parametros holds only this attempt's @KOFU.
        oFuncionarios.Parametros.Add(New SqlClient.SqlParameter With {.ParameterName = "@KOFU", .Value = UsernameTextBox.Text.Trim})

        Try
            oFuncionarios.ConnectionString = sConexion
            nRegistros = oFuncionarios.EjecutaQry("SELECT KOFU, PWFU FROM TABFU WHERE KOFU = @KOFU")
        Catch ex As Exception
            ' EjecutaQry does not catch a failure to open the connection.
            MsgBox("No se pudo consultar los funcionarios: " & ex.Message, MsgBoxStyle.Critical, "Inicio de Sesión")
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End Try

        If nRegistros > 0 Then
            oFuncionarios.MoveFirst()
            ' In the ERP, KOFU and PWFU are fixed-width columns whose values carry trailing blanks.
            If oFuncionarios.PWFU.Trim = PasswordTextBox.Text.Trim Then
                Usuario = oFuncionarios.KOFU.Trim
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
                Exit Sub
            End If
        End If

        MsgBox("Usuario o contraseña incorrectos.", MsgBoxStyle.Exclamation, "Inicio de Sesión")
        ' The caller reuses this instance, so the next attempt starts with the password cleared.
        PasswordTextBox.Text = ""
        Me.ActiveControl = PasswordTextBox
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
