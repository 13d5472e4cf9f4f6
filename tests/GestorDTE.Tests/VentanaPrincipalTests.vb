''' <summary>
''' The login in front of the main window, and what the main window loads at start.
''' </summary>
Public Class VentanaPrincipalTests

    ''' <summary>
    ''' The seed runs before each test, since xUnit builds a new instance per test: one user ADM
    ''' with key 1234, two entities of type P and one of type C.
    ''' </summary>
    Public Sub New()
        Ejecuta("DELETE FROM TABFU", "DELETE FROM MAEEN",
                "INSERT INTO TABFU (KOFU, NOKOFU, PWFU, INACTIVO) VALUES ('ADM', 'Administrador', '1234', 0)",
                "INSERT INTO MAEEN (KOEN, TIEN, RTEN, NOKOEN) VALUES ('77111222', 'P', '77111222-3', 'FERRETERIA SUR LTDA')",
                "INSERT INTO MAEEN (KOEN, TIEN, RTEN, NOKOEN) VALUES ('76555444', 'P', '76555444-1', 'MADERAS DEL NORTE SPA')",
                "INSERT INTO MAEEN (KOEN, TIEN, RTEN, NOKOEN) VALUES ('11111111', 'C', '11111111-1', 'CLIENTE')")
    End Sub

    <Fact>
    Public Sub ElLoginRechazaUnaClaveErradaYAceptaLaCorrecta()
        Inicia()
        ' Cleared so that the ADM check below can only pass if the login sets it.
        Usuario = ""
        Dim Ingresa = Function(Clave As String) New Action(Of Form)(
            Sub(Login)
                Dim Dialogo As LoginForm1 = CType(Login, LoginForm1)
                ' Typed in lowercase while the check below expects ADM.
                Dialogo.UsernameTextBox.Text = "adm"
                Dialogo.PasswordTextBox.Text = Clave
                Dialogo.OK.PerformClick()
            End Sub)
        ' The wrong key 9999 is tried before 1234, so exactly one rejection message should be
        ' recorded.
        Responde(Ingresa("9999"), DialogResult.OK, Ingresa("1234"))
        Dim Ventana As frmPrincipal = GestorDTE.My.MyProject.Forms.frmPrincipal
        Ventana.Show()
        ' Pumps pending window messages so the window's state has settled before the asserts.
        Application.DoEvents()

        Assert.Equal("ADM", Usuario)
        Assert.Equal({"Usuario o contraseña incorrectos."}, Mensajes)
        Assert.True(Ventana.Visible)
        Cierra(Ventana)
    End Sub

    <Fact>
    Public Sub AlAbrirCargaLosProveedoresYLaCarpetaDeOrdenes()
        ' Set before opening, because the window reads it when it loads.
        GestorDTE.My.MySettings.Default.Emision = False
        Dim Ventana As frmPrincipal = VentanaPrincipal()

        Assert.Equal({"< Todos >", "FERRETERIA SUR LTDA", "MADERAS DEL NORTE SPA"}, Ventana.cmbProveedores.Items.Cast(Of String)())
        Assert.True(IO.Directory.Exists(sCarpetaOCXML))
        Assert.True(Ventana.RadioButton2.Checked)
        Cierra(Ventana)
    End Sub

End Class
