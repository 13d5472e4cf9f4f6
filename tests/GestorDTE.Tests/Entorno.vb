Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' What the tests share: the program's connection pointed at the scratch database that tests/run
''' starts (port 14331, or PUERTO_PRUEBAS), SQL to lay out each test's data, the program's private handlers, and
''' answers to the dialogs the program opens.
''' </summary>
Public Module Entorno

    Private Iniciado As Boolean

    Public Sub Inicia()
        If Iniciado Then Return
        Iniciado = True
        sConexion = sConexion.Replace(",14330;", "," & If(Environment.GetEnvironmentVariable("PUERTO_PRUEBAS"), "14331") & ";")
    End Sub

    Public Function Consulta(ByVal Texto As String) As DataTable
        Inicia()
        Dim Tabla As New DataTable
        Using Conexion As New SqlConnection(sConexion), Adaptador As New SqlDataAdapter(Texto, Conexion)
            Adaptador.Fill(Tabla)
        End Using
        Return Tabla
    End Function

    Public Function Valor(ByVal Texto As String) As Object
        Dim Tabla As DataTable = Consulta(Texto)
        Return If(Tabla.Rows.Count = 0, Nothing, Tabla.Rows(0)(0))
    End Function

    Public Sub Ejecuta(ByVal ParamArray Textos() As String)
        Inicia()
        Using Conexion As New SqlConnection(sConexion)
            Conexion.Open()
            For Each Texto As String In Textos
                Using Comando As New SqlCommand(Texto, Conexion)
                    Comando.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The main window as the program makes it (My.Forms' default instance, which other windows
    ''' read), shown with a user already logged in.
    ''' </summary>
    Public Function VentanaPrincipal() As frmPrincipal
        Inicia()
        Usuario = "ADM"
        Dim Ventana As frmPrincipal = GestorDTE.My.MyProject.Forms.frmPrincipal
        Ventana.Show()
        Application.DoEvents()
        Return Ventana
    End Function

    Public Sub Cierra(ByVal Ventana As Form)
        Ventana.Close()
        Ventana.Dispose()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Calls a private member of a window, as its event would.
    ''' </summary>
    Public Function Llama(ByVal Objeto As Object, ByVal Nombre As String, ByVal ParamArray Argumentos() As Object) As Object
        Return Objeto.GetType().GetMethod(Nombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Objeto, Argumentos)
    End Function

    ''' <summary>
    ''' Messages shown since the last Responde.
    ''' </summary>
    Public Mensajes As New List(Of String)
    Private Respuestas As New Queue(Of Object)
    Private WithEvents Reloj As Timer

    ''' <summary>
    ''' Answers, in order, the modal dialogs the program opens from now on: a DialogResult closes a
    ''' message box (OK when no answer is queued), a String fills an InputBox, an Action(Of Form)
    ''' works any other window of the program.
    ''' </summary>
    Public Sub Responde(ByVal ParamArray Valores() As Object)
        Mensajes.Clear()
        Respuestas.Clear()
        For Each Respuesta As Object In Valores
            Respuestas.Enqueue(Respuesta)
        Next
        If Reloj IsNot Nothing Then Reloj.Dispose()
        Reloj = New Timer With {.Interval = 100}
        Reloj.Start()
    End Sub

    Private Sub Reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Reloj.Tick
        For Each Ventana As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not Ventana.Modal OrElse Not Ventana.Visible Then Continue For
            Dim Texto As FieldInfo = Ventana.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim Siguiente As Object = If(Respuestas.Count > 0, Respuestas.Peek(), Nothing)
            If Texto IsNot Nothing Then
                Mensajes.Add(CStr(Texto.GetValue(Ventana)))
                Ventana.DialogResult = If(TypeOf Siguiente Is DialogResult, CType(Respuestas.Dequeue(), DialogResult), DialogResult.OK)
            ElseIf TypeOf Siguiente Is String AndAlso Ventana.GetType() Is GetType(Form) Then
                Ventana.Controls.OfType(Of TextBox)().First().Text = CStr(Respuestas.Dequeue())
                Ventana.DialogResult = DialogResult.OK
            ElseIf TypeOf Siguiente Is Action(Of Form) AndAlso Ventana.GetType().Assembly Is GetType(frmPrincipal).Assembly Then
                ' Posted, so that a dialog the action opens runs its loop outside this tick.
                Ventana.BeginInvoke(CType(Respuestas.Dequeue(), Action(Of Form)), Ventana)
            End If
        Next
    End Sub

End Module
