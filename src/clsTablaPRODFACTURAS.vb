Imports System.Data.OleDb
Imports System.Data.SqlClient


Public Class clsTablaPRODFACTURAS

   Private lcl_ConnectionString As String = sConexion
   Private lcl_Tabla As String = "PRODFACTURAS"
   Private lcl_DireccionDatos As String = ""        ' source del datasource
   Private lcl_ProveedorDeDatos As String = ""      ' provider del datasource
   Private lcl_ParametrosConexion As String      ' Parametros adicionales de la conexión (en forma "Tag= Valor", para agregar al actual)
   ''' <summary>
   ''' -1 means no current row. CargaDatos then leaves every field cleared.
   ''' </summary>
   Private lcl_Indice As Integer = -1 'indice de la tabla del renglon actual, -1 para sin datos
   Private lcl_Total As Integer
   Private lcl_CantidadRegistros As Integer   ' Cantidad de registros obtenidos por ultima carga
   Private lcl_BOF As Boolean        'Beginning Of File
   Private lcl_EOF As Boolean        'End Of File
   ''' <summary>
   ''' The SqlParameter objects are passed to the SELECT command in EjecutaQry, which all branches use.
   ''' </summary>
   Private lcl_Parametros As Collection = New Collection()
   Private lcl_CampoClave As String = "IDPRODFACTURAS"


   'COMENZAMOS CON LOS CAMPOS DE LA TABLA
   '--------------------------------------------------------------
   Private lcl_IDPRODFACTURAS As Integer     '[IDPRODFACTURAS] [int] IDENTITY(0,1) NOT NULL,
   Private lcl_IDFACTURAS As Integer    ' [IDFACTURAS] [int] NULL,
   Private lcl_NUDO As String
   Private lcl_LINEA As Integer
   Private lcl_CODALT As String
   Private lcl_UNIDAD As String
   Private lcl_PRODUCTO As String
   Private lcl_EMISION As String
   Private lcl_VENCIMIENTO As String
   Private lcl_CANTIDAD As Double
   Private lcl_PUNITARIO As Double
   Private lcl_TLINEA As Double
   Private lcl_IVALINEA As Double
   Private lcl_RECIBIDO As Double
   Private lcl_ESTADO As String
   Private lcl_DESCRIPCION As String
   Private lcl_DESCRANDOM As String
   Private lcl_CANTIDADOC As Double      '[CANTIDADOC] [real] NULL,
   Private lcl_PUNITARIOOC As Double      '[PUNITARIOOC] [real] NULL,
   Private lcl_TLINEAOC As Double     '[TLINEAOC] [real] NULL,
Private lcl_GUIA As String

   ''' <summary>
   ''' Navigation, Buscar and the in-memory updates all work on whatever the last load put here.
   ''' </summary>
   Public Datos As New DataTable

   ''' <summary>
   ''' One connection is shared by every method, and each one opens and closes it. ProximoID,
   ''' Agregar, Guardar, Eliminar and EjecutaQry call Open directly, so it must be closed when they
   ''' start.
   ''' </summary>
   Public oCon As New SqlConnection


''' <summary>
''' Returns the highest IDPRODFACTURAS plus one, or 1 when the table is empty. For example, a
''' maximum of 41 gives 42. oCon must be closed on entry, because Open on an open connection throws.
''' </summary>
Public Function ProximoID() As Long
   oCon.Open()
   Dim Adap As New SqlDataAdapter("", oCon)
   Dim tbl As New DataTable()
   Dim ProxId As Long = 1

   Adap.SelectCommand.CommandText = "SELECT TOP 1 IDPRODFACTURAS FROM PRODFACTURAS ORDER BY IDPRODFACTURAS DESC"
   Try
      Adap.Fill(tbl)
   Finally
      oCon.Close()
   End Try
   If tbl.Rows.Count > 0 Then
      ' The value arrives as Object and is converted by the addition.
      ProxId = tbl.Rows(0).Item(0) + 1
   End If
   oCon.Close()
   Return ProxId
