Imports System.Data.OleDb
Imports System.Data.SqlClient
''' <summary>
''' Keeps an in-memory copy of table FMAESRD in Datos, a cursor lcl_Indice, and one field per column
''' holding the row at the cursor. Agregar, Guardar and Eliminar write those fields to the server
''' and then patch Datos, so no reload is needed afterwards.
''' </summary>
Public Class clsTablaFMAESRD
    Dim lcl_ConnectionString As String = sConexion                                                  ' Ennable herramientas DataStore
    Dim lcl_Tabla As String = "FMAESRD"                                                      ' Nombre real de la tabla
    Dim lcl_DireccionDatos As String = ""                                            ' Contiene la direccion de datos a usar
    Dim lcl_ProveedorDeDatos As String = ""                                               ' Contiene el proveedor de datos a usar
    ''' <summary>
    ''' -1 means no current row. RecargaDatosTabla sets 0 or -1; MoveFirst and MoveLast set it only
    ''' when rows exist.
    ''' </summary>
    Dim lcl_Indice As Integer = -1                                                      ' Indice de posicion del registro actual
    Dim lcl_Total As Integer
    Dim lcl_CampoClave As String = "IDSRD"                                    ' Contiene el nombre del campo clave de la tabla
    Public Datos As New DataTable
    ''' <summary>
    ''' Every database method opens and closes this one connection, so it must be closed when they
    ''' are called, because SqlConnection.Open on an open connection throws. The setters below
    ''' rewrite its ConnectionString, which SqlConnection allows only while closed.
    ''' </summary>
    Public oCon As New SqlConnection                                    ' Este objeto es el que se USA en el programa POO

   

    Dim lcl_Nuevo As Boolean = False                                                    ' Estado de ingreso de datos

    Public Property Nuevo() As Boolean
        Get
            Return lcl_Nuevo
        End Get
        Set(ByVal value As Boolean)
            lcl_Nuevo = value
        End Set
    End Property

    ''' <summary>
    ''' Only clears the fields and sets the flag. The row reaches the server and Datos in Agregar.
    ''' </summary>
    Public Sub NuevoRegistro()                                                 ' Crea un nuevo registro
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' The fields are reloaded from the current index, and Datos keeps its loaded rows.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

#Region "===========================================================      CÓDIGO DATA STORE / TOMADO DE FUERA, ORIGINAL"
    ''' <summary>
    ''' Provee una propiedad de TOTAL de registros del DataStore. Normalmente
    ''' es una copia de CantidadRegistros, aunque en DataStore de consultas
    ''' puede resultar muy util.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Count() As Integer
        Get
            Return Datos.Rows.Count
        End Get
    End Property

    Dim lcl_BOF As Boolean                                              ' AL empezar un Datastore, por defecto
    Dim lcl_EOF As Boolean                                              ' En falso, se usan para controlar los
    ' limites de un tablestore
    Public ReadOnly Property BOF() As Boolean
        Get
            Return lcl_BOF
        End Get
    End Property
    Public ReadOnly Property EOF() As Boolean
        Get
            Return lcl_EOF
        End Get
    End Property

    ''' <summary>
    ''' Indiceador de registros, de 0 al ultimo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Indice() As Integer
        Get
            Return lcl_Indice
        End Get
        Set(ByVal value As Integer)
            ' The bound is lcl_CantidadRegistros, which only RecargaDatosTabla and CuentaRegistros
            ' set; it is not the live row count. A value equal to the count, or below zero, is
            ' still stored, and CargaDatos then finds no row and leaves every field cleared.
            If value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property

    ''' <summary>
    ''' Clears first, so an index outside Datos leaves all fields at their empty values instead of
    ''' the previous row's. This does not move lcl_Indice, so callers that load a row here must set
    ''' the cursor themselves.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then Exit Sub
        lcl_IDSRD = IIf(IsDBNull((Datos.Rows(vIndice).Item("IDSRD"))), 0, (Datos.Rows(vIndice).Item("IDSRD")))
        lcl_IDSRE = IIf(IsDBNull((Datos.Rows(vIndice).Item("IDSRE"))), 0, (Datos.Rows(vIndice).Item("IDSRE")))
        lcl_ESACEP = IIf(IsDBNull((Datos.Rows(vIndice).Item("ESACEP"))), 0, (Datos.Rows(vIndice).Item("ESACEP")))
        lcl_DESACEP = IIf(IsDBNull((Datos.Rows(vIndice).Item("DESACEP"))), "", (Datos.Rows(vIndice).Item("DESACEP")))
        lcl_FECHACEP = IIf(IsDBNull((Datos.Rows(vIndice).Item("FECHACEP"))), "#12:00:00#", (Datos.Rows(vIndice).Item("FECHACEP")))
        lcl_HORAACEP = IIf(IsDBNull((Datos.Rows(vIndice).Item("HORAACEP"))), 0, (Datos.Rows(vIndice).Item("HORAACEP")))
        lcl_ESCOME = IIf(IsDBNull((Datos.Rows(vIndice).Item("ESCOME"))), 0, (Datos.Rows(vIndice).Item("ESCOME")))
        lcl_DESCOME = IIf(IsDBNull((Datos.Rows(vIndice).Item("DESCOME"))), "", (Datos.Rows(vIndice).Item("DESCOME")))
        lcl_FECHCOME = IIf(IsDBNull((Datos.Rows(vIndice).Item("FECHCOME"))), "#12:00:00#", (Datos.Rows(vIndice).Item("FECHCOME")))
        lcl_HORACOME = IIf(IsDBNull((Datos.Rows(vIndice).Item("HORACOME"))), 0, (Datos.Rows(vIndice).Item("HORACOME")))
        lcl_XML = IIf(IsDBNull((Datos.Rows(vIndice).Item("XML"))), "", (Datos.Rows(vIndice).Item("XML")))
        lcl_DIGEST = IIf(IsDBNull((Datos.Rows(vIndice).Item("DIGEST"))), "", (Datos.Rows(vIndice).Item("DIGEST")))
        lcl_TIPODTE = IIf(IsDBNull((Datos.Rows(vIndice).Item("TIPODTE"))), "", (Datos.Rows(vIndice).Item("TIPODTE")))
        lcl_FOLIO = IIf(IsDBNull((Datos.Rows(vIndice).Item("FOLIO"))), "", (Datos.Rows(vIndice).Item("FOLIO")))
        lcl_RUTEMISOR = IIf(IsDBNull((Datos.Rows(vIndice).Item("RUTEMISOR"))), "", (Datos.Rows(vIndice).Item("RUTEMISOR")))
        lcl_ESACEPSII = IIf(IsDBNull((Datos.Rows(vIndice).Item("ESACEPSII"))), 0, (Datos.Rows(vIndice).Item("ESACEPSII")))
        lcl_DESACEPSII = IIf(IsDBNull((Datos.Rows(vIndice).Item("DESACEPSII"))), "", (Datos.Rows(vIndice).Item("DESACEPSII")))
        lcl_TIDO = IIf(IsDBNull((Datos.Rows(vIndice).Item("TIDO"))), "", (Datos.Rows(vIndice).Item("TIDO")))
        lcl_NUDO = IIf(IsDBNull((Datos.Rows(vIndice).Item("NUDO"))), "", (Datos.Rows(vIndice).Item("NUDO")))
        lcl_ENDO = IIf(IsDBNull((Datos.Rows(vIndice).Item("ENDO"))), "", (Datos.Rows(vIndice).Item("ENDO")))
        lcl_SUENDO = IIf(IsDBNull((Datos.Rows(vIndice).Item("SUENDO"))), "", (Datos.Rows(vIndice).Item("SUENDO")))
        lcl_FEEMDO = IIf(IsDBNull((Datos.Rows(vIndice).Item("FEEMDO"))), "#12:00:00#", (Datos.Rows(vIndice).Item("FEEMDO")))
        lcl_VABRDO = IIf(IsDBNull((Datos.Rows(vIndice).Item("VABRDO"))), 0, (Datos.Rows(vIndice).Item("VABRDO")))
    End Sub

    ''' <summary>
    ''' At the last row, or on an empty Datos where the index is -1, only EOF is set and the index
    ''' and fields stay. From -1 with rows present it moves to row 0.
    ''' </summary>
    Public Sub MoveNext()
        If lcl_Indice >= (Datos.Rows.Count - 1) Then
            lcl_BOF = False
            lcl_EOF = True
            Exit Sub
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice += 1
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' At row 0 or at -1 only BOF is set, and the index and fields stay.
    ''' </summary>
    Public Sub MovePrevious()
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
        ' Both flags true mark an empty set. lcl_Indice keeps its value here and in MoveFirst.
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
    ''' Dates are set to Nothing, which for DateTime is DateTime.MinValue at midnight. Strings
    ''' become "" and numbers 0, the same values CargaDatos uses for DBNull apart from the dates.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDSRD = 0
        lcl_IDSRE = 0
        lcl_ESACEP = 0
        lcl_DESACEP = ""
        lcl_FECHACEP = Nothing
        lcl_HORAACEP = 0
        lcl_ESCOME = 0
        lcl_DESCOME = ""
        lcl_FECHCOME = Nothing
        lcl_HORACOME = 0
        lcl_XML = ""
        lcl_DIGEST = ""
        lcl_TIPODTE = ""
        lcl_FOLIO = ""
        lcl_RUTEMISOR = ""
        lcl_ESACEPSII = 0
        lcl_DESACEPSII = ""
        lcl_TIDO = ""
        lcl_NUDO = ""
        lcl_ENDO = ""
        lcl_SUENDO = ""
        lcl_FEEMDO = Nothing
        lcl_VABRDO = 0
    End Sub

