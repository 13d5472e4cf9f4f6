' Wraps the KASIEDO table of a SQL Server database as an in-memory cursor over one record at a
' time. RecargaDatosTabla, or a select run through EjecutaQry, fills the public Datos table.
' CargaDatos then copies one row of it into a private field per column, and the public properties
' expose those fields. The Move methods, the Indice setter and Buscar choose which row is copied,
' while lcl_Indice, BOF and EOF hold the position. Agregar, Guardar and Eliminar send the current
' field values to the database with one SqlCommand each, then repeat the change on the matching
' row in Datos. Agregar, Guardar, Eliminar and EjecutaQry open the shared oCon themselves, so it
' has to be closed when any of them is called.
Imports System
Imports System.Data
Imports System.Math
Imports System.Data.SqlClient

Public Class clsTablaKASIEDO

    ''' <summary>
    ''' Starts from sConexion, a value defined outside this class. The ConnectionString,
    ''' ProveedorDeDatos and DireccionDatos setters and the ParametrosConexion append replace it,
    ''' and each place that changes it also copies the new text into oCon so the two stay equal.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    ''' <summary>
    ''' Only the Tabla property reads this name. Every SQL string below writes KASIEDO literally, so
    ''' changing this value does not redirect any query.
    ''' </summary>
    Private lcl_Tabla As String = "KASIEDO"
    ''' <summary>
    ''' Filled from the Data Source key by the ConnectionString setter, and used with the provider
    ''' value to rebuild the connection string in the ProveedorDeDatos and DireccionDatos setters.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Text that is appended once to the connection string by the next EjecutaQry or
    ''' RecargaDatosTabla, then emptied. It starts as Nothing, which VB compares equal to "", so
    ''' nothing is appended until a caller sets it.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    ''' <summary>
    ''' Filled from the Provider key by the ConnectionString setter. After the rebuild in the two
    ''' setters below, the provider is kept only here and not in the connection string.
    ''' </summary>
    Private lcl_ProveedorDeDatos As String = ""

    ''' <summary>
    ''' Row of Datos whose values sit in the fields; -1 means no row. RecargaDatosTabla resets it to
    ''' 0 or -1, and the Move methods and the Indice setter change it. Buscar, Agregar, Eliminar and
    ''' EjecutaQry leave it where it was, even when they load another row or change the number of
    ''' rows.
    ''' </summary>
    Private lcl_Indice As Int32 = -1
    ''' <summary>
    ''' Cached row count, written only by RecargaDatosTabla and CuentaRegistros. The Indice setter
    ''' checks against it, while Count and the Move methods read Datos.Rows.Count directly, so the
    ''' two can differ after any other change to Datos.
    ''' </summary>
    Private lcl_CantidadRegistros As Int32
    ''' <summary>
    ''' BOF and EOF start False and are set only by the four Move methods. A successful move clears
    ''' both, and RecargaDatosTabla does not reset them.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean

    ''' <summary>
    ''' SqlParameter objects that EjecutaQry attaches to its command on every call. The collection
    ''' itself is never emptied here, so the same parameters go with each later EjecutaQry call
    ''' until the caller changes or replaces the collection.
    ''' </summary>
    Private lcl_Parametros As New Collection

    Private lcl_CampoClave As String = "IDMAEEDO"

    ''' <summary>
    ''' Public, so callers can also add, edit or remove rows directly. Its columns come from
    ''' whichever query filled it first; later fills add missing columns but keep the old ones.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' One connection shared by all the database methods of the instance. It is opened and closed
    ''' around each operation rather than held open.
    ''' </summary>
    Public oCon As New SqlConnection

    ''' <summary>
    ''' Set by NuevoRegistro and cleared by Cancelar and by the local-row branch of Agregar. Agregar
    ''' does not clear it when it reads the record back into an empty Datos.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False
    '---------------------------------------------------------------------------
    '                                Propiedades de la clase
    '---------------------------------------------------------------------------
    Public Property Parametros() As Collection
        '- Permite asignar valores a lista de parametros
        Get
            Return lcl_Parametros
        End Get
        Set(ByVal value As Collection)
            ' Replacing the collection drops every parameter that was queued for EjecutaQry
            ' through the previous one.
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
    ''' Clears every field to its default (0, "", 1900-01-01, False) so properties set afterwards
    ''' start from known values before Agregar. Without this, a new instance holds Nothing strings
    ''' and DateTime.MinValue dates. lcl_Indice and the rows in Datos are not touched.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub
    ''' <summary>
    ''' Discards unsaved field edits by reloading the row at lcl_Indice. When lcl_Indice is -1 or
    ''' past the last row, CargaDatos stops early and the fields stay cleared. After Buscar the
    ''' reload takes the row at lcl_Indice, not the row Buscar found.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    Public ReadOnly Property Count() As Integer
        '- Devuelve el total de la cantidad de registro de una tabla
        Get
            ' Read live from Datos, so it follows every change to the table. CantidadRegistros can
            ' lag behind it until CuentaRegistros is called.
            Return Datos.Rows.Count
        End Get
    End Property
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
    '-Permite manejar (mover, guardar, leer, el registro actual con una propiedad de la clase)
    Public Property Indice() As Int32
        Get
            Return lcl_Indice
        End Get
        Set(ByVal value As Int32)
            ' Checks against the cached count, not Datos. With CantidadRegistros at 5, Indice = 6
            ' is ignored, but Indice = 5 is accepted and CargaDatos(5) finds no such row, so the
            ' fields come back cleared. Negative values also pass this check and clear the fields
            ' the same way.
            If value > lcl_CantidadRegistros Then Exit Property
            ' Unlike the Move methods, this path leaves BOF and EOF as they were.
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property
    ''' <summary>
    ''' Public, and it changes no position state. Buscar relies on this to load a found row without
    ''' moving lcl_Indice, so callers can load any row the same way.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Int32)
        '-Una vez asignado el indice (posicion del registro actual) la tabla carga las propiedades
        '-de la clase con los valores del registro actual
        Call LimpiaDatos()
        ' The fields are cleared before this guard, so an empty table or an out-of-range index
        ' leaves all defaults instead of the previous record. Example: with 3 rows, vIndice 3 or
        ' -1 exits here with cleared fields.
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then Exit Sub

        ' Each column is copied only when Datos has it, so after EjecutaQry runs a select with a
        ' few columns, the other fields keep the defaults from LimpiaDatos. IIf evaluates both
        ' branches, so the row value is always read; a DBNull key becomes 0.
        If Datos.Columns.Contains("IDMAEEDO") Then lcl_IDMAEEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDMAEEDO")), 0, Datos.Rows(vIndice).Item("IDMAEEDO"))
        ' Text columns map DBNull to "", the same value LimpiaDatos gives them, so a null and a
        ' cleared field look alike to callers.
        If Datos.Columns.Contains("EMPRESA") Then lcl_EMPRESA = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMPRESA")), "", Datos.Rows(vIndice).Item("EMPRESA"))
        If Datos.Columns.Contains("TIDO") Then lcl_TIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIDO")), "", Datos.Rows(vIndice).Item("TIDO"))
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDO")), "", Datos.Rows(vIndice).Item("NUDO"))
        If Datos.Columns.Contains("ENDO") Then lcl_ENDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDO")), "", Datos.Rows(vIndice).Item("ENDO"))
        If Datos.Columns.Contains("SUENDO") Then lcl_SUENDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUENDO")), "", Datos.Rows(vIndice).Item("SUENDO"))
        If Datos.Columns.Contains("ENDOFI") Then lcl_ENDOFI = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDOFI")), "", Datos.Rows(vIndice).Item("ENDOFI"))
        If Datos.Columns.Contains("TIGEDO") Then lcl_TIGEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIGEDO")), "", Datos.Rows(vIndice).Item("TIGEDO"))
        If Datos.Columns.Contains("SUDO") Then lcl_SUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUDO")), "", Datos.Rows(vIndice).Item("SUDO"))
        If Datos.Columns.Contains("LUVTDO") Then lcl_LUVTDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("LUVTDO")), "", Datos.Rows(vIndice).Item("LUVTDO"))
        ' For dates the DBNull fallback is the string "#01/01/1900#", which is converted to
        ' DateTime when assigned to the field. LimpiaDatos uses a date literal for the same
        ' default.
        If Datos.Columns.Contains("FEEMDO") Then lcl_FEEMDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEEMDO")), "#01/01/1900#", Datos.Rows(vIndice).Item("FEEMDO"))
        If Datos.Columns.Contains("KOFUDO") Then lcl_KOFUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFUDO")), "", Datos.Rows(vIndice).Item("KOFUDO"))
        If Datos.Columns.Contains("ESDO") Then lcl_ESDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESDO")), "", Datos.Rows(vIndice).Item("ESDO"))
        If Datos.Columns.Contains("ESPGDO") Then lcl_ESPGDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESPGDO")), "", Datos.Rows(vIndice).Item("ESPGDO"))
        ' Numeric columns are held in Double fields, with 0 for DBNull; a value from an integer or
        ' decimal column is widened on assignment.
        If Datos.Columns.Contains("CAPRCO") Then lcl_CAPRCO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRCO")), 0, Datos.Rows(vIndice).Item("CAPRCO"))
        If Datos.Columns.Contains("CAPRAD") Then lcl_CAPRAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRAD")), 0, Datos.Rows(vIndice).Item("CAPRAD"))
        If Datos.Columns.Contains("CAPREX") Then lcl_CAPREX = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPREX")), 0, Datos.Rows(vIndice).Item("CAPREX"))
        If Datos.Columns.Contains("CAPRNC") Then lcl_CAPRNC = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRNC")), 0, Datos.Rows(vIndice).Item("CAPRNC"))
        If Datos.Columns.Contains("MEARDO") Then lcl_MEARDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("MEARDO")), "", Datos.Rows(vIndice).Item("MEARDO"))
        If Datos.Columns.Contains("MODO") Then lcl_MODO = IIf(IsDBNull(Datos.Rows(vIndice).Item("MODO")), "", Datos.Rows(vIndice).Item("MODO"))
        If Datos.Columns.Contains("TIMODO") Then lcl_TIMODO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIMODO")), "", Datos.Rows(vIndice).Item("TIMODO"))
        If Datos.Columns.Contains("TAMODO") Then lcl_TAMODO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TAMODO")), 0, Datos.Rows(vIndice).Item("TAMODO"))
        If Datos.Columns.Contains("NUCTAP") Then lcl_NUCTAP = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUCTAP")), 0, Datos.Rows(vIndice).Item("NUCTAP"))
        If Datos.Columns.Contains("VACTDTNEDO") Then lcl_VACTDTNEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VACTDTNEDO")), 0, Datos.Rows(vIndice).Item("VACTDTNEDO"))
        If Datos.Columns.Contains("VACTDTBRDO") Then lcl_VACTDTBRDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VACTDTBRDO")), 0, Datos.Rows(vIndice).Item("VACTDTBRDO"))
        If Datos.Columns.Contains("NUIVDO") Then lcl_NUIVDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUIVDO")), 0, Datos.Rows(vIndice).Item("NUIVDO"))
        If Datos.Columns.Contains("POIVDO") Then lcl_POIVDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("POIVDO")), 0, Datos.Rows(vIndice).Item("POIVDO"))
        If Datos.Columns.Contains("VAIVDO") Then lcl_VAIVDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAIVDO")), 0, Datos.Rows(vIndice).Item("VAIVDO"))
        If Datos.Columns.Contains("NUIMDO") Then lcl_NUIMDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUIMDO")), 0, Datos.Rows(vIndice).Item("NUIMDO"))
        If Datos.Columns.Contains("VAIMDO") Then lcl_VAIMDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAIMDO")), 0, Datos.Rows(vIndice).Item("VAIMDO"))
        If Datos.Columns.Contains("VANEDO") Then lcl_VANEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VANEDO")), 0, Datos.Rows(vIndice).Item("VANEDO"))
        If Datos.Columns.Contains("VABRDO") Then lcl_VABRDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VABRDO")), 0, Datos.Rows(vIndice).Item("VABRDO"))
        If Datos.Columns.Contains("POPIDO") Then lcl_POPIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("POPIDO")), 0, Datos.Rows(vIndice).Item("POPIDO"))
        If Datos.Columns.Contains("VAPIDO") Then lcl_VAPIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAPIDO")), 0, Datos.Rows(vIndice).Item("VAPIDO"))
        If Datos.Columns.Contains("FE01VEDO") Then lcl_FE01VEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("FE01VEDO")), "#01/01/1900#", Datos.Rows(vIndice).Item("FE01VEDO"))
        If Datos.Columns.Contains("FEULVEDO") Then lcl_FEULVEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEULVEDO")), "#01/01/1900#", Datos.Rows(vIndice).Item("FEULVEDO"))
        If Datos.Columns.Contains("NUVEDO") Then lcl_NUVEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUVEDO")), 0, Datos.Rows(vIndice).Item("NUVEDO"))
        If Datos.Columns.Contains("VAABDO") Then lcl_VAABDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAABDO")), 0, Datos.Rows(vIndice).Item("VAABDO"))
        If Datos.Columns.Contains("MARCA") Then lcl_MARCA = IIf(IsDBNull(Datos.Rows(vIndice).Item("MARCA")), "", Datos.Rows(vIndice).Item("MARCA"))
        If Datos.Columns.Contains("FEER") Then lcl_FEER = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEER")), "#01/01/1900#", Datos.Rows(vIndice).Item("FEER"))
        If Datos.Columns.Contains("NUTRANSMI") Then lcl_NUTRANSMI = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUTRANSMI")), "", Datos.Rows(vIndice).Item("NUTRANSMI"))
        If Datos.Columns.Contains("NUCOCO") Then lcl_NUCOCO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUCOCO")), "", Datos.Rows(vIndice).Item("NUCOCO"))
        If Datos.Columns.Contains("KOTU") Then lcl_KOTU = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOTU")), "", Datos.Rows(vIndice).Item("KOTU"))
        If Datos.Columns.Contains("LIBRO") Then lcl_LIBRO = IIf(IsDBNull(Datos.Rows(vIndice).Item("LIBRO")), "", Datos.Rows(vIndice).Item("LIBRO"))
        If Datos.Columns.Contains("LCLV") Then lcl_LCLV = IIf(IsDBNull(Datos.Rows(vIndice).Item("LCLV")), "#01/01/1900#", Datos.Rows(vIndice).Item("LCLV"))
        If Datos.Columns.Contains("ESFADO") Then lcl_ESFADO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESFADO")), "", Datos.Rows(vIndice).Item("ESFADO"))
        If Datos.Columns.Contains("KOTRPCVH") Then lcl_KOTRPCVH = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOTRPCVH")), "", Datos.Rows(vIndice).Item("KOTRPCVH"))
        If Datos.Columns.Contains("NULICO") Then lcl_NULICO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULICO")), "", Datos.Rows(vIndice).Item("NULICO"))
        If Datos.Columns.Contains("PERIODO") Then lcl_PERIODO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PERIODO")), "", Datos.Rows(vIndice).Item("PERIODO"))
        ' Unlike the other columns, NUDONODEFI is copied with no DBNull fallback, so the row must
        ' hold a value here for the assignment to the Boolean field to work.
        If Datos.Columns.Contains("NUDONODEFI") Then lcl_NUDONODEFI = Datos.Rows(vIndice).Item("NUDONODEFI")
        If Datos.Columns.Contains("TRANSMASI") Then lcl_TRANSMASI = IIf(IsDBNull(Datos.Rows(vIndice).Item("TRANSMASI")), "", Datos.Rows(vIndice).Item("TRANSMASI"))
        If Datos.Columns.Contains("POIVARET") Then lcl_POIVARET = IIf(IsDBNull(Datos.Rows(vIndice).Item("POIVARET")), 0, Datos.Rows(vIndice).Item("POIVARET"))
        If Datos.Columns.Contains("VAIVARET") Then lcl_VAIVARET = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAIVARET")), 0, Datos.Rows(vIndice).Item("VAIVARET"))
        If Datos.Columns.Contains("RESUMEN") Then lcl_RESUMEN = IIf(IsDBNull(Datos.Rows(vIndice).Item("RESUMEN")), "", Datos.Rows(vIndice).Item("RESUMEN"))
        If Datos.Columns.Contains("LAHORA") Then lcl_LAHORA = IIf(IsDBNull(Datos.Rows(vIndice).Item("LAHORA")), "#01/01/1900#", Datos.Rows(vIndice).Item("LAHORA"))
        If Datos.Columns.Contains("KOFUAUDO") Then lcl_KOFUAUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFUAUDO")), "", Datos.Rows(vIndice).Item("KOFUAUDO"))
        If Datos.Columns.Contains("KOOPDO") Then lcl_KOOPDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOOPDO")), "", Datos.Rows(vIndice).Item("KOOPDO"))
        If Datos.Columns.Contains("ESPRODDO") Then lcl_ESPRODDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESPRODDO")), "", Datos.Rows(vIndice).Item("ESPRODDO"))
        ' DESPACHO is held in an Int32 field. A fractional value is rounded on assignment by VB
        ' conversion, with halves going to the even number, so 2.5 becomes 2 and 3.5 becomes 4.
        If Datos.Columns.Contains("DESPACHO") Then lcl_DESPACHO = IIf(IsDBNull(Datos.Rows(vIndice).Item("DESPACHO")), 0, Datos.Rows(vIndice).Item("DESPACHO"))
        ' HORAGRAB is also held in an Int32 field, with the same rounding and a DBNull fallback of
        ' 0.
        If Datos.Columns.Contains("HORAGRAB") Then lcl_HORAGRAB = IIf(IsDBNull(Datos.Rows(vIndice).Item("HORAGRAB")), 0, Datos.Rows(vIndice).Item("HORAGRAB"))
        If Datos.Columns.Contains("RUTCONTACT") Then lcl_RUTCONTACT = IIf(IsDBNull(Datos.Rows(vIndice).Item("RUTCONTACT")), "", Datos.Rows(vIndice).Item("RUTCONTACT"))
        If Datos.Columns.Contains("SUBTIDO") Then lcl_SUBTIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUBTIDO")), "", Datos.Rows(vIndice).Item("SUBTIDO"))
        ' TIDOELEC, like NUDONODEFI, has no DBNull fallback, so the row must hold a value for the
        ' Boolean field.
        If Datos.Columns.Contains("TIDOELEC") Then lcl_TIDOELEC = Datos.Rows(vIndice).Item("TIDOELEC")
        If Datos.Columns.Contains("ESDOIMP") Then lcl_ESDOIMP = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESDOIMP")), "", Datos.Rows(vIndice).Item("ESDOIMP"))
        ' CUOGASDIF and NUMOPERVEN go to Int32 fields, so a fractional value is rounded the same
        ' way as DESPACHO.
        If Datos.Columns.Contains("CUOGASDIF") Then lcl_CUOGASDIF = IIf(IsDBNull(Datos.Rows(vIndice).Item("CUOGASDIF")), 0, Datos.Rows(vIndice).Item("CUOGASDIF"))
        If Datos.Columns.Contains("BODESTI") Then lcl_BODESTI = IIf(IsDBNull(Datos.Rows(vIndice).Item("BODESTI")), "", Datos.Rows(vIndice).Item("BODESTI"))
        If Datos.Columns.Contains("PROYECTO") Then lcl_PROYECTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PROYECTO")), "", Datos.Rows(vIndice).Item("PROYECTO"))
        If Datos.Columns.Contains("FECHATRIB") Then lcl_FECHATRIB = IIf(IsDBNull(Datos.Rows(vIndice).Item("FECHATRIB")), "#01/01/1900#", Datos.Rows(vIndice).Item("FECHATRIB"))
        If Datos.Columns.Contains("NUMOPERVEN") Then lcl_NUMOPERVEN = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUMOPERVEN")), 0, Datos.Rows(vIndice).Item("NUMOPERVEN"))
        If Datos.Columns.Contains("BLOQUEAPAG") Then lcl_BLOQUEAPAG = IIf(IsDBNull(Datos.Rows(vIndice).Item("BLOQUEAPAG")), "", Datos.Rows(vIndice).Item("BLOQUEAPAG"))
        If Datos.Columns.Contains("VALORRET") Then lcl_VALORRET = IIf(IsDBNull(Datos.Rows(vIndice).Item("VALORRET")), 0, Datos.Rows(vIndice).Item("VALORRET"))
        If Datos.Columns.Contains("FLIQUIFCV") Then lcl_FLIQUIFCV = IIf(IsDBNull(Datos.Rows(vIndice).Item("FLIQUIFCV")), "#01/01/1900#", Datos.Rows(vIndice).Item("FLIQUIFCV"))
        If Datos.Columns.Contains("VADEIVDO") Then lcl_VADEIVDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("VADEIVDO")), 0, Datos.Rows(vIndice).Item("VADEIVDO"))
        If Datos.Columns.Contains("KOCANAL") Then lcl_KOCANAL = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOCANAL")), "", Datos.Rows(vIndice).Item("KOCANAL"))
        If Datos.Columns.Contains("KOCRYPT") Then lcl_KOCRYPT = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOCRYPT")), "", Datos.Rows(vIndice).Item("KOCRYPT"))
        If Datos.Columns.Contains("LEYZONA") Then lcl_LEYZONA = IIf(IsDBNull(Datos.Rows(vIndice).Item("LEYZONA")), "", Datos.Rows(vIndice).Item("LEYZONA"))
        If Datos.Columns.Contains("KOSIFIC") Then lcl_KOSIFIC = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOSIFIC")), "", Datos.Rows(vIndice).Item("KOSIFIC"))
        If Datos.Columns.Contains("LISACTIVA") Then lcl_LISACTIVA = IIf(IsDBNull(Datos.Rows(vIndice).Item("LISACTIVA")), "", Datos.Rows(vIndice).Item("LISACTIVA"))
        If Datos.Columns.Contains("KOFUAUTO") Then lcl_KOFUAUTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFUAUTO")), "", Datos.Rows(vIndice).Item("KOFUAUTO"))
        If Datos.Columns.Contains("SUENDOFI") Then lcl_SUENDOFI = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUENDOFI")), "", Datos.Rows(vIndice).Item("SUENDOFI"))
        If Datos.Columns.Contains("VAIVDOZF") Then lcl_VAIVDOZF = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAIVDOZF")), 0, Datos.Rows(vIndice).Item("VAIVDOZF"))
        If Datos.Columns.Contains("ENDOMANDA") Then lcl_ENDOMANDA = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDOMANDA")), "", Datos.Rows(vIndice).Item("ENDOMANDA"))
        If Datos.Columns.Contains("FLUVTCALZA") Then lcl_FLUVTCALZA = IIf(IsDBNull(Datos.Rows(vIndice).Item("FLUVTCALZA")), "", Datos.Rows(vIndice).Item("FLUVTCALZA"))
        If Datos.Columns.Contains("ARCHIXML") Then lcl_ARCHIXML = IIf(IsDBNull(Datos.Rows(vIndice).Item("ARCHIXML")), "", Datos.Rows(vIndice).Item("ARCHIXML"))
        ' IDXML is held in an Int32 field; DBNull gives 0.
        If Datos.Columns.Contains("IDXML") Then lcl_IDXML = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDXML")), 0, Datos.Rows(vIndice).Item("IDXML"))
        If Datos.Columns.Contains("SERIENUDO") Then lcl_SERIENUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("SERIENUDO")), "", Datos.Rows(vIndice).Item("SERIENUDO"))
        ' VALORAJU is held in an Int32 field, unlike most of the amounts around it, so a
        ' fractional amount is rounded to a whole number here.
        If Datos.Columns.Contains("VALORAJU") Then lcl_VALORAJU = IIf(IsDBNull(Datos.Rows(vIndice).Item("VALORAJU")), 0, Datos.Rows(vIndice).Item("VALORAJU"))
        If Datos.Columns.Contains("PODETRAC") Then lcl_PODETRAC = IIf(IsDBNull(Datos.Rows(vIndice).Item("PODETRAC")), 0, Datos.Rows(vIndice).Item("PODETRAC"))
        If Datos.Columns.Contains("DETRACCION") Then lcl_DETRACCION = IIf(IsDBNull(Datos.Rows(vIndice).Item("DETRACCION")), 0, Datos.Rows(vIndice).Item("DETRACCION"))
        If Datos.Columns.Contains("TIPOOPCOM") Then lcl_TIPOOPCOM = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPOOPCOM")), "", Datos.Rows(vIndice).Item("TIPOOPCOM"))
        If Datos.Columns.Contains("CREFIYAF") Then lcl_CREFIYAF = IIf(IsDBNull(Datos.Rows(vIndice).Item("CREFIYAF")), "", Datos.Rows(vIndice).Item("CREFIYAF"))
        If Datos.Columns.Contains("NRODETRAC") Then lcl_NRODETRAC = IIf(IsDBNull(Datos.Rows(vIndice).Item("NRODETRAC")), "", Datos.Rows(vIndice).Item("NRODETRAC"))
        ' IDPDAENCA is held in an Int32 field; DBNull gives 0. A column added to the table has to
        ' be added here as well as in LimpiaDatos, the fields, the properties, Agregar and
        ' Guardar.
        If Datos.Columns.Contains("IDPDAENCA") Then lcl_IDPDAENCA = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDPDAENCA")), 0, Datos.Rows(vIndice).Item("IDPDAENCA"))
    End Sub
    ''' <summary>
    ''' Reads the live row count. At the last row nothing moves or reloads and only EOF becomes
    ''' True. Example: with 3 rows and lcl_Indice 1, the row at 2 is loaded; at 2, EOF is set. On an
    ''' empty table lcl_Indice -1 meets -1 &gt;= -1, so EOF is set.
    ''' </summary>
    Public Sub MoveNext()
        '- Mueve al siguiente registro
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
    ''' <summary>
    ''' At position 0, or -1 on an empty table, nothing moves or reloads and only BOF becomes True.
    ''' Example: with lcl_Indice 2, the row at 1 is loaded and both flags are cleared.
    ''' </summary>
    Public Sub MovePrevious()
        '- Mueve al registro anterior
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
    ''' <summary>
    ''' On an empty table both flags become True while lcl_Indice and the fields keep their values.
    ''' Otherwise it jumps to Count - 1, e.g. row 4 of 5.
    ''' </summary>
    Public Sub MoveLast()
        '- Mueve al ultimo registro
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
    ''' <summary>
    ''' Same as MoveLast but to position 0. Agregar calls it after reading a record back into an
    ''' empty Datos.
    ''' </summary>
    Public Sub MoveFirst()
        '- Mueve al primer registro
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
    ''' Sets the defaults that CargaDatos uses for a missing row; its DBNull fallbacks match them,
    ''' so a cleared field and a null column read the same. It is private and runs through
    ''' NuevoRegistro, Cancelar and CargaDatos.
    ''' </summary>
    Private Sub LimpiaDatos()
        '- Borra los datos en  las propiedades de la clase
        lcl_IDMAEEDO = 0
        lcl_EMPRESA = ""
        lcl_TIDO = ""
        lcl_NUDO = ""
        lcl_ENDO = ""
        lcl_SUENDO = ""
        lcl_ENDOFI = ""
        lcl_TIGEDO = ""
        lcl_SUDO = ""
        lcl_LUVTDO = ""
        ' VB date literals are always month/day/year; #1/1/1900# reads the same either way and
        ' matches the "#01/01/1900#" fallback in CargaDatos.
        lcl_FEEMDO = #1/1/1900#
        lcl_KOFUDO = ""
        lcl_ESDO = ""
        lcl_ESPGDO = ""
        lcl_CAPRCO = 0
        lcl_CAPRAD = 0
        lcl_CAPREX = 0
        lcl_CAPRNC = 0
        lcl_MEARDO = ""
        lcl_MODO = ""
        lcl_TIMODO = ""
        lcl_TAMODO = 0
        lcl_NUCTAP = 0
        lcl_VACTDTNEDO = 0
        lcl_VACTDTBRDO = 0
        lcl_NUIVDO = 0
        lcl_POIVDO = 0
        lcl_VAIVDO = 0
        lcl_NUIMDO = 0
        lcl_VAIMDO = 0
        lcl_VANEDO = 0
        lcl_VABRDO = 0
        lcl_POPIDO = 0
        lcl_VAPIDO = 0
        lcl_FE01VEDO = #1/1/1900#
        lcl_FEULVEDO = #1/1/1900#
        lcl_NUVEDO = 0
        lcl_VAABDO = 0
        lcl_MARCA = ""
        lcl_FEER = #1/1/1900#
        lcl_NUTRANSMI = ""
        lcl_NUCOCO = ""
        lcl_KOTU = ""
        lcl_LIBRO = ""
        lcl_LCLV = #1/1/1900#
        lcl_ESFADO = ""
        lcl_KOTRPCVH = ""
        lcl_NULICO = ""
        lcl_PERIODO = ""
        ' Boolean fields default to False, which Agregar and Guardar send as 0 through CInt.
        lcl_NUDONODEFI = False
        lcl_TRANSMASI = ""
        lcl_POIVARET = 0
        lcl_VAIVARET = 0
        lcl_RESUMEN = ""
        lcl_LAHORA = #1/1/1900#
        lcl_KOFUAUDO = ""
        lcl_KOOPDO = ""
        lcl_ESPRODDO = ""
        lcl_DESPACHO = 0
        lcl_HORAGRAB = 0
        lcl_RUTCONTACT = ""
        lcl_SUBTIDO = ""
        lcl_TIDOELEC = False
        lcl_ESDOIMP = ""
        lcl_CUOGASDIF = 0
        lcl_BODESTI = ""
        lcl_PROYECTO = ""
        lcl_FECHATRIB = #1/1/1900#
        lcl_NUMOPERVEN = 0
        lcl_BLOQUEAPAG = ""
        lcl_VALORRET = 0
        lcl_FLIQUIFCV = #1/1/1900#
        lcl_VADEIVDO = 0
        lcl_KOCANAL = ""
        lcl_KOCRYPT = ""
        lcl_LEYZONA = ""
        lcl_KOSIFIC = ""
        lcl_LISACTIVA = ""
        lcl_KOFUAUTO = ""
        lcl_SUENDOFI = ""
        lcl_VAIVDOZF = 0
        lcl_ENDOMANDA = ""
        lcl_FLUVTCALZA = ""
        lcl_ARCHIXML = ""
        lcl_IDXML = 0
        lcl_SERIENUDO = ""
        lcl_VALORAJU = 0
        lcl_PODETRAC = 0
        lcl_DETRACCION = 0
        lcl_TIPOOPCOM = ""
        lcl_CREFIYAF = ""
        lcl_NRODETRAC = ""
        lcl_IDPDAENCA = 0
    End Sub


    ''' <summary>
    ''' Key of the record. Guardar's WHERE clause and Eliminar's DELETE select the database row by
    ''' this value, and Buscar with one argument searches it. It must hold the right key, set or
    ''' loaded, before those calls.
    ''' </summary>
    Public Property IDMAEEDO() As Int32
        Get
            Return lcl_IDMAEEDO
        End Get
        Set(ByVal value As Int32)
            lcl_IDMAEEDO = value
        End Set
    End Property
    Public Property EMPRESA() As String
        Get
            Return lcl_EMPRESA
        End Get
        Set(ByVal value As String)
            lcl_EMPRESA = value
        End Set
    End Property
    Public Property TIDO() As String
        Get
            Return lcl_TIDO
        End Get
        Set(ByVal value As String)
            lcl_TIDO = value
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
    Public Property ENDO() As String
        Get
            Return lcl_ENDO
        End Get
        Set(ByVal value As String)
            lcl_ENDO = value
        End Set
    End Property
    Public Property SUENDO() As String
        Get
            Return lcl_SUENDO
        End Get
        Set(ByVal value As String)
            lcl_SUENDO = value
        End Set
    End Property
    Public Property ENDOFI() As String
        Get
            Return lcl_ENDOFI
        End Get
        Set(ByVal value As String)
            lcl_ENDOFI = value
        End Set
    End Property
    Public Property TIGEDO() As String
        Get
            Return lcl_TIGEDO
        End Get
        Set(ByVal value As String)
            lcl_TIGEDO = value
        End Set
    End Property
    Public Property SUDO() As String
        Get
            Return lcl_SUDO
        End Get
        Set(ByVal value As String)
            lcl_SUDO = value
        End Set
    End Property
    Public Property LUVTDO() As String
        Get
            Return lcl_LUVTDO
        End Get
        Set(ByVal value As String)
            lcl_LUVTDO = value
        End Set
    End Property
    ''' <summary>
    ''' Agregar sends only the date part of this value, while Guardar sends the full DateTime, so a
    ''' time of day is lost on insert but kept on update.
    ''' </summary>
    Public Property FEEMDO() As DateTime
        Get
            Return lcl_FEEMDO
        End Get
        Set(ByVal value As DateTime)
            lcl_FEEMDO = value
        End Set
    End Property
    Public Property KOFUDO() As String
        Get
            Return lcl_KOFUDO
        End Get
        Set(ByVal value As String)
            lcl_KOFUDO = value
        End Set
    End Property
    Public Property ESDO() As String
        Get
            Return lcl_ESDO
        End Get
        Set(ByVal value As String)
            lcl_ESDO = value
        End Set
    End Property
    Public Property ESPGDO() As String
        Get
            Return lcl_ESPGDO
        End Get
        Set(ByVal value As String)
            lcl_ESPGDO = value
        End Set
    End Property
    ''' <summary>
    ''' Most amounts, rates and counts of the record are Double properties; AddWithValue sends them
    ''' as float parameters.
    ''' </summary>
    Public Property CAPRCO() As Double
        Get
            Return lcl_CAPRCO
        End Get
        Set(ByVal value As Double)
            lcl_CAPRCO = value
        End Set
    End Property
    Public Property CAPRAD() As Double
        Get
            Return lcl_CAPRAD
        End Get
        Set(ByVal value As Double)
            lcl_CAPRAD = value
        End Set
    End Property
    Public Property CAPREX() As Double
        Get
            Return lcl_CAPREX
        End Get
        Set(ByVal value As Double)
            lcl_CAPREX = value
        End Set
    End Property
    Public Property CAPRNC() As Double
        Get
            Return lcl_CAPRNC
        End Get
        Set(ByVal value As Double)
            lcl_CAPRNC = value
        End Set
    End Property
    Public Property MEARDO() As String
        Get
            Return lcl_MEARDO
        End Get
        Set(ByVal value As String)
            lcl_MEARDO = value
        End Set
    End Property
    Public Property MODO() As String
        Get
            Return lcl_MODO
        End Get
        Set(ByVal value As String)
            lcl_MODO = value
        End Set
    End Property
    Public Property TIMODO() As String
        Get
            Return lcl_TIMODO
        End Get
        Set(ByVal value As String)
            lcl_TIMODO = value
        End Set
    End Property
    Public Property TAMODO() As Double
        Get
            Return lcl_TAMODO
        End Get
        Set(ByVal value As Double)
            lcl_TAMODO = value
        End Set
    End Property
    Public Property NUCTAP() As Double
        Get
            Return lcl_NUCTAP
        End Get
        Set(ByVal value As Double)
            lcl_NUCTAP = value
        End Set
    End Property
    Public Property VACTDTNEDO() As Double
        Get
            Return lcl_VACTDTNEDO
        End Get
        Set(ByVal value As Double)
            lcl_VACTDTNEDO = value
        End Set
    End Property
    Public Property VACTDTBRDO() As Double
        Get
            Return lcl_VACTDTBRDO
        End Get
        Set(ByVal value As Double)
            lcl_VACTDTBRDO = value
        End Set
    End Property
    Public Property NUIVDO() As Double
        Get
            Return lcl_NUIVDO
        End Get
        Set(ByVal value As Double)
            lcl_NUIVDO = value
        End Set
    End Property
    Public Property POIVDO() As Double
        Get
            Return lcl_POIVDO
        End Get
        Set(ByVal value As Double)
            lcl_POIVDO = value
        End Set
    End Property
    Public Property VAIVDO() As Double
        Get
            Return lcl_VAIVDO
        End Get
        Set(ByVal value As Double)
            lcl_VAIVDO = value
        End Set
    End Property
    Public Property NUIMDO() As Double
        Get
            Return lcl_NUIMDO
        End Get
        Set(ByVal value As Double)
            lcl_NUIMDO = value
        End Set
    End Property
    Public Property VAIMDO() As Double
        Get
            Return lcl_VAIMDO
        End Get
        Set(ByVal value As Double)
            lcl_VAIMDO = value
        End Set
    End Property
    Public Property VANEDO() As Double
        Get
            Return lcl_VANEDO
        End Get
        Set(ByVal value As Double)
            lcl_VANEDO = value
        End Set
    End Property
    Public Property VABRDO() As Double
        Get
            Return lcl_VABRDO
        End Get
        Set(ByVal value As Double)
            lcl_VABRDO = value
        End Set
    End Property
    Public Property POPIDO() As Double
        Get
            Return lcl_POPIDO
        End Get
        Set(ByVal value As Double)
            lcl_POPIDO = value
        End Set
    End Property
    Public Property VAPIDO() As Double
        Get
            Return lcl_VAPIDO
        End Get
        Set(ByVal value As Double)
            lcl_VAPIDO = value
        End Set
    End Property
    ''' <summary>
    ''' Like FEEMDO, FE01VEDO and FEULVEDO lose their time of day in Agregar but keep it in Guardar.
    ''' </summary>
    Public Property FE01VEDO() As DateTime
        Get
            Return lcl_FE01VEDO
        End Get
        Set(ByVal value As DateTime)
            lcl_FE01VEDO = value
        End Set
    End Property
    Public Property FEULVEDO() As DateTime
        Get
            Return lcl_FEULVEDO
        End Get
        Set(ByVal value As DateTime)
            lcl_FEULVEDO = value
        End Set
    End Property
    Public Property NUVEDO() As Double
        Get
            Return lcl_NUVEDO
        End Get
        Set(ByVal value As Double)
            lcl_NUVEDO = value
        End Set
    End Property
    Public Property VAABDO() As Double
        Get
            Return lcl_VAABDO
        End Get
        Set(ByVal value As Double)
            lcl_VAABDO = value
        End Set
    End Property
    Public Property MARCA() As String
        Get
            Return lcl_MARCA
        End Get
        Set(ByVal value As String)
            lcl_MARCA = value
        End Set
    End Property
    ''' <summary>
    ''' FEER is sent with its full time by both Agregar and Guardar.
    ''' </summary>
    Public Property FEER() As DateTime
        Get
            Return lcl_FEER
        End Get
        Set(ByVal value As DateTime)
            lcl_FEER = value
        End Set
    End Property
    Public Property NUTRANSMI() As String
        Get
            Return lcl_NUTRANSMI
        End Get
        Set(ByVal value As String)
            lcl_NUTRANSMI = value
        End Set
    End Property
    Public Property NUCOCO() As String
        Get
            Return lcl_NUCOCO
        End Get
        Set(ByVal value As String)
            lcl_NUCOCO = value
        End Set
    End Property
    Public Property KOTU() As String
        Get
            Return lcl_KOTU
        End Get
        Set(ByVal value As String)
            lcl_KOTU = value
        End Set
    End Property
    Public Property LIBRO() As String
        Get
            Return lcl_LIBRO
        End Get
        Set(ByVal value As String)
            lcl_LIBRO = value
        End Set
    End Property
    ''' <summary>
    ''' LCLV keeps its full time on both insert and update.
    ''' </summary>
    Public Property LCLV() As DateTime
        Get
            Return lcl_LCLV
        End Get
        Set(ByVal value As DateTime)
            lcl_LCLV = value
        End Set
    End Property
    Public Property ESFADO() As String
        Get
            Return lcl_ESFADO
        End Get
        Set(ByVal value As String)
            lcl_ESFADO = value
        End Set
    End Property
    Public Property KOTRPCVH() As String
        Get
            Return lcl_KOTRPCVH
        End Get
        Set(ByVal value As String)
            lcl_KOTRPCVH = value
        End Set
    End Property
    Public Property NULICO() As String
        Get
            Return lcl_NULICO
        End Get
        Set(ByVal value As String)
            lcl_NULICO = value
        End Set
    End Property
    Public Property PERIODO() As String
        Get
            Return lcl_PERIODO
        End Get
        Set(ByVal value As String)
            lcl_PERIODO = value
        End Set
    End Property
    ''' <summary>
    ''' True is sent to the database as CInt(True), which is -1 in VB; if the column is bit, SQL
    ''' Server stores any nonzero value as 1.
    ''' </summary>
    Public Property NUDONODEFI() As Boolean
        Get
            Return lcl_NUDONODEFI
        End Get
        Set(ByVal value As Boolean)
            lcl_NUDONODEFI = value
        End Set
    End Property
    Public Property TRANSMASI() As String
        Get
            Return lcl_TRANSMASI
        End Get
        Set(ByVal value As String)
            lcl_TRANSMASI = value
        End Set
    End Property
    Public Property POIVARET() As Double
        Get
            Return lcl_POIVARET
        End Get
        Set(ByVal value As Double)
            lcl_POIVARET = value
        End Set
    End Property
    Public Property VAIVARET() As Double
        Get
            Return lcl_VAIVARET
        End Get
        Set(ByVal value As Double)
            lcl_VAIVARET = value
        End Set
    End Property
    Public Property RESUMEN() As String
        Get
            Return lcl_RESUMEN
        End Get
        Set(ByVal value As String)
            lcl_RESUMEN = value
        End Set
    End Property
    ''' <summary>
    ''' Agregar keeps only the date part of LAHORA, so an insert stores midnight; Guardar sends the
    ''' full value.
    ''' </summary>
    Public Property LAHORA() As DateTime
        Get
            Return lcl_LAHORA
        End Get
        Set(ByVal value As DateTime)
            lcl_LAHORA = value
        End Set
    End Property
    Public Property KOFUAUDO() As String
        Get
            Return lcl_KOFUAUDO
        End Get
        Set(ByVal value As String)
            lcl_KOFUAUDO = value
        End Set
    End Property
    Public Property KOOPDO() As String
        Get
            Return lcl_KOOPDO
        End Get
        Set(ByVal value As String)
            lcl_KOOPDO = value
        End Set
    End Property
    Public Property ESPRODDO() As String
        Get
            Return lcl_ESPRODDO
        End Get
        Set(ByVal value As String)
            lcl_ESPRODDO = value
        End Set
    End Property
    ''' <summary>
    ''' DESPACHO is Int32, and a value loaded from a fractional column is rounded by CargaDatos.
    ''' </summary>
    Public Property DESPACHO() As Int32
        Get
            Return lcl_DESPACHO
        End Get
        Set(ByVal value As Int32)
            lcl_DESPACHO = value
        End Set
    End Property
    Public Property HORAGRAB() As Int32
        Get
            Return lcl_HORAGRAB
        End Get
        Set(ByVal value As Int32)
            lcl_HORAGRAB = value
        End Set
    End Property
    Public Property RUTCONTACT() As String
        Get
            Return lcl_RUTCONTACT
        End Get
        Set(ByVal value As String)
            lcl_RUTCONTACT = value
        End Set
    End Property
    Public Property SUBTIDO() As String
        Get
            Return lcl_SUBTIDO
        End Get
        Set(ByVal value As String)
            lcl_SUBTIDO = value
        End Set
    End Property
    ''' <summary>
    ''' Same conversion as NUDONODEFI: False goes out as 0 and True as -1.
    ''' </summary>
    Public Property TIDOELEC() As Boolean
        Get
            Return lcl_TIDOELEC
        End Get
        Set(ByVal value As Boolean)
            lcl_TIDOELEC = value
        End Set
    End Property
    Public Property ESDOIMP() As String
        Get
            Return lcl_ESDOIMP
        End Get
        Set(ByVal value As String)
            lcl_ESDOIMP = value
        End Set
    End Property
    Public Property CUOGASDIF() As Int32
        Get
            Return lcl_CUOGASDIF
        End Get
        Set(ByVal value As Int32)
            lcl_CUOGASDIF = value
        End Set
    End Property
    Public Property BODESTI() As String
        Get
            Return lcl_BODESTI
        End Get
        Set(ByVal value As String)
            lcl_BODESTI = value
        End Set
    End Property
    Public Property PROYECTO() As String
        Get
            Return lcl_PROYECTO
        End Get
        Set(ByVal value As String)
            lcl_PROYECTO = value
        End Set
    End Property
    ''' <summary>
    ''' FECHATRIB keeps its full time in both Agregar and Guardar.
    ''' </summary>
    Public Property FECHATRIB() As DateTime
        Get
            Return lcl_FECHATRIB
        End Get
        Set(ByVal value As DateTime)
            lcl_FECHATRIB = value
        End Set
    End Property
    Public Property NUMOPERVEN() As Int32
        Get
            Return lcl_NUMOPERVEN
        End Get
        Set(ByVal value As Int32)
            lcl_NUMOPERVEN = value
        End Set
    End Property
    Public Property BLOQUEAPAG() As String
        Get
            Return lcl_BLOQUEAPAG
        End Get
        Set(ByVal value As String)
            lcl_BLOQUEAPAG = value
        End Set
    End Property
    Public Property VALORRET() As Double
        Get
            Return lcl_VALORRET
        End Get
        Set(ByVal value As Double)
            lcl_VALORRET = value
        End Set
    End Property
    ''' <summary>
    ''' FLIQUIFCV loses its time of day in Agregar, like FEEMDO.
    ''' </summary>
    Public Property FLIQUIFCV() As DateTime
        Get
            Return lcl_FLIQUIFCV
        End Get
        Set(ByVal value As DateTime)
            lcl_FLIQUIFCV = value
        End Set
    End Property
    Public Property VADEIVDO() As Double
        Get
            Return lcl_VADEIVDO
        End Get
        Set(ByVal value As Double)
            lcl_VADEIVDO = value
        End Set
    End Property
    Public Property KOCANAL() As String
        Get
            Return lcl_KOCANAL
        End Get
        Set(ByVal value As String)
            lcl_KOCANAL = value
        End Set
    End Property
    Public Property KOCRYPT() As String
        Get
            Return lcl_KOCRYPT
        End Get
        Set(ByVal value As String)
            lcl_KOCRYPT = value
        End Set
    End Property
    Public Property LEYZONA() As String
        Get
            Return lcl_LEYZONA
        End Get
        Set(ByVal value As String)
            lcl_LEYZONA = value
        End Set
    End Property
    Public Property KOSIFIC() As String
        Get
            Return lcl_KOSIFIC
        End Get
        Set(ByVal value As String)
            lcl_KOSIFIC = value
        End Set
    End Property
    Public Property LISACTIVA() As String
        Get
            Return lcl_LISACTIVA
        End Get
        Set(ByVal value As String)
            lcl_LISACTIVA = value
        End Set
    End Property
    Public Property KOFUAUTO() As String
        Get
            Return lcl_KOFUAUTO
        End Get
        Set(ByVal value As String)
            lcl_KOFUAUTO = value
        End Set
    End Property
    Public Property SUENDOFI() As String
        Get
            Return lcl_SUENDOFI
        End Get
        Set(ByVal value As String)
            lcl_SUENDOFI = value
        End Set
    End Property
    Public Property VAIVDOZF() As Double
        Get
            Return lcl_VAIVDOZF
        End Get
        Set(ByVal value As Double)
            lcl_VAIVDOZF = value
        End Set
    End Property
    Public Property ENDOMANDA() As String
        Get
            Return lcl_ENDOMANDA
        End Get
        Set(ByVal value As String)
            lcl_ENDOMANDA = value
        End Set
    End Property
    Public Property FLUVTCALZA() As String
        Get
            Return lcl_FLUVTCALZA
        End Get
        Set(ByVal value As String)
            lcl_FLUVTCALZA = value
        End Set
    End Property
    Public Property ARCHIXML() As String
        Get
            Return lcl_ARCHIXML
        End Get
        Set(ByVal value As String)
            lcl_ARCHIXML = value
        End Set
    End Property
    Public Property IDXML() As Int32
        Get
            Return lcl_IDXML
        End Get
        Set(ByVal value As Int32)
            lcl_IDXML = value
        End Set
    End Property
    Public Property SERIENUDO() As String
        Get
            Return lcl_SERIENUDO
        End Get
        Set(ByVal value As String)
            lcl_SERIENUDO = value
        End Set
    End Property
    ''' <summary>
    ''' Int32, unlike the Double amounts, so any fractional value is rounded on load and sent as an
    ''' int parameter.
    ''' </summary>
    Public Property VALORAJU() As Int32
        Get
            Return lcl_VALORAJU
        End Get
        Set(ByVal value As Int32)
            lcl_VALORAJU = value
        End Set
    End Property
    Public Property PODETRAC() As Double
        Get
            Return lcl_PODETRAC
        End Get
        Set(ByVal value As Double)
            lcl_PODETRAC = value
        End Set
    End Property
    Public Property DETRACCION() As Double
        Get
            Return lcl_DETRACCION
        End Get
        Set(ByVal value As Double)
            lcl_DETRACCION = value
        End Set
    End Property
    Public Property TIPOOPCOM() As String
        Get
            Return lcl_TIPOOPCOM
        End Get
        Set(ByVal value As String)
            lcl_TIPOOPCOM = value
        End Set
    End Property
    Public Property CREFIYAF() As String
        Get
            Return lcl_CREFIYAF
        End Get
        Set(ByVal value As String)
            lcl_CREFIYAF = value
        End Set
    End Property
    Public Property NRODETRAC() As String
        Get
            Return lcl_NRODETRAC
        End Get
        Set(ByVal value As String)
            lcl_NRODETRAC = value
        End Set
    End Property
    Public Property IDPDAENCA() As Int32
        Get
            Return lcl_IDPDAENCA
        End Get
        Set(ByVal value As Int32)
            lcl_IDPDAENCA = value
        End Set
    End Property

    ''' <summary>
    ''' One backing field per KASIEDO column. They change only through CargaDatos, LimpiaDatos and
    ''' the property setters, and Agregar and Guardar read them to build their parameters.
    ''' </summary>
    Private lcl_IDMAEEDO As Int32
    Private lcl_EMPRESA As String
    Private lcl_TIDO As String
    Private lcl_NUDO As String
    Private lcl_ENDO As String
    Private lcl_SUENDO As String
    Private lcl_ENDOFI As String
    Private lcl_TIGEDO As String
    Private lcl_SUDO As String
    Private lcl_LUVTDO As String
    Private lcl_FEEMDO As DateTime
    Private lcl_KOFUDO As String
    Private lcl_ESDO As String
    Private lcl_ESPGDO As String
    Private lcl_CAPRCO As Double
    Private lcl_CAPRAD As Double
    Private lcl_CAPREX As Double
    Private lcl_CAPRNC As Double
    Private lcl_MEARDO As String
    Private lcl_MODO As String
    Private lcl_TIMODO As String
    Private lcl_TAMODO As Double
    Private lcl_NUCTAP As Double
    Private lcl_VACTDTNEDO As Double
    Private lcl_VACTDTBRDO As Double
    Private lcl_NUIVDO As Double
    Private lcl_POIVDO As Double
    Private lcl_VAIVDO As Double
    Private lcl_NUIMDO As Double
    Private lcl_VAIMDO As Double
    Private lcl_VANEDO As Double
    Private lcl_VABRDO As Double
    Private lcl_POPIDO As Double
    Private lcl_VAPIDO As Double
    Private lcl_FE01VEDO As DateTime
    Private lcl_FEULVEDO As DateTime
    Private lcl_NUVEDO As Double
    Private lcl_VAABDO As Double
    Private lcl_MARCA As String
    Private lcl_FEER As DateTime
    Private lcl_NUTRANSMI As String
    Private lcl_NUCOCO As String
    Private lcl_KOTU As String
    Private lcl_LIBRO As String
    Private lcl_LCLV As DateTime
    Private lcl_ESFADO As String
    Private lcl_KOTRPCVH As String
    Private lcl_NULICO As String
    Private lcl_PERIODO As String
    Private lcl_NUDONODEFI As Boolean
    Private lcl_TRANSMASI As String
    Private lcl_POIVARET As Double
    Private lcl_VAIVARET As Double
    Private lcl_RESUMEN As String
    Private lcl_LAHORA As DateTime
    Private lcl_KOFUAUDO As String
    Private lcl_KOOPDO As String
    Private lcl_ESPRODDO As String
    Private lcl_DESPACHO As Int32
    Private lcl_HORAGRAB As Int32
    Private lcl_RUTCONTACT As String
    Private lcl_SUBTIDO As String
    Private lcl_TIDOELEC As Boolean
    Private lcl_ESDOIMP As String
    Private lcl_CUOGASDIF As Int32
    Private lcl_BODESTI As String
    Private lcl_PROYECTO As String
    Private lcl_FECHATRIB As DateTime
    Private lcl_NUMOPERVEN As Int32
    Private lcl_BLOQUEAPAG As String
    Private lcl_VALORRET As Double
    Private lcl_FLIQUIFCV As DateTime
    Private lcl_VADEIVDO As Double
    Private lcl_KOCANAL As String
    Private lcl_KOCRYPT As String
    Private lcl_LEYZONA As String
    Private lcl_KOSIFIC As String
    Private lcl_LISACTIVA As String
    Private lcl_KOFUAUTO As String
    Private lcl_SUENDOFI As String
    Private lcl_VAIVDOZF As Double
    Private lcl_ENDOMANDA As String
    Private lcl_FLUVTCALZA As String
    Private lcl_ARCHIXML As String
    Private lcl_IDXML As Int32
    Private lcl_SERIENUDO As String
    Private lcl_VALORAJU As Int32
    Private lcl_PODETRAC As Double
    Private lcl_DETRACCION As Double
    Private lcl_TIPOOPCOM As String
    Private lcl_CREFIYAF As String
    Private lcl_NRODETRAC As String
    Private lcl_IDPDAENCA As Int32

    Public ReadOnly Property CantidadRegistros() As Int32
        '- Permite saber el total de registros de una tanla
        Get
            ' Returns the cached count, which RecargaDatosTabla and CuentaRegistros set. It is not
            ' updated after EjecutaQry, Agregar, Eliminar or direct changes to Datos.
            Return lcl_CantidadRegistros
        End Get
    End Property
    Public Property ConnectionString() As String
        '- String de conexion con la bbdd. Ej. "Provider=Microsoft.Jet.OLEDB.4.0;
        '  Data Source=import.mdb;Persist Security Info=False"
        Get
            Return lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' The OleDb builder is used only to read the Provider and Data Source keys out of the
            ' string; when a key is absent, the matching field becomes empty.
            Dim oStr As New OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = oStr.Provider
            lcl_DireccionDatos = oStr.DataSource
            ' oCon receives the string unchanged, so it has to be one that SqlConnection accepts.
            ' SqlConnection also refuses a new connection string while it is open.
            oCon.ConnectionString = value
        End Set
    End Property
    Public ReadOnly Property Tabla() As String
        '- Permite saber el nombre de la tabla a la cual hace referencia la clase
        Get
            ' Read-only, with no setter, and not used by the queries below.
            Return lcl_Tabla
        End Get

    End Property
    Public Property ProveedorDeDatos() As String
        '- Proveedor utilizado.
        Get
            Return lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            lcl_ProveedorDeDatos = value
            ' The string is rebuilt from the data source alone, so every other key set
            ' earlier through ConnectionString is dropped from both lcl_ConnectionString and oCon.
            Dim oStr As New OleDb.OleDbConnectionStringBuilder
            oStr.DataSource = lcl_DireccionDatos
            oStr.Provider = lcl_ProveedorDeDatos
            ' Provider is set and then removed again because SqlConnection does not accept a
            ' Provider keyword. Example: with DireccionDatos "srv", the result is "Data
            ' Source=srv", and the provider value stays only in lcl_ProveedorDeDatos.
            oStr.Remove("Provider")
            lcl_ConnectionString = oStr.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property DireccionDatos() As String
        '- Permite saber o indicar la ruta de la base de datos
        Get
            Return lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            lcl_DireccionDatos = value
            ' Same rebuild as ProveedorDeDatos: only the data source survives, in both
            ' lcl_ConnectionString and oCon.
            Dim oStr As New OleDb.OleDbConnectionStringBuilder
            oStr.DataSource = lcl_DireccionDatos
            oStr.Provider = lcl_ProveedorDeDatos
            oStr.Remove("Provider")
            ' Example: setting DireccionDatos to "srv" makes both the stored string and oCon "Data
            ' Source=srv", whatever the provider value is.
            lcl_ConnectionString = oStr.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property
    Public Property ParametrosConexion() As String
        '- Permite gaurda los parametros de conexion
        Get
            Return lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            ' The text is appended as it is, with no separator added. Example: "Data Source=srv"
            ' plus ";Initial Catalog=db" gives a valid string, while the same fragment without its
            ' leading semicolon would join onto the server name.
            lcl_ParametrosConexion = value
        End Set
    End Property

    '----------------------------------------------------------------------------
    '                           Métodos de la clase
    '----------------------------------------------------------------------------
    Public Function Buscar(ByVal sValorClave As String) As Integer
        '- Buesca y deja posicionado en el registro que cumple con la condicion
        Dim sResultado As DataRow() = _
           Datos.Select("IDMAEEDO = '" + sValorClave + "'")

        ' Returns how many rows match; 0 leaves the fields and the position as they were. The key
        ' is wrapped in quotes, and the DataTable converts it to the column's type for the
        ' comparison.
        Buscar = sResultado.Count
        ' Only the first match is loaded, and only through CargaDatos, so lcl_Indice keeps the old
        ' position. A later MoveNext, MovePrevious or Cancelar works from that old position, not
        ' from the found row.
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sResultado(0)))
    End Function
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        '- Buesca y deja posicionado en el registro que cumple con la condicion
        Dim sResultado As DataRow() = _
           Datos.Select("[" + sCampo + "] = '" + Replace(sValorClave, "'", "''") + "'")


        ' The column name is bracketed so names with spaces still parse. Single quotes in the
        ' value are doubled, so a value a'b is compared as the literal 'a''b'.
        Buscar = sResultado.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sResultado(0)))
    End Function
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        '- Buesca y deja posicionado en el registro que cumple con la condicion
        Dim sResultado As DataRow() = _
           Datos.Select("[" + sCampo + "] = " & iValorClave)


        ' The number is joined unquoted, so the column must be numeric. Example: 42 on column
        ' NUDOC gives the filter "[NUDOC] = 42".
        Buscar = sResultado.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sResultado(0)))
    End Function
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        '- Buesca y deja posicionado en el registro que cumple con la condicion
        Dim sResultado As DataRow() = _
           Datos.Select("[" + sCampo + "] = " & lValorClave)


        ' Same as the Integer overload, but for values beyond the Int32 range.
        Buscar = sResultado.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sResultado(0)))
    End Function
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        '- Buesca y deja posicionado en el registro que cumple con la condicion
        Dim sResultado As DataRow() = _
           Datos.Select("[" + sCampo + "] = " & CorrigeDecimal(dValorClave))


        ' DataTable filter expressions need "." as the decimal mark, so CorrigeDecimal rewrites
        ' the culture's separator. Example: 12.5 under a culture using "," is written as "12,5" by
        ' CStr and sent as "12.5".
        Buscar = sResultado.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(sResultado(0)))
    End Function
    Private Function NuevoIndice() As Integer
        ' Nothing assigned to an Integer is 0.
        Dim lUltimoID As Integer = Nothing

        If Datos.Rows.Count = 0 Then
            lUltimoID = 0
        Else
            ' Takes the first column of the last row in table order plus one, not the largest
            ' value. Example: when the last row holds 41, the result is 42 even if an earlier row
            ' holds 90.
            lUltimoID = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If

        NuevoIndice = lUltimoID
    End Function
    Private Sub AgregaParametro(ByVal oCmd As SqlCommand, ByVal sNombre As String, ByVal oValor As Object)
        ' SqlClient treats a parameter whose value is Nothing as not supplied and the command
        ' fails, so Nothing becomes "". After LimpiaDatos the strings are already "", and this
        ' covers fields that were never cleared. AddWithValue picks the SQL type from the .NET
        ' type of the value.
        If oValor Is Nothing Then oValor = ""
        oCmd.Parameters.AddWithValue(sNombre, oValor)
    End Sub
    ''' <summary>
    ''' Inserts the current field values as a new KASIEDO row and returns the number of rows
    ''' written, or 0 after a failure. It then either reads the record back into an empty Datos or
    ''' appends a matching local row.
    ''' </summary>
    Public Function Agregar() As Integer
        Dim Resultado As Integer
        Dim vSql As String
        Dim oRow As DataRow
        ' The adapter is built with empty select text so that it has a SelectCommand bound to
        ' oCon, which the read-back below reuses.
        Dim oAdapter As New SqlDataAdapter("", oCon)
        Dim iFilas As Integer

        ' Open is outside the Try, so a connection failure, or oCon already being open, reaches
        ' the caller as an exception and not as a message box.
        oCon.Open()
        With oAdapter
            ' IDMAEEDO is not in this column list, so the insert never writes it. The local row
            ' built below still receives its in-memory value.
            vSql = "INSERT INTO KASIEDO (" _
                    & "EMPRESA,TIDO,NUDO,ENDO,SUENDO,ENDOFI,TIGEDO,SUDO,LUVTDO,FEEMDO,KOFUDO,ESDO,ESPGDO,CAPRCO,CAPRAD,CAPREX,CAPRNC," _
                    & "MEARDO,MODO,TIMODO,TAMODO,NUCTAP,VACTDTNEDO,VACTDTBRDO,NUIVDO,POIVDO,VAIVDO,NUIMDO,VAIMDO,VANEDO,VABRDO,POPIDO,VAPIDO,FE01VEDO," _
                    & "FEULVEDO,NUVEDO,VAABDO,MARCA,FEER,NUTRANSMI,NUCOCO,KOTU,LIBRO,LCLV,ESFADO,KOTRPCVH,NULICO,PERIODO,NUDONODEFI,TRANSMASI,POIVARET,VAIVARET," _
                    & "RESUMEN,LAHORA,KOFUAUDO,KOOPDO,ESPRODDO,DESPACHO,HORAGRAB,RUTCONTACT,SUBTIDO,TIDOELEC,ESDOIMP,CUOGASDIF,BODESTI,PROYECTO,FECHATRIB,NUMOPERVEN," _
                    & "BLOQUEAPAG,VALORRET,FLIQUIFCV,VADEIVDO,KOCANAL,KOCRYPT,LEYZONA,KOSIFIC,LISACTIVA,KOFUAUTO,SUENDOFI,VAIVDOZF,ENDOMANDA," _
                    & "FLUVTCALZA,ARCHIXML,IDXML,SERIENUDO,VALORAJU,PODETRAC,DETRACCION,TIPOOPCOM,CREFIYAF,NRODETRAC,IDPDAENCA)" _
                    & "VALUES(" _
                    & "@EMPRESA,@TIDO,@NUDO,@ENDO,@SUENDO,@ENDOFI,@TIGEDO,@SUDO,@LUVTDO,@FEEMDO,@KOFUDO,@ESDO,@ESPGDO,@CAPRCO,@CAPRAD,@CAPREX,@CAPRNC," _
                    & "@MEARDO,@MODO,@TIMODO,@TAMODO,@NUCTAP,@VACTDTNEDO,@VACTDTBRDO,@NUIVDO,@POIVDO,@VAIVDO,@NUIMDO,@VAIMDO,@VANEDO,@VABRDO,@POPIDO,@VAPIDO,@FE01VEDO," _
                    & "@FEULVEDO,@NUVEDO,@VAABDO,@MARCA,@FEER,@NUTRANSMI,@NUCOCO,@KOTU,@LIBRO,@LCLV,@ESFADO,@KOTRPCVH,@NULICO,@PERIODO,@NUDONODEFI,@TRANSMASI,@POIVARET,@VAIVARET," _
                    & "@RESUMEN,@LAHORA,@KOFUAUDO,@KOOPDO,@ESPRODDO,@DESPACHO,@HORAGRAB,@RUTCONTACT,@SUBTIDO,@TIDOELEC,@ESDOIMP,@CUOGASDIF,@BODESTI,@PROYECTO,@FECHATRIB,@NUMOPERVEN," _
                    & "@BLOQUEAPAG,@VALORRET,@FLIQUIFCV,@VADEIVDO,@KOCANAL,@KOCRYPT,@LEYZONA,@KOSIFIC,@LISACTIVA,@KOFUAUTO,@SUENDOFI,@VAIVDOZF,@ENDOMANDA," _
                    & "@FLUVTCALZA,@ARCHIXML,@IDXML,@SERIENUDO,@VALORAJU,@PODETRAC,@DETRACCION,@TIPOOPCOM,@CREFIYAF,@NRODETRAC,@IDPDAENCA)"
            ' Every value goes in as a parameter, so quotes or separators in the field values need
            ' no escaping.
            .InsertCommand = New SqlCommand(vSql, oCon)
            AgregaParametro(.InsertCommand, "@EMPRESA", lcl_EMPRESA)
            AgregaParametro(.InsertCommand, "@TIDO", lcl_TIDO)
            AgregaParametro(.InsertCommand, "@NUDO", lcl_NUDO)
            AgregaParametro(.InsertCommand, "@ENDO", lcl_ENDO)
            AgregaParametro(.InsertCommand, "@SUENDO", lcl_SUENDO)
            AgregaParametro(.InsertCommand, "@ENDOFI", lcl_ENDOFI)
            AgregaParametro(.InsertCommand, "@TIGEDO", lcl_TIGEDO)
            AgregaParametro(.InsertCommand, "@SUDO", lcl_SUDO)
            AgregaParametro(.InsertCommand, "@LUVTDO", lcl_LUVTDO)
            ' .Date drops the time of day, so a FEEMDO of 15:30 on some day is stored as midnight
            ' of that day.
            AgregaParametro(.InsertCommand, "@FEEMDO", lcl_FEEMDO.Date)
            AgregaParametro(.InsertCommand, "@KOFUDO", lcl_KOFUDO)
            AgregaParametro(.InsertCommand, "@ESDO", lcl_ESDO)
            AgregaParametro(.InsertCommand, "@ESPGDO", lcl_ESPGDO)
            AgregaParametro(.InsertCommand, "@CAPRCO", lcl_CAPRCO)
            AgregaParametro(.InsertCommand, "@CAPRAD", lcl_CAPRAD)
            AgregaParametro(.InsertCommand, "@CAPREX", lcl_CAPREX)
            AgregaParametro(.InsertCommand, "@CAPRNC", lcl_CAPRNC)
            AgregaParametro(.InsertCommand, "@MEARDO", lcl_MEARDO)
            AgregaParametro(.InsertCommand, "@MODO", lcl_MODO)
            AgregaParametro(.InsertCommand, "@TIMODO", lcl_TIMODO)
            AgregaParametro(.InsertCommand, "@TAMODO", lcl_TAMODO)
            AgregaParametro(.InsertCommand, "@NUCTAP", lcl_NUCTAP)
            AgregaParametro(.InsertCommand, "@VACTDTNEDO", lcl_VACTDTNEDO)
            AgregaParametro(.InsertCommand, "@VACTDTBRDO", lcl_VACTDTBRDO)
            AgregaParametro(.InsertCommand, "@NUIVDO", lcl_NUIVDO)
            AgregaParametro(.InsertCommand, "@POIVDO", lcl_POIVDO)
            AgregaParametro(.InsertCommand, "@VAIVDO", lcl_VAIVDO)
            AgregaParametro(.InsertCommand, "@NUIMDO", lcl_NUIMDO)
            AgregaParametro(.InsertCommand, "@VAIMDO", lcl_VAIMDO)
            AgregaParametro(.InsertCommand, "@VANEDO", lcl_VANEDO)
            AgregaParametro(.InsertCommand, "@VABRDO", lcl_VABRDO)
            AgregaParametro(.InsertCommand, "@POPIDO", lcl_POPIDO)
            AgregaParametro(.InsertCommand, "@VAPIDO", lcl_VAPIDO)
            ' FE01VEDO and FEULVEDO are truncated to the date the same way.
            AgregaParametro(.InsertCommand, "@FE01VEDO", lcl_FE01VEDO.Date)
            AgregaParametro(.InsertCommand, "@FEULVEDO", lcl_FEULVEDO.Date)
            AgregaParametro(.InsertCommand, "@NUVEDO", lcl_NUVEDO)
            AgregaParametro(.InsertCommand, "@VAABDO", lcl_VAABDO)
            AgregaParametro(.InsertCommand, "@MARCA", lcl_MARCA)
            ' FEER, LCLV and FECHATRIB are sent without .Date and keep their time.
            AgregaParametro(.InsertCommand, "@FEER", lcl_FEER)
            AgregaParametro(.InsertCommand, "@NUTRANSMI", lcl_NUTRANSMI)
            AgregaParametro(.InsertCommand, "@NUCOCO", lcl_NUCOCO)
            AgregaParametro(.InsertCommand, "@KOTU", lcl_KOTU)
            AgregaParametro(.InsertCommand, "@LIBRO", lcl_LIBRO)
            AgregaParametro(.InsertCommand, "@LCLV", lcl_LCLV)
            AgregaParametro(.InsertCommand, "@ESFADO", lcl_ESFADO)
            AgregaParametro(.InsertCommand, "@KOTRPCVH", lcl_KOTRPCVH)
            AgregaParametro(.InsertCommand, "@NULICO", lcl_NULICO)
            AgregaParametro(.InsertCommand, "@PERIODO", lcl_PERIODO)
            ' CInt turns True into -1 and False into 0 before the value is sent.
            AgregaParametro(.InsertCommand, "@NUDONODEFI", CInt(lcl_NUDONODEFI))
            AgregaParametro(.InsertCommand, "@TRANSMASI", lcl_TRANSMASI)
            AgregaParametro(.InsertCommand, "@POIVARET", lcl_POIVARET)
            AgregaParametro(.InsertCommand, "@VAIVARET", lcl_VAIVARET)
            AgregaParametro(.InsertCommand, "@RESUMEN", lcl_RESUMEN)
            ' LAHORA is truncated to midnight on insert.
            AgregaParametro(.InsertCommand, "@LAHORA", lcl_LAHORA.Date)
            AgregaParametro(.InsertCommand, "@KOFUAUDO", lcl_KOFUAUDO)
            AgregaParametro(.InsertCommand, "@KOOPDO", lcl_KOOPDO)
            AgregaParametro(.InsertCommand, "@ESPRODDO", lcl_ESPRODDO)
            AgregaParametro(.InsertCommand, "@DESPACHO", lcl_DESPACHO)
            AgregaParametro(.InsertCommand, "@HORAGRAB", lcl_HORAGRAB)
            AgregaParametro(.InsertCommand, "@RUTCONTACT", lcl_RUTCONTACT)
            AgregaParametro(.InsertCommand, "@SUBTIDO", lcl_SUBTIDO)
            AgregaParametro(.InsertCommand, "@TIDOELEC", CInt(lcl_TIDOELEC))
            AgregaParametro(.InsertCommand, "@ESDOIMP", lcl_ESDOIMP)
            AgregaParametro(.InsertCommand, "@CUOGASDIF", lcl_CUOGASDIF)
            AgregaParametro(.InsertCommand, "@BODESTI", lcl_BODESTI)
            AgregaParametro(.InsertCommand, "@PROYECTO", lcl_PROYECTO)
            AgregaParametro(.InsertCommand, "@FECHATRIB", lcl_FECHATRIB)
            AgregaParametro(.InsertCommand, "@NUMOPERVEN", lcl_NUMOPERVEN)
            AgregaParametro(.InsertCommand, "@BLOQUEAPAG", lcl_BLOQUEAPAG)
            AgregaParametro(.InsertCommand, "@VALORRET", lcl_VALORRET)
            ' FLIQUIFCV is truncated to midnight on insert.
            AgregaParametro(.InsertCommand, "@FLIQUIFCV", lcl_FLIQUIFCV.Date)
            AgregaParametro(.InsertCommand, "@VADEIVDO", lcl_VADEIVDO)
            AgregaParametro(.InsertCommand, "@KOCANAL", lcl_KOCANAL)
            AgregaParametro(.InsertCommand, "@KOCRYPT", lcl_KOCRYPT)
            AgregaParametro(.InsertCommand, "@LEYZONA", lcl_LEYZONA)
            AgregaParametro(.InsertCommand, "@KOSIFIC", lcl_KOSIFIC)
            AgregaParametro(.InsertCommand, "@LISACTIVA", lcl_LISACTIVA)
            AgregaParametro(.InsertCommand, "@KOFUAUTO", lcl_KOFUAUTO)
            AgregaParametro(.InsertCommand, "@SUENDOFI", lcl_SUENDOFI)
            AgregaParametro(.InsertCommand, "@VAIVDOZF", lcl_VAIVDOZF)
            AgregaParametro(.InsertCommand, "@ENDOMANDA", lcl_ENDOMANDA)
            AgregaParametro(.InsertCommand, "@FLUVTCALZA", lcl_FLUVTCALZA)
            AgregaParametro(.InsertCommand, "@ARCHIXML", lcl_ARCHIXML)
            AgregaParametro(.InsertCommand, "@IDXML", lcl_IDXML)
            AgregaParametro(.InsertCommand, "@SERIENUDO", lcl_SERIENUDO)
            AgregaParametro(.InsertCommand, "@VALORAJU", lcl_VALORAJU)
            AgregaParametro(.InsertCommand, "@PODETRAC", lcl_PODETRAC)
            AgregaParametro(.InsertCommand, "@DETRACCION", lcl_DETRACCION)
            AgregaParametro(.InsertCommand, "@TIPOOPCOM", lcl_TIPOOPCOM)
            AgregaParametro(.InsertCommand, "@CREFIYAF", lcl_CREFIYAF)
            AgregaParametro(.InsertCommand, "@NRODETRAC", lcl_NRODETRAC)
            AgregaParametro(.InsertCommand, "@IDPDAENCA", lcl_IDPDAENCA)
            Try
                ' ExecuteNonQuery returns the number of rows inserted, normally 1.
                Resultado = .InsertCommand.ExecuteNonQuery()
            Catch ex As Exception
                ' The error is shown in a message box and not rethrown, so callers learn of the
                ' failure only through the 0 result.
                MsgBox(ex.Message)
                Resultado = 0
            End Try

            ' Resultado is 0 after a failure. An empty Datos is still read back, but a filled
            ' one is not extended.
            If Datos.Rows.Count = 0 Then
                ' When Datos has no rows it may also have no columns, so the inserted record is
                ' read back by EMPRESA, TIDO, NUDO and KOFUDO instead of being built locally. Fill
                ' then creates the columns and loads the row. TOP 1 has no ORDER BY, so with
                ' several matching rows any one of them may come back.
                .SelectCommand.CommandText = "SELECT TOP 1 * FROM KASIEDO WHERE TIDO = @TIDO AND NUDO = @NUDO AND KOFUDO=@KOFUDO AND EMPRESA = @EMPRESA"
                ' The four values in the WHERE clause are passed as parameters on the
                ' SelectCommand, in the order the text names them.
                AgregaParametro(.SelectCommand, "@TIDO", lcl_TIDO)
                AgregaParametro(.SelectCommand, "@NUDO", lcl_NUDO)
                AgregaParametro(.SelectCommand, "@KOFUDO", lcl_KOFUDO)
                AgregaParametro(.SelectCommand, "@EMPRESA", lcl_EMPRESA)
                ' Fill leaves oCon open because it was already open, creates the columns Datos
                ' lacks, and loads the matching row.
                iFilas = .Fill(Datos)
                .Dispose()
                oCon.Close()
                ' Loads the row read back and sets position 0. If nothing came back, MoveFirst
                ' sets BOF and EOF and the fields keep the values just sent.
                MoveFirst()
            Else
                ' The connection is released before the local row is built, since that step needs
                ' no database access.
                .Dispose()
                oCon.Close()
                ' After a failed insert Datos is left without a new row.
                If Resultado = 0 Then Return Resultado
                ' NewRow takes the columns of Datos, and each assignment below needs its column to
                ' exist. After a narrower select run through EjecutaQry, a missing column makes
                ' these assignments fail.
                oRow = Datos.NewRow
                oRow.BeginEdit()
                ' After NuevoRegistro this is 0 unless the caller set it, so Guardar and Eliminar
                ' on the new record use that same in-memory key.
                oRow("IDMAEEDO") = lcl_IDMAEEDO
                oRow("EMPRESA") = lcl_EMPRESA
                oRow("TIDO") = lcl_TIDO
                oRow("NUDO") = lcl_NUDO
                oRow("ENDO") = lcl_ENDO
                oRow("SUENDO") = lcl_SUENDO
                oRow("ENDOFI") = lcl_ENDOFI
                oRow("TIGEDO") = lcl_TIGEDO
                oRow("SUDO") = lcl_SUDO
                oRow("LUVTDO") = lcl_LUVTDO
                oRow("FEEMDO") = lcl_FEEMDO
                oRow("KOFUDO") = lcl_KOFUDO
                oRow("ESDO") = lcl_ESDO
                oRow("ESPGDO") = lcl_ESPGDO
                oRow("CAPRCO") = lcl_CAPRCO
                oRow("CAPRAD") = lcl_CAPRAD
                oRow("CAPREX") = lcl_CAPREX
                oRow("CAPRNC") = lcl_CAPRNC
                oRow("MEARDO") = lcl_MEARDO
                oRow("MODO") = lcl_MODO
                oRow("TIMODO") = lcl_TIMODO
                oRow("TAMODO") = lcl_TAMODO
                oRow("NUCTAP") = lcl_NUCTAP
                oRow("VACTDTNEDO") = lcl_VACTDTNEDO
                oRow("VACTDTBRDO") = lcl_VACTDTBRDO
                oRow("NUIVDO") = lcl_NUIVDO
                oRow("POIVDO") = lcl_POIVDO
                oRow("VAIVDO") = lcl_VAIVDO
                oRow("NUIMDO") = lcl_NUIMDO
                oRow("VAIMDO") = lcl_VAIMDO
                oRow("VANEDO") = lcl_VANEDO
                oRow("VABRDO") = lcl_VABRDO
                oRow("POPIDO") = lcl_POPIDO
                oRow("VAPIDO") = lcl_VAPIDO
                oRow("FE01VEDO") = lcl_FE01VEDO
                oRow("FEULVEDO") = lcl_FEULVEDO
                oRow("NUVEDO") = lcl_NUVEDO
                oRow("VAABDO") = lcl_VAABDO
                oRow("MARCA") = lcl_MARCA
                oRow("FEER") = lcl_FEER
                oRow("NUTRANSMI") = lcl_NUTRANSMI
                oRow("NUCOCO") = lcl_NUCOCO
                oRow("KOTU") = lcl_KOTU
                oRow("LIBRO") = lcl_LIBRO
                oRow("LCLV") = lcl_LCLV
                oRow("ESFADO") = lcl_ESFADO
                oRow("KOTRPCVH") = lcl_KOTRPCVH
                oRow("NULICO") = lcl_NULICO
                oRow("PERIODO") = lcl_PERIODO
                ' The Boolean goes into the local row as it is; only the parameters use CInt.
                oRow("NUDONODEFI") = lcl_NUDONODEFI
                oRow("TRANSMASI") = lcl_TRANSMASI
                oRow("POIVARET") = lcl_POIVARET
                oRow("VAIVARET") = lcl_VAIVARET
                oRow("RESUMEN") = lcl_RESUMEN
                oRow("LAHORA") = lcl_LAHORA
                oRow("KOFUAUDO") = lcl_KOFUAUDO
                oRow("KOOPDO") = lcl_KOOPDO
                oRow("ESPRODDO") = lcl_ESPRODDO
                oRow("DESPACHO") = lcl_DESPACHO
                oRow("HORAGRAB") = lcl_HORAGRAB
                oRow("RUTCONTACT") = lcl_RUTCONTACT
                oRow("SUBTIDO") = lcl_SUBTIDO
                oRow("TIDOELEC") = lcl_TIDOELEC
                oRow("ESDOIMP") = lcl_ESDOIMP
                oRow("CUOGASDIF") = lcl_CUOGASDIF
                oRow("BODESTI") = lcl_BODESTI
                oRow("PROYECTO") = lcl_PROYECTO
                oRow("FECHATRIB") = lcl_FECHATRIB
                oRow("NUMOPERVEN") = lcl_NUMOPERVEN
                oRow("BLOQUEAPAG") = lcl_BLOQUEAPAG
                oRow("VALORRET") = lcl_VALORRET
                oRow("FLIQUIFCV") = lcl_FLIQUIFCV
                oRow("VADEIVDO") = lcl_VADEIVDO
                oRow("KOCANAL") = lcl_KOCANAL
                oRow("KOCRYPT") = lcl_KOCRYPT
                oRow("LEYZONA") = lcl_LEYZONA
                oRow("KOSIFIC") = lcl_KOSIFIC
                oRow("LISACTIVA") = lcl_LISACTIVA
                oRow("KOFUAUTO") = lcl_KOFUAUTO
                oRow("SUENDOFI") = lcl_SUENDOFI
                oRow("VAIVDOZF") = lcl_VAIVDOZF
                oRow("ENDOMANDA") = lcl_ENDOMANDA
                oRow("FLUVTCALZA") = lcl_FLUVTCALZA
                oRow("ARCHIXML") = lcl_ARCHIXML
                oRow("IDXML") = lcl_IDXML
                oRow("SERIENUDO") = lcl_SERIENUDO
                oRow("VALORAJU") = lcl_VALORAJU
                oRow("PODETRAC") = lcl_PODETRAC
                oRow("DETRACCION") = lcl_DETRACCION
                oRow("TIPOOPCOM") = lcl_TIPOOPCOM
                oRow("CREFIYAF") = lcl_CREFIYAF
                oRow("NRODETRAC") = lcl_NRODETRAC
                oRow("IDPDAENCA") = lcl_IDPDAENCA
                oRow.EndEdit()
                ' The row is left in the Added state with no AcceptChanges. It goes to the end of
                ' Datos, but lcl_Indice does not move there; MoveLast reaches it.
                Datos.Rows.Add(oRow)
                ' Cleared only on this branch; the read-back branch leaves Nuevo as it was.
                lcl_Nuevo = False
            End If
        End With
        ' After the read-back branch this is still the insert's result, even when the read-back
        ' found no row.
        Return Resultado
    End Function
    ''' <summary>
    ''' Writes every field to the database row whose IDMAEEDO equals the current key, then copies
    ''' the same values into the matching row of Datos. It returns the number of rows changed.
    ''' </summary>
    Public Function Guardar() As Integer
        Dim oRow As DataRow()
        Dim sSql As String
        Dim iFilas As Integer
        Dim Resultado As Integer
        ' As in Agregar, a failure to open is not caught and reaches the caller.
        oCon.Open()

        Dim oAdapter As New SqlDataAdapter("", oCon)
        With oAdapter
            ' IDMAEEDO is set to the value the WHERE clause matches on, so the key never changes
            ' here. The WHERE clause joins the Int32 key as text, e.g. 1234 gives "WHERE
            ' KASIEDO.IDMAEEDO = 1234".
            sSql = "UPDATE KASIEDO SET " _
                & "KASIEDO.IDMAEEDO = @IDMAEEDO, " _
                & "KASIEDO.EMPRESA = @EMPRESA, " _
                    & "KASIEDO.TIDO = @TIDO, " _
                    & "KASIEDO.NUDO = @NUDO, " _
                    & "KASIEDO.ENDO = @ENDO, " _
                    & "KASIEDO.SUENDO = @SUENDO, " _
                    & "KASIEDO.ENDOFI = @ENDOFI, " _
                    & "KASIEDO.TIGEDO = @TIGEDO, " _
                    & "KASIEDO.SUDO = @SUDO, " _
                    & "KASIEDO.LUVTDO = @LUVTDO, " _
                    & "KASIEDO.FEEMDO = @FEEMDO, " _
                    & "KASIEDO.KOFUDO = @KOFUDO, " _
                    & "KASIEDO.ESDO = @ESDO, " _
                    & "KASIEDO.ESPGDO = @ESPGDO, " _
                    & "KASIEDO.CAPRCO = @CAPRCO, " _
                    & "KASIEDO.CAPRAD = @CAPRAD, " _
                    & "KASIEDO.CAPREX = @CAPREX, " _
                    & "KASIEDO.CAPRNC = @CAPRNC, " _
                    & "KASIEDO.MEARDO = @MEARDO, " _
                    & "KASIEDO.MODO = @MODO, " _
                    & "KASIEDO.TIMODO = @TIMODO, " _
                    & "KASIEDO.TAMODO = @TAMODO, " _
                    & "KASIEDO.NUCTAP = @NUCTAP, " _
                    & "KASIEDO.VACTDTNEDO = @VACTDTNEDO, " _
                    & "KASIEDO.VACTDTBRDO = @VACTDTBRDO, " _
                    & "KASIEDO.NUIVDO = @NUIVDO, " _
                    & "KASIEDO.POIVDO = @POIVDO, " _
                    & "KASIEDO.VAIVDO = @VAIVDO, " _
                    & "KASIEDO.NUIMDO = @NUIMDO, " _
                    & "KASIEDO.VAIMDO = @VAIMDO, " _
                    & "KASIEDO.VANEDO = @VANEDO, " _
                    & "KASIEDO.VABRDO = @VABRDO, " _
                    & "KASIEDO.POPIDO = @POPIDO, " _
                    & "KASIEDO.VAPIDO = @VAPIDO, " _
                    & "KASIEDO.FE01VEDO = @FE01VEDO, " _
                    & "KASIEDO.FEULVEDO = @FEULVEDO, " _
                    & "KASIEDO.NUVEDO = @NUVEDO, " _
                    & "KASIEDO.VAABDO = @VAABDO, " _
                    & "KASIEDO.MARCA = @MARCA, " _
                    & "KASIEDO.FEER = @FEER, " _
                    & "KASIEDO.NUTRANSMI = @NUTRANSMI, " _
                    & "KASIEDO.NUCOCO = @NUCOCO, " _
                    & "KASIEDO.KOTU = @KOTU, " _
                    & "KASIEDO.LIBRO = @LIBRO, " _
                    & "KASIEDO.LCLV = @LCLV, " _
                    & "KASIEDO.ESFADO = @ESFADO, " _
                    & "KASIEDO.KOTRPCVH = @KOTRPCVH, " _
                    & "KASIEDO.NULICO = @NULICO, " _
                    & "KASIEDO.PERIODO = @PERIODO, " _
                    & "KASIEDO.NUDONODEFI = @NUDONODEFI, " _
                    & "KASIEDO.TRANSMASI = @TRANSMASI, " _
                    & "KASIEDO.POIVARET = @POIVARET, " _
                    & "KASIEDO.VAIVARET = @VAIVARET, " _
                    & "KASIEDO.RESUMEN = @RESUMEN, " _
                    & "KASIEDO.LAHORA = @LAHORA, " _
                    & "KASIEDO.KOFUAUDO = @KOFUAUDO, " _
                    & "KASIEDO.KOOPDO = @KOOPDO, " _
                    & "KASIEDO.ESPRODDO = @ESPRODDO, " _
                    & "KASIEDO.DESPACHO = @DESPACHO, " _
                    & "KASIEDO.HORAGRAB = @HORAGRAB, " _
                    & "KASIEDO.RUTCONTACT = @RUTCONTACT, " _
                    & "KASIEDO.SUBTIDO = @SUBTIDO, " _
                    & "KASIEDO.TIDOELEC = @TIDOELEC, " _
                    & "KASIEDO.ESDOIMP = @ESDOIMP, " _
                    & "KASIEDO.CUOGASDIF = @CUOGASDIF, " _
                    & "KASIEDO.BODESTI = @BODESTI, " _
                    & "KASIEDO.PROYECTO = @PROYECTO, " _
                    & "KASIEDO.FECHATRIB = @FECHATRIB, " _
                    & "KASIEDO.NUMOPERVEN = @NUMOPERVEN, " _
                    & "KASIEDO.BLOQUEAPAG = @BLOQUEAPAG, " _
                    & "KASIEDO.VALORRET = @VALORRET, " _
                    & "KASIEDO.FLIQUIFCV = @FLIQUIFCV, " _
                    & "KASIEDO.VADEIVDO = @VADEIVDO, " _
                    & "KASIEDO.KOCANAL = @KOCANAL, " _
                    & "KASIEDO.KOCRYPT = @KOCRYPT, " _
                    & "KASIEDO.LEYZONA = @LEYZONA, " _
                    & "KASIEDO.KOSIFIC = @KOSIFIC, " _
                    & "KASIEDO.LISACTIVA = @LISACTIVA, " _
                    & "KASIEDO.KOFUAUTO = @KOFUAUTO, " _
                    & "KASIEDO.SUENDOFI = @SUENDOFI, " _
                    & "KASIEDO.VAIVDOZF = @VAIVDOZF, " _
                    & "KASIEDO.ENDOMANDA = @ENDOMANDA, " _
                    & "KASIEDO.FLUVTCALZA = @FLUVTCALZA, " _
                    & "KASIEDO.ARCHIXML = @ARCHIXML, " _
                    & "KASIEDO.IDXML = @IDXML, " _
                    & "KASIEDO.SERIENUDO = @SERIENUDO, " _
                    & "KASIEDO.VALORAJU = @VALORAJU, " _
                    & "KASIEDO.PODETRAC = @PODETRAC, " _
                    & "KASIEDO.DETRACCION = @DETRACCION, " _
                    & "KASIEDO.TIPOOPCOM = @TIPOOPCOM, " _
                    & "KASIEDO.CREFIYAF = @CREFIYAF, " _
                    & "KASIEDO.NRODETRAC = @NRODETRAC, " _
                    & "KASIEDO.IDPDAENCA = @IDPDAENCA" _
                & " WHERE KASIEDO.IDMAEEDO = " & lcl_IDMAEEDO.ToString() & "" _
                & ""

            .UpdateCommand = New SqlCommand(sSql, oCon)
            ' @IDMAEEDO carries the same value that is written into the WHERE clause.
            AgregaParametro(.UpdateCommand, "@IDMAEEDO", lcl_IDMAEEDO)
            AgregaParametro(.UpdateCommand, "@EMPRESA", lcl_EMPRESA)
            AgregaParametro(.UpdateCommand, "@TIDO", lcl_TIDO)
            AgregaParametro(.UpdateCommand, "@NUDO", lcl_NUDO)
            AgregaParametro(.UpdateCommand, "@ENDO", lcl_ENDO)
            AgregaParametro(.UpdateCommand, "@SUENDO", lcl_SUENDO)
            AgregaParametro(.UpdateCommand, "@ENDOFI", lcl_ENDOFI)
            AgregaParametro(.UpdateCommand, "@TIGEDO", lcl_TIGEDO)
            AgregaParametro(.UpdateCommand, "@SUDO", lcl_SUDO)
            AgregaParametro(.UpdateCommand, "@LUVTDO", lcl_LUVTDO)
            ' Unlike Agregar, dates go out with their time of day, so an update can store a time
            ' that an insert of the same values would have dropped.
            AgregaParametro(.UpdateCommand, "@FEEMDO", lcl_FEEMDO)
            AgregaParametro(.UpdateCommand, "@KOFUDO", lcl_KOFUDO)
            AgregaParametro(.UpdateCommand, "@ESDO", lcl_ESDO)
            AgregaParametro(.UpdateCommand, "@ESPGDO", lcl_ESPGDO)
            AgregaParametro(.UpdateCommand, "@CAPRCO", lcl_CAPRCO)
            AgregaParametro(.UpdateCommand, "@CAPRAD", lcl_CAPRAD)
            AgregaParametro(.UpdateCommand, "@CAPREX", lcl_CAPREX)
            AgregaParametro(.UpdateCommand, "@CAPRNC", lcl_CAPRNC)
            AgregaParametro(.UpdateCommand, "@MEARDO", lcl_MEARDO)
            AgregaParametro(.UpdateCommand, "@MODO", lcl_MODO)
            AgregaParametro(.UpdateCommand, "@TIMODO", lcl_TIMODO)
            AgregaParametro(.UpdateCommand, "@TAMODO", lcl_TAMODO)
            AgregaParametro(.UpdateCommand, "@NUCTAP", lcl_NUCTAP)
            AgregaParametro(.UpdateCommand, "@VACTDTNEDO", lcl_VACTDTNEDO)
            AgregaParametro(.UpdateCommand, "@VACTDTBRDO", lcl_VACTDTBRDO)
            AgregaParametro(.UpdateCommand, "@NUIVDO", lcl_NUIVDO)
            AgregaParametro(.UpdateCommand, "@POIVDO", lcl_POIVDO)
            AgregaParametro(.UpdateCommand, "@VAIVDO", lcl_VAIVDO)
            AgregaParametro(.UpdateCommand, "@NUIMDO", lcl_NUIMDO)
            AgregaParametro(.UpdateCommand, "@VAIMDO", lcl_VAIMDO)
            AgregaParametro(.UpdateCommand, "@VANEDO", lcl_VANEDO)
            AgregaParametro(.UpdateCommand, "@VABRDO", lcl_VABRDO)
            AgregaParametro(.UpdateCommand, "@POPIDO", lcl_POPIDO)
            AgregaParametro(.UpdateCommand, "@VAPIDO", lcl_VAPIDO)
            AgregaParametro(.UpdateCommand, "@FE01VEDO", lcl_FE01VEDO)
            AgregaParametro(.UpdateCommand, "@FEULVEDO", lcl_FEULVEDO)
            AgregaParametro(.UpdateCommand, "@NUVEDO", lcl_NUVEDO)
            AgregaParametro(.UpdateCommand, "@VAABDO", lcl_VAABDO)
            AgregaParametro(.UpdateCommand, "@MARCA", lcl_MARCA)
            AgregaParametro(.UpdateCommand, "@FEER", lcl_FEER)
            AgregaParametro(.UpdateCommand, "@NUTRANSMI", lcl_NUTRANSMI)
            AgregaParametro(.UpdateCommand, "@NUCOCO", lcl_NUCOCO)
            AgregaParametro(.UpdateCommand, "@KOTU", lcl_KOTU)
            AgregaParametro(.UpdateCommand, "@LIBRO", lcl_LIBRO)
            AgregaParametro(.UpdateCommand, "@LCLV", lcl_LCLV)
            AgregaParametro(.UpdateCommand, "@ESFADO", lcl_ESFADO)
            AgregaParametro(.UpdateCommand, "@KOTRPCVH", lcl_KOTRPCVH)
            AgregaParametro(.UpdateCommand, "@NULICO", lcl_NULICO)
            AgregaParametro(.UpdateCommand, "@PERIODO", lcl_PERIODO)
            ' Booleans are converted as in Agregar, True to -1 and False to 0.
            AgregaParametro(.UpdateCommand, "@NUDONODEFI", CInt(lcl_NUDONODEFI))
            AgregaParametro(.UpdateCommand, "@TRANSMASI", lcl_TRANSMASI)
            AgregaParametro(.UpdateCommand, "@POIVARET", lcl_POIVARET)
            AgregaParametro(.UpdateCommand, "@VAIVARET", lcl_VAIVARET)
            AgregaParametro(.UpdateCommand, "@RESUMEN", lcl_RESUMEN)
            AgregaParametro(.UpdateCommand, "@LAHORA", lcl_LAHORA)
            AgregaParametro(.UpdateCommand, "@KOFUAUDO", lcl_KOFUAUDO)
            AgregaParametro(.UpdateCommand, "@KOOPDO", lcl_KOOPDO)
            AgregaParametro(.UpdateCommand, "@ESPRODDO", lcl_ESPRODDO)
            AgregaParametro(.UpdateCommand, "@DESPACHO", lcl_DESPACHO)
            AgregaParametro(.UpdateCommand, "@HORAGRAB", lcl_HORAGRAB)
            AgregaParametro(.UpdateCommand, "@RUTCONTACT", lcl_RUTCONTACT)
            AgregaParametro(.UpdateCommand, "@SUBTIDO", lcl_SUBTIDO)
            AgregaParametro(.UpdateCommand, "@TIDOELEC", CInt(lcl_TIDOELEC))
            AgregaParametro(.UpdateCommand, "@ESDOIMP", lcl_ESDOIMP)
            AgregaParametro(.UpdateCommand, "@CUOGASDIF", lcl_CUOGASDIF)
            AgregaParametro(.UpdateCommand, "@BODESTI", lcl_BODESTI)
            AgregaParametro(.UpdateCommand, "@PROYECTO", lcl_PROYECTO)
            AgregaParametro(.UpdateCommand, "@FECHATRIB", lcl_FECHATRIB)
            AgregaParametro(.UpdateCommand, "@NUMOPERVEN", lcl_NUMOPERVEN)
            AgregaParametro(.UpdateCommand, "@BLOQUEAPAG", lcl_BLOQUEAPAG)
            AgregaParametro(.UpdateCommand, "@VALORRET", lcl_VALORRET)
            AgregaParametro(.UpdateCommand, "@FLIQUIFCV", lcl_FLIQUIFCV)
            AgregaParametro(.UpdateCommand, "@VADEIVDO", lcl_VADEIVDO)
            AgregaParametro(.UpdateCommand, "@KOCANAL", lcl_KOCANAL)
            AgregaParametro(.UpdateCommand, "@KOCRYPT", lcl_KOCRYPT)
            AgregaParametro(.UpdateCommand, "@LEYZONA", lcl_LEYZONA)
            AgregaParametro(.UpdateCommand, "@KOSIFIC", lcl_KOSIFIC)
            AgregaParametro(.UpdateCommand, "@LISACTIVA", lcl_LISACTIVA)
            AgregaParametro(.UpdateCommand, "@KOFUAUTO", lcl_KOFUAUTO)
            AgregaParametro(.UpdateCommand, "@SUENDOFI", lcl_SUENDOFI)
            AgregaParametro(.UpdateCommand, "@VAIVDOZF", lcl_VAIVDOZF)
            AgregaParametro(.UpdateCommand, "@ENDOMANDA", lcl_ENDOMANDA)
            AgregaParametro(.UpdateCommand, "@FLUVTCALZA", lcl_FLUVTCALZA)
            AgregaParametro(.UpdateCommand, "@ARCHIXML", lcl_ARCHIXML)
            AgregaParametro(.UpdateCommand, "@IDXML", lcl_IDXML)
            AgregaParametro(.UpdateCommand, "@SERIENUDO", lcl_SERIENUDO)
            AgregaParametro(.UpdateCommand, "@VALORAJU", lcl_VALORAJU)
            AgregaParametro(.UpdateCommand, "@PODETRAC", lcl_PODETRAC)
            AgregaParametro(.UpdateCommand, "@DETRACCION", lcl_DETRACCION)
            AgregaParametro(.UpdateCommand, "@TIPOOPCOM", lcl_TIPOOPCOM)
            AgregaParametro(.UpdateCommand, "@CREFIYAF", lcl_CREFIYAF)
            AgregaParametro(.UpdateCommand, "@NRODETRAC", lcl_NRODETRAC)
            AgregaParametro(.UpdateCommand, "@IDPDAENCA", lcl_IDPDAENCA)
            Try
                ' Returns the number of rows matched; 0 when no row has this key, e.g. a key of 0
                ' after NuevoRegistro.
                Resultado = .UpdateCommand.ExecuteNonQuery()
            Catch ex As Exception
                ' As in Agregar, the error appears only as a message box and a 0 result.
                MsgBox(ex.Message)
                Resultado = 0
            End Try
            .Dispose()
            oCon.Close()
            ' On failure or no match Datos is left as it was, so memory and database agree.
            If Resultado = 0 Then Return Resultado

            ' The local row is updated only when it is in Datos. The filter compares against a
            ' quoted value, and the DataTable converts it to the column type.
            oRow = Datos.Select("IDMAEEDO = '" & lcl_IDMAEEDO & "'")
            ' When the row is not in Datos, the database change still counts and its row count is
            ' returned.
            If oRow.Length = 0 Then Return Resultado
            oRow(0).BeginEdit()
            ' Every column is copied, so the local row ends up with the values just sent,
            ' including the full dates.
            oRow(0)("IDMAEEDO") = lcl_IDMAEEDO
            oRow(0)("EMPRESA") = lcl_EMPRESA
            oRow(0)("TIDO") = lcl_TIDO
            oRow(0)("NUDO") = lcl_NUDO
            oRow(0)("ENDO") = lcl_ENDO
            oRow(0)("SUENDO") = lcl_SUENDO
            oRow(0)("ENDOFI") = lcl_ENDOFI
            oRow(0)("TIGEDO") = lcl_TIGEDO
            oRow(0)("SUDO") = lcl_SUDO
            oRow(0)("LUVTDO") = lcl_LUVTDO
            oRow(0)("FEEMDO") = lcl_FEEMDO
            oRow(0)("KOFUDO") = lcl_KOFUDO
            oRow(0)("ESDO") = lcl_ESDO
            oRow(0)("ESPGDO") = lcl_ESPGDO
            oRow(0)("CAPRCO") = lcl_CAPRCO
            oRow(0)("CAPRAD") = lcl_CAPRAD
            oRow(0)("CAPREX") = lcl_CAPREX
            oRow(0)("CAPRNC") = lcl_CAPRNC
            oRow(0)("MEARDO") = lcl_MEARDO
            oRow(0)("MODO") = lcl_MODO
            oRow(0)("TIMODO") = lcl_TIMODO
            oRow(0)("TAMODO") = lcl_TAMODO
            oRow(0)("NUCTAP") = lcl_NUCTAP
            oRow(0)("VACTDTNEDO") = lcl_VACTDTNEDO
            oRow(0)("VACTDTBRDO") = lcl_VACTDTBRDO
            oRow(0)("NUIVDO") = lcl_NUIVDO
            oRow(0)("POIVDO") = lcl_POIVDO
            oRow(0)("VAIVDO") = lcl_VAIVDO
            oRow(0)("NUIMDO") = lcl_NUIMDO
            oRow(0)("VAIMDO") = lcl_VAIMDO
            oRow(0)("VANEDO") = lcl_VANEDO
            oRow(0)("VABRDO") = lcl_VABRDO
            oRow(0)("POPIDO") = lcl_POPIDO
            oRow(0)("VAPIDO") = lcl_VAPIDO
            oRow(0)("FE01VEDO") = lcl_FE01VEDO
            oRow(0)("FEULVEDO") = lcl_FEULVEDO
            oRow(0)("NUVEDO") = lcl_NUVEDO
            oRow(0)("VAABDO") = lcl_VAABDO
            oRow(0)("MARCA") = lcl_MARCA
            oRow(0)("FEER") = lcl_FEER
            oRow(0)("NUTRANSMI") = lcl_NUTRANSMI
            oRow(0)("NUCOCO") = lcl_NUCOCO
            oRow(0)("KOTU") = lcl_KOTU
            oRow(0)("LIBRO") = lcl_LIBRO
            oRow(0)("LCLV") = lcl_LCLV
            oRow(0)("ESFADO") = lcl_ESFADO
            oRow(0)("KOTRPCVH") = lcl_KOTRPCVH
            oRow(0)("NULICO") = lcl_NULICO
            oRow(0)("PERIODO") = lcl_PERIODO
            oRow(0)("NUDONODEFI") = lcl_NUDONODEFI
            oRow(0)("TRANSMASI") = lcl_TRANSMASI
            oRow(0)("POIVARET") = lcl_POIVARET
            oRow(0)("VAIVARET") = lcl_VAIVARET
            oRow(0)("RESUMEN") = lcl_RESUMEN
            oRow(0)("LAHORA") = lcl_LAHORA
            oRow(0)("KOFUAUDO") = lcl_KOFUAUDO
            oRow(0)("KOOPDO") = lcl_KOOPDO
            oRow(0)("ESPRODDO") = lcl_ESPRODDO
            oRow(0)("DESPACHO") = lcl_DESPACHO
            oRow(0)("HORAGRAB") = lcl_HORAGRAB
            oRow(0)("RUTCONTACT") = lcl_RUTCONTACT
            oRow(0)("SUBTIDO") = lcl_SUBTIDO
            oRow(0)("TIDOELEC") = lcl_TIDOELEC
            oRow(0)("ESDOIMP") = lcl_ESDOIMP
            oRow(0)("CUOGASDIF") = lcl_CUOGASDIF
            oRow(0)("BODESTI") = lcl_BODESTI
            oRow(0)("PROYECTO") = lcl_PROYECTO
            oRow(0)("FECHATRIB") = lcl_FECHATRIB
            oRow(0)("NUMOPERVEN") = lcl_NUMOPERVEN
            oRow(0)("BLOQUEAPAG") = lcl_BLOQUEAPAG
            oRow(0)("VALORRET") = lcl_VALORRET
            oRow(0)("FLIQUIFCV") = lcl_FLIQUIFCV
            oRow(0)("VADEIVDO") = lcl_VADEIVDO
            oRow(0)("KOCANAL") = lcl_KOCANAL
            oRow(0)("KOCRYPT") = lcl_KOCRYPT
            oRow(0)("LEYZONA") = lcl_LEYZONA
            oRow(0)("KOSIFIC") = lcl_KOSIFIC
            oRow(0)("LISACTIVA") = lcl_LISACTIVA
            oRow(0)("KOFUAUTO") = lcl_KOFUAUTO
            oRow(0)("SUENDOFI") = lcl_SUENDOFI
            oRow(0)("VAIVDOZF") = lcl_VAIVDOZF
            oRow(0)("ENDOMANDA") = lcl_ENDOMANDA
            oRow(0)("FLUVTCALZA") = lcl_FLUVTCALZA
            oRow(0)("ARCHIXML") = lcl_ARCHIXML
            oRow(0)("IDXML") = lcl_IDXML
            oRow(0)("SERIENUDO") = lcl_SERIENUDO
            oRow(0)("VALORAJU") = lcl_VALORAJU
            oRow(0)("PODETRAC") = lcl_PODETRAC
            oRow(0)("DETRACCION") = lcl_DETRACCION
            oRow(0)("TIPOOPCOM") = lcl_TIPOOPCOM
            oRow(0)("CREFIYAF") = lcl_CREFIYAF
            oRow(0)("NRODETRAC") = lcl_NRODETRAC
            oRow(0)("IDPDAENCA") = lcl_IDPDAENCA
            oRow(0).EndEdit()
            ' AcceptChanges marks the row Unchanged, so Datos holds no pending edit for it
            ' afterwards.
            oRow(0).AcceptChanges()
        End With

        Return Resultado

    End Function
    ''' <summary>
    ''' Deletes the database row whose IDMAEEDO equals the current key and removes the matching row
    ''' from Datos. It returns the number of rows deleted.
    ''' </summary>
    Public Function Eliminar() As Integer
        Dim oRow As DataRow()
        Dim iFilas As Integer
        oCon.Open()

        Dim oAdapter As New SqlDataAdapter("", oCon)
        With oAdapter
            ' The key is joined as integer text, e.g. "DELETE FROM KASIEDO WHERE IDMAEEDO = 1234".
            .DeleteCommand = New SqlCommand("DELETE FROM KASIEDO WHERE IDMAEEDO = " & _
                lcl_IDMAEEDO.ToString() & "", oCon)
            Try
                ' ExecuteNonQuery returns 0 when no row has this key, and the local row is then
                ' kept.
                iFilas = .DeleteCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                ' A failure gives 0, so the local row is kept.
                iFilas = 0
            End Try

            ' The local row is removed only when the DELETE succeeded and a row with this
            ' IDMAEEDO is in Datos.
            oRow = Datos.Select("IDMAEEDO = '" & lcl_IDMAEEDO & "'")
            ' The fields and lcl_Indice are left alone. Example: with 3 rows at position 2,
            ' deleting leaves 2 rows and lcl_Indice 2 past the end; MoveNext then sets EOF, and
            ' MovePrevious loads row 1.
            If iFilas > 0 AndAlso oRow.Length > 0 Then Datos.Rows.Remove(oRow(0))
            .Dispose()
            oCon.Close()
        End With
        ' Returns the count from the DELETE even when Datos had no matching row.
        Return iFilas
    End Function
    ''' <summary>
    ''' Runs a SQL string whose first six characters name select, insert, update or delete, with the
    ''' queued Parametros attached. It returns the rows loaded or affected.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        Dim oAdapter As SqlDataAdapter
        Dim oParametro As SqlParameter

        '-Refresca los parametros de conexion en el string de conexion
        If lcl_ParametrosConexion <> "" Then
            ' Example: "Data Source=srv" plus ";Initial Catalog=db" gives "Data Source=srv;Initial
            ' Catalog=db".
            lcl_ConnectionString = lcl_ConnectionString + lcl_ParametrosConexion
            ' Emptied so the same fragment is not appended again on the next call.
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        '-Carga datos
        oCon.Open()
        Dim iFilas As Int32 = 0
        oAdapter = New SqlDataAdapter("", oCon)
        ' Items in Parametros must be SqlParameter objects. They are attached to the SelectCommand,
        ' which insert, update and delete reuse, and detached again at the end.
        For Each oParametro In lcl_Parametros
            ' Each parameter is attached to a new command on every call.
            oAdapter.SelectCommand.Parameters.Add(oParametro)
        Next


        ' Only the first six characters, lower-cased, choose the branch. " select" with a leading
        ' space gives " selec" and "exec sp" matches nothing, so no statement runs and 0 is
        ' returned.
        Select Case LCase(Left(StringQry, 6))
            Case "select"
                oAdapter.SelectCommand.CommandText = StringQry
                ' Clearing the rows keeps the columns. Fill adds any columns it needs, and columns
                ' of an earlier query stay with DBNull, which CargaDatos turns into defaults.
                Datos.Rows.Clear()
                Try
                    ' Returns the rows loaded. lcl_Indice, CantidadRegistros and the fields are
                    ' not updated; MoveFirst and CuentaRegistros bring them in line.
                    iFilas = oAdapter.Fill(Datos)
                Catch ex As Exception
                    ' On error the message is shown and 0 is returned; Datos may be left empty.
                    MsgBox(ex.Message)
                End Try
            Case "insert"
                ' Insert, update and delete strings run on the SelectCommand, so the Parametros
                ' attached above reach them.
                oAdapter.InsertCommand = oAdapter.SelectCommand
                oAdapter.InsertCommand.CommandText = StringQry
                Try
                    ' Returns the number of rows inserted. Datos is not refreshed.
                    iFilas = oAdapter.InsertCommand.ExecuteNonQuery
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "update"
                oAdapter.UpdateCommand = oAdapter.SelectCommand
                oAdapter.UpdateCommand.CommandText = StringQry
                Try
                    ' Returns the number of rows updated. Datos is not refreshed, so a
                    ' RecargaDatosTabla or a new select is needed to see the change.
                    iFilas = oAdapter.UpdateCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

            Case "delete"
                oAdapter.DeleteCommand = oAdapter.SelectCommand
                oAdapter.DeleteCommand.CommandText = StringQry
                Try
                    ' Returns the number of rows deleted; rows in Datos are not removed.
                    iFilas = oAdapter.DeleteCommand.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select
        ' A SqlParameter can belong to only one command at a time. Detaching the parameters here
        ' lets the next call add the same objects to its new command without an error.
        oAdapter.SelectCommand.Parameters.Clear()
        oAdapter.Dispose()
        oCon.Close()


        ' Stays 0 for a prefix that no branch matches and after any caught error.
        EjecutaQry = iFilas

    End Function
    '---------------------------------------------------------------------------
    '                               Manejo interno de la clase
    '---------------------------------------------------------------------------
    Public Sub New()
        ' Field initializers run before this body, so lcl_ConnectionString already holds
        ' sConexion.
        Dim oStr As New OleDb.OleDbConnectionStringBuilder

        oStr.DataSource = lcl_DireccionDatos
        oStr.Provider = lcl_ProveedorDeDatos
        ' The builder's string is used only when sConexion is empty. It is built from
        ' lcl_DireccionDatos and lcl_ProveedorDeDatos, which are both still empty at this point.
        If lcl_ConnectionString = "" Then lcl_ConnectionString = oStr.ConnectionString
        oCon.ConnectionString = lcl_ConnectionString
    End Sub
    ''' <summary>
    ''' Reloads every row and column of KASIEDO into Datos, sets the cached count, and points
    ''' lcl_Indice at the first row, or -1 when the table is empty. Errors are not caught and reach
    ''' the caller.
    ''' </summary>
    Public Sub RecargaDatosTabla()
        Dim oAdapter As SqlDataAdapter
        ' Same one-time append as in EjecutaQry.
        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString = lcl_ConnectionString + lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' SELECT * brings every column, so Agregar's local row and Guardar's row copy find all the
        ' columns they write.
        oAdapter = New SqlDataAdapter("SELECT * FROM KASIEDO", oCon)
        Datos.Clear()
        ' Fill opens the closed connection and closes it again, and returns the number of rows
        ' loaded, which becomes CantidadRegistros.
        lcl_CantidadRegistros = oAdapter.Fill(Datos)
        oAdapter.Dispose()
        oCon.Close()
        ' The position is set without calling CargaDatos, so the fields keep their previous values
        ' until MoveFirst or Indice = 0 loads the row. BOF and EOF are not reset.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub
    ''' <summary>
    ''' Call after Datos changes outside RecargaDatosTabla, for example through EjecutaQry, Agregar
    ''' or Eliminar, so the bounds check in Indice matches the rows.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub
    ''' <summary>
    ''' Used on numbers already turned into text; only the culture's decimal mark is swapped for
    ''' ".". Example: "7,25" becomes "7.25" under a culture whose separator is ",".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim vResult As String = ""
        ' The separator comes from the application culture, which CStr also uses for formatting in
        ' the overloads below.
        Dim sSep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sSep <> "." Then
            vResult = Replace(vOriginal, sSep, ".")
        Else
            vResult = vOriginal
        End If

        Return vResult
    End Function
    ''' <summary>
    ''' CStr writes the Single with the culture's decimal mark and no group separators, so replacing
    ''' the mark is enough. Example: 0.25 written as "0,25" becomes "0.25".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim vResult As String = ""
        Dim sSep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sSep <> "." Then

            vResult = CStr(vOriginal)
            vResult = Replace(vResult, sSep, ".")
        Else
            vResult = CStr(vOriginal)
        End If

        Return vResult
    End Function
    ''' <summary>
    ''' Buscar's Double overload calls this version. Example: 1234.5 under a "," culture is written
    ''' as "1234,5" and returned as "1234.5".
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim vResult As String = ""
        Dim sSep As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If sSep <> "." Then
            vResult = CStr(vOriginal)
            vResult = Replace(vResult, sSep, ".")
        Else
            vResult = CStr(vOriginal)
        End If

        Return vResult
    End Function
End Class
