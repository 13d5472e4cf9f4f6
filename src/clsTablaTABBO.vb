''' <summary>
''' Keeps an in-memory copy of the TABBO table in Datos and exposes one row at a time through typed
''' fields that mirror its columns. RecargaDatosTabla, or a SELECT run through EjecutaQry, fills
''' Datos. The navigation methods, Indice and Buscar pick a row, and CargaDatos copies that row into
''' the fields after LimpiaDatos resets them. For a new row, NuevoRegistro clears the fields, the
''' caller sets the properties, and Agregar inserts them into the database and appends the same
''' values to Datos. All database work goes through the single shared SqlConnection oCon, which each
''' database call closes again at its end.
''' </summary>
Public Class clsTablaTABBO

    ''' <summary>
    ''' Field initializers run before the body of New, so this value is already in place when New
    ''' decides whether to build a fallback string.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion

    Private lcl_Tabla As String = "TABBO"               'Tabla principal asociada
    Private lcl_DireccionDatos As String = ""           'Comprobar que la direcion de datos tenga un valor


    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Extra connection-string text that EjecutaQry and RecargaDatosTabla append once to the
    ''' current string and then clear.
    ''' </summary>
    Private lcl_ParametrosConexion As String

    ''' <summary>
    ''' A value of -1 means no row is current, as RecargaDatosTabla sets when Datos comes back
    ''' empty.
    ''' </summary>
    Private lcl_Indice As Int32 = -1                    'Indice del registro actual
    ''' <summary>
    ''' This is a snapshot, not a live count. Only RecargaDatosTabla and CuentaRegistros refresh it,
    ''' so rows added by Agregar or loaded by an EjecutaQry SELECT are not reflected until
    ''' CuentaRegistros runs.
    ''' </summary>
    Private lcl_CantidadRegistros As Int32              'Cantidad de Registros almacenados en datatable

    Private lcl_BOF As Boolean                          'Primer Registro Datatable
    Private lcl_EOF As Boolean                          'Ultimo Registro Datatable

    ''' <summary>
    ''' Datos is public and shared by every method here. Navigation and Buscar read it, while
    ''' RecargaDatosTabla, EjecutaQry and Agregar change its rows.
    ''' </summary>
    Public Datos As New DataTable                       'DataTable con Informacion
    ''' <summary>
    ''' The one connection used by Agregar, EjecutaQry and RecargaDatosTabla. Its ConnectionString
    ''' is rewritten by New and by the connection properties.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection          'Conexcion para la Base de Datos SQL
    ''' <summary>
    ''' Holds SqlParameter objects that EjecutaQry attaches to its command on every call. The
    ''' collection itself is never emptied by this class, so the same parameters apply to each later
    ''' query until the caller replaces or clears them.
    ''' </summary>
    Private lcl_Parametros As New Collection            'Coleccion de Parametros para la Busqueda y/o Actualizacion de datos
    Private lcl_Nuevo As Boolean = False                'Estado del Registro Actualmente cargado
    '
    ' Detalle de las propiedades
    '
    Private lcl_EMPRESA As String
    Private lcl_KOSU As String
    Private lcl_KOBO As String
    Private lcl_KOFUBO As String
    Private lcl_NOKOBO As String
    Private lcl_DIBO As String
    Private lcl_FOBO As String
    Private lcl_NOEXPLOSI As Boolean
    Private lcl_SINLOTE As Boolean
    Private lcl_SINUBIC As Boolean
    Private lcl_BUSCAUBIC As String
    Private lcl_TIPOBODE As String
    Private lcl_CAPCARKG As Double
    Private lcl_CAPCARLT As Double
    Private lcl_KOENBODE As String
    Private lcl_KOPA As String
    Private lcl_KOMR As String
    Private lcl_MODELO As String
    Private lcl_FFABRIC As Date
    Private lcl_NROMOTOR As String
    Private lcl_TIPOCOMBUS As String
    Private lcl_COLOR As String
    Private lcl_BUSCAUBICE As String
    Private lcl_KOBODEPEN As String

    '
    '---------------------------------------------------------------------
    '
    '   Parametros Funciones
    '
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Empties every field so that values set afterward through the properties form the row that
    ''' Agregar will insert.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        ' The fields are reloaded from the current row, and Datos keeps its loaded rows.
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Reads the live row count of Datos, unlike CantidadRegistros, which keeps the value from its
    ''' last refresh.
    ''' </summary>
    Public ReadOnly Property Count() As Int32
        Get
            Return Datos.Rows.Count
        End Get
    End Property
    Public ReadOnly Property BOF() As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property

    ' Posibles Valores para Cumplir con la condición del EOF
    ' 1 - Datatable no posee información
    ' 2 - Lindice apunta al registro QTABLA(NombreTabla).Datos.Rows.Count-1

    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property
    Public Property Indice() As Int32
        Get
            Return lcl_Indice
        End Get
        Set(ByVal Value As Int32)
            ' The check is against the stored snapshot, not Datos. For example, with 3 rows, a
            ' value of 3 passes and becomes the index, but CargaDatos finds no row 3 and leaves
            ' the fields cleared. The BOF and EOF flags are not touched here.
            If Value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = Value
            CargaDatos(Value)
        End Set
    End Property
    Public Sub CargaDatos(ByVal vIndice As Int32)
        ' The fields are cleared first, so any column missing from Datos, or an out-of-range
        ' index, leaves its field at the empty default instead of a value from the previous row.
        LimpiaDatos()
        ' For example, with 3 rows an index of 3 or -1 returns here, and all fields stay empty.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' Each column is checked with Contains, so a narrower SELECT run through EjecutaQry still
        ' loads whatever columns it returned. A DBNull string column becomes "".
        If Datos.Columns.Contains("EMPRESA") Then lcl_EMPRESA = IIf(IsDBNull(Datos.Rows(vIndice)("EMPRESA")), "", Datos.Rows(vIndice)("EMPRESA"))
        If Datos.Columns.Contains("KOSU") Then lcl_KOSU = IIf(IsDBNull(Datos.Rows(vIndice)("KOSU")), "", Datos.Rows(vIndice)("KOSU"))
        If Datos.Columns.Contains("KOBO") Then lcl_KOBO = IIf(IsDBNull(Datos.Rows(vIndice)("KOBO")), "", Datos.Rows(vIndice)("KOBO"))
        If Datos.Columns.Contains("KOFUBO") Then lcl_KOFUBO = IIf(IsDBNull(Datos.Rows(vIndice)("KOFUBO")), "", Datos.Rows(vIndice)("KOFUBO"))
        If Datos.Columns.Contains("NOKOBO") Then lcl_NOKOBO = IIf(IsDBNull(Datos.Rows(vIndice)("NOKOBO")), "", Datos.Rows(vIndice)("NOKOBO"))
        If Datos.Columns.Contains("DIBO") Then lcl_DIBO = IIf(IsDBNull(Datos.Rows(vIndice)("DIBO")), "", Datos.Rows(vIndice)("DIBO"))
        If Datos.Columns.Contains("FOBO") Then lcl_FOBO = IIf(IsDBNull(Datos.Rows(vIndice)("FOBO")), "", Datos.Rows(vIndice)("FOBO"))
        ' The three Boolean columns are assigned without a DBNull check, so a null in NOEXPLOSI,
        ' SINLOTE or SINUBIC throws a conversion error here.
        If Datos.Columns.Contains("NOEXPLOSI") Then lcl_NOEXPLOSI = Datos.Rows(vIndice)("NOEXPLOSI")
        If Datos.Columns.Contains("SINLOTE") Then lcl_SINLOTE = Datos.Rows(vIndice)("SINLOTE")
        If Datos.Columns.Contains("SINUBIC") Then lcl_SINUBIC = Datos.Rows(vIndice)("SINUBIC")
        If Datos.Columns.Contains("BUSCAUBIC") Then lcl_BUSCAUBIC = IIf(IsDBNull(Datos.Rows(vIndice)("BUSCAUBIC")), "", Datos.Rows(vIndice)("BUSCAUBIC"))
        If Datos.Columns.Contains("TIPOBODE") Then lcl_TIPOBODE = IIf(IsDBNull(Datos.Rows(vIndice)("TIPOBODE")), "", Datos.Rows(vIndice)("TIPOBODE"))
        ' Numeric nulls become 0, the same value LimpiaDatos uses.
        If Datos.Columns.Contains("CAPCARKG") Then lcl_CAPCARKG = IIf(IsDBNull(Datos.Rows(vIndice)("CAPCARKG")), 0, Datos.Rows(vIndice)("CAPCARKG"))
        If Datos.Columns.Contains("CAPCARLT") Then lcl_CAPCARLT = IIf(IsDBNull(Datos.Rows(vIndice)("CAPCARLT")), 0, Datos.Rows(vIndice)("CAPCARLT"))
        If Datos.Columns.Contains("KOENBODE") Then lcl_KOENBODE = IIf(IsDBNull(Datos.Rows(vIndice)("KOENBODE")), "", Datos.Rows(vIndice)("KOENBODE"))
        If Datos.Columns.Contains("KOPA") Then lcl_KOPA = IIf(IsDBNull(Datos.Rows(vIndice)("KOPA")), "", Datos.Rows(vIndice)("KOPA"))
        If Datos.Columns.Contains("KOMR") Then lcl_KOMR = IIf(IsDBNull(Datos.Rows(vIndice)("KOMR")), "", Datos.Rows(vIndice)("KOMR"))
        If Datos.Columns.Contains("MODELO") Then lcl_MODELO = IIf(IsDBNull(Datos.Rows(vIndice)("MODELO")), "", Datos.Rows(vIndice)("MODELO"))
        If Datos.Columns.Contains("FFABRIC") Then lcl_FFABRIC = IIf(IsDBNull(Datos.Rows(vIndice)("FFABRIC")), "#12:00:00#", Datos.Rows(vIndice)("FFABRIC"))
        If Datos.Columns.Contains("NROMOTOR") Then lcl_NROMOTOR = IIf(IsDBNull(Datos.Rows(vIndice)("NROMOTOR")), "", Datos.Rows(vIndice)("NROMOTOR"))
        If Datos.Columns.Contains("TIPOCOMBUS") Then lcl_TIPOCOMBUS = IIf(IsDBNull(Datos.Rows(vIndice)("TIPOCOMBUS")), "", Datos.Rows(vIndice)("TIPOCOMBUS"))
        If Datos.Columns.Contains("COLOR") Then lcl_COLOR = IIf(IsDBNull(Datos.Rows(vIndice)("COLOR")), "", Datos.Rows(vIndice)("COLOR"))
        If Datos.Columns.Contains("BUSCAUBICE") Then lcl_BUSCAUBICE = IIf(IsDBNull(Datos.Rows(vIndice)("BUSCAUBICE")), "", Datos.Rows(vIndice)("BUSCAUBICE"))
        If Datos.Columns.Contains("KOBODEPEN") Then lcl_KOBODEPEN = IIf(IsDBNull(Datos.Rows(vIndice)("KOBODEPEN")), "", Datos.Rows(vIndice)("KOBODEPEN"))
    End Sub
    Public Sub MoveNext()
        ' At the last row, only the EOF flag is raised, and the index and fields stay as they
        ' were. With 3 rows at index 2, 2 >= 2 sets EOF. With an empty table and index -1, -1 >=
        ' -1 also sets EOF.
        If lcl_Indice >= (Datos.Rows.Count - 1) Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        ' From index -1 on a filled table, this step moves to row 0 and loads it.
        lcl_Indice += 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MovePrevious()
        ' Index 0, or -1 when no row is current, only raises BOF and reloads nothing.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Exit Sub
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice -= 1
        CargaDatos(lcl_Indice)
    End Sub
    Public Sub MoveLast()
        ' On an empty table, both flags are raised and the index and fields are left untouched.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = Datos.Rows.Count - 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Public Sub MoveFirst()
        ' Same rule as MoveLast: an empty table raises both flags and changes nothing else.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice = 0
            CargaDatos(lcl_Indice)
        End If
    End Sub
    Private Sub LimpiaDatos()
        '
        '   Limpia los datos de la tabla
        '
        lcl_EMPRESA = ""
        lcl_KOSU = ""
        lcl_KOBO = ""
        lcl_KOFUBO = ""
        lcl_NOKOBO = ""
        lcl_DIBO = ""
        lcl_FOBO = ""
        lcl_NOEXPLOSI = False
        lcl_SINLOTE = False
        lcl_SINUBIC = False
        lcl_BUSCAUBIC = ""
        lcl_TIPOBODE = ""
        lcl_CAPCARKG = 0
        lcl_CAPCARLT = 0
        lcl_KOENBODE = ""
        lcl_KOPA = ""
        lcl_KOMR = ""
        lcl_MODELO = ""
        ' CDate(Nothing) yields the default Date value, which Agregar sends as that date when
        ' FFABRIC is never set.
        lcl_FFABRIC = CDate(Nothing)
        lcl_NROMOTOR = ""
        lcl_TIPOCOMBUS = ""
        lcl_COLOR = ""
        lcl_BUSCAUBICE = ""
        lcl_KOBODEPEN = ""

    End Sub
    '
    ' Propiedades
    '
    Public Property EMPRESA() As String
        Get
            Return lcl_EMPRESA
        End Get
        Set(ByVal Valor As String)
            lcl_EMPRESA = Valor
        End Set
    End Property
    Public Property KOSU() As String
        Get
            Return lcl_KOSU
        End Get
        Set(ByVal Valor As String)
            lcl_KOSU = Valor
        End Set
    End Property
    Public Property KOBO() As String
        Get
            Return lcl_KOBO
        End Get
        Set(ByVal Valor As String)
            lcl_KOBO = Valor
        End Set
    End Property
    Public Property KOFUBO() As String
        Get
            Return lcl_KOFUBO
        End Get
        Set(ByVal Valor As String)
            lcl_KOFUBO = Valor
        End Set
    End Property
    Public Property NOKOBO() As String
        Get
            Return lcl_NOKOBO
        End Get
        Set(ByVal Valor As String)
            lcl_NOKOBO = Valor
        End Set
    End Property
    Public Property DIBO() As String
        Get
            Return lcl_DIBO
        End Get
        Set(ByVal Valor As String)
            lcl_DIBO = Valor
        End Set
    End Property
    Public Property FOBO() As String
        Get
            Return lcl_FOBO
        End Get
        Set(ByVal Valor As String)
            lcl_FOBO = Valor
        End Set
    End Property
    Public Property NOEXPLOSI() As Boolean
        Get
            Return lcl_NOEXPLOSI
        End Get
        Set(ByVal Valor As Boolean)
            lcl_NOEXPLOSI = Valor
        End Set
    End Property
    Public Property SINLOTE() As Boolean
        Get
            Return lcl_SINLOTE
        End Get
        Set(ByVal Valor As Boolean)
            lcl_SINLOTE = Valor
        End Set
    End Property
    Public Property SINUBIC() As Boolean
        Get
            Return lcl_SINUBIC
        End Get
        Set(ByVal Valor As Boolean)
            lcl_SINUBIC = Valor
        End Set
    End Property
    Public Property BUSCAUBIC() As String
        Get
            Return lcl_BUSCAUBIC
        End Get
        Set(ByVal Valor As String)
            lcl_BUSCAUBIC = Valor
        End Set
    End Property
    Public Property TIPOBODE() As String
        Get
            Return lcl_TIPOBODE
        End Get
        Set(ByVal Valor As String)
            lcl_TIPOBODE = Valor
        End Set
    End Property
    Public Property CAPCARKG() As Double
        Get
            Return lcl_CAPCARKG
        End Get
        Set(ByVal Valor As Double)
            lcl_CAPCARKG = Valor
        End Set
    End Property
    Public Property CAPCARLT() As Double
        Get
            Return lcl_CAPCARLT
        End Get
        Set(ByVal Valor As Double)
            lcl_CAPCARLT = Valor
        End Set
    End Property
    Public Property KOENBODE() As String
        Get
            Return lcl_KOENBODE
        End Get
        Set(ByVal Valor As String)
            lcl_KOENBODE = Valor
        End Set
    End Property
    Public Property KOPA() As String
        Get
            Return lcl_KOPA
        End Get
        Set(ByVal Valor As String)
            lcl_KOPA = Valor
        End Set
    End Property
    Public Property KOMR() As String
        Get
            Return lcl_KOMR
        End Get
        Set(ByVal Valor As String)
            lcl_KOMR = Valor
        End Set
    End Property
    Public Property MODELO() As String
        Get
            Return lcl_MODELO
        End Get
        Set(ByVal Valor As String)
            lcl_MODELO = Valor
        End Set
    End Property
    Public Property FFABRIC() As Date
        Get
            Return lcl_FFABRIC
        End Get
        Set(ByVal Valor As Date)
            lcl_FFABRIC = Valor
        End Set
    End Property
    Public Property NROMOTOR() As String
        Get
            Return lcl_NROMOTOR
        End Get
        Set(ByVal Valor As String)
            lcl_NROMOTOR = Valor
        End Set
    End Property
    Public Property TIPOCOMBUS() As String
        Get
            Return lcl_TIPOCOMBUS
        End Get
        Set(ByVal Valor As String)
            lcl_TIPOCOMBUS = Valor
        End Set
    End Property
    Public Property COLOR() As String
        Get
            Return lcl_COLOR
        End Get
        Set(ByVal Valor As String)
            lcl_COLOR = Valor
        End Set
    End Property
    Public Property BUSCAUBICE() As String
        Get
            Return lcl_BUSCAUBICE
        End Get
        Set(ByVal Valor As String)
            lcl_BUSCAUBICE = Valor
        End Set
    End Property
    Public Property KOBODEPEN() As String
        Get
            Return lcl_KOBODEPEN
        End Get
        Set(ByVal Valor As String)
            lcl_KOBODEPEN = Valor
        End Set
    End Property

    ''' <summary>
    ''' Reflects only the last RecargaDatosTabla or CuentaRegistros call, not later changes to
    ''' Datos.
    ''' </summary>
    Public ReadOnly Property CantidadRegistros() As Int32
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal Valor As String)
            lcl_ConnectionString = Valor
            ' The OleDb builder is used only to split the string into keys. Provider and Data
            ' Source are copied out, while the SqlConnection receives Valor unchanged.
            Dim DatosConexion As New System.Data.OleDb.OleDbConnectionStringBuilder(Valor)
            lcl_ProveedorDeDatos = DatosConexion.Provider
            lcl_DireccionDatos = DatosConexion.DataSource
            oCon.ConnectionString = Valor
        End Set
    End Property
    Public ReadOnly Property Tabla() As String
        Get
            Return lcl_Tabla
        End Get
    End Property
    Public Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal Valor As String)
            ' The new connection string is built from scratch with only the Data Source taken from
            ' DireccionDatos. The provider value is stored but never written into the string. For
            ' example, a DireccionDatos of "srv" gives "Data Source=srv", and all earlier keys,
            ' including appended ParametrosConexion text, are lost.
            Dim DatosConexion As SqlClient.SqlConnectionStringBuilder
            lcl_ProveedorDeDatos = Valor
            DatosConexion = New SqlClient.SqlConnectionStringBuilder
            DatosConexion.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = DatosConexion.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal Valor As String)
            ' Rebuilds the whole connection string from the data source alone; the provider is
            ' only stored. Every other key is dropped.
            Dim DatosConexion As System.Data.OleDb.OleDbConnectionStringBuilder
            lcl_DireccionDatos = Valor
            DatosConexion = New System.Data.OleDb.OleDbConnectionStringBuilder
            DatosConexion.DataSource = lcl_DireccionDatos
            DatosConexion.Provider = lcl_ProveedorDeDatos
            ' The Provider is set and then removed, so the result carries the Data Source key
            ' alone. For example, "srv" becomes "Data Source=srv", a form SqlConnection accepts.
            DatosConexion.Remove("Provider")
            lcl_ConnectionString = DatosConexion.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal vParametrosConexion As String)
            ' Only stored here. It takes effect, and is cleared, at the start of the next
            ' EjecutaQry or RecargaDatosTabla.
            lcl_ParametrosConexion = vParametrosConexion
        End Set
    End Property
    ''' <summary>
    ''' Loads the first row whose sCampo column equals the given text and returns how many rows
    ''' matched. The current index is not moved, so MoveNext and MovePrevious keep stepping from the
    ''' old position. When nothing matches, the fields keep their previous values because CargaDatos
    ''' is not called.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Int32
        '
        ' Funciones de Busqueda
        '
        Dim aDatos() As DataRow
        Dim nRetorno As Int32

        'Creo los datarows
        aDatos = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        'Cuento Cuantos DataRows se generaron
        nRetorno = (From Registro As DataRow In aDatos Select Registro).Count
        'Si la cuenta es mayor a cero carga los datos
        If nRetorno > 0 Then
            ' IndexOf turns the matched DataRow back into its position in Datos, which is what
            ' CargaDatos expects.
            CargaDatos(Datos.Rows.IndexOf(aDatos(0)))
        End If
        Return nRetorno
    End Function
    Public Function Buscar(ByVal iValorClave As Int32, ByVal sCampo As String) As Int32
        Dim aDatos() As DataRow
        Dim nRetorno As Int32
        ' The integer is joined as plain text with no quotes, so sCampo must name a numeric
        ' column. For example, 15 gives [campo] = 15.
        aDatos = Datos.Select("[" & sCampo & "] = " & iValorClave)
        nRetorno = (From Registro As DataRow In aDatos Select Registro).Count
        If nRetorno > 0 Then
            CargaDatos(Datos.Rows.IndexOf(aDatos(0)))
        End If
        Return nRetorno
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Int32
        Dim aDatos() As DataRow
        Dim nRetorno As Int32
        ' Same as the Int32 overload, but takes a Long value.
        aDatos = Datos.Select("[" & sCampo & "] = " & lValorClave)
        nRetorno = (From Registro As DataRow In aDatos Select Registro).Count
        If nRetorno > 0 Then
            CargaDatos(Datos.Rows.IndexOf(aDatos(0)))
        End If
        Return nRetorno
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Int32
        Dim aDatos() As DataRow
        Dim nRetorno As Int32
        ' CorrigeDecimal forces a "." separator, so the filter expression parses under any
        ' regional setting. For example, 2.5 shown as "2,5" in a comma culture becomes [campo] =
        ' 2.5.
        aDatos = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        nRetorno = (From Registro As DataRow In aDatos Select Registro).Count
        If nRetorno > 0 Then
            CargaDatos(Datos.Rows.IndexOf(aDatos(0)))
        End If
        Return nRetorno
    End Function
    ''' <summary>
    ''' Computes one more than the first column of the last row in Datos. For example, if that cell
    ''' holds 41, the result is 42. An empty table gives 0. The first column must be numeric and
    ''' sorted so that the last row holds the highest value.
    ''' </summary>
    Private Function NuevoIndice() As Int32
        'Obtine el nuevo indice a considerar
        'Sólo para tablas indexadas
        '
        Dim nIndice As Int32 = 0
        If Datos.Rows.Count = 0 Then
            nIndice = 0
        Else

            nIndice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If
        Return nIndice
    End Function
    Public Function Agregar() As Int32

        '
        ' Funciones para Agregar
        '
        oCon.Open()
        ' The adapter only carries the InsertCommand. No Update call is made, and the command is
        ' executed directly below.
        Dim adp As New SqlClient.SqlDataAdapter("", oCon)

        Dim RegistroTabla As DataRow
        Dim nRetorno As Int32
        '
        '   Construccion del Metodo Insertar (Insert Into)
        '
        adp.InsertCommand = New SqlClient.SqlCommand("INSERT INTO TABBO (EMPRESA,KOSU,KOBO,KOFUBO,NOKOBO,DIBO,FOBO,NOEXPLOSI,SINLOTE,SINUBIC,BUSCAUBIC,TIPOBODE,CAPCARKG,CAPCARLT,KOENBODE,KOPA,KOMR,MODELO,FFABRIC,NROMOTOR,TIPOCOMBUS,COLOR,BUSCAUBICE,KOBODEPEN)VALUES(@EMPRESA,@KOSU,@KOBO,@KOFUBO,@NOKOBO,@DIBO,@FOBO,@NOEXPLOSI,@SINLOTE,@SINUBIC,@BUSCAUBIC,@TIPOBODE,@CAPCARKG,@CAPCARLT,@KOENBODE,@KOPA,@KOMR,@MODELO,@FFABRIC,@NROMOTOR,@TIPOCOMBUS,@COLOR,@BUSCAUBICE,@KOBODEPEN)", oCon)
        With adp.InsertCommand.Parameters
            ' The If(x, "") form sends an empty string in place of Nothing, so fields never set
            ' after construction go out as empty strings rather than nulls.
            .AddWithValue("@EMPRESA", If(lcl_EMPRESA, ""))
            .AddWithValue("@KOSU", If(lcl_KOSU, ""))
            .AddWithValue("@KOBO", If(lcl_KOBO, ""))
            .AddWithValue("@KOFUBO", If(lcl_KOFUBO, ""))
            .AddWithValue("@NOKOBO", If(lcl_NOKOBO, ""))
            .AddWithValue("@DIBO", If(lcl_DIBO, ""))
            .AddWithValue("@FOBO", If(lcl_FOBO, ""))
            .AddWithValue("@NOEXPLOSI", lcl_NOEXPLOSI)
            .AddWithValue("@SINLOTE", lcl_SINLOTE)
            .AddWithValue("@SINUBIC", lcl_SINUBIC)
            .AddWithValue("@BUSCAUBIC", If(lcl_BUSCAUBIC, ""))
            .AddWithValue("@TIPOBODE", If(lcl_TIPOBODE, ""))
            .AddWithValue("@CAPCARKG", lcl_CAPCARKG)
            .AddWithValue("@CAPCARLT", lcl_CAPCARLT)
            .AddWithValue("@KOENBODE", If(lcl_KOENBODE, ""))
            .AddWithValue("@KOPA", If(lcl_KOPA, ""))
            .AddWithValue("@KOMR", If(lcl_KOMR, ""))
            .AddWithValue("@MODELO", If(lcl_MODELO, ""))
            ' FFABRIC is given an explicit Date type and only its date part, so any time of day is
            ' dropped before sending.
            .Add("@FFABRIC", SqlDbType.Date).Value = lcl_FFABRIC.Date
            .AddWithValue("@NROMOTOR", If(lcl_NROMOTOR, ""))
            .AddWithValue("@TIPOCOMBUS", If(lcl_TIPOCOMBUS, ""))
            .AddWithValue("@COLOR", If(lcl_COLOR, ""))
            .AddWithValue("@BUSCAUBICE", If(lcl_BUSCAUBICE, ""))
            .AddWithValue("@KOBODEPEN", If(lcl_KOBODEPEN, ""))
        End With
        Try
            nRetorno = adp.InsertCommand.ExecuteNonQuery()
        Catch e As Exception
            ' A failed insert shows the message and returns 0, and the table adjustment below
            ' is skipped, so callers must check the return value.
            MsgBox(e.Message)
            nRetorno = 0
        End Try
        adp.Dispose()
        oCon.Close()
        If nRetorno = 0 Then Return nRetorno
        '
        '   Bloque de Ajuste del datatable
        '
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()

        Else
            ' Otherwise, the inserted values are appended locally without a reload. This assumes
            ' Datos already holds every TABBO column named below, as RecargaDatosTabla's SELECT *
            ' provides. The current index is not moved to the new row.
            RegistroTabla = Datos.NewRow
            RegistroTabla.BeginEdit()

            '
            '   Las siguientes lineas carga las datos en el DataRow
            '
            RegistroTabla("EMPRESA") = lcl_EMPRESA
            RegistroTabla("KOSU") = lcl_KOSU
            RegistroTabla("KOBO") = lcl_KOBO
            RegistroTabla("KOFUBO") = lcl_KOFUBO
            RegistroTabla("NOKOBO") = lcl_NOKOBO
            RegistroTabla("DIBO") = lcl_DIBO
            RegistroTabla("FOBO") = lcl_FOBO
            RegistroTabla("NOEXPLOSI") = lcl_NOEXPLOSI
            RegistroTabla("SINLOTE") = lcl_SINLOTE
            RegistroTabla("SINUBIC") = lcl_SINUBIC
            RegistroTabla("BUSCAUBIC") = lcl_BUSCAUBIC
            RegistroTabla("TIPOBODE") = lcl_TIPOBODE
            RegistroTabla("CAPCARKG") = lcl_CAPCARKG
            RegistroTabla("CAPCARLT") = lcl_CAPCARLT
            RegistroTabla("KOENBODE") = lcl_KOENBODE
            RegistroTabla("KOPA") = lcl_KOPA
            RegistroTabla("KOMR") = lcl_KOMR
            RegistroTabla("MODELO") = lcl_MODELO
            RegistroTabla("FFABRIC") = lcl_FFABRIC
            RegistroTabla("NROMOTOR") = lcl_NROMOTOR
            RegistroTabla("TIPOCOMBUS") = lcl_TIPOCOMBUS
            RegistroTabla("COLOR") = lcl_COLOR
            RegistroTabla("BUSCAUBICE") = lcl_BUSCAUBICE
            RegistroTabla("KOBODEPEN") = lcl_KOBODEPEN
            RegistroTabla.EndEdit()
            Datos.Rows.Add(RegistroTabla)
            lcl_Nuevo = False
        End If

        Return nRetorno
    End Function
    ''' <summary>
    ''' Runs one SQL statement on oCon and returns the row count: rows filled for a SELECT, or rows
    ''' affected for INSERT, UPDATE or DELETE. On an error, the message is shown and 0 is returned.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim CantidadRegistros As Integer = 0
        Dim adp As SqlClient.SqlDataAdapter

        ' The extra text is joined with no separator, so it must carry its own leading semicolon.
        ' For example, "Data Source=srv" plus ";Connect Timeout=5". Clearing it right after
        ' ensures it is appended only once.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        adp = New SqlClient.SqlDataAdapter("", oCon)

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
                adp.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the existing columns, so the Fill below adds its rows under the
                ' current schema and appends any new columns. CantidadRegistros, the index and the
                ' fields are not refreshed here.
                Datos.Rows.Clear()
                Try
                    CantidadRegistros = adp.Fill(Datos)
                Catch e As Exception
                    MsgBox(e.Message)
                End Try
            Case Is = "insert"
                '
                '   Consulta INSERT
                '
                adp.InsertCommand = adp.SelectCommand
                adp.InsertCommand.CommandText = StringQry
                Try
                    CantidadRegistros = adp.InsertCommand.ExecuteNonQuery()
                Catch e As Exception
                    MsgBox(e.Message)
                End Try
            Case Is = "update"
                '
                '   Consulta UPDATE
                '
                adp.UpdateCommand = adp.SelectCommand
                adp.UpdateCommand.CommandText = StringQry
                Try
                    CantidadRegistros = adp.UpdateCommand.ExecuteNonQuery

                Catch e As Exception
                    MsgBox(e.Message)
                End Try
            Case Is = "delete"
                '
                '   Consulta DELETE
                '
                adp.DeleteCommand = adp.SelectCommand
                adp.DeleteCommand.CommandText = StringQry
                Try
                    CantidadRegistros = adp.DeleteCommand.ExecuteNonQuery()
                Catch e As Exception
                    MsgBox(e.Message)
                End Try
        End Select
        ' Removing the parameters from this command lets the same SqlParameter objects be added to
        ' another command on the next call, since a parameter may belong to only one collection at
        ' a time.
        adp.SelectCommand.Parameters.Clear()
        adp.Dispose()
        oCon.Close()
        Return CantidadRegistros
    End Function
    Public Sub New()


        ' The builder is empty at this point because DireccionDatos and ProveedorDeDatos still
        ' hold "". It is used only when sConexion gave no string.
        Dim DatosConexion As New System.Data.OleDb.OleDbConnectionStringBuilder
        DatosConexion.DataSource = lcl_DireccionDatos
        DatosConexion.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = DatosConexion.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    Public Sub RecargaDatosTabla()
        ' Same one-time append of ParametrosConexion as in EjecutaQry.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        Dim adp As New SqlClient.SqlDataAdapter("SELECT * FROM TABBO", oCon)
        ' Datos.Clear removes rows but keeps the columns. Fill opens and closes oCon itself when
        ' it starts out closed.
        Datos.Clear()
        lcl_CantidadRegistros = adp.Fill(Datos)
        adp.Dispose()
        oCon.Close()
        ' Only the index is set here. The fields are not loaded and BOF and EOF stay as they were,
        ' so a caller follows with MoveFirst or Indice, as Agregar does.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
    ''' <summary>
    ''' Brings the CantidadRegistros snapshot in line with Datos after changes made outside
    ''' RecargaDatosTabla.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count

    End Sub
    ' --- Corrección Cultura Local
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        '
        ' Corrección del Separador Decimal
        '
        Dim cSalida As String = ""

        Dim dSeparadorRegional As String

        ' The separator comes from the application culture, the same one used when a number is
        ' converted to text.
        dSeparadorRegional = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If dSeparadorRegional <> "." Then
            ' For example, in a culture that uses a comma, "3,75" becomes "3.75".
            cSalida = Replace(vOriginal, dSeparadorRegional, ".")
        Else
            cSalida = vOriginal
        End If
        Return cSalida
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        '
        ' Corrección del Separador Decimal
        '
        Dim cSalida As String = ""
        Dim dSeparadorRegional As String
        dSeparadorRegional = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If dSeparadorRegional <> "." Then
            ' Assigning the Single to a String formats it under the current culture. For example,
            ' 1.5 becomes "1,5" in a comma culture before the Replace turns it into "1.5".
            cSalida = vOriginal
            cSalida = Replace(cSalida, dSeparadorRegional, ".")
        Else
            cSalida = vOriginal
        End If
        Return cSalida
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        '
        ' Corrección del Separador Decimal
        '
        Dim cSalida As String = ""
        Dim dSeparadorRegional As String
        dSeparadorRegional = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If dSeparadorRegional <> "." Then
            ' Same conversion as the Single overload, applied to a Double. Buscar's Double
            ' overload calls this one.
            cSalida = vOriginal
            cSalida = Replace(cSalida, dSeparadorRegional, ".")
        Else
            cSalida = vOriginal
        End If
        Return cSalida
    End Function
End Class