#End Region
    Dim lcl_IDSRD As Integer

    Public Property IDSRD() As Integer
        Get
            Return lcl_IDSRD
        End Get
        Set(ByVal value As Integer)
            lcl_IDSRD = value
        End Set
    End Property
    Dim lcl_IDSRE As Integer

    Public Property IDSRE() As Integer
        Get
            Return lcl_IDSRE
        End Get
        Set(ByVal value As Integer)
            lcl_IDSRE = value
        End Set
    End Property
    Dim lcl_ESACEP As Integer

    Public Property ESACEP() As Integer
        Get
            Return lcl_ESACEP
        End Get
        Set(ByVal value As Integer)
            lcl_ESACEP = value
        End Set
    End Property
    Dim lcl_DESACEP As String

    Public Property DESACEP() As String
        Get
            Return lcl_DESACEP
        End Get
        Set(ByVal value As String)
            lcl_DESACEP = value
        End Set
    End Property
    Dim lcl_FECHACEP As DateTime

    Public Property FECHACEP() As DateTime
        Get
            Return lcl_FECHACEP
        End Get
        Set(ByVal value As DateTime)
            lcl_FECHACEP = value
        End Set
    End Property
    Dim lcl_HORAACEP As Integer

    Public Property HORAACEP() As Integer
        Get
            Return lcl_HORAACEP
        End Get
        Set(ByVal value As Integer)
            lcl_HORAACEP = value
        End Set
    End Property
    Dim lcl_ESCOME As Integer

    Public Property ESCOME() As Integer
        Get
            Return lcl_ESCOME
        End Get
        Set(ByVal value As Integer)
            lcl_ESCOME = value
        End Set
    End Property
    Dim lcl_DESCOME As String

    Public Property DESCOME() As String
        Get
            Return lcl_DESCOME
        End Get
        Set(ByVal value As String)
            lcl_DESCOME = value
        End Set
    End Property
    Dim lcl_FECHCOME As DateTime

    Public Property FECHCOME() As DateTime
        Get
            Return lcl_FECHCOME
        End Get
        Set(ByVal value As DateTime)
            lcl_FECHCOME = value
        End Set
    End Property
    Dim lcl_HORACOME As Integer

    Public Property HORACOME() As Integer
        Get
            Return lcl_HORACOME
        End Get
        Set(ByVal value As Integer)
            lcl_HORACOME = value
        End Set
    End Property
    Dim lcl_XML As String

    Public Property XML() As String
        Get
            Return lcl_XML
        End Get
        Set(ByVal value As String)
            lcl_XML = value
        End Set
    End Property
    Dim lcl_DIGEST As String

    Public Property DIGEST() As String
        Get
            Return lcl_DIGEST
        End Get
        Set(ByVal value As String)
            lcl_DIGEST = value
        End Set
    End Property
    Dim lcl_TIPODTE As String

    Public Property TIPODTE() As String
        Get
            Return lcl_TIPODTE
        End Get
        Set(ByVal value As String)
            lcl_TIPODTE = value
        End Set
    End Property
    Dim lcl_FOLIO As String

    Public Property FOLIO() As String
        Get
            Return lcl_FOLIO
        End Get
        Set(ByVal value As String)
            lcl_FOLIO = value
        End Set
    End Property
    Dim lcl_RUTEMISOR As String

    Public Property RUTEMISOR() As String
        Get
            Return lcl_RUTEMISOR
        End Get
        Set(ByVal value As String)
            lcl_RUTEMISOR = value
        End Set
    End Property
    Dim lcl_ESACEPSII As Integer

    Public Property ESACEPSII() As Integer
        Get
            Return lcl_ESACEPSII
        End Get
        Set(ByVal value As Integer)
            lcl_ESACEPSII = value
        End Set
    End Property
    Dim lcl_DESACEPSII As String

    Public Property DESACEPSII() As String
        Get
            Return lcl_DESACEPSII
        End Get
        Set(ByVal value As String)
            lcl_DESACEPSII = value
        End Set
    End Property
    Dim lcl_TIDO As String

    Public Property TIDO() As String
        Get
            Return lcl_TIDO
        End Get
        Set(ByVal value As String)
            lcl_TIDO = value
        End Set
    End Property
    Dim lcl_NUDO As String

    Public Property NUDO() As String
        Get
            Return lcl_NUDO
        End Get
        Set(ByVal value As String)
            lcl_NUDO = value
        End Set
    End Property
    Dim lcl_ENDO As String

    Public Property ENDO() As String
        Get
            Return lcl_ENDO
        End Get
        Set(ByVal value As String)
            lcl_ENDO = value
        End Set
    End Property
    Dim lcl_SUENDO As String

    Public Property SUENDO() As String
        Get
            Return lcl_SUENDO
        End Get
        Set(ByVal value As String)
            lcl_SUENDO = value
        End Set
    End Property
    Dim lcl_FEEMDO As DateTime

    Public Property FEEMDO() As DateTime
        Get
            Return lcl_FEEMDO
        End Get
        Set(ByVal value As DateTime)
            lcl_FEEMDO = value
        End Set
    End Property
    Dim lcl_VABRDO As Double

    Public Property VABRDO() As Double
        Get
            Return lcl_VABRDO
        End Get
        Set(ByVal value As Double)
            lcl_VABRDO = value
        End Set
    End Property

    ''' <summary>
    ''' Only RecargaDatosTabla and CuentaRegistros set this. Agregar, Eliminar and EjecutaQry leave
    ''' it unchanged, while Count reads Datos directly.
    ''' </summary>
    Dim lcl_CantidadRegistros As Integer

    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            Return lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' The value is read as an OLE DB string only to extract Provider and Data Source; the full
    ''' unchanged value goes to the SqlConnection. lcl_ConnectionString is replaced before parsing,
    ''' so a string the builder rejects leaves it changed while oCon keeps the old one.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value

            Dim oOLEBuilder As New OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oOLEBuilder.Provider                             ' Extrae el proveedor de datos
            lcl_DireccionDatos = oOLEBuilder.DataSource                             ' Extrae el proveedor de datos
            oCon.ConnectionString = value
        End Set
    End Property

    Public ReadOnly Property Tabla() As String
        Get
            Return lcl_Tabla
        End Get
    End Property

    ''' <summary>
    ''' Esta propiedad es para definir el proveedor de datos OLEDB que se desea usar:
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' |   - Posibles valores de esta propiedad:
    ''' |       - Microsoft.ACE.OLEDB.12.0
    ''' |       - Microsoft.Jet.OLEDB.4.0
    ''' </remarks>
    Public Property ProveedorDeDatos() As String
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            ' Rebuilds the connection string from provider and address alone, so any other key of
            ' the previous string, such as credentials or catalog, is dropped.
            lcl_ProveedorDeDatos = value
            Dim oOLEBuilder As New OleDbConnectionStringBuilder
            oOLEBuilder.DataSource = lcl_DireccionDatos
            oOLEBuilder.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = oOLEBuilder.ConnectionString
            ' SqlConnection does not accept a Provider key, so it receives only the address.
            Dim oSQLBuilder As New SqlConnectionStringBuilder With {.DataSource = lcl_DireccionDatos}
            oCon.ConnectionString = oSQLBuilder.ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Contiene la direccion de la base de datos a usar:
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' |   - Este valor puede contener la direccion completa de la base de datos.
    ''' |   - Se puede utilizar un DSN de datos, por ejemplo: SQL-DATOS 
    ''' </remarks>
    Public Property DireccionDatos() As String
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            ' Same rebuild as ProveedorDeDatos: only provider and address survive.
            lcl_DireccionDatos = value
            Dim oOLEBuilder As New OleDbConnectionStringBuilder
            oOLEBuilder.DataSource = lcl_DireccionDatos
            oOLEBuilder.Provider = lcl_ProveedorDeDatos
            lcl_ConnectionString = oOLEBuilder.ConnectionString
            Dim oSQLBuilder As New SqlConnectionStringBuilder With {.DataSource = lcl_DireccionDatos}
            oCon.ConnectionString = oSQLBuilder.ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' The next EjecutaQry or RecargaDatosTabla appends this once to the connection string, with no
    ''' separator, and then clears it. The value must carry its own leading ";", e.g. "Data
    ''' Source=S" followed by ";Connect Timeout=30".
    ''' </summary>
    Dim lcl_ParametrosConexion As String

    Public Property ParametrosConexion() As String
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            lcl_ParametrosConexion = value
        End Set
    End Property

    ''' <summary>
    ''' [Buscar]
    ''' </summary>
    ''' <param name="sValorClave"></param>
    ''' <returns>
    ''' Encuentra un indice (read-only)
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        ' NO se puede usar Primary key, hay que emularlo....
        Dim xDR() As DataRow = Datos.Select("IDSRD = '" & sValorClave & "'")        ' Primera tabla
        ' Returns the first row with "sValorClave" 
        Dim xRetorno As Integer = xDR.Count                                                                    ' Busco el tama˝o del DR para el retorno
        ' Loads the fields of the first match only. lcl_Indice keeps its old value, so MoveNext
        ' continues from the old position. With no match CargaDatos is not called and the fields
        ' keep what they held. The return is the number of matches, not an index.
        If xRetorno > 0 Then CargaDatos(Datos.Rows.IndexOf(xDR(0)))                                      ' Carga datos del primer dataRowx encontrado
        Return xRetorno
    End Function

    ''' <summary>
    ''' [Buscar(string,string)] 
    ''' Encuentra un indice (read-only) si "sValorClave" se encuentra en el campo "sCampo"
    ''' </summary>
    ''' <param name="sValorClave">
    ''' Codigo a buscar en el indice del DataStore
    ''' </param>
    ''' <param name="sCampo">
    ''' Nombre de campo donde se desea buscar
    ''' </param>
    ''' <returns>
    ''' Retorna un 0 o un positivo al encontrar coincidencia
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim xDR() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")        ' Primera tabla
        ' Returns the first row with "sValorClave" 
        Dim xRetorno As Integer = xDR.Count                                                                    ' Busco el tama˝o del DR para el retorno
        If xRetorno > 0 Then CargaDatos(Datos.Rows.IndexOf(xDR(0)))                                      ' Carga datos del primer dataRowx encontrado
        Return xRetorno                                                                                 ' Retorna valor total encontrados
    End Function

    ''' <summary>
    ''' [Buscar(Integer,string)
    ''' Encuentra un indice (read-only) si "iValorClave" se encuentra en el campo "sCampo"
    ''' </summary>
    ''' <param name="iValorClave">
    ''' Valor numerico (integer) a buscar en la columna "sCampo"
    ''' </param>
    ''' <param name="sCampo">
    ''' Nombre de la columna (campo) donde se va a buscar el valor.
    ''' </param>
    ''' <returns>
    ''' Devuelve un positivo cuando encuentra valores
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        ' Integer and Long text has no decimal separator, so it is inserted unconverted and
        ' unquoted and compared as a number.
        Dim xDR() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)        ' Primera tabla
        ' Returns the first row with "sValorClave" 
        Dim iRetorno As Integer = xDR.Count                                                                    ' Busco el tama˝o del DR para el retorno
        If iRetorno > 0 Then CargaDatos(Datos.Rows.IndexOf(xDR(0)))                                      ' Carga datos del primer dataRowx encontrado
        Return iRetorno                                                                                 ' Retorna valor total encontrados

    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim xDR() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)        ' Primera tabla
        ' Returns the first row with "sValorClave" 
        Dim lRetorno As Integer = xDR.Count                                             ' Busco el tama˝o del DR para el retorno
        If lRetorno > 0 Then CargaDatos(Datos.Rows.IndexOf(xDR(0)))                     ' Carga datos del primer dataRowx encontrado
        Return lRetorno                                                      ' Retorna valor total encontrados

    End Function

    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        ' CStr uses the current culture, so the number goes through CorrigeDecimal to get the dot
        ' the filter parser reads. Under a comma culture 12.5 becomes "12,5" and then "12.5",
        ' giving "[VABRDO] = 12.5".
        Dim xDR() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))        ' Primera tabla
        ' Returns the first row with "sValorClave" 
        Dim dRetorno As Integer = xDR.Count                                                                    ' Busco el tama˝o del DR para el retorno
        If dRetorno > 0 Then CargaDatos(Datos.Rows.IndexOf(xDR(0)))                                      ' Carga datos del primer dataRowx encontrado
        Return dRetorno                                                                                 ' Retorna valor total encontrados

    End Function