End Function

   Public Property GUIA As String
      Get
         Return lcl_GUIA
      End Get
      Set(ByVal value As String)
         lcl_GUIA = value
      End Set
   End Property

   Public Property Parametros() As Collection
      Get
         Return lcl_Parametros
      End Get
      Set(ByVal value As Collection)
         lcl_Parametros = value
      End Set
   End Property

   '============= R U T I N A S   G E N E R I C A S ====================================================================

   Private lcl_Nuevo As Boolean = False
   Public Property Nuevo() As Boolean
      Get
         Return lcl_Nuevo
      End Get
      Set(ByVal value As Boolean)
         lcl_Nuevo = value
      End Set
   End Property


   ''' <summary>
   ''' Only the fields are cleared. Datos and the database change only when Agregar runs.
   ''' </summary>
   Public Sub NuevoRegistro()
      lcl_Nuevo = True
      LimpiaDatos()

   End Sub

   ''' <summary>
   ''' The fields are reloaded from the row at lcl_Indice, and Datos keeps its loaded rows.
   ''' </summary>
   Public Sub Cancelar()
      lcl_Nuevo = False
      LimpiaDatos()
      CargaDatos(lcl_Indice)
   End Sub


   '===================================================================================================================
   '************ E S T A   P A R T E   P U E D E   I R   S I E M P R E   *************************************************
   '

   '-------------------------------------------------------------------------------------------------------------------
   'Esta propiedad devuelve la cantidad de registros que hay en el DataTable
   '
   '-------------------------------------------------------------------------------------------------------------------
   Public ReadOnly Property Count() As Integer
      Get
         Return Datos.Rows.Count
      End Get
   End Property

   '-------------------------------------------------------------------------------------------------------------------
   'Esta propiedad devuelve TRUE cuando se llega al inicio de la tabla (por ejemplo, desde MovePrevious pero no
   'desde Indice= ...            
   'Usar esta propiedad para desplazarse por la tabla
   '-------------------------------------------------------------------------------------------------------------------
   Public ReadOnly Property BOF() As Boolean
      Get
         Return lcl_BOF
      End Get
   End Property

   '-------------------------------------------------------------------------------------------------------------------
   'Esta propiedad devuelve TRUE cuando se llega al fin de la tabla (por ejemplo, desde MoveNext pero no
   'desde Indice= ...            
   'Usar esta propiedad para desplazarse por la tabla
   '-------------------------------------------------------------------------------------------------------------------
   Public ReadOnly Property EOF() As Boolean
      Get
         Return lcl_EOF
      End Get
   End Property

   '-------------------------------------------------------------------------------------------------------------------
   'retorna el indice que indica cual registro ha sido solicitado. tambien define cual es el proximo
   'registro que va a ser cargado en los dataField.
   '-------------------------------------------------------------------------------------------------------------------
   Public Property Indice() As Integer
      Get
         Return lcl_Indice
      End Get
      Set(ByVal value As Integer)
         ' Values above lcl_CantidadRegistros are ignored. Any other value is stored, and
         ' CargaDatos leaves every field cleared when it falls outside Datos. BOF and EOF are not
         ' touched here.
         If value > lcl_CantidadRegistros Then Exit Property
         lcl_Indice = value
         CargaDatos(value)
      End Set
   End Property

   '-------------------------------------------------------------------------------------------------------------------
   'Carga los datos de la tabla de datos (Datos) en los DataField, de acuerdo al valor de Indice.
   'El valor de Indice puede haber sido cambiado directamente con Indice= ... o con alguna de las operaciones
   '  de desplazamiento MoveNext, MovePrevious, etc
   '-------------------------------------------------------------------------------------------------------------------
   Public Sub CargaDatos(ByVal vIndice As Integer)
      ' Clearing first means a bad index, or a column missing from Datos, leaves defaults instead
      ' of values from the previous row.
      LimpiaDatos()
      ' Columns.Contains checks let Datos hold a partial SELECT from EjecutaQry. Only the columns
      ' present are loaded.
      If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then Exit Sub
      ' DBNull becomes 0 for numbers and "" for text, the same defaults LimpiaDatos sets.
      If Datos.Columns.Contains("IDPRODFACTURAS") Then lcl_IDPRODFACTURAS = IIf(IsDBNull(Datos.Rows(vIndice)("IDPRODFACTURAS")), 0, Datos.Rows(vIndice)("IDPRODFACTURAS"))
      If Datos.Columns.Contains("IDFACTURAS") Then lcl_IDFACTURAS = IIf(IsDBNull(Datos.Rows(vIndice)("IDFACTURAS")), 0, Datos.Rows(vIndice)("IDFACTURAS"))
      If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice)("NUDO")), "", Datos.Rows(vIndice)("NUDO"))
      If Datos.Columns.Contains("LINEA") Then lcl_LINEA = IIf(IsDBNull(Datos.Rows(vIndice)("LINEA")), 0, Datos.Rows(vIndice)("LINEA"))
      If Datos.Columns.Contains("CODALT") Then lcl_CODALT = IIf(IsDBNull(Datos.Rows(vIndice)("CODALT")), "", Datos.Rows(vIndice)("CODALT"))
      If Datos.Columns.Contains("UNIDAD") Then lcl_UNIDAD = IIf(IsDBNull(Datos.Rows(vIndice)("UNIDAD")), "", Datos.Rows(vIndice)("UNIDAD"))
      If Datos.Columns.Contains("PRODUCTO") Then lcl_PRODUCTO = IIf(IsDBNull(Datos.Rows(vIndice)("PRODUCTO")), "", Datos.Rows(vIndice)("PRODUCTO"))
      If Datos.Columns.Contains("EMISION") Then lcl_EMISION = IIf(IsDBNull(Datos.Rows(vIndice)("EMISION")), "", Datos.Rows(vIndice)("EMISION"))
      If Datos.Columns.Contains("VENCIMIENTO") Then lcl_VENCIMIENTO = IIf(IsDBNull(Datos.Rows(vIndice)("VENCIMIENTO")), "", Datos.Rows(vIndice)("VENCIMIENTO"))
      If Datos.Columns.Contains("CANTIDAD") Then lcl_CANTIDAD = IIf(IsDBNull(Datos.Rows(vIndice)("CANTIDAD")), 0, Datos.Rows(vIndice)("CANTIDAD"))
      If Datos.Columns.Contains("PUNITARIO") Then lcl_PUNITARIO = IIf(IsDBNull(Datos.Rows(vIndice)("PUNITARIO")), 0, Datos.Rows(vIndice)("PUNITARIO"))
      If Datos.Columns.Contains("TLINEA") Then lcl_TLINEA = IIf(IsDBNull(Datos.Rows(vIndice)("TLINEA")), 0, Datos.Rows(vIndice)("TLINEA"))
      If Datos.Columns.Contains("IVALINEA") Then lcl_IVALINEA = IIf(IsDBNull(Datos.Rows(vIndice)("IVALINEA")), 0, Datos.Rows(vIndice)("IVALINEA"))
      If Datos.Columns.Contains("RECIBIDO") Then lcl_RECIBIDO = IIf(IsDBNull(Datos.Rows(vIndice)("RECIBIDO")), 0, Datos.Rows(vIndice)("RECIBIDO"))
      If Datos.Columns.Contains("ESTADO") Then lcl_ESTADO = IIf(IsDBNull(Datos.Rows(vIndice)("ESTADO")), "", Datos.Rows(vIndice)("ESTADO"))
      If Datos.Columns.Contains("DESCRIPCION") Then lcl_DESCRIPCION = IIf(IsDBNull(Datos.Rows(vIndice)("DESCRIPCION")), "", Datos.Rows(vIndice)("DESCRIPCION"))
      If Datos.Columns.Contains("DESCRANDOM") Then lcl_DESCRANDOM = IIf(IsDBNull(Datos.Rows(vIndice)("DESCRANDOM")), "", Datos.Rows(vIndice)("DESCRANDOM"))
      If Datos.Columns.Contains("CANTIDADOC") Then lcl_CANTIDADOC = IIf(IsDBNull(Datos.Rows(vIndice)("CANTIDADOC")), 0, Datos.Rows(vIndice)("CANTIDADOC"))
      If Datos.Columns.Contains("PUNITARIOOC") Then lcl_PUNITARIOOC = IIf(IsDBNull(Datos.Rows(vIndice)("PUNITARIOOC")), 0, Datos.Rows(vIndice)("PUNITARIOOC"))
      If Datos.Columns.Contains("TLINEAOC") Then lcl_TLINEAOC = IIf(IsDBNull(Datos.Rows(vIndice)("TLINEAOC")), 0, Datos.Rows(vIndice)("TLINEAOC"))
      If Datos.Columns.Contains("GUIA") Then lcl_GUIA = IIf(IsDBNull(Datos.Rows(vIndice)("GUIA")), "", Datos.Rows(vIndice)("GUIA"))
   End Sub


   Public Sub MoveNext()
      ' On the last row, or with Datos empty (index -1 >= -1), EOF is set and the index stays. For
      ' example, with 3 rows at index 2, the index remains 2.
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


   Public Sub MovePrevious()
      ' At the first row, or with no current row (-1), BOF is set and nothing is loaded.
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
      ' With no rows, both flags are set and lcl_Indice keeps its old value.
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


   Public Sub MoveFirst()
      ' With no rows, both flags are set and lcl_Indice keeps its old value.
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

   Private Sub LimpiaDatos()
      lcl_IDPRODFACTURAS = 0
      lcl_IDFACTURAS = 0
      lcl_NUDO = ""
      lcl_LINEA = 0
      lcl_CODALT = ""
      lcl_UNIDAD = ""
      lcl_PRODUCTO = ""
      lcl_EMISION = ""
      lcl_VENCIMIENTO = ""
      lcl_CANTIDAD = 0
      lcl_PUNITARIO = 0
      lcl_TLINEA = 0
      lcl_IVALINEA = 0
      lcl_RECIBIDO = 0
      lcl_ESTADO = ""
      lcl_DESCRIPCION = ""
      lcl_DESCRANDOM = ""
      lcl_CANTIDADOC = 0
      lcl_PUNITARIOOC = 0
      lcl_TLINEAOC = 0
      lcl_GUIA = ""
   End Sub

   '-------------------------------------------------------------------------------------------------------------------
   'Propiedades
   '-------------------------------------------------------------------------------------------------------------------
   Public Property IDPRODFACTURAS() As Integer
      Get
         Return lcl_IDPRODFACTURAS
      End Get
      Set(ByVal value As Integer)
         lcl_IDPRODFACTURAS = value
      End Set
   End Property
   Public Property IDFACTURAS() As Integer
      Get
         Return lcl_IDFACTURAS
      End Get
      Set(ByVal value As Integer)
         lcl_IDFACTURAS = value
      End Set
   End Property
   Public Property NUDO() As String
      Get
         Return lcl_NUDO
      End Get
      Set(ByVal value As String)
         lcl_NUDO = value
      End Set
   End Property
   Public Property LINEA() As Integer
      Get
         Return lcl_LINEA
      End Get
      Set(ByVal value As Integer)
         lcl_LINEA = value
      End Set
   End Property
   Public Property CODALT() As String
      Get
         Return lcl_CODALT
      End Get
      Set(ByVal value As String)
         lcl_CODALT = value
      End Set
   End Property
   Public Property UNIDAD() As String
      Get
         Return lcl_UNIDAD
      End Get
      Set(ByVal value As String)
         lcl_UNIDAD = value
      End Set
   End Property
   Public Property PRODUCTO() As String
      Get
         Return lcl_PRODUCTO
      End Get
      Set(ByVal value As String)
         lcl_PRODUCTO = value
      End Set
   End Property
   Public Property EMISION() As String
      Get
         Return lcl_EMISION
      End Get
      Set(ByVal value As String)
         lcl_EMISION = value
      End Set
   End Property
   Public Property VENCIMIENTO() As String
      Get
         Return lcl_VENCIMIENTO
      End Get
      Set(ByVal value As String)
         lcl_VENCIMIENTO = value
      End Set
   End Property
   Public Property CANTIDAD() As Double
      Get
         Return lcl_CANTIDAD
      End Get
      Set(ByVal value As Double)
         lcl_CANTIDAD = value
      End Set
   End Property
   Public Property PUNITARIO() As Double
      Get
         Return lcl_PUNITARIO
      End Get
      Set(ByVal value As Double)
         lcl_PUNITARIO = value
      End Set
   End Property
   Public Property TLINEA() As Double
      Get
         Return lcl_TLINEA
      End Get
      Set(ByVal value As Double)
         lcl_TLINEA = value
      End Set
   End Property
   Public Property IVALINEA() As Double
      Get
         Return lcl_IVALINEA
      End Get
      Set(ByVal value As Double)
         lcl_IVALINEA = value
      End Set
   End Property
   Public Property RECIBIDO() As Double
      Get
         Return lcl_RECIBIDO
      End Get
      Set(ByVal value As Double)
         lcl_RECIBIDO = value
      End Set
   End Property
   Public Property ESTADO() As String
      Get
         Return lcl_ESTADO
      End Get
      Set(ByVal value As String)
         lcl_ESTADO = value
      End Set
   End Property
   Public Property DESCRIPCION() As String
      Get
         Return lcl_DESCRIPCION
      End Get
      Set(ByVal value As String)
         lcl_DESCRIPCION = value
      End Set
   End Property
   Public Property DESCRANDOM() As String
      Get
         Return lcl_DESCRANDOM
      End Get
      Set(ByVal value As String)
         lcl_DESCRANDOM = value
      End Set
   End Property
   Public Property CANTIDADOC() As Double
      Get
         Return lcl_CANTIDADOC
      End Get
      Set(ByVal value As Double)
         lcl_CANTIDADOC = value
      End Set
   End Property
   Public Property PUNITARIOOC() As Double
      Get
         Return lcl_PUNITARIOOC
      End Get
      Set(ByVal value As Double)
         lcl_PUNITARIOOC = value
      End Set
   End Property
   Public Property TLINEAOC() As Double
      Get
         Return lcl_TLINEAOC
      End Get
      Set(ByVal value As Double)
         lcl_TLINEAOC = value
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
         lcl_ConnectionString = value
         ' Only the Provider and Data Source keys are copied into the two fields. The full string
         ' still goes to oCon.
         Dim tempCS As New System.Data.OleDb.OleDbConnectionStringBuilder(value)
         lcl_ProveedorDeDatos = tempCS.Provider
         lcl_DireccionDatos = tempCS.DataSource
         oCon.ConnectionString = value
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
      Set(ByVal value As String)
         lcl_ProveedorDeDatos = value
         ' The string is rebuilt from data source alone. Any other keys previously
         ' held in lcl_ConnectionString are dropped.
         Dim oTemp As OleDbConnectionStringBuilder = New System.Data.OleDb.OleDbConnectionStringBuilder
         oTemp.DataSource = lcl_DireccionDatos
         oTemp.Provider = lcl_ProveedorDeDatos
         oTemp.Remove("Provider")
         lcl_ConnectionString = oTemp.ConnectionString
         oCon.ConnectionString = lcl_ConnectionString
      End Set
   End Property
   Public Property DireccionDatos() As String
      Get
         Return lcl_DireccionDatos
      End Get
      Set(ByVal value As String)
         lcl_DireccionDatos = value
         ' The string is rebuilt from data source alone. Any other keys previously
         ' held in lcl_ConnectionString are dropped.
         Dim oTemp As OleDbConnectionStringBuilder = New System.Data.OleDb.OleDbConnectionStringBuilder
         oTemp.DataSource = lcl_DireccionDatos
         oTemp.Provider = lcl_ProveedorDeDatos
         oTemp.Remove("Provider")
         lcl_ConnectionString = oTemp.ConnectionString
         oCon.ConnectionString = lcl_ConnectionString
      End Set
   End Property
   Public Property ParametrosConexion() As String
      Get
         Return lcl_ParametrosConexion
      End Get
      Set(ByVal value As String)
         lcl_ParametrosConexion = value
      End Set
   End Property

   'METODOS PUBLICOS-----------------------------------------------------------------------------

   '-------------------------------------------------------------------------------------------------------------------
   'Busca un registro que tenga en el campo IDPRODFACTURAS el valor de sValorClave
   'Si no hay registro que satisfaga la condicion, retorna 0
   'Si hay 1 o mas registros que la satisfacen, se cargan los datos del PRIMERO de ellos y el valor
   '  devuelto es la cantidad de registros que satisfacen la condicion (1 o más)
   '-------------------------------------------------------------------------------------------------------------------
   Public Function Buscar(ByVal sValorClave As String) As Integer
      ' Loads the first match into the fields without changing lcl_Indice. A later MoveNext or
      ' MovePrevious steps from the old position, not from the found row.
      Dim rowArray As DataRow() = Datos.Select("IDPRODFACTURAS = '" & sValorClave & "'")
      Buscar = rowArray.Count
      If Buscar > 0 Then
         CargaDatos(Datos.Rows.IndexOf(rowArray(0)))
      End If
   End Function

   '-------------------------------------------------------------------------------------------------------------------
   'Busca un registro que tenga en el campo sCampo el valor de sValorClave
   'Si no hay registro que satisfaga la condicion, retorna 0
   'Si hay 1 o mas registros que la satisfacen, se cargan los datos del PRIMERO de ellos y el valor
   '  devuelto es la cantidad de registros que satisfacen la condicion (1 o más)
   '-------------------------------------------------------------------------------------------------------------------
   Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
      ' Brackets let column names with spaces or reserved words be used in the filter.
      Dim rowArray As DataRow() = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
      Buscar = rowArray.Count
      If Buscar > 0 Then
         CargaDatos(Datos.Rows.IndexOf(rowArray(0)))
      End If
   End Function

   '-------------------------------------------------------------------------------------------------------------------
   'Busca un registro que tenga en el campo sCampo el valor de iValorClave
   'Si no hay registro que satisfaga la condicion, retorna 0
   'Si hay 1 o mas registros que la satisfacen, se cargan los datos del PRIMERO de ellos y el valor
   '  devuelto es la cantidad de registros que satisfacen la condicion (1 o más)
   '-------------------------------------------------------------------------------------------------------------------
   Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
      Dim rowArray As DataRow() = Datos.Select("[" & sCampo & "] = " & iValorClave)
      Buscar = rowArray.Count
      If Buscar > 0 Then
         CargaDatos(Datos.Rows.IndexOf(rowArray(0)))
      End If
   End Function

   '-------------------------------------------------------------------------------------------------------------------
   'Busca un registro que tenga en el campo sCampo el valor de lValorClave
   'Si no hay registro que satisfaga la condicion, retorna 0
   'Si hay 1 o mas registros que la satisfacen, se cargan los datos del PRIMERO de ellos y el valor
   '  devuelto es la cantidad de registros que satisfacen la condicion (1 o más)
   '-------------------------------------------------------------------------------------------------------------------
   Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
      Dim rowArray As DataRow() = Datos.Select("[" & sCampo & "] = " & lValorClave)
      Buscar = rowArray.Count
      If Buscar > 0 Then
         CargaDatos(Datos.Rows.IndexOf(rowArray(0)))
      End If
   End Function

   '-------------------------------------------------------------------------------------------------------------------
   'Busca un registro que tenga en el campo sCampo el valor de dValorClave
   'Si no hay registro que satisfaga la condicion, retorna 0
   'Si hay 1 o mas registros que la satisfacen, se cargan los datos del PRIMERO de ellos y el valor
   '  devuelto es la cantidad de registros que satisfacen la condicion (1 o más)
   '-------------------------------------------------------------------------------------------------------------------
   Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
      ' Filter expressions need "." as the decimal mark, so in a comma culture 1,5 is written as
      ' 1.5.
      Dim rowArray As DataRow() = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
      Buscar = rowArray.Count
      If Buscar > 0 Then
         CargaDatos(Datos.Rows.IndexOf(rowArray(0)))
      End If
   End Function


   '-------------------------------------------------------------------------------------------------------------------
   'Calcula el próximo indice a partir del valor de la primera columna del último registro de Datos
   '-------------------------------------------------------------------------------------------------------------------
   Private Function NuevoIndice() As Integer
      ' Takes column 0 of the last row plus one, so it relies on the key being the first column
      ' and rows being in key order. For example, a last key of 17 gives 18. An empty Datos gives
      ' 0.
      NuevoIndice = 0
      If Datos.Rows.Count = 0 Then
         NuevoIndice = 0
      Else
         NuevoIndice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
      End If
   End Function

   '-------------------------------------------------------------------------------------------------------------------
   'Agrega el registro a la base de datos, y tambien agrega una fila al Datatable Datos
   'retorna la cantidad de registros agregados, 0 si hubo error en el Insert
   '-------------------------------------------------------------------------------------------------------------------
   Public Function Agregar() As Integer
      oCon.Open()
      Dim iCursor As New System.Data.SqlClient.SqlDataAdapter("", oCon)
      iCursor.InsertCommand = New SqlCommand( _
         "INSERT INTO PRODFACTURAS (IDPRODFACTURAS,IDFACTURAS,NUDO,LINEA,CODALT,UNIDAD,PRODUCTO,EMISION,VENCIMIENTO," & _
         "CANTIDAD,PUNITARIO,TLINEA,IVALINEA,RECIBIDO,ESTADO,DESCRIPCION,DESCRANDOM,CANTIDADOC,PUNITARIOOC,TLINEAOC,GUIA)" & _
         "VALUES(@IDPRODFACTURAS,@IDFACTURAS,@NUDO,@LINEA,@CODALT,@UNIDAD,@PRODUCTO,@EMISION,@VENCIMIENTO," & _
         "@CANTIDAD,@PUNITARIO,@TLINEA,@IVALINEA,@RECIBIDO,@ESTADO,@DESCRIPCION,@DESCRANDOM,@CANTIDADOC,@PUNITARIOOC,@TLINEAOC,@GUIA)", oCon)
      With iCursor.InsertCommand.Parameters
         ' The key is sent exactly as set by the caller, for example from ProximoID.
         .AddWithValue("@IDPRODFACTURAS", lcl_IDPRODFACTURAS)
         .AddWithValue("@IDFACTURAS", lcl_IDFACTURAS)
         ' Nothing is sent as "" because SqlClient treats a parameter holding Nothing as not
         ' supplied, and the INSERT would fail.
         .AddWithValue("@NUDO", If(lcl_NUDO, ""))
         .AddWithValue("@LINEA", lcl_LINEA)
         .AddWithValue("@CODALT", If(lcl_CODALT, ""))
         .AddWithValue("@UNIDAD", If(lcl_UNIDAD, ""))
         .AddWithValue("@PRODUCTO", If(lcl_PRODUCTO, ""))
         .AddWithValue("@EMISION", If(lcl_EMISION, ""))
         .AddWithValue("@VENCIMIENTO", If(lcl_VENCIMIENTO, ""))
         .AddWithValue("@CANTIDAD", lcl_CANTIDAD)
         .AddWithValue("@PUNITARIO", lcl_PUNITARIO)
         .AddWithValue("@TLINEA", lcl_TLINEA)
         .AddWithValue("@IVALINEA", lcl_IVALINEA)
         .AddWithValue("@RECIBIDO", lcl_RECIBIDO)
         .AddWithValue("@ESTADO", If(lcl_ESTADO, ""))
         ' Apostrophes become double quotes in the database only. The row added to Datos below
         ' keeps the text as it was. Guardar sends DESCRIPCION unchanged.
         .AddWithValue("@DESCRIPCION", lcl_DESCRIPCION.Replace("'", """"))
         .AddWithValue("@DESCRANDOM", If(lcl_DESCRANDOM, ""))
         .AddWithValue("@CANTIDADOC", lcl_CANTIDADOC)
         .AddWithValue("@PUNITARIOOC", lcl_PUNITARIOOC)
         .AddWithValue("@TLINEAOC", lcl_TLINEAOC)
         .AddWithValue("@GUIA", If(lcl_GUIA, ""))
      End With
      Try
         Agregar = iCursor.InsertCommand.ExecuteNonQuery()
      Catch ex As Exception
         MsgBox(ex.Message)
         ' False converts to 0 in the Integer result, so failure returns 0 after the message is
         ' shown.
         Agregar = False
      End Try
      iCursor.Dispose()
      oCon.Close()
      If Agregar = 0 Then Exit Function

      ' With Datos empty, the whole table is read again and positioned on the first row. Otherwise
      ' a copy of the fields is appended locally and the database is not queried again.
      If Datos.Rows.Count = 0 Then
         RecargaDatosTabla()
         MoveFirst()
      Else
         'esto se hace para que este en el datatable el registro agregado y poder posicionar ahi
         Dim oRow As DataRow = Datos.NewRow
         oRow.BeginEdit()
         oRow("IDPRODFACTURAS") = lcl_IDPRODFACTURAS
         oRow("IDFACTURAS") = lcl_IDFACTURAS
         oRow("NUDO") = lcl_NUDO
         oRow("LINEA") = lcl_LINEA
         oRow("CODALT") = lcl_CODALT
         oRow("UNIDAD") = lcl_UNIDAD
         oRow("PRODUCTO") = lcl_PRODUCTO
         oRow("EMISION") = lcl_EMISION
         oRow("VENCIMIENTO") = lcl_VENCIMIENTO
         oRow("CANTIDAD") = lcl_CANTIDAD
         oRow("PUNITARIO") = lcl_PUNITARIO
         oRow("TLINEA") = lcl_TLINEA
         oRow("IVALINEA") = lcl_IVALINEA
         oRow("RECIBIDO") = lcl_RECIBIDO
         oRow("ESTADO") = lcl_ESTADO
         oRow("DESCRIPCION") = lcl_DESCRIPCION
         oRow("DESCRANDOM") = lcl_DESCRANDOM
         oRow("CANTIDADOC") = lcl_CANTIDADOC
         oRow("PUNITARIOOC") = lcl_PUNITARIOOC
         oRow("TLINEAOC") = lcl_TLINEAOC
         oRow("GUIA") = lcl_GUIA
         oRow.EndEdit()

         Datos.Rows.Add(oRow)
         lcl_Nuevo = False
      End If

   End Function

   '-------------------------------------------------------------------------------------------------------------------
   'Guarda el Update con lo que hay actualmente en los parametros correspondientes del registo seleccionado
   'retorna la cantidad de registros actualizados, 0 si hubo error en el Update
   '-------------------------------------------------------------------------------------------------------------------
   Public Function Guardar() As Integer
      oCon.Open()
      Dim iCursor As New System.Data.SqlClient.SqlDataAdapter("", oCon)
      ' The WHERE clause reuses @IDPRODFACTURAS. The row updated is the one whose key equals the
      ' current field, and the key itself is rewritten with the same value.
      iCursor.UpdateCommand = New SqlCommand( _
         "UPDATE PRODFACTURAS SET " & _
         " PRODFACTURAS.IDPRODFACTURAS = @IDPRODFACTURAS" & _
         ", PRODFACTURAS.IDFACTURAS = @IDFACTURAS" & _
         ", PRODFACTURAS.NUDO = @NUDO" & _
         ", PRODFACTURAS.LINEA = @LINEA" & _
         ", PRODFACTURAS.CODALT = @CODALT" & _
         ", PRODFACTURAS.UNIDAD = @UNIDAD" & _
         ", PRODFACTURAS.PRODUCTO = @PRODUCTO" & _
         ", PRODFACTURAS.EMISION = @EMISION" & _
         ", PRODFACTURAS.VENCIMIENTO = @VENCIMIENTO" & _
         ", PRODFACTURAS.CANTIDAD = @CANTIDAD" & _
         ", PRODFACTURAS.PUNITARIO = @PUNITARIO" & _
         ", PRODFACTURAS.TLINEA = @TLINEA" & _
         ", PRODFACTURAS.IVALINEA = @IVALINEA" & _
         ", PRODFACTURAS.RECIBIDO = @RECIBIDO" & _
         ", PRODFACTURAS.ESTADO = @ESTADO" & _
         ", PRODFACTURAS.DESCRIPCION = @DESCRIPCION" & _
         ", PRODFACTURAS.DESCRANDOM = @DESCRANDOM" & _
         ", PRODFACTURAS.CANTIDADOC = @CANTIDADOC" & _
         ", PRODFACTURAS.PUNITARIOOC = @PUNITARIOOC" & _
         ", PRODFACTURAS.TLINEAOC = @TLINEAOC" & _
         ", PRODFACTURAS.GUIA = @GUIA" & _
         " WHERE PRODFACTURAS.IDPRODFACTURAS = @IDPRODFACTURAS" & _
         "", oCon)
      With iCursor.UpdateCommand.Parameters
         .AddWithValue("@IDPRODFACTURAS", lcl_IDPRODFACTURAS)
         .AddWithValue("@IDFACTURAS", lcl_IDFACTURAS)
         .AddWithValue("@NUDO", If(lcl_NUDO, ""))
         .AddWithValue("@LINEA", lcl_LINEA)
         .AddWithValue("@CODALT", If(lcl_CODALT, ""))
         .AddWithValue("@UNIDAD", If(lcl_UNIDAD, ""))
         .AddWithValue("@PRODUCTO", If(lcl_PRODUCTO, ""))
         .AddWithValue("@EMISION", If(lcl_EMISION, ""))
         .AddWithValue("@VENCIMIENTO", If(lcl_VENCIMIENTO, ""))
         .AddWithValue("@CANTIDAD", lcl_CANTIDAD)
         .AddWithValue("@PUNITARIO", lcl_PUNITARIO)
         .AddWithValue("@TLINEA", lcl_TLINEA)
         .AddWithValue("@IVALINEA", lcl_IVALINEA)
         .AddWithValue("@RECIBIDO", lcl_RECIBIDO)
         .AddWithValue("@ESTADO", If(lcl_ESTADO, ""))
         .AddWithValue("@DESCRIPCION", If(lcl_DESCRIPCION, ""))
         .AddWithValue("@DESCRANDOM", If(lcl_DESCRANDOM, ""))
         .AddWithValue("@CANTIDADOC", lcl_CANTIDADOC)
         .AddWithValue("@PUNITARIOOC", lcl_PUNITARIOOC)
         .AddWithValue("@TLINEAOC", lcl_TLINEAOC)
         .AddWithValue("@GUIA", If(lcl_GUIA, ""))
      End With

      Try
         Guardar = iCursor.UpdateCommand.ExecuteNonQuery()
      Catch ex As Exception
         MsgBox(ex.Message)
         Guardar = False
      End Try
      iCursor.Dispose()
      oCon.Close()
      ' After a successful update the cached row with the same key, if present, is overwritten.
      ' AcceptChanges marks it unchanged, so it matches what was just written.
      Dim rowArray As DataRow() = Datos.Select("IDPRODFACTURAS = " & lcl_IDPRODFACTURAS.ToString)
      If Guardar > 0 AndAlso rowArray.Length > 0 Then
      rowArray(0).BeginEdit()
      rowArray(0)("IDPRODFACTURAS") = lcl_IDPRODFACTURAS
      rowArray(0)("IDFACTURAS") = lcl_IDFACTURAS
      rowArray(0)("NUDO") = lcl_NUDO
      rowArray(0)("LINEA") = lcl_LINEA
      rowArray(0)("CODALT") = lcl_CODALT
      rowArray(0)("UNIDAD") = lcl_UNIDAD
      rowArray(0)("PRODUCTO") = lcl_PRODUCTO
      rowArray(0)("EMISION") = lcl_EMISION
      rowArray(0)("VENCIMIENTO") = lcl_VENCIMIENTO
      rowArray(0)("CANTIDAD") = lcl_CANTIDAD
      rowArray(0)("PUNITARIO") = lcl_PUNITARIO
      rowArray(0)("TLINEA") = lcl_TLINEA
      rowArray(0)("IVALINEA") = lcl_IVALINEA
      rowArray(0)("RECIBIDO") = lcl_RECIBIDO
      rowArray(0)("ESTADO") = lcl_ESTADO
      rowArray(0)("DESCRIPCION") = lcl_DESCRIPCION
      rowArray(0)("DESCRANDOM") = lcl_DESCRANDOM
      rowArray(0)("CANTIDADOC") = lcl_CANTIDADOC
      rowArray(0)("PUNITARIOOC") = lcl_PUNITARIOOC
      rowArray(0)("TLINEAOC") = lcl_TLINEAOC
      rowArray(0)("GUIA") = lcl_GUIA
      rowArray(0).EndEdit()
      rowArray(0).AcceptChanges()
      End If

   End Function


   '-------------------------------------------------------------------------------------------------------------------
   'Elimina el registro seleccionado en la base de datos y en el DataTable (Datos)
   'retorna la cantidad de registros eliminados, 0 si hubo error en el Delete
   '-------------------------------------------------------------------------------------------------------------------
   Public Function Eliminar() As Integer
      oCon.Open()
      Dim iCursor As New System.Data.SqlClient.SqlDataAdapter("", oCon)
      ' lcl_IDPRODFACTURAS is an Integer, so the concatenated text is always a plain number.
      iCursor.DeleteCommand = New SqlCommand( _
         "DELETE FROM PRODFACTURAS WHERE IDPRODFACTURAS = " & lcl_IDPRODFACTURAS & "", oCon)
      Try
         Eliminar = iCursor.DeleteCommand.ExecuteNonQuery()
      Catch ex As Exception
         MsgBox(ex.Message)
         Eliminar = False
      End Try
      ' On success the row leaves Datos, but lcl_Indice and the field values stay as they were. Reposition
      ' afterwards.
      Dim rowArray As DataRow() = Datos.Select("IDPRODFACTURAS = '" & lcl_IDPRODFACTURAS & "'")
      If Eliminar > 0 AndAlso rowArray.Length > 0 Then Datos.Rows.Remove(rowArray(0))
      iCursor.Dispose()
      oCon.Close()
      Return Eliminar
   End Function

   '-------------------------------------------------------------------------------------------------------------------
   'Ejecuta un query que se envía como parmámetro. Si es SELECT, limpia la tabla Datos y vuelca los datos obtenidos
   'en ella. Los otros casos son INSERT, UPDATE y DELETE
   'retorna la cantidad de registros obtenidos o afectados, 0 si hubo error
   '-------------------------------------------------------------------------------------------------------------------
   Public Function EjecutaQry(ByVal StringQry As String) As Integer
      EjecutaQry = 0
      ' The extra parameters are appended once and then emptied, so later calls keep the enlarged
      ' string. They are joined with no separator, so the text must begin with ";", for example
      ' ";Connect Timeout=60".
      If lcl_ParametrosConexion <> "" Then
         lcl_ConnectionString = lcl_ConnectionString + lcl_ParametrosConexion
         lcl_ParametrosConexion = ""
         oCon.ConnectionString = lcl_ConnectionString
      End If
      oCon.Open()
      Dim EjecOK As New SqlDataAdapter("", oCon)

      ' A SqlParameter object can sit in only one parameter collection at a time, so these are
      ' added only to the SELECT command, which INSERT, UPDATE and DELETE text reuse below.
      For Each param As SqlParameter In lcl_Parametros
         EjecOK.SelectCommand.Parameters.Add(param)
      Next

      ' The statement type is taken from its first six characters, ignoring case. Text with
      ' leading blanks, or starting with EXEC or WITH, matches no case, runs nothing and returns
      ' 0.
      Select Case LCase(Left(StringQry, 6))
         Case "select"
            EjecOK.SelectCommand.CommandText = StringQry
            ' Only the rows are cleared, so columns from earlier loads stay. Fill adds any new
            ' columns, leaving older ones DBNull in the new rows. CargaDatos then reads those as 0
            ' or "".
            Datos.Rows.Clear()
            Try
               ' This does not update lcl_CantidadRegistros, which the Indice setter checks
               ' against. Call CuentaRegistros after a SELECT here.
               EjecutaQry = EjecOK.Fill(Datos)
            Catch ex As Exception
               MsgBox(ex.Message)
            End Try


         Case "insert"
            EjecOK.InsertCommand = EjecOK.SelectCommand
            EjecOK.InsertCommand.CommandText = StringQry
            Try
               EjecutaQry = EjecOK.InsertCommand.ExecuteNonQuery()
            Catch ex As Exception
               MsgBox(ex.Message)
            End Try

         Case "update"
            EjecOK.UpdateCommand = EjecOK.SelectCommand
            EjecOK.UpdateCommand.CommandText = StringQry
            Try
               EjecutaQry = EjecOK.UpdateCommand.ExecuteNonQuery()
            Catch ex As Exception
               MsgBox(ex.Message)
            End Try

         Case "delete"
            EjecOK.DeleteCommand = EjecOK.SelectCommand
            EjecOK.DeleteCommand.CommandText = StringQry
            Try
               EjecutaQry = EjecOK.DeleteCommand.ExecuteNonQuery()
            Catch ex As Exception
               MsgBox(ex.Message)
            End Try
      End Select
      EjecOK.SelectCommand.Parameters.Clear()
      EjecOK.Dispose()
      oCon.Close()
   End Function


   '-------------------------------------------------------------------------------------------------------------------
   'Ejecuta el procedimiento almacenado cuyo nombre se pasa como primer parametro
   'Luego del primer parametro vienen todos los parametros necesarios para el SP
   'retorna 0= Todo OK, <>0= Error
   '-------------------------------------------------------------------------------------------------------------------
   Public Function PROCEDIMIENTO(ByVal StringQry As String, ByVal n_Empresa As Integer, ByVal n_Parametro As String, ByVal Tabla As String) As Integer

      PROCEDIMIENTO = 0 'retorna 0 si no hay error o >0 si hubo error en la ejecución 

      ' oCon is not opened here. Fill opens and closes it itself when it finds it closed.
      Dim EjecOK As New SqlDataAdapter("", oCon)

      ' The procedure always receives exactly these three parameters: CodigoEmpresa, Parametro and
      ' Tabla. The Tabla argument hides the Tabla property inside this function.
      EjecOK.SelectCommand = New SqlCommand(StringQry, oCon)
      EjecOK.SelectCommand.Parameters.AddWithValue("CodigoEmpresa", n_Empresa) 'definimos los parametros
      EjecOK.SelectCommand.Parameters.AddWithValue("Parametro", n_Parametro) 'definimos los parametros
      EjecOK.SelectCommand.Parameters.AddWithValue("Tabla", Tabla) 'definimos los parametros
      EjecOK.SelectCommand.CommandType = CommandType.StoredProcedure
      Try
         ' Results are appended to Datos without clearing it first, and lcl_CantidadRegistros is
         ' not updated.
         EjecOK.Fill(Datos)
      Catch ex As Exception
         PROCEDIMIENTO = 1
         MsgBox(ex.Message)
      End Try
      EjecOK.Dispose()
      oCon.Close()

   End Function

   'constructor
   Public Sub New()
      Dim oTemp As OleDbConnectionStringBuilder = New System.Data.OleDb.OleDbConnectionStringBuilder
      oTemp.DataSource = lcl_DireccionDatos
      oTemp.Provider = lcl_ProveedorDeDatos
      ' lcl_ConnectionString already holds sConexion from its initializer. This OleDb string,
      ' built from two empty fields, is used only when that is empty.
      If lcl_ConnectionString = "" Then lcl_ConnectionString = oTemp.ConnectionString
      oCon.ConnectionString = lcl_ConnectionString
   End Sub

   Public Sub RecargaDatosTabla()
      If lcl_ParametrosConexion <> "" Then
         lcl_ConnectionString = lcl_ConnectionString + lcl_ParametrosConexion
         lcl_ParametrosConexion = ""
         oCon.ConnectionString = lcl_ConnectionString
      End If
      ' Fill opens oCon when it is closed and closes it again, so no explicit Open is needed here.
      Dim EjecOK As New SqlDataAdapter("SELECT * FROM PRODFACTURAS", oCon)

      Datos.Clear()
      lcl_CantidadRegistros = EjecOK.Fill(Datos)
      EjecOK.Dispose()
      oCon.Close()

      ' The index is set but the fields are not loaded. Call MoveFirst or CargaDatos before
      ' reading properties.
      If Datos.Rows.Count > 0 Then lcl_Indice = 0 Else lcl_Indice = -1
   End Sub


   ''' <summary>
   ''' Use this after loading Datos through EjecutaQry or PROCEDIMIENTO, so the Indice setter checks
   ''' against the real row count.
   ''' </summary>
   Public Sub CuentaRegistros()
      lcl_CantidadRegistros = Datos.Rows.Count
   End Sub

   '-------------------------------------------------------------------------------------------------------------------
   ' Las tres funciones que siguen corrigen un valor numérico (Double, Single, String) para adaptarlo al formato
   '  de SQL SERVER (punto "." como marcador decimal)
   '-------------------------------------------------------------------------------------------------------------------
   Private Function CorrigeDecimal(ByVal vOriginal As String) As String
      Dim vDevuelve As String = ""
      ' This uses the application culture, the same one that formats the number in the conversion
      ' to String.
      Dim sSeparadorDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
      'si el separador decimal es . no deberia hacer nada
      If sSeparadorDecimal <> "." Then
         vDevuelve = Replace(vOriginal, sSeparadorDecimal, ".")
      Else
         vDevuelve = vOriginal
      End If
      Return vDevuelve
   End Function
   Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
      Dim vDevuelve As String = ""
      Dim sSeparadorDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
      'si el separador decimal es . no deberia hacer nada
      If sSeparadorDecimal <> "." Then
         'transforma
         vDevuelve = vOriginal
         vDevuelve = Replace(vDevuelve, sSeparadorDecimal, ".")
      Else
         vDevuelve = vOriginal
      End If
      Return vDevuelve
   End Function
   Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
      Dim vDevuelve As String = ""
      Dim sSeparadorDecimal = My.Application.Culture.NumberFormat.NumberDecimalSeparator
      'si el separador decimal es . no deberia hacer nada
      If sSeparadorDecimal <> "." Then
         'transforma
         vDevuelve = vOriginal
         vDevuelve = Replace(vDevuelve, sSeparadorDecimal, ".")
      Else
         vDevuelve = vOriginal
      End If
      Return vDevuelve
   End Function

End Class
