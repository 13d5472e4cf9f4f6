''' <summary>
''' Keeps an in-memory copy of the GDOCS table in Datos, a cursor into it (lcl_Indice with the BOF
''' and EOF flags) and one set of field variables that mirror the current row. RecargaDatosTabla or
''' EjecutaQry fill Datos. The Move methods, Indice and Buscar choose a row, and CargaDatos copies
''' that row into the fields, which the public properties expose for editing. Agregar, Guardar and
''' Eliminar send the field values to the database through oCon and then bring Datos into line with
''' what was written. Most database methods call oCon.Open themselves, so oCon must be closed when
''' they are called.
''' </summary>
Public Class clsTablaGDOCS

    'Datos de conexión
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Only the Tabla property reads this. Every SQL text in the class names GDOCS directly, so
    ''' changing it does not change the table used.
    ''' </summary>
    Private lcl_Tabla As String = "GDOCS"
    ''' <summary>
    ''' Filled from the ConnectionString setter and read by New and the ProveedorDeDatos setter to
    ''' rebuild the connection string.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    Private lcl_ProveedorDeDatos As String = ""

    'Datos de la clase
    Private lcl_Indice As Integer = -1            'En aquí guardaremos el indice actual del datatable
    ''' <summary>
    ''' Only RecargaDatosTabla and CuentaRegistros set this. It can lag behind Datos after Agregar,
    ''' Eliminar or EjecutaQry, while Count reads Datos directly.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer ' En esta variable llevaremos la cantidad de registros en la tabla.
    ''' <summary>
    ''' Only the Move methods set the two flags. A move that cannot go further leaves lcl_Indice
    ''' unchanged and raises the flag, which tells a loop over MoveNext or MovePrevious to stop.
    ''' </summary>
    Private lcl_BOF As Boolean ' En esta guardaremos si estamos al comienzo de la tabla o no
    Private lcl_EOF As Boolean ' Y aquí si estamos al final o no
    ''' <summary>
    ''' EjecutaQry walks this as SqlParameter objects, so any item of another type fails the cast
    ''' there.
    ''' </summary>
    Private lcl_Parametros As New Collection
    Private lcl_CampoClave As String = "ID"

    Private lcl_ID As Integer
    Private lcl_NUDO As String
    Private lcl_EMISION As String
    Private lcl_EMISOR As String
    Private lcl_NOMBRE As String
    Private lcl_RECEPTOR As String
    Private lcl_DIRECCION As String
    Private lcl_NETO As Double
    Private lcl_IVA As Double
    Private lcl_TOTAL As Double
    Private lcl_REGISTRADA As Double
    Private lcl_IDSRD As Integer

    ''' <summary>
    ''' Asks the database, not Datos, for the highest ID and returns it plus one, or 1 when GDOCS
    ''' has no rows.
    ''' </summary>
    Public Function ProximoID() As Long

        oCon.Open()
        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)
        Dim dtTemporal As New DataTable
        Dim Proximo As Long = 1
        oDataAdapter.SelectCommand.CommandText = "SELECT TOP 1 ID FROM GDOCS ORDER BY ID DESC"
        Try
            oDataAdapter.Fill(dtTemporal)
        Finally
            oCon.Close()
        End Try
        If dtTemporal.Rows.Count > 0 Then
            ' Item(0) is the ID of the single row returned, so a top ID of 41 gives 42.
            Proximo = dtTemporal.Rows(0).Item(0) + 1
        End If
        oCon.Close()
        Return Proximo
    End Function

    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            lcl_Parametros = value
        End Set
    End Property


    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar, and by Agregar once a row has been appended to
    ''' Datos. Within this class only the Nuevo property reads it.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False


    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal Value As Boolean)
            lcl_Nuevo = Value

        End Set
    End Property


    ''' <summary>
    ''' lcl_Indice is left where it was, so Cancelar can reload the row that was current before. ID
    ''' is left at 0, and Agregar inserts whatever ID holds, so ID has to be set first; ProximoID
    ''' gives a candidate.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' Throws away edits by reloading row lcl_Indice from Datos. When lcl_Indice is -1, every field
    ''' stays cleared.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub
    'Aquí tenemos las propiedades de la clase

    Public ReadOnly Property Count() As Integer
        Get
            ' Read live from Datos, unlike CantidadRegistros, which only changes on a reload or on
            ' CuentaRegistros.
            Return Datos.Rows.Count
        End Get
    End Property

    ' Si estamos al principio o no
    Public ReadOnly Property BOF() As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property

    ' Si estamos al final o no
    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property

    'Indice en el que estamos en el datatable
    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal Value As Integer)
            ' Values up to lcl_CantidadRegistros are accepted, and CargaDatos then loads the row.
            ' With 5 rows, 5 or -1 is stored but leaves every field cleared. BOF and EOF are not
            ' touched.
            If Value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = Value
            CargaDatos(Value)
        End Set
    End Property

    ''' <summary>
    ''' Clears the fields first, so columns missing from Datos (for example after a narrower SELECT
    ''' through EjecutaQry) keep their defaults. DBNull becomes "" or 0. An index below 0 or past
    ''' the last row leaves every field cleared.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
        ' IIf evaluates both branches, which is harmless here because each only reads the cell.
        ' The chosen value is converted to the field's type by late binding, so a cell that cannot
        ' convert throws.
        If Datos.Columns.Contains("ID") Then lcl_ID = IIf(IsDBNull(Datos.Rows(vIndice).Item("ID")), 0, Datos.Rows(vIndice).Item("ID"))
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDO")), "", Datos.Rows(vIndice).Item("NUDO"))
        If Datos.Columns.Contains("EMISION") Then lcl_EMISION = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMISION")), "", Datos.Rows(vIndice).Item("EMISION"))
        If Datos.Columns.Contains("EMISOR") Then lcl_EMISOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMISOR")), "", Datos.Rows(vIndice).Item("EMISOR"))
        If Datos.Columns.Contains("NOMBRE") Then lcl_NOMBRE = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOMBRE")), "", Datos.Rows(vIndice).Item("NOMBRE"))
        If Datos.Columns.Contains("RECEPTOR") Then lcl_RECEPTOR = IIf(IsDBNull(Datos.Rows(vIndice).Item("RECEPTOR")), "", Datos.Rows(vIndice).Item("RECEPTOR"))
        If Datos.Columns.Contains("DIRECCION") Then lcl_DIRECCION = IIf(IsDBNull(Datos.Rows(vIndice).Item("DIRECCION")), "", Datos.Rows(vIndice).Item("DIRECCION"))
        If Datos.Columns.Contains("NETO") Then lcl_NETO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NETO")), 0, Datos.Rows(vIndice).Item("NETO"))
        If Datos.Columns.Contains("IVA") Then lcl_IVA = IIf(IsDBNull(Datos.Rows(vIndice).Item("IVA")), 0, Datos.Rows(vIndice).Item("IVA"))
        If Datos.Columns.Contains("TOTAL") Then lcl_TOTAL = IIf(IsDBNull(Datos.Rows(vIndice).Item("TOTAL")), 0, Datos.Rows(vIndice).Item("TOTAL"))
        If Datos.Columns.Contains("REGISTRADA") Then lcl_REGISTRADA = IIf(IsDBNull(Datos.Rows(vIndice).Item("REGISTRADA")), 0, Datos.Rows(vIndice).Item("REGISTRADA"))
        If Datos.Columns.Contains("IDSRD") Then lcl_IDSRD = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDSRD")), 0, Datos.Rows(vIndice).Item("IDSRD"))
    End Sub

    ' Movemos al proximo registro
    Public Sub MoveNext()
        ' At the last row, or with no rows (where -1 >= -1), this only sets EOF. For example, with
        ' 3 rows and lcl_Indice 2, EOF becomes True and nothing is reloaded.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
        Else
            lcl_BOF = False
            lcl_EOF = False
            lcl_Indice += 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    ' Movemos al registro anterior
    Public Sub MovePrevious()
        ' With lcl_Indice at 0, or -1 for an empty table, this only sets BOF and keeps the current
        ' fields.
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
        Else
            lcl_EOF = False
            lcl_BOF = False
            lcl_Indice -= 1
            CargaDatos(lcl_Indice)
        End If
    End Sub
    ' Movemos al último registro
    Public Sub MoveLast()
        ' With no rows, both flags are raised and lcl_Indice is left as it was.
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
    ' Movemos al primer elemento
    Public Sub MoveFirst()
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
    ''' <summary>
    ''' Resets to the same defaults that CargaDatos uses for DBNull, so a cleared record and a row
    ''' of nulls look identical.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_ID = 0
        lcl_NUDO = ""
        lcl_EMISION = ""
        lcl_EMISOR = ""
        lcl_NOMBRE = ""
        lcl_RECEPTOR = ""
        lcl_DIRECCION = ""
        lcl_NETO = 0
        lcl_IVA = 0
        lcl_TOTAL = 0
        lcl_REGISTRADA = 0
        lcl_IDSRD = 0
    End Sub
    ''' <summary>
    ''' Guardar and Eliminar both find their row by this value, so changing ID changes which record
    ''' they act on.
    ''' </summary>
    Public Property [ID]() As Integer
        Get
            Return lcl_ID
        End Get
        Set(ByVal Value As Integer)
            lcl_ID = Value
        End Set
    End Property
    Public Property [NUDO]() As String
        Get
            Return lcl_NUDO
        End Get
        Set(ByVal Value As String)
            lcl_NUDO = Value
        End Set
    End Property
    Public Property [EMISION]() As String
        Get
            Return lcl_EMISION
        End Get
        Set(ByVal Value As String)
            lcl_EMISION = Value
        End Set
    End Property
    Public Property [EMISOR]() As String
        Get
            Return lcl_EMISOR
        End Get
        Set(ByVal Value As String)
            lcl_EMISOR = Value
        End Set
    End Property
    Public Property [NOMBRE]() As String
        Get
            Return lcl_NOMBRE
        End Get
        Set(ByVal Value As String)
            lcl_NOMBRE = Value
        End Set
    End Property
    Public Property [RECEPTOR]() As String
        Get
            Return lcl_RECEPTOR
        End Get
        Set(ByVal Value As String)
            lcl_RECEPTOR = Value
        End Set
    End Property
    Public Property [DIRECCION]() As String
        Get
            Return lcl_DIRECCION
        End Get
        Set(ByVal Value As String)
            lcl_DIRECCION = Value
        End Set
    End Property
    Public Property [NETO]() As Double
        Get
            Return lcl_NETO
        End Get
        Set(ByVal Value As Double)
            lcl_NETO = Value
        End Set
    End Property
    Public Property [IVA]() As Double
        Get
            Return lcl_IVA
        End Get
        Set(ByVal Value As Double)
            lcl_IVA = Value
        End Set
    End Property
    Public Property [TOTAL]() As Double
        Get
            Return lcl_TOTAL
        End Get
        Set(ByVal Value As Double)
            lcl_TOTAL = Value
        End Set
    End Property
    Public Property [REGISTRADA]() As Double
        Get
            Return lcl_REGISTRADA
        End Get
        Set(ByVal Value As Double)
            lcl_REGISTRADA = Value
        End Set
    End Property
    Public Property [IDSRD]() As Integer
        Get
            Return lcl_IDSRD
        End Get
        Set(ByVal Value As Integer)
            lcl_IDSRD = Value
        End Set
    End Property


    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            ' lcl_ConnectionString is replaced before parsing. A string the OleDb builder cannot
            ' parse therefore throws after that, but before oCon receives it.
            lcl_ConnectionString = value
            'Asignamos automáticamente los parámetros de proveedor y la dirección de datos
            Dim csConstruir As New OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = csConstruir.Provider
            lcl_DireccionDatos = csConstruir.DataSource
            oCon.ConnectionString = value
        End Set
    End Property

    Public ReadOnly Property Tabla() As String
        Get
            Return lcl_Tabla
        End Get
    End Property

    ''' <summary>
    ''' This is the cache that every navigation, search and CargaDatos call reads. Callers can reach
    ''' it directly, and the class sees whatever they change in it.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' One connection shared by every database method of the instance.
    ''' </summary>
    Public oCon As New SqlClient.SqlConnection

    Public Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            lcl_ProveedorDeDatos = value
            ' The rebuilt string holds only a Data Source key, taken from lcl_DireccionDatos. Any
            ' other settings in the previous connection string are no longer on oCon.
            Dim csConstruir As New SqlClient.SqlConnectionStringBuilder
            csConstruir.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = csConstruir.ConnectionString

            'Seteamos las variables ya asignadas
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            ' As with ProveedorDeDatos, the new connection string holds only Data Source, so the
            ' earlier keys are dropped from oCon.
            Dim csConstruir As New OleDb.OleDbConnectionStringBuilder
            csConstruir.DataSource = lcl_DireccionDatos
            lcl_ConnectionString = csConstruir.ConnectionString

            'Seteamos las variables ya asignadas
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Text appended to the connection string by the next EjecutaQry or RecargaDatosTabla, then
    ''' emptied so that it is appended once. It is joined with no separator, so it must start with
    ''' its own ";" when one is needed.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value

        End Set
    End Property

    ''' <summary>
    ''' Returns how many rows of Datos have this ID and loads the first match into the fields.
    ''' lcl_Indice is not moved, so a following MoveNext continues from the old position, not from
    ''' the row found.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer

        'Seleccionamos en nuestro datatable Datos por su ID
        Dim rowsFound() As DataRow
        Buscar = 0
        rowsFound = Datos.Select("ID = '" & sValorClave & "'")

        Buscar = rowsFound.Count

        If Buscar > 0 Then
            'Seteamos las variables
            CargaDatos(Datos.Rows.IndexOf(rowsFound(0)))

        End If
    End Function


    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer

        Dim rowsFound() As DataRow
        Buscar = 0
        ' Single quotes are doubled, as DataTable filter strings require, and the brackets allow
        ' column names with spaces. Zero matches leaves the fields as they were.
        rowsFound = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")

        Buscar = rowsFound.Count

        If Buscar > 0 Then
            'Seteamos las variables
            CargaDatos(Datos.Rows.IndexOf(rowsFound(0)))

        End If
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer

        Dim rowsFound() As DataRow
        Buscar = 0
        ' The number goes in unquoted, so the comparison is numeric. Integer and Long text holds
        ' only digits and a sign, so no decimal fix is needed.
        rowsFound = Datos.Select("[" & sCampo & "] = " & iValorClave)

        Buscar = rowsFound.Count

        If Buscar > 0 Then
            'Seteamos las variables
            CargaDatos(Datos.Rows.IndexOf(rowsFound(0)))

        End If
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer

        Dim rowsFound() As DataRow
        Buscar = 0
        rowsFound = Datos.Select("[" & sCampo & "] = " & lValorClave)

        Buscar = rowsFound.Count

        If Buscar > 0 Then
            'Seteamos las variables
            CargaDatos(Datos.Rows.IndexOf(rowsFound(0)))

        End If
    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer

        Dim rowsFound() As DataRow
        Buscar = 0
        ' A Double turned into text uses the current culture's separator, while Select expects a
        ' period. For example, 12,5 under a comma culture becomes 12.5 before it goes into the
        ' filter.
        rowsFound = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))

        Buscar = rowsFound.Count

        If Buscar > 0 Then
            'Seteamos las variables
            CargaDatos(Datos.Rows.IndexOf(rowsFound(0)))

        End If
    End Function

    ''' <summary>
    ''' Takes the first column of the last row in Datos plus one, or 0 for an empty table, so a last
    ''' value of 7 gives 8. It reads only the cache, unlike ProximoID.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        NuevoIndice = 0
        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
        Else
            NuevoIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
    End Function


    ''' <summary>
    ''' Inserts the current field values and returns the number of rows written. A database error is
    ''' shown in a message box and gives 0.
    ''' </summary>
    Public Function Agregar() As Integer
        oCon.Open()
        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)
        oDataAdapter.InsertCommand = New SqlClient.SqlCommand("INSERT INTO GDOCS (ID,NUDO,EMISION,EMISOR,NOMBRE,RECEPTOR,DIRECCION,NETO,IVA,TOTAL,REGISTRADA,IDSRD)VALUES(@ID,@NUDO,@EMISION,@EMISOR,@NOMBRE,@RECEPTOR,@DIRECCION,@NETO,@IVA,@TOTAL,@REGISTRADA,@IDSRD)", oCon)
        AgregaParametros(oDataAdapter.InsertCommand)
        Dim cantidad As Integer
        Try
            cantidad = oDataAdapter.InsertCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            cantidad = 0
        End Try
        oDataAdapter.Dispose()
        oCon.Close()
        Dim nuevaFila As DataRow
        ' An empty Datos may have no columns yet, so instead of adding a row this reloads the
        ' whole table and moves to the first row. This branch runs whether or not the insert
        ' succeeded, and it leaves lcl_Nuevo as it was.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        ElseIf cantidad > 0 Then
            ' The row is appended at the end of Datos in the Added state. lcl_Indice and
            ' lcl_CantidadRegistros are not changed, so the new record is not the current row
            ' until a move reaches it.
            nuevaFila = Datos.NewRow
            nuevaFila.BeginEdit()
            nuevaFila.Item("ID") = lcl_ID
            nuevaFila.Item("NUDO") = lcl_NUDO
            nuevaFila.Item("EMISION") = lcl_EMISION
            nuevaFila.Item("EMISOR") = lcl_EMISOR
            nuevaFila.Item("NOMBRE") = lcl_NOMBRE
            nuevaFila.Item("RECEPTOR") = lcl_RECEPTOR
            nuevaFila.Item("DIRECCION") = lcl_DIRECCION
            nuevaFila.Item("NETO") = lcl_NETO
            nuevaFila.Item("IVA") = lcl_IVA
            nuevaFila.Item("TOTAL") = lcl_TOTAL
            nuevaFila.Item("REGISTRADA") = lcl_REGISTRADA
            nuevaFila.Item("IDSRD") = lcl_IDSRD
            nuevaFila.EndEdit()
            Datos.Rows.Add(nuevaFila)
            lcl_Nuevo = False

        End If
        Return cantidad
    End Function

    Public Function Guardar() As Integer
        oCon.Open()
        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)
        oDataAdapter.UpdateCommand = New SqlClient.SqlCommand("UPDATE GDOCS SET GDOCS.ID = @ID, GDOCS.NUDO = @NUDO, GDOCS.EMISION = @EMISION, GDOCS.EMISOR = @EMISOR, GDOCS.NOMBRE = @NOMBRE, GDOCS.RECEPTOR = @RECEPTOR, GDOCS.DIRECCION = @DIRECCION, GDOCS.NETO = @NETO, GDOCS.IVA = @IVA, GDOCS.TOTAL = @TOTAL, GDOCS.REGISTRADA = @REGISTRADA, GDOCS.IDSRD = @IDSRD WHERE GDOCS.ID = @ID", oCon)
        AgregaParametros(oDataAdapter.UpdateCommand)
        Dim cantidad As Integer
        Try
            cantidad = oDataAdapter.UpdateCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            cantidad = 0
        End Try
        oDataAdapter.Dispose()
        oCon.Close()
        ' With 0 rows written, Datos is left untouched, so the cache still shows the old values.
        If cantidad = 0 Then Return cantidad
        ' Without a row with lcl_ID in Datos only the database is updated. AcceptChanges leaves
        ' the local row Unchanged so that it matches what was written.
        Dim rowsFound() As DataRow = Datos.Select("ID = '" & lcl_ID & "'")
        If rowsFound.Length = 0 Then Return cantidad
        rowsFound(0).BeginEdit()
        rowsFound(0).Item("ID") = lcl_ID
        rowsFound(0).Item("NUDO") = lcl_NUDO
        rowsFound(0).Item("EMISION") = lcl_EMISION
        rowsFound(0).Item("EMISOR") = lcl_EMISOR
        rowsFound(0).Item("NOMBRE") = lcl_NOMBRE
        rowsFound(0).Item("RECEPTOR") = lcl_RECEPTOR
        rowsFound(0).Item("DIRECCION") = lcl_DIRECCION
        rowsFound(0).Item("NETO") = lcl_NETO
        rowsFound(0).Item("IVA") = lcl_IVA
        rowsFound(0).Item("TOTAL") = lcl_TOTAL
        rowsFound(0).Item("REGISTRADA") = lcl_REGISTRADA
        rowsFound(0).Item("IDSRD") = lcl_IDSRD
        rowsFound(0).EndEdit()
        rowsFound(0).AcceptChanges()
        Return cantidad
    End Function

    ''' <summary>
    ''' Named parameters bind by name, so their order here does not need to match the SQL. The If(x,
    ''' "") guards replace Nothing strings, because a parameter whose value is Nothing is not sent
    ''' and the command then fails.
    ''' </summary>
    Private Sub AgregaParametros(ByVal oComando As SqlClient.SqlCommand)
        oComando.Parameters.AddWithValue("@ID", lcl_ID)
        oComando.Parameters.AddWithValue("@NUDO", If(lcl_NUDO, ""))
        oComando.Parameters.AddWithValue("@EMISION", If(lcl_EMISION, ""))
        oComando.Parameters.AddWithValue("@EMISOR", If(lcl_EMISOR, ""))
        oComando.Parameters.AddWithValue("@NOMBRE", If(lcl_NOMBRE, ""))
        oComando.Parameters.AddWithValue("@RECEPTOR", If(lcl_RECEPTOR, ""))
        oComando.Parameters.AddWithValue("@DIRECCION", If(lcl_DIRECCION, ""))
        oComando.Parameters.AddWithValue("@NETO", lcl_NETO)
        oComando.Parameters.AddWithValue("@IVA", lcl_IVA)
        oComando.Parameters.AddWithValue("@TOTAL", lcl_TOTAL)
        oComando.Parameters.AddWithValue("@REGISTRADA", lcl_REGISTRADA)
        oComando.Parameters.AddWithValue("@IDSRD", lcl_IDSRD)
    End Sub


    ''' <summary>
    ''' Deletes the database row whose ID is the current lcl_ID and returns the rows removed. A
    ''' database error gives 0 after a message box.
    ''' </summary>
    Public Function Eliminar() As Integer
        oCon.Open()

        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)
        oDataAdapter.DeleteCommand = New SqlClient.SqlCommand("DELETE FROM GDOCS WHERE ID = " & lcl_ID.ToString & "", oCon)
        Dim Cantidad As Integer
        Try

            Cantidad = oDataAdapter.DeleteCommand.ExecuteNonQuery
        Catch ex As Exception
            MsgBox(ex.Message)
            Cantidad = 0
        End Try

        ' Eliminamos el row de esta tabla
        Dim rowsFound() As DataRow = Datos.Select("ID = '" & lcl_ID & "'")
        ' It is removed only after a successful delete. lcl_Indice and the fields still hold the
        ' deleted record until the next move or CargaDatos.
        If Cantidad > 0 AndAlso rowsFound.Length > 0 Then Datos.Rows.Remove(rowsFound(0))
        oDataAdapter.Dispose()

        oCon.Close()

        Return Cantidad

    End Function


    ''' <summary>
    ''' Runs any SQL text on oCon. It returns the rows Fill loaded for a query, or the rows affected
    ''' for an insert, update or delete, and 0 after an error message.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim iCantidad As Integer = 0


        Dim lcl_Valor As SqlClient.SqlParameter

        'Si tuviéramos parámetros, los ingresamos al datasource antes de llamar al método Fill del DataAdapter
        If Not lcl_ParametrosConexion = "" Then
            ' The pending text becomes a permanent part of lcl_ConnectionString, so later calls
            ' keep using it.
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()

        Dim oDataAdapter As New SqlClient.SqlDataAdapter("", oCon)
        ' Parameters are attached only to the select command, which Fill uses and the insert,
        ' update and delete branches reuse. They are removed again before the call returns.
        For Each lcl_Valor In lcl_Parametros
            oDataAdapter.SelectCommand.Parameters.Add(lcl_Valor)
        Next

        ' Obtenemos los primeros seis caracteres de la consulta que hemos pasado para saber
        ' si es un select, un update, un insert o un delete

        Select Case LCase(Left(StringQry, 6))
            ' The branch is chosen from the first six characters, lowercased. Text with leading
            ' spaces, or one starting with another keyword, falls to Case Else and is filled into
            ' Datos like a select.
            Case "select"
                oDataAdapter.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the columns, so Fill adds any new columns from this query to
                ' the existing ones. Columns the query does not return are DBNull in the new rows.
                ' lcl_Indice, the flags and lcl_CantidadRegistros are not reset.
                Datos.Rows.Clear()
                Try
                    iCantidad = oDataAdapter.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "insert"
                ' The select command object is reused here, so the parameters added above travel
                ' with the insert.
                oDataAdapter.InsertCommand = oDataAdapter.SelectCommand
                oDataAdapter.InsertCommand.CommandText = StringQry
                Try

                    iCantidad = oDataAdapter.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "update"

                oDataAdapter.UpdateCommand = oDataAdapter.SelectCommand
                oDataAdapter.UpdateCommand.CommandText = StringQry
                Try
                    iCantidad = oDataAdapter.UpdateCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try


            Case "delete"

                oDataAdapter.DeleteCommand = oDataAdapter.SelectCommand
                oDataAdapter.DeleteCommand.CommandText = StringQry
                Try

                    iCantidad = oDataAdapter.DeleteCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case Else
                oDataAdapter.SelectCommand.CommandText = StringQry
                Datos.Rows.Clear()
                Try
                    iCantidad = oDataAdapter.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

        End Select
        ' A SqlParameter can belong to only one command's collection at a time. Without this, the
        ' next EjecutaQry using the same Parametros would fail when adding them.
        oDataAdapter.SelectCommand.Parameters.Clear()
        oDataAdapter.Dispose()

        oCon.Close()
        Return iCantidad
    End Function

    ''' <summary>
    ''' Field initialisers have already run here, so lcl_ConnectionString already holds its starting
    ''' value. The OleDb-built string is used only when that value is empty.
    ''' </summary>
    Public Sub New()
        'Al cargar la clase, como construcción de la clase, creamos un OleDbConnectionStringBuilder, sin pasarle un ConnectionString
        'Seteamos las propiedades del objeto para obtener el ConnectionString de manera automática
        Dim csConstruir As New OleDb.OleDbConnectionStringBuilder

        csConstruir.DataSource = lcl_DireccionDatos
        csConstruir.Provider = lcl_ProveedorDeDatos

        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = csConstruir.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString

    End Sub


    ''' <summary>
    ''' Reloads the whole GDOCS table into Datos and sets lcl_CantidadRegistros to the number of
    ''' rows loaded.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        If Not lcl_ParametrosConexion = "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        ' Cargo los datos de la base de datos en el datatable
        Dim oDataAdapter As New SqlClient.SqlDataAdapter("SELECT * FROM GDOCS", oCon)
        ' Clear removes the rows but keeps the columns. Fill opens oCon itself when it is closed
        ' and closes it again.
        Datos.Clear()
        lcl_CantidadRegistros = oDataAdapter.Fill(Datos)
        oDataAdapter.Dispose()
        oCon.Close()
        'Si tuviéramos más de 0, es decir, algún registro, seteamos el Indice en cero
        If Datos.Rows.Count > 0 Then
            ' The index points at the first row, but CargaDatos is not called, so the fields keep
            ' their old values until a move or CargaDatos. BOF and EOF also keep their previous
            ' values.
            lcl_Indice = 0
        Else
            'Caso contrario, lo seteamos en -1
            lcl_Indice = -1
        End If
    End Sub

    ''' <summary>
    ''' Brings lcl_CantidadRegistros back in line with Datos after Agregar, Eliminar or EjecutaQry
    ''' have changed the row count.
    ''' </summary>
    Public Sub CuentaRegistros()
        'Hacemos que la variable lcl_CantidadRegistros lleve la información correcta
        'a través de esta función
        lcl_CantidadRegistros = Datos.Rows.Count


    End Sub

    ''' <summary>
    ''' Swaps the culture's decimal separator for a period, as DataTable filter strings expect, so
    ''' "3,75" becomes "3.75". When the culture already uses a period, the text is returned
    ''' unchanged.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim RetVal As String = ""
        Dim Cultura As String = ""
        Cultura = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Not Cultura = "." Then
            RetVal = Replace(vOriginal, Cultura, ".")
        Else
            RetVal = vOriginal
        End If
        Return RetVal
    End Function

    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim RetVal As String = ""
        Dim Cultura As String = ""
        Cultura = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Not Cultura = "." Then
            ' Assigning the Single to a String formats it in the current culture, which is why the
            ' separator is replaced afterwards.
            RetVal = vOriginal
            RetVal = Replace(RetVal, Cultura, ".")
        Else
            RetVal = vOriginal
        End If
        Return RetVal
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim RetVal As String = ""
        Dim Cultura As String = ""
        Cultura = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If Not Cultura = "." Then
            ' The implicit Double-to-String conversion uses the current culture and no group
            ' separators, so only the decimal separator needs replacing.
            RetVal = vOriginal
            RetVal = Replace(RetVal, Cultura, ".")
        Else
            RetVal = vOriginal
        End If
        Return RetVal
    End Function

End Class