#Region "===========================================================     CÓDIGO DATA STORE / TOMADO DE FUERA, FUNCIONES DE ACTUALIZACION DE REGISTROS"
    ''' <summary>
    ''' Reads column 0 of the last row, not the highest value, so the result depends on row order. A
    ''' last row holding 41 gives 42, and an empty table gives 0.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim iIndice As Integer = 0
        If Datos.Rows.Count = 0 Then iIndice = 0 Else iIndice = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        Return iIndice
    End Function

    ''' <summary>
    ''' One parameter list serves both the INSERT in Agregar and the UPDATE in Guardar. Every name
    ''' added here must appear in both statements, and a new column needs a line here and in both
    ''' SQL texts. AddWithValue picks the SQL type from the .NET type: Integer as int, Double as
    ''' float, String as nvarchar.
    ''' </summary>
    Private Sub AgregaParametros(ByVal oCmd As SqlCommand)
        With oCmd.Parameters
            .AddWithValue("@IDSRD", lcl_IDSRD)
            .AddWithValue("@IDSRE", lcl_IDSRE)
            .AddWithValue("@ESACEP", lcl_ESACEP)
            ' If() turns a Nothing string into "" because SqlClient does not send a parameter
            ' whose Value is Nothing, and the statement would then fail for a missing parameter.
            ' Every string field below is handled the same way.
            .AddWithValue("@DESACEP", If(lcl_DESACEP, ""))
            ' Dates go to the server as text holding day and time. A value of 14:05:37 on
            ' 3 May 2021 is sent as "20210503 14:05:37". A cleared date,
            ' DateTime.MinValue, is sent as "00:00". FECHCOME and FEEMDO below follow the same
            ' rule.
            .AddWithValue("@FECHACEP", If(lcl_FECHACEP = DateTime.MinValue, "00:00", lcl_FECHACEP.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)))
            .AddWithValue("@HORAACEP", lcl_HORAACEP)
            .AddWithValue("@ESCOME", lcl_ESCOME)
            .AddWithValue("@DESCOME", If(lcl_DESCOME, ""))
            .AddWithValue("@FECHCOME", If(lcl_FECHCOME = DateTime.MinValue, "00:00", lcl_FECHCOME.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)))
            .AddWithValue("@HORACOME", lcl_HORACOME)
            .AddWithValue("@XML", If(lcl_XML, ""))
            .AddWithValue("@DIGEST", If(lcl_DIGEST, ""))
            .AddWithValue("@TIPODTE", If(lcl_TIPODTE, ""))
            .AddWithValue("@FOLIO", If(lcl_FOLIO, ""))
            .AddWithValue("@RUTEMISOR", If(lcl_RUTEMISOR, ""))
            .AddWithValue("@ESACEPSII", lcl_ESACEPSII)
            .AddWithValue("@DESACEPSII", If(lcl_DESACEPSII, ""))
            .AddWithValue("@TIDO", If(lcl_TIDO, ""))
            .AddWithValue("@NUDO", If(lcl_NUDO, ""))
            .AddWithValue("@ENDO", If(lcl_ENDO, ""))
            .AddWithValue("@SUENDO", If(lcl_SUENDO, ""))
            .AddWithValue("@FEEMDO", If(lcl_FEEMDO = DateTime.MinValue, "00:00", lcl_FEEMDO.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)))
            .AddWithValue("@VABRDO", lcl_VABRDO)
        End With
    End Sub

    ''' <summary>
    ''' Returns the rows affected, or 0 when the insert throws after its message is shown.
    ''' </summary>
    Public Function Agregar() As Integer
        oCon.Open()
        Dim adpAdapta As New SqlDataAdapter("", oCon)
        With adpAdapta
            .InsertCommand = New SqlCommand("INSERT INTO FMAESRD (IDSRD,IDSRE,ESACEP,DESACEP,FECHACEP,HORAACEP,ESCOME,DESCOME,FECHCOME,HORACOME,XML,DIGEST,TIPODTE,FOLIO,RUTEMISOR,ESACEPSII,DESACEPSII,TIDO,NUDO,ENDO,SUENDO,FEEMDO,VABRDO)" & _
             "VALUES(@IDSRD,@IDSRE,@ESACEP,@DESACEP,@FECHACEP,@HORAACEP,@ESCOME,@DESCOME,@FECHCOME,@HORACOME,@XML,@DIGEST,@TIPODTE,@FOLIO,@RUTEMISOR,@ESACEPSII,@DESACEPSII,@TIDO,@NUDO,@ENDO,@SUENDO,@FEEMDO,@VABRDO)", oCon)
            AgregaParametros(.InsertCommand)
        End With
        Dim iRetorno As Integer
        Try
            iRetorno = adpAdapta.InsertCommand.ExecuteNonQuery
        Catch Ex As Exception
            MsgBox(Ex.Message)
            iRetorno = 0
            adpAdapta.Dispose()
            oCon.Close()
            Return iRetorno
        End Try
        adpAdapta.Dispose()
        oCon.Close()

        ' An empty Datos may never have been filled and so may have no columns for NewRow.
        ' Reloading from the server brings both the schema and the new row. On this path lcl_Nuevo
        ' is not reset, and MoveFirst replaces the fields with row 0.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        Else
            Dim dRow As DataRow
            dRow = Datos.NewRow()
            dRow.BeginEdit()
            dRow("IDSRD") = lcl_IDSRD
            dRow("IDSRE") = lcl_IDSRE
            dRow("ESACEP") = lcl_ESACEP
            dRow("DESACEP") = lcl_DESACEP
            dRow("FECHACEP") = lcl_FECHACEP
            dRow("HORAACEP") = lcl_HORAACEP
            dRow("ESCOME") = lcl_ESCOME
            dRow("DESCOME") = lcl_DESCOME
            dRow("FECHCOME") = lcl_FECHCOME
            dRow("HORACOME") = lcl_HORACOME
            dRow("XML") = lcl_XML
            dRow("DIGEST") = lcl_DIGEST
            dRow("TIPODTE") = lcl_TIPODTE
            dRow("FOLIO") = lcl_FOLIO
            dRow("RUTEMISOR") = lcl_RUTEMISOR
            dRow("ESACEPSII") = lcl_ESACEPSII
            dRow("DESACEPSII") = lcl_DESACEPSII
            dRow("TIDO") = lcl_TIDO
            dRow("NUDO") = lcl_NUDO
            dRow("ENDO") = lcl_ENDO
            dRow("SUENDO") = lcl_SUENDO
            dRow("FEEMDO") = lcl_FEEMDO
            dRow("VABRDO") = lcl_VABRDO
            dRow.EndEdit()
            ' The row is appended at the end, so MoveLast reaches it. lcl_Indice and
            ' CantidadRegistros are not changed; call CuentaRegistros to refresh the count.
            Datos.Rows.Add(dRow)
            lcl_Nuevo = False                                       ' Ya no esta en modo nuevo
        End If
        Return iRetorno

    End Function

    Public Function Guardar() As Integer
        oCon.Open()
        Dim adpAdapta As New SqlDataAdapter("", oCon)
        With adpAdapta
            ' IDSRD is both a SET target and the WHERE key, and both come from the same parameter.
            ' The key itself is therefore never changed here; the row is found by the current
            ' field value.
            .UpdateCommand = New SqlCommand("UPDATE FMAESRD SET FMAESRD.IDSRD = @IDSRD, " & _
                    "FMAESRD.IDSRE = @IDSRE, " & _
                    "FMAESRD.ESACEP = @ESACEP, " & _
                    "FMAESRD.DESACEP = @DESACEP, " & _
                    "FMAESRD.FECHACEP = @FECHACEP, " & _
                    "FMAESRD.HORAACEP = @HORAACEP, " & _
                    "FMAESRD.ESCOME = @ESCOME, " & _
                    "FMAESRD.DESCOME = @DESCOME, " & _
                    "FMAESRD.FECHCOME = @FECHCOME, " & _
                    "FMAESRD.HORACOME = @HORACOME, " & _
                    "FMAESRD.XML = @XML, " & _
                    "FMAESRD.DIGEST = @DIGEST, " & _
                    "FMAESRD.TIPODTE = @TIPODTE, " & _
                    "FMAESRD.FOLIO = @FOLIO, " & _
                    "FMAESRD.RUTEMISOR = @RUTEMISOR, " & _
                    "FMAESRD.ESACEPSII = @ESACEPSII, " & _
                    "FMAESRD.DESACEPSII = @DESACEPSII, " & _
                    "FMAESRD.TIDO = @TIDO, " & _
                    "FMAESRD.NUDO = @NUDO, " & _
                    "FMAESRD.ENDO = @ENDO, " & _
                    "FMAESRD.SUENDO = @SUENDO, " & _
                    "FMAESRD.FEEMDO = @FEEMDO, " & _
                    "FMAESRD.VABRDO = @VABRDO " & _
                     "WHERE FMAESRD.IDSRD = @IDSRD", oCon)
            AgregaParametros(.UpdateCommand)
        End With
        Dim iRetorno As Integer
        Try
            iRetorno = adpAdapta.UpdateCommand.ExecuteNonQuery
        Catch Ex As Exception
            MsgBox(Ex.Message)
            iRetorno = 0
            adpAdapta.Dispose()
            oCon.Close()
            Return iRetorno
        End Try
        adpAdapta.Dispose()
        oCon.Close()
        ' Actualiza los datos del DataTable
        Dim dr() As DataRow = Datos.Select("IDSRD = '" & lcl_IDSRD & "'")        ' Primera tabla
        If dr.Length = 0 Then Return iRetorno
        ' Without a row with this IDSRD in Datos only the server is updated; else the first match is used.
        ' The filter converts the quoted number to the column type, so IDSRD = '42' matches 42.
        dr(0).BeginEdit()
        dr(0)("IDSRD") = lcl_IDSRD
        dr(0)("IDSRE") = lcl_IDSRE
        dr(0)("ESACEP") = lcl_ESACEP
        dr(0)("DESACEP") = lcl_DESACEP
        dr(0)("FECHACEP") = lcl_FECHACEP
        dr(0)("HORAACEP") = lcl_HORAACEP
        dr(0)("ESCOME") = lcl_ESCOME
        dr(0)("DESCOME") = lcl_DESCOME
        dr(0)("FECHCOME") = lcl_FECHCOME
        dr(0)("HORACOME") = lcl_HORACOME
        dr(0)("XML") = lcl_XML
        dr(0)("DIGEST") = lcl_DIGEST
        dr(0)("TIPODTE") = lcl_TIPODTE
        dr(0)("FOLIO") = lcl_FOLIO
        dr(0)("RUTEMISOR") = lcl_RUTEMISOR
        dr(0)("ESACEPSII") = lcl_ESACEPSII
        dr(0)("DESACEPSII") = lcl_DESACEPSII
        dr(0)("TIDO") = lcl_TIDO
        dr(0)("NUDO") = lcl_NUDO
        dr(0)("ENDO") = lcl_ENDO
        dr(0)("SUENDO") = lcl_SUENDO
        dr(0)("FEEMDO") = lcl_FEEMDO
        dr(0)("VABRDO") = lcl_VABRDO
        dr(0).EndEdit()
        ' Marks the row Unchanged because the server already holds these values. The row Agregar
        ' adds is not accepted and keeps the Added state.
        dr(0).AcceptChanges()
        Return iRetorno
    End Function


    ' Funcion: Elimina el registro del datastore, asumiento que se usa la columma "IDSRD"
    Public Function Eliminar() As Integer
        oCon.Open()
        Dim adpAdapta As New SqlDataAdapter("", oCon)
        With adpAdapta
            .DeleteCommand = New SqlCommand("DELETE FROM FMAESRD WHERE IDSRD = " & lcl_IDSRD & "", oCon)
        End With
        Dim iRetorno As Integer
        Try
            iRetorno = adpAdapta.DeleteCommand.ExecuteNonQuery
        Catch Ex As Exception
            MsgBox(Ex.Message)
            iRetorno = 0
            adpAdapta.Dispose()
            oCon.Close()
            Return iRetorno
        End Try

        Dim drDelete() As DataRow = Datos.Select("IDSRD = '" & lcl_IDSRD & "'")        ' Primera tabla
        ' Remove takes the row out at once rather than marking it Deleted, so every later row
        ' moves down one index. lcl_Indice, CantidadRegistros and the fields are left as they
        ' were.
        If drDelete.Length > 0 Then Datos.Rows.Remove(drDelete(0))                  ' ES BORRADO

        adpAdapta.Dispose()
        oCon.Close()
        Return iRetorno
    End Function


