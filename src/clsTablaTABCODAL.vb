''' <summary>
''' Keeps TABCODAL (alternate product codes) rows in Datos. Buscar loads the first match into the
''' properties.
''' </summary>
Public Class clsTablaTABCODAL

    Private lcl_ConnectionString As String = sConexion

    Public Datos As New DataTable                       'DataTable con Informacion
    ''' <summary>
    ''' One connection shared by all methods. Each method opens and closes it, so calls on the same
    ''' instance cannot overlap.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection          'Conexcion para la Base de Datos SQL
    Private lcl_Parametros As New Collection            'Coleccion de Parametros para la Busqueda y/o Actualizacion de datos
    '
    ' Detalle de las propiedades
    '
    ' The fields start empty rather than Nothing, so a caller that reads one before any row was
    ' loaded gets "".
    Private lcl_KOPRAL As String = ""
    Private lcl_KOPR As String = ""
    Private lcl_NOKOPRAL As String = ""
    Private lcl_KOEN As String = ""

    '
    '---------------------------------------------------------------------
    '
    '   Parametros Funciones
    '
    ''' <summary>
    ''' Items must be SqlParameter objects, and EjecutaQry adds them to its command.
    ''' </summary>
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property

    Private Sub CargaDatos(ByVal vIndice As Int32)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' DBNull becomes an empty string. A column absent from Datos, as after a SELECT with fewer
        ' columns, leaves its field cleared.
        If Datos.Columns.Contains("KOPRAL") Then lcl_KOPRAL = IIf(IsDBNull(Datos.Rows(vIndice)("KOPRAL")), "", Datos.Rows(vIndice)("KOPRAL"))
        If Datos.Columns.Contains("KOPR") Then lcl_KOPR = IIf(IsDBNull(Datos.Rows(vIndice)("KOPR")), "", Datos.Rows(vIndice)("KOPR"))
        If Datos.Columns.Contains("NOKOPRAL") Then lcl_NOKOPRAL = IIf(IsDBNull(Datos.Rows(vIndice)("NOKOPRAL")), "", Datos.Rows(vIndice)("NOKOPRAL"))
        If Datos.Columns.Contains("KOEN") Then lcl_KOEN = IIf(IsDBNull(Datos.Rows(vIndice)("KOEN")), "", Datos.Rows(vIndice)("KOEN"))
    End Sub
    Private Sub LimpiaDatos()
        '
        '   Limpia los datos de la tabla
        '
        lcl_KOPRAL = ""
        lcl_KOPR = ""
        lcl_NOKOPRAL = ""
        lcl_KOEN = ""
    End Sub
    '
    ' Propiedades
    '
    Public Property KOPRAL() As String
        Get
            Return lcl_KOPRAL
        End Get
        Set(ByVal Valor As String)
            lcl_KOPRAL = Valor
        End Set
    End Property
    Public Property KOPR() As String
        Get
            Return lcl_KOPR
        End Get
        Set(ByVal Valor As String)
            lcl_KOPR = Valor
        End Set
    End Property
    Public Property NOKOPRAL() As String
        Get
            Return lcl_NOKOPRAL
        End Get
        Set(ByVal Valor As String)
            lcl_NOKOPRAL = Valor
        End Set
    End Property
    Public Property KOEN() As String
        Get
            Return lcl_KOEN
        End Get
        Set(ByVal Valor As String)
            lcl_KOEN = Valor
        End Set
    End Property
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Int32
        '
        ' Funciones de Busqueda
        '
        Dim aDatos() As DataRow
        Dim nRetorno As Int32

        'Creo los datarows
        aDatos = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        'Cuento Cuantos DataRows se generaron
        nRetorno = aDatos.Length
        'Si la cuenta es mayor a cero carga los datos
        If nRetorno > 0 Then
            ' Only the first match is loaded into the fields. With no match the fields stay as
            ' they were and 0 is returned.
            CargaDatos(Datos.Rows.IndexOf(aDatos(0)))
        End If
        Return nRetorno
    End Function
    ''' <summary>
    ''' Runs a SELECT into Datos and returns the rows filled, or runs an INSERT, UPDATE or DELETE
    ''' and returns the rows affected. Errors are shown and give 0.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim CantidadRegistros As Integer = 0
        Dim adp As SqlClient.SqlDataAdapter

        ' A failure to open is not caught here.
        oCon.Open()
        adp = New SqlClient.SqlDataAdapter(StringQry, oCon)

        '
        '   Generación de parametros desde coleccion
        '
        For Each P As SqlClient.SqlParameter In lcl_Parametros
            adp.SelectCommand.Parameters.Add(P)
        Next

        '
        '   Evaluación del tipo de Comando
        '
        Select Case LCase(Left(StringQry, 6))
            Case Is = "select"
                '
                '   Consulta SELECT
                '
                ' Rows.Clear keeps the columns, so a SELECT with a different column list adds its
                ' new columns beside the old ones, which hold DBNull in the new rows.
                Datos.Rows.Clear()
                Try
                    CantidadRegistros = adp.Fill(Datos)
                Catch e As Exception
                    MsgBox(e.Message)
                End Try
            Case "insert", "update", "delete"
                '
                '   Consulta INSERT, UPDATE o DELETE
                '
                Try
                    CantidadRegistros = adp.SelectCommand.ExecuteNonQuery()
                Catch e As Exception
                    MsgBox(e.Message)
                End Try
        End Select
        ' The parameters are released from the command so the same objects can be used again.
        adp.SelectCommand.Parameters.Clear()
        adp.Dispose()
        oCon.Close()
        Return CantidadRegistros
    End Function
    Public Sub New()
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    ''' <summary>
    ''' Loads the whole of TABCODAL into Datos for Buscar.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        ' The adapter opens oCon for the fill and closes it again, since it finds it closed.
        Dim adp As New SqlClient.SqlDataAdapter("SELECT * FROM TABCODAL", oCon)
        Datos.Clear()
        adp.Fill(Datos)
        adp.Dispose()
    End Sub
End Class
