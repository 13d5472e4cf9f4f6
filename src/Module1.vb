''' <summary>
''' Globals shared by the forms and the table classes. sConexion is read from Conexion.xml beside
''' the program the first time any of them is used, so it is set before the first table class.
''' </summary>
Public Module Module1

    Public Usuario As String = ""
    Public sCarpetaOCXML As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OCXML")
    Public sConexion As String = LeeConexion()

    Private Function LeeConexion() As String
        Dim Parametros As New strParametros
        Parametros.Archivo = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Conexion.xml")
        Parametros.Cargar()
        Return "uid=" & Parametros.UserID & ";pwd=" & Parametros.Password & ";database=" & Parametros.InitialCatalog &
               ";address=" & Parametros.DataSource & ";" & Parametros.sConection
    End Function

End Module