#End Region

#Region "   EJECUCION DE QUERY's"

    ''' <summary>
    ''' [EjecutaQry] Ejecuta QRY's de lectura (Select)
    ''' </summary>
    ''' <param name="StringQry"></param>
    ''' <returns>
    ''' Devuelve Registros encontrados
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim iRetorno As Integer = 0

        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        Dim adpAdapta As New SqlDataAdapter("", oCon)

        ' Dispatches on the first six characters, lower-cased. Only text beginning exactly with
        ' select, insert, update or delete runs. Leading spaces or any other statement match no
        ' case and return 0 after opening and closing the connection.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                adpAdapta.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the columns, and Fill adds any result column that Datos lacks,
                ' so a different SELECT widens the table. CantidadRegistros and lcl_Indice are not
                ' updated here.
                Datos.Rows.Clear()
                Try
                    iRetorno = adpAdapta.Fill(Datos)
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            Case "insert"
                adpAdapta.InsertCommand = New SqlCommand(StringQry, oCon)
                Try
                    iRetorno = adpAdapta.InsertCommand.ExecuteNonQuery
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            Case "update"
                adpAdapta.UpdateCommand = New SqlCommand(StringQry, oCon)
                Try
                    iRetorno = adpAdapta.UpdateCommand.ExecuteNonQuery
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
            Case "delete"
                adpAdapta.DeleteCommand = New SqlCommand(StringQry, oCon)
                Try
                    iRetorno = adpAdapta.DeleteCommand.ExecuteNonQuery
                Catch Ex As Exception
                    MsgBox(Ex.Message)
                End Try
        End Select
        adpAdapta.Dispose()
        oCon.Close()
        Return iRetorno
    End Function
