''' <summary>
''' Keeps an in-memory copy of the MAEEOC table in the public DataTable Datos and exposes one row at
''' a time through typed properties, like a record cursor. RecargaDatosTabla, or a SELECT run
''' through EjecutaQry, fills Datos. The Move methods, Indice and Buscar then pick a row and call
''' CargaDatos, which copies its columns into the private fields. Callers edit those fields through
''' the properties, and Agregar, Guardar or Eliminar write them to the database over the shared
''' connection oCon and mirror the change in Datos. The write methods open oCon, close it before
''' returning, and show database errors in a message box, returning 0 instead of throwing.
''' </summary>
Public Class clsTablaMAEEOC

    'Variables de ruteo a la base de datos
    Private lcl_ConnectionString As String = sConexion
    Private lcl_Tabla As String = "MAEEOC"
    Private lcl_DireccionDatos As String = "" 'Puede ser Ruta UNC, una direccion ip accesible ó el mismo de la instancia SQL
    Private lcl_ProveedorDeDatos As String = "" 'Esta varible es para la compatibiblidad con el codigo anterior
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' A value of -1 means there is no current row. RecargaDatosTabla sets it to 0 or -1, and the
    ''' Move methods keep it between 0 and Datos.Rows.Count - 1.
    ''' </summary>
    Private lcl_Indice As Int32 = -1
    ''' <summary>
    ''' Set only by RecargaDatosTabla, from the row count Fill returns, and by CuentaRegistros.
    ''' After Agregar or Eliminar it differs from Count until CuentaRegistros runs.
    ''' </summary>
    Private lcl_CantidadRegistros As Int32
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' Expected to hold SqlParameter objects. EjecutaQry casts every item to SqlParameter and adds
    ''' it to its command, so an item of any other type fails there.
    ''' </summary>
    Private lcl_Parametros As New Collection

    Private lcl_CampoClave As String = "NroOrdenCompra"
    Private lcl_NroOrdenCompra As Integer
    Private lcl_Sucursal As String
    Private lcl_IdSucursalCliente As Integer
    Private lcl_RutProveedor As String
    Private lcl_CodigoProveedor As String
    Private lcl_FechaIngreso As Date
    Private lcl_Neto As Double
    Private lcl_Iva As Double
    Private lcl_Total As Double
    Private lcl_NombreFantasia As String
    Private lcl_RazonSocial As String
    Private lcl_XML As String
    Private lcl_Estado As String
    Private lcl_CondicionPago As String


    ''' <summary>
    ''' Row cache that every cursor, search and write method works on. Its columns come from
    ''' whatever queries have filled it.
    ''' </summary>
    Public Datos As New System.Data.DataTable
    ''' <summary>
    ''' Shared by all database methods. Each of them opens it for its own command and closes it
    ''' afterwards.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection
    Private lcl_Nuevo As Boolean = False

    Public Property Parametros As Collection
        Get
            Return (lcl_Parametros)
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property
    ''''''''''''''''''''''''''''''''''PROPIEDADES DE LA CLASE''''''''''''''''''''''''''''''''''''''''
    Public Property Nuevo As Boolean
        Get
            Return (lcl_Nuevo)
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Clears the fields so a new order can be entered and then stored with Agregar.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' CargaDatos reloads the row at lcl_Indice, and Datos keeps its loaded rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub


    'Solo lectura-----------------------------------------------------------------
    Public ReadOnly Property Count As Int32
        Get
            ' Live count of the cached rows, unlike CantidadRegistros, which is only refreshed by
            ' RecargaDatosTabla and CuentaRegistros.
            Return (Datos.Rows.Count)
        End Get
    End Property

    'Solo lectura----------------------------------------------------------------
    Public ReadOnly Property BOF() As Boolean
        Get
            Return (lcl_BOF)
        End Get
    End Property

    'Solo lectura---------------------------------------------------------------
    Public ReadOnly Property EOF() As Boolean
        Get
            Return (lcl_EOF)
        End Get
    End Property
    'Establece y devuelve la posicion actual del cursor
    Public Property Indice As Int32
        Get
            Return (lcl_Indice)
        End Get
        Set(ByVal value As Int32)
            ' A negative value, or one equal to lcl_CantidadRegistros, still passes this check.
            ' CargaDatos then finds it out of range and leaves the fields cleared. BOF and EOF are
            ' not changed here.
            If value > lcl_CantidadRegistros Then
                Exit Property
            End If

            lcl_Indice = value
            CargaDatos(value)

        End Set
    End Property
    'Funcion para dejar la clase con los valores del registro Indice
    Public Sub CargaDatos(ByVal vIndice As Int32)
        ' Clearing first means a column missing from Datos leaves its field at the default value,
        ' not at the previous row's value.
        LimpiaDatos()

        ' With no rows, or an index outside the rows, the fields stay as LimpiaDatos left them.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Exit Sub
        End If

        ' Each column is checked because a SELECT run through EjecutaQry may return only some of
        ' them. Null values become 0 or an empty string.
        If Datos.Columns.Contains("NroOrdenCompra") Then
            lcl_NroOrdenCompra = IIf(IsDBNull(Datos.Rows(vIndice).Item("NroOrdenCompra")), 0, Datos.Rows(vIndice).Item("NroOrdenCompra"))
        End If
        If Datos.Columns.Contains("Sucursal") Then
            lcl_Sucursal = IIf(IsDBNull(Datos.Rows(vIndice).Item("Sucursal")), "", Datos.Rows(vIndice).Item("Sucursal"))
        End If
        If Datos.Columns.Contains("IdSucursalCliente") Then
            lcl_IdSucursalCliente = IIf(IsDBNull(Datos.Rows(vIndice).Item("IdSucursalCliente")), 0, Datos.Rows(vIndice).Item("IdSucursalCliente"))
        End If
        If Datos.Columns.Contains("RutProveedor") Then
            lcl_RutProveedor = IIf(IsDBNull(Datos.Rows(vIndice).Item("RutProveedor")), "", Datos.Rows(vIndice).Item("RutProveedor"))
        End If
        If Datos.Columns.Contains("CodigoProveedor") Then
            lcl_CodigoProveedor = IIf(IsDBNull(Datos.Rows(vIndice).Item("CodigoProveedor")), "", Datos.Rows(vIndice).Item("CodigoProveedor"))
        End If
        If Datos.Columns.Contains("FechaIngreso") Then
            lcl_FechaIngreso = IIf(IsDBNull(Datos.Rows(vIndice).Item("FechaIngreso")), "#12:00:00#", Datos.Rows(vIndice).Item("FechaIngreso"))
        End If
        If Datos.Columns.Contains("Neto") Then
            lcl_Neto = IIf(IsDBNull(Datos.Rows(vIndice).Item("Neto")), 0, Datos.Rows(vIndice).Item("Neto"))
        End If
        If Datos.Columns.Contains("Iva") Then
            lcl_Iva = IIf(IsDBNull(Datos.Rows(vIndice).Item("Iva")), 0, Datos.Rows(vIndice).Item("Iva"))
        End If
        If Datos.Columns.Contains("Total") Then
            lcl_Total = IIf(IsDBNull(Datos.Rows(vIndice).Item("Total")), 0, Datos.Rows(vIndice).Item("Total"))
        End If
        If Datos.Columns.Contains("NombreFantasia") Then
            lcl_NombreFantasia = IIf(IsDBNull(Datos.Rows(vIndice).Item("NombreFantasia")), "", Datos.Rows(vIndice).Item("NombreFantasia"))
        End If
        If Datos.Columns.Contains("RazonSocial") Then
            lcl_RazonSocial = IIf(IsDBNull(Datos.Rows(vIndice).Item("RazonSocial")), "", Datos.Rows(vIndice).Item("RazonSocial"))
        End If
        If Datos.Columns.Contains("XML") Then
            lcl_XML = IIf(IsDBNull(Datos.Rows(vIndice).Item("XML")), "", Datos.Rows(vIndice).Item("XML"))
        End If
        If Datos.Columns.Contains("Estado") Then
            lcl_Estado = IIf(IsDBNull(Datos.Rows(vIndice).Item("Estado")), "", Datos.Rows(vIndice).Item("Estado"))
        End If
        If Datos.Columns.Contains("CondicionPago") Then
            lcl_CondicionPago = IIf(IsDBNull(Datos.Rows(vIndice).Item("CondicionPago")), "", Datos.Rows(vIndice).Item("CondicionPago"))
        End If
    End Sub
    'Mueve el puntero a la proxima fila disponible
    Public Sub MoveNext()
        ' At the last row, EOF is set and the index and fields stay as they are; for example, with
        ' 3 rows and index 2, nothing moves. From index -1 with rows present, the cursor goes to
        ' row 0.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If

        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice += 1
        CargaDatos(lcl_Indice)
    End Sub
    'Mueve el puntero a la fila previa disponible
    Public Sub MovePrevious()
        ' At row 0, or at -1, BOF is set and nothing is reloaded.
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
    'Mueve el puntero a la ultima fila de la tabla
    Public Sub MoveLast()
        ' An empty table sets both flags and leaves lcl_Indice as it was.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If

        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = Datos.Rows.Count - 1
        CargaDatos(lcl_Indice)
    End Sub
    'Mueve el puntero a la primera fila disponible
    Public Sub MoveFirst()
        ' Uses the same empty-table rule as MoveLast.
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Exit Sub
        End If

        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub
    ''' <summary>
    ''' Resets each field to its type's default. FechaIngreso becomes Nothing, which for Date is its
    ''' minimum value.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_NroOrdenCompra = 0
        lcl_Sucursal = ""
        lcl_IdSucursalCliente = 0
        lcl_RutProveedor = ""
        lcl_CodigoProveedor = ""
        lcl_FechaIngreso = Nothing
        lcl_Neto = 0
        lcl_Iva = 0
        lcl_Total = 0
        lcl_NombreFantasia = ""
        lcl_RazonSocial = ""
        lcl_XML = ""
        lcl_Estado = ""
        lcl_CondicionPago = ""
    End Sub
    '------------------variables propiedad------------------------------------------------

    Public Property NroOrdenCompra As Integer
        Get
            Return (lcl_NroOrdenCompra)
        End Get
        Set(ByVal value As Integer)
            lcl_NroOrdenCompra = value

        End Set
    End Property
    Public Property Sucursal As String
        Get
            Return (lcl_Sucursal)
        End Get
        Set(ByVal value As String)
            lcl_Sucursal = value

        End Set
    End Property
    Public Property IdSucursalCliente As Integer
        Get
            Return (lcl_IdSucursalCliente)
        End Get
        Set(ByVal value As Integer)
            lcl_IdSucursalCliente = value

        End Set
    End Property
    Public Property RutProveedor As String
        Get
            Return (lcl_RutProveedor)
        End Get
        Set(ByVal value As String)
            lcl_RutProveedor = value

        End Set
    End Property
    Public Property CodigoProveedor As String
        Get
            Return (lcl_CodigoProveedor)
        End Get
        Set(ByVal value As String)
            lcl_CodigoProveedor = value

        End Set
    End Property
    Public Property FechaIngreso As Date
        Get
            Return (lcl_FechaIngreso)
        End Get
        Set(ByVal value As Date)
            lcl_FechaIngreso = value

        End Set
    End Property
    Public Property Neto As Double
        Get
            Return (lcl_Neto)
        End Get
        Set(ByVal value As Double)
            lcl_Neto = value

        End Set
    End Property
    Public Property Iva As Double
        Get
            Return (lcl_Iva)
        End Get
        Set(ByVal value As Double)
            lcl_Iva = value

        End Set
    End Property
    Public Property Total As Double
        Get
            Return (lcl_Total)
        End Get
        Set(ByVal value As Double)
            lcl_Total = value

        End Set
    End Property
    Public Property NombreFantasia As String
        Get
            Return (lcl_NombreFantasia)
        End Get
        Set(ByVal value As String)
            lcl_NombreFantasia = value

        End Set
    End Property
    Public Property RazonSocial As String
        Get
            Return (lcl_RazonSocial)
        End Get
        Set(ByVal value As String)
            lcl_RazonSocial = value

        End Set
    End Property
    Public Property XML As String
        Get
            Return (lcl_XML)
        End Get
        Set(ByVal value As String)
            lcl_XML = value

        End Set
    End Property
    Public Property Estado As String
        Get
            Return (lcl_Estado)
        End Get
        Set(ByVal value As String)
            lcl_Estado = value

        End Set
    End Property
    Public Property CondicionPago As String
        Get
            Return (lcl_CondicionPago)
        End Get
        Set(ByVal value As String)
            lcl_CondicionPago = value

        End Set
    End Property

    'Retorna la Cantidad de Registros en el DataSet
    Public ReadOnly Property CantidadRegistros() As Int32
        Get
            Return (lcl_CantidadRegistros)
        End Get

    End Property
    'Establece o Retorna la cadena de Conexion
    Public Property ConnectionString() As String
        Get
            Return (lcl_ConnectionString)
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' The OLE DB builder only parses the string to read its Provider and Data Source
            ' values. The SqlConnection receives the string unchanged.
            Dim oCnStrBuild As New System.Data.OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oCnStrBuild.Provider
            lcl_DireccionDatos = oCnStrBuild.DataSource
            oCon.ConnectionString = value
        End Set
    End Property
    'Solo lectura Retorna el nombre de la Tabla
    Public ReadOnly Property Tabla() As String
        Get
            Return (lcl_Tabla)
        End Get

    End Property
    'Establece o Retorna el proveedor de datos
    Public Property ProveedorDeDatos() As String
        Get
            Return (lcl_ProveedorDeDatos)
        End Get
        Set(ByVal value As String)
            lcl_ProveedorDeDatos = value
            ' The rebuilt string carries only the current data source. The provider value is
            ' stored but not written into it.
            Dim cnStr = New SqlClient.SqlConnectionStringBuilder

            cnStr.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = cnStr.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString

        End Set
    End Property
    'Establece o Retorna el la direccion de datos
    Public Property DireccionDatos() As String
        Get
            Return (lcl_DireccionDatos)
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            ' Replaces the whole connection string with one that holds only the new data source,
            ' so other settings from an earlier ConnectionString are dropped.
            Dim cnStr = New OleDb.OleDbConnectionStringBuilder

            cnStr.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = cnStr.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    'Establece o devuelve los parametros de conexion

    Public Property ParametrosConexion() As String
        Get
            Return (lcl_ParametrosConexion)
        End Get
        Set(ByVal value As String)
            ' The stored text is appended to the connection string on the next EjecutaQry or
            ' RecargaDatosTabla call and then cleared, so it is applied once.
            lcl_ParametrosConexion = value

        End Set
    End Property
    'Buscar Una fila que coincida con sValorClave en la clave principal(chequear si existe ese registro en la tabla)
    Public Function Buscar(ByVal sValorClave As String) As Int32
        Dim iCant As Int32
        Dim myDR() As System.Data.DataRow

        ' Returns how many rows match and loads the first match into the fields. lcl_Indice is not
        ' moved, so a later MoveNext continues from the old position.
        myDR = Datos.Select("NroOrdenCompra = '" + sValorClave + "'")
        iCant = myDR.Count

        If iCant > 0 Then
            CargaDatos(Datos.Rows.IndexOf(myDR(0)))
        End If

        Return (iCant)
    End Function
    'Buscar Una fila que coincida con sValorClave en cualquier campo (chequear si existe ese registro en la tabla)
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Int32
        Dim iCant As Int32
        Dim myDR() As System.Data.DataRow

        ' Single quotes in the value are doubled, so abc'd becomes 'abc''d'. The column name is
        ' bracketed so that names containing spaces still parse. Loading and index rules are the
        ' same as in the first overload.
        myDR = Datos.Select("[" + sCampo + "] = '" + Replace(sValorClave, "'", "''") + "'")
        iCant = myDR.Count

        If iCant > 0 Then
            CargaDatos(Datos.Rows.IndexOf(myDR(0)))
        End If

        Return (iCant)
    End Function

    'Buscar Una fila que coincida con iValorClave en cualquier campo (chequear si existe ese registro en la tabla)
    Public Function Buscar(ByVal iValorClave As Int32, ByVal sCampo As String) As Int32
        Dim iCant As Int32
        Dim myDR() As System.Data.DataRow

        ' The number is appended as text; for example, 15 gives [Campo] = 15.
        myDR = Datos.Select("[" + sCampo + "] = " & iValorClave)
        iCant = myDR.Count

        If iCant > 0 Then
            CargaDatos(Datos.Rows.IndexOf(myDR(0)))
        End If

        Return (iCant)
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Int32
        Dim iCant As Int32
        Dim myDR() As System.Data.DataRow

        myDR = Datos.Select("[" + sCampo + "] = " & lValorClave)
        iCant = myDR.Count

        If iCant > 0 Then
            CargaDatos(Datos.Rows.IndexOf(myDR(0)))
        End If

        Return (iCant)
    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Int32
        Dim iCant As Int32
        Dim myDR() As System.Data.DataRow

        ' CorrigeDecimal makes the literal use a dot, which DataTable.Select expects regardless of
        ' the system culture.
        myDR = Datos.Select("[" + sCampo + "] = " & CorrigeDecimal(dValorClave))
        iCant = myDR.Count

        If iCant > 0 Then
            CargaDatos(Datos.Rows.IndexOf(myDR(0)))
        End If

        Return (iCant)
    End Function

    'Genera un nuevo indice para agregar una fila nueva
    Private Function NuevoIndice() As Int32
        ' Returns the first column of the last cached row plus one, so 41 gives 42; an empty cache
        ' gives 0. The result is only unique if the last row holds the highest value.
        Dim newIndice As Int32 = 0

        If Datos.Rows.Count = 0 Then
            newIndice = 0
        Else
            newIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If

        Return (newIndice)
    End Function
    'Carga en el comando los valores de la fila actual
    Private Sub AgregaParametros(ByVal oCmd As SqlClient.SqlCommand)
        ' Shared by Agregar and Guardar, so these parameter names must match both SQL texts.
        ' String fields that are Nothing are sent as empty strings.
        oCmd.Parameters.AddWithValue("@NroOrdenCompra", lcl_NroOrdenCompra)
        oCmd.Parameters.AddWithValue("@Sucursal", If(lcl_Sucursal, ""))
        oCmd.Parameters.AddWithValue("@IdSucursalCliente", lcl_IdSucursalCliente)
        oCmd.Parameters.AddWithValue("@RutProveedor", If(lcl_RutProveedor, ""))
        oCmd.Parameters.AddWithValue("@CodigoProveedor", If(lcl_CodigoProveedor, ""))
        ' Typed as SqlDbType.Date and given only the date part, so any time of day in FechaIngreso
        ' is not stored.
        oCmd.Parameters.Add("@FechaIngreso", SqlDbType.Date).Value = lcl_FechaIngreso.Date
        oCmd.Parameters.AddWithValue("@Neto", lcl_Neto)
        oCmd.Parameters.AddWithValue("@Iva", lcl_Iva)
        oCmd.Parameters.AddWithValue("@Total", lcl_Total)
        oCmd.Parameters.AddWithValue("@NombreFantasia", If(lcl_NombreFantasia, ""))
        oCmd.Parameters.AddWithValue("@RazonSocial", If(lcl_RazonSocial, ""))
        oCmd.Parameters.AddWithValue("@XML", If(lcl_XML, ""))
        oCmd.Parameters.AddWithValue("@Estado", If(lcl_Estado, ""))
        oCmd.Parameters.AddWithValue("@CondicionPago", If(lcl_CondicionPago, ""))
    End Sub
    'Agrega una fila a la tabla
    Public Function Agregar() As Int32
        Dim oComm As New SqlClient.SqlDataAdapter("", oCon)
        Dim Retorno As Int32

        ' The INSERT sends the fields as they are, including NroOrdenCompra, so the caller must
        ' set the key before calling.
        oCon.Open()

        oComm.InsertCommand = New SqlClient.SqlCommand("INSERT INTO MAEEOC (NroOrdenCompra,Sucursal,IdSucursalCliente,RutProveedor,CodigoProveedor,FechaIngreso,Neto,Iva,Total,NombreFantasia,RazonSocial,XML,Estado,CondicionPago)" +
                                                       "VALUES(@NroOrdenCompra,@Sucursal,@IdSucursalCliente,@RutProveedor,@CodigoProveedor,@FechaIngreso,@Neto,@Iva,@Total,@NombreFantasia,@RazonSocial,@XML,@Estado,@CondicionPago)", oCon)
        AgregaParametros(oComm.InsertCommand)

        Try
            Retorno = oComm.InsertCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message())
            Retorno = 0
            oComm.Dispose()
            oCon.Close()
            Return (Retorno)
        End Try

        oComm.Dispose()
        oCon.Close()

        ' An empty cache is reloaded from the table and positioned on row 0. Otherwise the
        ' inserted values are appended to Datos without re-reading the database. Only the append
        ' branch clears lcl_Nuevo.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        Else
            Dim myDR As DataRow
            myDR = Datos.NewRow
            myDR.BeginEdit()
            myDR.Item("NroOrdenCompra") = lcl_NroOrdenCompra
            myDR.Item("Sucursal") = lcl_Sucursal
            myDR.Item("IdSucursalCliente") = lcl_IdSucursalCliente
            myDR.Item("RutProveedor") = lcl_RutProveedor
            myDR.Item("CodigoProveedor") = lcl_CodigoProveedor
            myDR.Item("FechaIngreso") = lcl_FechaIngreso
            myDR.Item("Neto") = lcl_Neto
            myDR.Item("Iva") = lcl_Iva
            myDR.Item("Total") = lcl_Total
            myDR.Item("NombreFantasia") = lcl_NombreFantasia
            myDR.Item("RazonSocial") = lcl_RazonSocial
            myDR.Item("XML") = lcl_XML
            myDR.Item("Estado") = lcl_Estado
            myDR.Item("CondicionPago") = lcl_CondicionPago

            myDR.EndEdit()

            ' The appended row stays in the Added state, whereas Guardar calls AcceptChanges on
            ' the row it edits.
            Datos.Rows.Add(myDR)
            lcl_Nuevo = False
        End If

        Return (Retorno)
    End Function
    'Guarda los cambios en la base de datos
    Public Function Guardar() As Int32
        Dim oComm As New SqlClient.SqlDataAdapter("", oCon)
        Dim Retorno As Int32
        Dim aFilas() As System.Data.DataRow

        oCon.Open()

        ' The key parameter appears in both SET and WHERE. Changing NroOrdenCompra therefore makes
        ' the UPDATE target that other order instead of renumbering the loaded one, and Retorno is
        ' 0 when no row has that number.
        oComm.UpdateCommand = New SqlClient.SqlCommand("UPDATE MAEEOC SET MAEEOC.NroOrdenCompra = @NroOrdenCompra, MAEEOC.Sucursal = @Sucursal, MAEEOC.IdSucursalCliente = @IdSucursalCliente, MAEEOC.RutProveedor = @RutProveedor, MAEEOC.CodigoProveedor = @CodigoProveedor, MAEEOC.FechaIngreso = @FechaIngreso, MAEEOC.Neto = @Neto, MAEEOC.Iva = @Iva, MAEEOC.Total = @Total, MAEEOC.NombreFantasia = @NombreFantasia, MAEEOC.RazonSocial = @RazonSocial, MAEEOC.XML = @XML, MAEEOC.Estado = @Estado, MAEEOC.CondicionPago = @CondicionPago WHERE MAEEOC.NroOrdenCompra = @NroOrdenCompra", oCon)
        AgregaParametros(oComm.UpdateCommand)

        Try
            Retorno = oComm.UpdateCommand.ExecuteNonQuery

        Catch ex As Exception
            MsgBox(ex.Message())
            Retorno = 0
            oComm.Dispose()
            oCon.Close()
            Return (Retorno)
        End Try

        oComm.Dispose()
        oCon.Close()

        ' If the current key is not in Datos, only the database row is updated. The integer column is
        ' compared with a quoted literal, e.g. NroOrdenCompra = '15'.
        aFilas = Datos.Select("NroOrdenCompra = '" & lcl_NroOrdenCompra & "'")
        If aFilas.Length = 0 Then Return (Retorno)
        aFilas(0).BeginEdit()
        aFilas(0).Item("NroOrdenCompra") = lcl_NroOrdenCompra
        aFilas(0).Item("Sucursal") = lcl_Sucursal
        aFilas(0).Item("IdSucursalCliente") = lcl_IdSucursalCliente
        aFilas(0).Item("RutProveedor") = lcl_RutProveedor
        aFilas(0).Item("CodigoProveedor") = lcl_CodigoProveedor
        aFilas(0).Item("FechaIngreso") = lcl_FechaIngreso
        aFilas(0).Item("Neto") = lcl_Neto
        aFilas(0).Item("Iva") = lcl_Iva
        aFilas(0).Item("Total") = lcl_Total
        aFilas(0).Item("NombreFantasia") = lcl_NombreFantasia
        aFilas(0).Item("RazonSocial") = lcl_RazonSocial
        aFilas(0).Item("XML") = lcl_XML
        aFilas(0).Item("Estado") = lcl_Estado
        aFilas(0).Item("CondicionPago") = lcl_CondicionPago
        aFilas(0).EndEdit()
        ' Marks the cached row Unchanged, since the database already holds these values.
        aFilas(0).AcceptChanges()

        Return (Retorno)
    End Function
    'Eliminar la fila actual
    Public Function Eliminar() As Int32
        Dim oComm As New SqlClient.SqlDataAdapter("", oCon)
        Dim Retorno As Int32
        Dim aFilas() As System.Data.DataRow

        oCon.Open()

        ' The key is an Integer, so it is written into the SQL as digits; for example, DELETE FROM
        ' MAEEOC WHERE NroOrdenCompra = 15.
        oComm.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM MAEEOC WHERE NroOrdenCompra = " + lcl_NroOrdenCompra.ToString + "", oCon)

        Try
            Retorno = oComm.DeleteCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message())
            Retorno = 0
            oComm.Dispose()
            oCon.Close()
            Return (Retorno)
        End Try

        ' If the current key is not in Datos, only the database row is removed. Remove drops the row outright and
        ' does not mark it Deleted. The fields and lcl_Indice still point at the removed order
        ' until the next move.
        aFilas = Datos.Select("NroOrdenCompra = '" & lcl_NroOrdenCompra & "'")
        If aFilas.Length > 0 Then Datos.Rows.Remove(aFilas(0))

        oComm.Dispose()
        oCon.Close()

        Return (Retorno)
    End Function
    'Ejecuta una consulta SQL
    Public Function EjecutaQry(ByVal StringQry As String) As Int32
        Dim iRet As Int32 = 0
        Dim oSqlCmd As SqlClient.SqlDataAdapter
        ' The branch is chosen from the first six characters in lower case, so "UPDATE MAEEOC ..."
        ' gives "update". Text with leading spaces, or starting with any other word, falls to Case
        ' Else, which runs it as a query and fills Datos.
        Dim strCmd = LCase(Microsoft.VisualBasic.Left(StringQry, 6))

        ' Extra connection parameters are appended once and then cleared, so later calls do not
        ' append them again.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        oSqlCmd = New SqlClient.SqlDataAdapter("", oCon)

        ' The parameters are added to SelectCommand, which the INSERT, UPDATE and DELETE branches
        ' also use.
        For Each Parametro As SqlClient.SqlParameter In lcl_Parametros
            oSqlCmd.SelectCommand.Parameters.Add(Parametro)

        Next

        Select Case strCmd
            Case "select"
                oSqlCmd.SelectCommand.CommandText = StringQry
                ' Only the rows are cleared. Existing columns stay, and Fill adds any new ones, so
                ' columns left from an earlier query remain with null values, which CargaDatos
                ' turns into defaults.
                Datos.Rows.Clear()

                Try
                    ' iRet is the row count returned by Fill. It stays 0 when the query fails.
                    iRet = oSqlCmd.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message())
                End Try
            Case "insert"
                ' The same command object, which already holds the parameters, is reused for each
                ' write branch.
                oSqlCmd.InsertCommand = oSqlCmd.SelectCommand
                oSqlCmd.InsertCommand.CommandText = StringQry

                Try
                    iRet = oSqlCmd.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message())
                End Try
            Case "update"
                oSqlCmd.UpdateCommand = oSqlCmd.SelectCommand
                oSqlCmd.UpdateCommand.CommandText = StringQry

                Try
                    iRet = oSqlCmd.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message())
                End Try
            Case "delete"
                oSqlCmd.DeleteCommand = oSqlCmd.SelectCommand
                oSqlCmd.DeleteCommand.CommandText = StringQry

                Try
                    iRet = oSqlCmd.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message())
                End Try
            Case Else
                oSqlCmd.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()

                Try
                    iRet = oSqlCmd.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message())
                End Try
        End Select

        ' Detaches the parameters from this command so the same SqlParameter objects in
        ' lcl_Parametros can be added to a later command. The lcl_Parametros collection itself is
        ' not emptied.
        oSqlCmd.SelectCommand.Parameters.Clear()
        oSqlCmd.Dispose()
        oCon.Close()

        Return (iRet)
    End Function
    ''' <summary>
    ''' Field initializers run before this body, so lcl_ConnectionString already holds sConexion
    ''' here. The builder's string is used only when that value is empty.
    ''' </summary>
    Public Sub New()
        Dim oCnStrBuild As New System.Data.OleDb.OleDbConnectionStringBuilder

        oCnStrBuild.DataSource = lcl_DireccionDatos
        oCnStrBuild.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = oCnStrBuild.ConnectionString
        End If

        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    'Recarga los datos de la tabla
    Public Sub RecargaDatosTabla()
        Dim oComm As SqlClient.SqlDataAdapter

        ' Uses the same one-time append of ParametrosConexion as EjecutaQry.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oComm = New SqlClient.SqlDataAdapter("SELECT * FROM MAEEOC", oCon)

        ' Fill opens oCon itself if it is closed and closes it again, so the connection ends up
        ' closed in either case.
        Datos.Clear()
        lcl_CantidadRegistros = oComm.Fill(Datos)

        oComm.Dispose()
        oCon.Close()

        ' The index is set, but CargaDatos is not called, so the fields keep their old values
        ' until a Move method or Indice loads a row.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    'Carga la propiedad lcl_CantidadRegistros con la cantidad de registros almacenados en la tabla
    Public Sub CuentaRegistros()
        ' Brings CantidadRegistros in line with the cache after Agregar or Eliminar change the
        ' number of rows.
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub


    'Acomoda los punto decimales en los String, segun el lenguaje que tenga el sistema
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim resultado As String = ""
        ' Replaces the culture's decimal separator with a dot; for example, "12,5" becomes "12.5"
        ' where the separator is a comma.
        Dim currentDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If currentDecimal <> "." Then
            resultado = Replace(vOriginal, currentDecimal, ".")
        Else
            resultado = vOriginal
        End If

        Return (resultado)
    End Function
    'Acomoda los punto decimales en los Single, segun el lenguaje que tenga el sistema
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim resultado As String = ""
        Dim currentDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If currentDecimal <> "." Then
            ' Assigning the number to a String formats it with the current culture, so 12.5 gives
            ' "12,5" in a comma culture, and Replace then turns that into "12.5".
            resultado = vOriginal
            resultado = Replace(resultado, currentDecimal, ".")
        Else
            resultado = vOriginal
        End If

        Return (resultado)
    End Function
    'Acomoda los punto decimales en los Doubles, segun el lenguaje que tenga el sistema
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim resultado As String = ""
        Dim currentDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If currentDecimal <> "." Then
            ' Performs the same conversion as the Single overload. Buscar with a Double uses it,
            ' so 3.75 reaches DataTable.Select as 3.75 rather than 3,75.
            resultado = vOriginal
            resultado = Replace(resultado, currentDecimal, ".")
        Else
            resultado = vOriginal
        End If

        Return (resultado)
    End Function
End Class
