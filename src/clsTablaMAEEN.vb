''' <summary>
''' Keeps MAEEN (entities) rows in Datos and exposes one loaded row's columns as properties. The
''' move methods load the row at lcl_Indice, while Buscar loads the first match.
''' </summary>
Public Class clsTablaMAEEN

    Private lcl_ConnectionString As String = sConexion

    ''' <summary>
    ''' -1 means no current row.
    ''' </summary>
    Private lcl_Indice As Int32 = -1                    'Indice del registro actual
    Private lcl_EOF As Boolean                          'Ultimo Registro Datatable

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
    Private lcl_KOEN As String = ""
    Private lcl_TIEN As String = ""
    Private lcl_RTEN As String = ""
    Private lcl_NOKOEN As String = ""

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

    ' Posibles Valores para Cumplir con la condición del EOF
    ' 1 - Datatable no posee información
    ' 2 - Lindice apunta al registro QTABLA(NombreTabla).Datos.Rows.Count-1

    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Private Sub CargaDatos(ByVal vIndice As Int32)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' DBNull becomes an empty string. A column absent from Datos, as after a SELECT with fewer
        ' columns, leaves its field cleared.
        If Datos.Columns.Contains("KOEN") Then lcl_KOEN = IIf(IsDBNull(Datos.Rows(vIndice)("KOEN")), "", Datos.Rows(vIndice)("KOEN"))
        If Datos.Columns.Contains("TIEN") Then lcl_TIEN = IIf(IsDBNull(Datos.Rows(vIndice)("TIEN")), "", Datos.Rows(vIndice)("TIEN"))
        If Datos.Columns.Contains("RTEN") Then lcl_RTEN = IIf(IsDBNull(Datos.Rows(vIndice)("RTEN")), "", Datos.Rows(vIndice)("RTEN"))
        If Datos.Columns.Contains("NOKOEN") Then lcl_NOKOEN = IIf(IsDBNull(Datos.Rows(vIndice)("NOKOEN")), "", Datos.Rows(vIndice)("NOKOEN"))
    End Sub
    Public Sub MoveNext()
        ' At the last row, or on an empty table, only EOF is raised. The index and fields do not
        ' change.
        If lcl_Indice >= (Datos.Rows.Count - 1) Then
            lcl_EOF = True
            Exit Sub
        End If
        lcl_EOF = False
        lcl_Indice += 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_EOF = True
        Else
            lcl_EOF = False
            lcl_Indice = 0
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Private Sub LimpiaDatos()
        '
        '   Limpia los datos de la tabla
        '
        lcl_KOEN = ""
        lcl_TIEN = ""
        lcl_RTEN = ""
        lcl_NOKOEN = ""
    End Sub
    '
    ' Propiedades
    '
    Public Property KOEN() As String
        Get
            Return lcl_KOEN
        End Get
        Set(ByVal Valor As String)
            lcl_KOEN = Valor
        End Set
    End Property
    Public Property TIEN() As String
        Get
            Return lcl_TIEN
        End Get
        Set(ByVal Valor As String)
            lcl_TIEN = Valor
        End Set
    End Property
    Public Property RTEN() As String
        Get
            Return lcl_RTEN
        End Get
        Set(ByVal Valor As String)
            lcl_RTEN = Valor
        End Set
    End Property
    Public Property NOKOEN() As String
        Get
            Return lcl_NOKOEN
        End Get
        Set(ByVal Valor As String)
            lcl_NOKOEN = Valor
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal Valor As String)
            ' Setting oCon.ConnectionString while the connection is open raises an exception.
            lcl_ConnectionString = Valor
            oCon.ConnectionString = Valor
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
            ' Only the first match is loaded into the fields, and lcl_Indice keeps its old value.
            ' With no match the fields stay as they were and 0 is returned.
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
End Class