#End Region

    ''' <summary>
    ''' [New] Inicia la clase 
    ''' </summary>
    ''' <remarks>
    ''' Hay que trabajar mucho en esta area porque no optimizan el recuso ni podemos
    ''' debido a la naturaleza compleja del OLEDB
    ''' </remarks>
    Public Sub New()
        Dim oOLEBuilder As New OleDbConnectionStringBuilder
        oOLEBuilder.DataSource = lcl_DireccionDatos
        oOLEBuilder.Provider = lcl_ProveedorDeDatos
        ' Field initializers, including lcl_ConnectionString from sConexion, have run before this
        ' body, so the built string is used only when that value is empty.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oOLEBuilder.ConnectionString       ' Usa conexion por defecto
        oCon.ConnectionString = lcl_ConnectionString                                               ' Para dar compatibilidad a SQL
    End Sub

    Public Sub RecargaDatosTabla()
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Dim oAdp As New SqlDataAdapter("SELECT * FROM FMAESRD", oCon)
        Datos.Clear()
        ' The number of rows read becomes CantidadRegistros, the bound the Indice setter checks.
        lcl_CantidadRegistros = oAdp.Fill(Datos)
        oAdp.Dispose()
        oCon.Close()
        ' Sets the cursor to 0 or -1 but does not load the fields; call MoveFirst or CargaDatos to
        ' fill them.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    ''' <summary>
    ''' Call after Agregar, Eliminar or a SELECT through EjecutaQry so the Indice setter checks
    ''' against the current number of rows.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub

#Region "Funciones para corregir los decimales."
    ''' <summary>
    ''' CorrigeDecimal
    ''' </summary>
    ''' <param name="vOriginal"></param>
    ''' <returns>
    ''' Devuelve el string convertido a formato comprensible para los motores de datos (SQL, Access)
    ''' </returns>
    ''' <remarks></remarks>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        ' The same rule applies to text the caller already formatted: every occurrence of the
        ' culture separator becomes a dot.
        Dim sRetorno As String = ""
        Dim sDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            sRetorno = Replace(vOriginal, sDecimal, ".")
        Else
            sRetorno = vOriginal
        End If
        Return sRetorno
    End Function
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim sRetorno As String = ""
        Dim sDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            sRetorno = CStr(vOriginal)
            sRetorno = Replace(sRetorno, sDecimal, ".")
        Else
            sRetorno = CStr(vOriginal)
        End If
        Return sRetorno
    End Function
    ''' <summary>
    ''' Replaces the culture's decimal separator with a dot. In a culture using ",", CStr(1234.5) is
    ''' "1234,5" and the result is "1234.5". CStr output for a Double has no group separators, so
    ''' nothing else is replaced.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim sRetorno As String = ""
        Dim sDecimal As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If sDecimal <> "." Then
            sRetorno = CStr(vOriginal)
            sRetorno = Replace(sRetorno, sDecimal, ".")
        Else
            sRetorno = CStr(vOriginal)
        End If
        Return sRetorno
    End Function

#End Region

End Class
