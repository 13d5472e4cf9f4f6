Imports System.Data.SqlClient
Imports System.Data.OleDb

''' <summary>
''' Holds one MAEEDO record at a time in private lcl_ fields, backed by the Datos table.
''' RecargaDatosTabla fills Datos, or EjecutaQry does so with a SELECT. Navigation and Buscar copy a
''' Datos row into the fields through CargaDatos. Callers edit the fields through the properties;
''' Agregar or Guardar then write them with SQL text built from the fields and mirror the change
''' into Datos. Eliminar removes the row with the current IDMAEEDO. Each database method calls Close
''' on oCon before returning normally.
''' </summary>
Public Class clsTablaMAEEDO
    ''' <summary>
    ''' Set by NuevoRegistro. Cleared by Cancelar, and by a successful Agregar that appends to a
    ''' non-empty Datos. Nothing in this class reads the flag to choose between Agregar and Guardar;
    ''' it is only reported through Nuevo.
    ''' </summary>
    Private lcl_Nuevo As Boolean = False

    Public Property Nuevo() As Boolean
        Get
            Nuevo = lcl_Nuevo
        End Get
        Set(ByVal Value As Boolean)
            lcl_Nuevo = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a blank record by resetting every field to its empty value. It leaves lcl_Indice and
    ''' Datos alone, so a Cancelar afterwards can reload the row that was current before.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' Discards edits by reloading the row at lcl_Indice from Datos. If lcl_Indice is -1 or out of
    ''' range, CargaDatos finds no row and the fields stay cleared. Only the in-memory fields are
    ''' reset, so anything Guardar already wrote to the database stays written.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Live row count of Datos. CantidadRegistros, by contrast, is a snapshot taken only by
    ''' RecargaDatosTabla and CuentaRegistros, so after Agregar appends a row Count is already one
    ''' higher while CantidadRegistros is not.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = Datos.Rows.Count
        End Get
    End Property

    ''' <summary>
    ''' Starts from sConexion when the object is created; the constructor keeps it unless it is
    ''' empty.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion

    ''' <summary>
    ''' Only reported through Tabla. The SQL built in this class writes MAEEDO literally, so
    ''' changing this field does not redirect any command.
    ''' </summary>
    Private lcl_Tabla As String = "MAEEDO"
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Extra connection-string text. The next EjecutaQry or RecargaDatosTabla appends it once,
    ''' verbatim and with no separator added, and then empties it. For example, a string ending in
    ''' Data Source=srv plus the value ;Initial Catalog=db gives Data Source=srv;Initial Catalog=db,
    ''' so the value needs its own leading semicolon.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Position of the current row in Datos; -1 means no row. MoveNext, MovePrevious, Cancelar and
    ''' the Indice setter work from it, while CargaDatos and Buscar load rows without changing it.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    Private lcl_Total As Integer
    ''' <summary>
    ''' Row-count snapshot, written only by RecargaDatosTabla and CuentaRegistros. It is the upper
    ''' bound the Indice setter checks.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF are set only by the four Move methods. RecargaDatosTabla, Buscar, Eliminar and
    ''' the Indice setter leave them as they were, so they describe the last move attempt rather
    ''' than the current position.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    Private lcl_CampoClave As String = "IDMAEEDO"
    ''' <summary>
    ''' In-memory copy of the rows last loaded, shared by every method here. Agregar, Guardar and
    ''' Eliminar bring it in step with the database after a command that affected rows, and a SELECT
    ''' through EjecutaQry replaces its rows.
    ''' </summary>
    Public Datos As New DataTable
    ''' <summary>
    ''' Shared by every command in the class. The ConnectionString, ProveedorDeDatos and
    ''' DireccionDatos setters reassign its ConnectionString, as does pending ParametrosConexion
    ''' text. A SqlConnection rejects such an assignment while it is open, so these must run between
    ''' the database calls.
    ''' </summary>
    Public oCon As New SqlConnection

    Public ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property

    ''' <summary>
    ''' Setting it stores the index and loads that row. Only values above CantidadRegistros are
    ''' ignored. With 3 rows and CantidadRegistros 3, setting 3 or -2 is stored, CargaDatos finds no
    ''' such row, and every field is left cleared.
    ''' </summary>
    Public Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal Value As Integer)
            If Value > lcl_CantidadRegistros Then Return
            lcl_Indice = Value
            CargaDatos(Value)
        End Set
    End Property

    ''' <summary>
    ''' Copies row vIndice of Datos into the fields. Every field is cleared first, so an empty table
    ''' or an index outside 0 to Count-1 leaves defaults rather than the previous record.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)
        LimpiaDatos()
        ' Or evaluates all three tests, which causes no harm since none of them can throw. A
        ' negative index, or one at or above Count, returns with the fields already cleared.
        If Datos.Rows.Count = 0 Or vIndice < 0 Or vIndice >= Datos.Rows.Count Then
            Return
        End If

        ' Each column is read only if Datos has it, so after a narrower SELECT through EjecutaQry
        ' the missing fields keep their cleared values. IIf evaluates both branches, so the cell
        ' is read even when it holds DBNull. The IsDBNull test then picks 0 or an empty string
        ' instead, and the chosen Object is converted implicitly to the field's type.
        If Datos.Columns.Contains("IDMAEEDO") Then lcl_IDMAEEDO = IIf(IsDBNull(Datos.Rows(vIndice)!IDMAEEDO), 0, Datos.Rows(vIndice)!IDMAEEDO)
        If Datos.Columns.Contains("EMPRESA") Then lcl_EMPRESA = IIf(IsDBNull(Datos.Rows(vIndice)!EMPRESA), "", Datos.Rows(vIndice)!EMPRESA)
        If Datos.Columns.Contains("TIDO") Then lcl_TIDO = IIf(IsDBNull(Datos.Rows(vIndice)!TIDO), "", Datos.Rows(vIndice)!TIDO)
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice)!NUDO), "", Datos.Rows(vIndice)!NUDO)
        If Datos.Columns.Contains("ENDO") Then lcl_ENDO = IIf(IsDBNull(Datos.Rows(vIndice)!ENDO), "", Datos.Rows(vIndice)!ENDO)
        If Datos.Columns.Contains("SUENDO") Then lcl_SUENDO = IIf(IsDBNull(Datos.Rows(vIndice)!SUENDO), "", Datos.Rows(vIndice)!SUENDO)
        If Datos.Columns.Contains("ENDOFI") Then lcl_ENDOFI = IIf(IsDBNull(Datos.Rows(vIndice)!ENDOFI), "", Datos.Rows(vIndice)!ENDOFI)
        If Datos.Columns.Contains("TIGEDO") Then lcl_TIGEDO = IIf(IsDBNull(Datos.Rows(vIndice)!TIGEDO), "", Datos.Rows(vIndice)!TIGEDO)
        If Datos.Columns.Contains("SUDO") Then lcl_SUDO = IIf(IsDBNull(Datos.Rows(vIndice)!SUDO), "", Datos.Rows(vIndice)!SUDO)
        If Datos.Columns.Contains("LUVTDO") Then lcl_LUVTDO = IIf(IsDBNull(Datos.Rows(vIndice)!LUVTDO), "", Datos.Rows(vIndice)!LUVTDO)
        If Datos.Columns.Contains("FEEMDO") Then lcl_FEEMDO = IIf(IsDBNull(Datos.Rows(vIndice)!FEEMDO), "#12:00:00#", Datos.Rows(vIndice)!FEEMDO)
        If Datos.Columns.Contains("KOFUDO") Then lcl_KOFUDO = IIf(IsDBNull(Datos.Rows(vIndice)!KOFUDO), "", Datos.Rows(vIndice)!KOFUDO)
        If Datos.Columns.Contains("ESDO") Then lcl_ESDO = IIf(IsDBNull(Datos.Rows(vIndice)!ESDO), "", Datos.Rows(vIndice)!ESDO)
        If Datos.Columns.Contains("ESPGDO") Then lcl_ESPGDO = IIf(IsDBNull(Datos.Rows(vIndice)!ESPGDO), "", Datos.Rows(vIndice)!ESPGDO)
        If Datos.Columns.Contains("CAPRCO") Then lcl_CAPRCO = IIf(IsDBNull(Datos.Rows(vIndice)!CAPRCO), 0, Datos.Rows(vIndice)!CAPRCO)
        If Datos.Columns.Contains("CAPRAD") Then lcl_CAPRAD = IIf(IsDBNull(Datos.Rows(vIndice)!CAPRAD), 0, Datos.Rows(vIndice)!CAPRAD)
        If Datos.Columns.Contains("CAPREX") Then lcl_CAPREX = IIf(IsDBNull(Datos.Rows(vIndice)!CAPREX), 0, Datos.Rows(vIndice)!CAPREX)
        If Datos.Columns.Contains("CAPRNC") Then lcl_CAPRNC = IIf(IsDBNull(Datos.Rows(vIndice)!CAPRNC), 0, Datos.Rows(vIndice)!CAPRNC)
        If Datos.Columns.Contains("MEARDO") Then lcl_MEARDO = IIf(IsDBNull(Datos.Rows(vIndice)!MEARDO), "", Datos.Rows(vIndice)!MEARDO)
        If Datos.Columns.Contains("MODO") Then lcl_MODO = IIf(IsDBNull(Datos.Rows(vIndice)!MODO), "", Datos.Rows(vIndice)!MODO)
        If Datos.Columns.Contains("TIMODO") Then lcl_TIMODO = IIf(IsDBNull(Datos.Rows(vIndice)!TIMODO), "", Datos.Rows(vIndice)!TIMODO)
        If Datos.Columns.Contains("TAMODO") Then lcl_TAMODO = IIf(IsDBNull(Datos.Rows(vIndice)!TAMODO), 0, Datos.Rows(vIndice)!TAMODO)
        If Datos.Columns.Contains("NUCTAP") Then lcl_NUCTAP = IIf(IsDBNull(Datos.Rows(vIndice)!NUCTAP), 0, Datos.Rows(vIndice)!NUCTAP)
        If Datos.Columns.Contains("VACTDTNEDO") Then lcl_VACTDTNEDO = IIf(IsDBNull(Datos.Rows(vIndice)!VACTDTNEDO), 0, Datos.Rows(vIndice)!VACTDTNEDO)
        If Datos.Columns.Contains("VACTDTBRDO") Then lcl_VACTDTBRDO = IIf(IsDBNull(Datos.Rows(vIndice)!VACTDTBRDO), 0, Datos.Rows(vIndice)!VACTDTBRDO)
        If Datos.Columns.Contains("NUIVDO") Then lcl_NUIVDO = IIf(IsDBNull(Datos.Rows(vIndice)!NUIVDO), 0, Datos.Rows(vIndice)!NUIVDO)
        If Datos.Columns.Contains("POIVDO") Then lcl_POIVDO = IIf(IsDBNull(Datos.Rows(vIndice)!POIVDO), 0, Datos.Rows(vIndice)!POIVDO)
        If Datos.Columns.Contains("VAIVDO") Then lcl_VAIVDO = IIf(IsDBNull(Datos.Rows(vIndice)!VAIVDO), 0, Datos.Rows(vIndice)!VAIVDO)
        If Datos.Columns.Contains("NUIMDO") Then lcl_NUIMDO = IIf(IsDBNull(Datos.Rows(vIndice)!NUIMDO), 0, Datos.Rows(vIndice)!NUIMDO)
        If Datos.Columns.Contains("VAIMDO") Then lcl_VAIMDO = IIf(IsDBNull(Datos.Rows(vIndice)!VAIMDO), 0, Datos.Rows(vIndice)!VAIMDO)
        If Datos.Columns.Contains("VANEDO") Then lcl_VANEDO = IIf(IsDBNull(Datos.Rows(vIndice)!VANEDO), 0, Datos.Rows(vIndice)!VANEDO)
        If Datos.Columns.Contains("VABRDO") Then lcl_VABRDO = IIf(IsDBNull(Datos.Rows(vIndice)!VABRDO), 0, Datos.Rows(vIndice)!VABRDO)
        If Datos.Columns.Contains("POPIDO") Then lcl_POPIDO = IIf(IsDBNull(Datos.Rows(vIndice)!POPIDO), 0, Datos.Rows(vIndice)!POPIDO)
        If Datos.Columns.Contains("VAPIDO") Then lcl_VAPIDO = IIf(IsDBNull(Datos.Rows(vIndice)!VAPIDO), 0, Datos.Rows(vIndice)!VAPIDO)
        If Datos.Columns.Contains("FE01VEDO") Then lcl_FE01VEDO = IIf(IsDBNull(Datos.Rows(vIndice)!FE01VEDO), "#12:00:00#", Datos.Rows(vIndice)!FE01VEDO)
        If Datos.Columns.Contains("FEULVEDO") Then lcl_FEULVEDO = IIf(IsDBNull(Datos.Rows(vIndice)!FEULVEDO), "#12:00:00#", Datos.Rows(vIndice)!FEULVEDO)
        If Datos.Columns.Contains("NUVEDO") Then lcl_NUVEDO = IIf(IsDBNull(Datos.Rows(vIndice)!NUVEDO), 0, Datos.Rows(vIndice)!NUVEDO)
        If Datos.Columns.Contains("VAABDO") Then lcl_VAABDO = IIf(IsDBNull(Datos.Rows(vIndice)!VAABDO), 0, Datos.Rows(vIndice)!VAABDO)
        If Datos.Columns.Contains("MARCA") Then lcl_MARCA = IIf(IsDBNull(Datos.Rows(vIndice)!MARCA), "", Datos.Rows(vIndice)!MARCA)
        If Datos.Columns.Contains("FEER") Then lcl_FEER = IIf(IsDBNull(Datos.Rows(vIndice)!FEER), "#12:00:00#", Datos.Rows(vIndice)!FEER)
        If Datos.Columns.Contains("NUTRANSMI") Then lcl_NUTRANSMI = IIf(IsDBNull(Datos.Rows(vIndice)!NUTRANSMI), "", Datos.Rows(vIndice)!NUTRANSMI)
        If Datos.Columns.Contains("NUCOCO") Then lcl_NUCOCO = IIf(IsDBNull(Datos.Rows(vIndice)!NUCOCO), "", Datos.Rows(vIndice)!NUCOCO)
        If Datos.Columns.Contains("KOTU") Then lcl_KOTU = IIf(IsDBNull(Datos.Rows(vIndice)!KOTU), "", Datos.Rows(vIndice)!KOTU)
        If Datos.Columns.Contains("LIBRO") Then lcl_LIBRO = IIf(IsDBNull(Datos.Rows(vIndice)!LIBRO), "", Datos.Rows(vIndice)!LIBRO)
        If Datos.Columns.Contains("LCLV") Then lcl_LCLV = IIf(IsDBNull(Datos.Rows(vIndice)!LCLV), "#12:00:00#", Datos.Rows(vIndice)!LCLV)
        If Datos.Columns.Contains("ESFADO") Then lcl_ESFADO = IIf(IsDBNull(Datos.Rows(vIndice)!ESFADO), "", Datos.Rows(vIndice)!ESFADO)
        If Datos.Columns.Contains("KOTRPCVH") Then lcl_KOTRPCVH = IIf(IsDBNull(Datos.Rows(vIndice)!KOTRPCVH), "", Datos.Rows(vIndice)!KOTRPCVH)
        If Datos.Columns.Contains("NULICO") Then lcl_NULICO = IIf(IsDBNull(Datos.Rows(vIndice)!NULICO), "", Datos.Rows(vIndice)!NULICO)
        If Datos.Columns.Contains("PERIODO") Then lcl_PERIODO = IIf(IsDBNull(Datos.Rows(vIndice)!PERIODO), "", Datos.Rows(vIndice)!PERIODO)
        If Datos.Columns.Contains("NUDONODEFI") Then lcl_NUDONODEFI = Datos.Rows(vIndice)!NUDONODEFI
        If Datos.Columns.Contains("TRANSMASI") Then lcl_TRANSMASI = IIf(IsDBNull(Datos.Rows(vIndice)!TRANSMASI), "", Datos.Rows(vIndice)!TRANSMASI)
        If Datos.Columns.Contains("POIVARET") Then lcl_POIVARET = IIf(IsDBNull(Datos.Rows(vIndice)!POIVARET), 0, Datos.Rows(vIndice)!POIVARET)
        If Datos.Columns.Contains("VAIVARET") Then lcl_VAIVARET = IIf(IsDBNull(Datos.Rows(vIndice)!VAIVARET), 0, Datos.Rows(vIndice)!VAIVARET)
        If Datos.Columns.Contains("RESUMEN") Then lcl_RESUMEN = IIf(IsDBNull(Datos.Rows(vIndice)!RESUMEN), "", Datos.Rows(vIndice)!RESUMEN)
        If Datos.Columns.Contains("LAHORA") Then lcl_LAHORA = IIf(IsDBNull(Datos.Rows(vIndice)!LAHORA), "#12:00:00#", Datos.Rows(vIndice)!LAHORA)
        If Datos.Columns.Contains("KOFUAUDO") Then lcl_KOFUAUDO = IIf(IsDBNull(Datos.Rows(vIndice)!KOFUAUDO), "", Datos.Rows(vIndice)!KOFUAUDO)
        If Datos.Columns.Contains("KOOPDO") Then lcl_KOOPDO = IIf(IsDBNull(Datos.Rows(vIndice)!KOOPDO), "", Datos.Rows(vIndice)!KOOPDO)
        If Datos.Columns.Contains("ESPRODDO") Then lcl_ESPRODDO = IIf(IsDBNull(Datos.Rows(vIndice)!ESPRODDO), "", Datos.Rows(vIndice)!ESPRODDO)
        If Datos.Columns.Contains("DESPACHO") Then lcl_DESPACHO = IIf(IsDBNull(Datos.Rows(vIndice)!DESPACHO), 0, Datos.Rows(vIndice)!DESPACHO)
        If Datos.Columns.Contains("HORAGRAB") Then lcl_HORAGRAB = IIf(IsDBNull(Datos.Rows(vIndice)!HORAGRAB), 0, Datos.Rows(vIndice)!HORAGRAB)
        If Datos.Columns.Contains("RUTCONTACT") Then lcl_RUTCONTACT = IIf(IsDBNull(Datos.Rows(vIndice)!RUTCONTACT), "", Datos.Rows(vIndice)!RUTCONTACT)
        If Datos.Columns.Contains("SUBTIDO") Then lcl_SUBTIDO = IIf(IsDBNull(Datos.Rows(vIndice)!SUBTIDO), "", Datos.Rows(vIndice)!SUBTIDO)
        If Datos.Columns.Contains("TIDOELEC") Then lcl_TIDOELEC = Datos.Rows(vIndice)!TIDOELEC
        If Datos.Columns.Contains("ESDOIMP") Then lcl_ESDOIMP = IIf(IsDBNull(Datos.Rows(vIndice)!ESDOIMP), "", Datos.Rows(vIndice)!ESDOIMP)
        If Datos.Columns.Contains("CUOGASDIF") Then lcl_CUOGASDIF = IIf(IsDBNull(Datos.Rows(vIndice)!CUOGASDIF), 0, Datos.Rows(vIndice)!CUOGASDIF)
        If Datos.Columns.Contains("BODESTI") Then lcl_BODESTI = IIf(IsDBNull(Datos.Rows(vIndice)!BODESTI), "", Datos.Rows(vIndice)!BODESTI)
        If Datos.Columns.Contains("PROYECTO") Then lcl_PROYECTO = IIf(IsDBNull(Datos.Rows(vIndice)!PROYECTO), "", Datos.Rows(vIndice)!PROYECTO)
        If Datos.Columns.Contains("FECHATRIB") Then lcl_FECHATRIB = IIf(IsDBNull(Datos.Rows(vIndice)!FECHATRIB), "#12:00:00#", Datos.Rows(vIndice)!FECHATRIB)
        If Datos.Columns.Contains("NUMOPERVEN") Then lcl_NUMOPERVEN = IIf(IsDBNull(Datos.Rows(vIndice)!NUMOPERVEN), 0, Datos.Rows(vIndice)!NUMOPERVEN)
        If Datos.Columns.Contains("BLOQUEAPAG") Then lcl_BLOQUEAPAG = IIf(IsDBNull(Datos.Rows(vIndice)!BLOQUEAPAG), "", Datos.Rows(vIndice)!BLOQUEAPAG)
        If Datos.Columns.Contains("VALORRET") Then lcl_VALORRET = IIf(IsDBNull(Datos.Rows(vIndice)!VALORRET), 0, Datos.Rows(vIndice)!VALORRET)
        If Datos.Columns.Contains("FLIQUIFCV") Then lcl_FLIQUIFCV = IIf(IsDBNull(Datos.Rows(vIndice)!FLIQUIFCV), "#12:00:00#", Datos.Rows(vIndice)!FLIQUIFCV)
        If Datos.Columns.Contains("VADEIVDO") Then lcl_VADEIVDO = IIf(IsDBNull(Datos.Rows(vIndice)!VADEIVDO), 0, Datos.Rows(vIndice)!VADEIVDO)
        If Datos.Columns.Contains("KOCANAL") Then lcl_KOCANAL = IIf(IsDBNull(Datos.Rows(vIndice)!KOCANAL), "", Datos.Rows(vIndice)!KOCANAL)
        If Datos.Columns.Contains("KOCRYPT") Then lcl_KOCRYPT = IIf(IsDBNull(Datos.Rows(vIndice)!KOCRYPT), "", Datos.Rows(vIndice)!KOCRYPT)
        If Datos.Columns.Contains("LEYZONA") Then lcl_LEYZONA = IIf(IsDBNull(Datos.Rows(vIndice)!LEYZONA), "", Datos.Rows(vIndice)!LEYZONA)
        If Datos.Columns.Contains("KOSIFIC") Then lcl_KOSIFIC = IIf(IsDBNull(Datos.Rows(vIndice)!KOSIFIC), "", Datos.Rows(vIndice)!KOSIFIC)
        If Datos.Columns.Contains("LISACTIVA") Then lcl_LISACTIVA = IIf(IsDBNull(Datos.Rows(vIndice)!LISACTIVA), "", Datos.Rows(vIndice)!LISACTIVA)
        If Datos.Columns.Contains("KOFUAUTO") Then lcl_KOFUAUTO = IIf(IsDBNull(Datos.Rows(vIndice)!KOFUAUTO), "", Datos.Rows(vIndice)!KOFUAUTO)
        If Datos.Columns.Contains("SUENDOFI") Then lcl_SUENDOFI = IIf(IsDBNull(Datos.Rows(vIndice)!SUENDOFI), "", Datos.Rows(vIndice)!SUENDOFI)
        If Datos.Columns.Contains("VAIVDOZF") Then lcl_VAIVDOZF = IIf(IsDBNull(Datos.Rows(vIndice)!VAIVDOZF), 0, Datos.Rows(vIndice)!VAIVDOZF)
        If Datos.Columns.Contains("ENDOMANDA") Then lcl_ENDOMANDA = IIf(IsDBNull(Datos.Rows(vIndice)!ENDOMANDA), "", Datos.Rows(vIndice)!ENDOMANDA)
        If Datos.Columns.Contains("FLUVTCALZA") Then lcl_FLUVTCALZA = IIf(IsDBNull(Datos.Rows(vIndice)!FLUVTCALZA), "", Datos.Rows(vIndice)!FLUVTCALZA)
        If Datos.Columns.Contains("ARCHIXML") Then lcl_ARCHIXML = IIf(IsDBNull(Datos.Rows(vIndice)!ARCHIXML), "", Datos.Rows(vIndice)!ARCHIXML)
        If Datos.Columns.Contains("IDXML") Then lcl_IDXML = IIf(IsDBNull(Datos.Rows(vIndice)!IDXML), 0, Datos.Rows(vIndice)!IDXML)
        If Datos.Columns.Contains("SERIENUDO") Then lcl_SERIENUDO = IIf(IsDBNull(Datos.Rows(vIndice)!SERIENUDO), "", Datos.Rows(vIndice)!SERIENUDO)
        If Datos.Columns.Contains("VALORAJU") Then lcl_VALORAJU = IIf(IsDBNull(Datos.Rows(vIndice)!VALORAJU), 0, Datos.Rows(vIndice)!VALORAJU)
        If Datos.Columns.Contains("PODETRAC") Then lcl_PODETRAC = IIf(IsDBNull(Datos.Rows(vIndice)!PODETRAC), 0, Datos.Rows(vIndice)!PODETRAC)
        If Datos.Columns.Contains("DETRACCION") Then lcl_DETRACCION = IIf(IsDBNull(Datos.Rows(vIndice)!DETRACCION), 0, Datos.Rows(vIndice)!DETRACCION)
        If Datos.Columns.Contains("TIPOOPCOM") Then lcl_TIPOOPCOM = IIf(IsDBNull(Datos.Rows(vIndice)!TIPOOPCOM), "", Datos.Rows(vIndice)!TIPOOPCOM)
        If Datos.Columns.Contains("CREFIYAF") Then lcl_CREFIYAF = IIf(IsDBNull(Datos.Rows(vIndice)!CREFIYAF), "", Datos.Rows(vIndice)!CREFIYAF)
        If Datos.Columns.Contains("NRODETRAC") Then lcl_NRODETRAC = IIf(IsDBNull(Datos.Rows(vIndice)!NRODETRAC), "", Datos.Rows(vIndice)!NRODETRAC)
        If Datos.Columns.Contains("IDPDAENCA") Then lcl_IDPDAENCA = IIf(IsDBNull(Datos.Rows(vIndice)!IDPDAENCA), 0, Datos.Rows(vIndice)!IDPDAENCA)


    End Sub


    ''' <summary>
    ''' Advances one row and loads it. At the last row it sets EOF and leaves lcl_Indice and the
    ''' fields unchanged: with 3 rows, index 2 stays 2. From -1 with 3 rows it moves to 0 and loads
    ''' the first row.
    ''' </summary>
    Public Sub MoveNext()
        ' Comparing with Count - 1 also covers an empty table: there -1 >= -1 is true, so EOF is
        ' set and nothing is loaded.
        If lcl_Indice >= Datos.Rows.Count - 1 Then
            lcl_BOF = False
            lcl_EOF = True
            Return
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = lcl_Indice + 1
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Steps back one row and loads it. At row 0, or at -1 when nothing has been loaded, it sets
    ''' BOF and returns without reloading, so the fields keep whatever they held.
    ''' </summary>
    Public Sub MovePrevious()
        If lcl_Indice <= 0 Then
            lcl_BOF = True
            lcl_EOF = False
            Return
        End If
        lcl_EOF = False
        lcl_BOF = False
        lcl_Indice = lcl_Indice - 1
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' An empty table sets both BOF and EOF, matching MoveFirst. Otherwise both flags are cleared
    ''' and the last row, at index Count-1, is loaded.
    ''' </summary>
    Public Sub MoveLast()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Return
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = Datos.Rows.Count - 1
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Loads row 0 and clears both flags. Agregar calls this after reloading a table that was empty
    ''' before the insert.
    ''' </summary>
    Public Sub MoveFirst()
        If Datos.Rows.Count = 0 Then
            lcl_BOF = True
            lcl_EOF = True
            Return
        End If
        lcl_BOF = False
        lcl_EOF = False
        lcl_Indice = 0
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Resets every field to an empty value: 0 for numbers and an empty string for text. Nothing
    ''' gives DateTime.MinValue for the DateTime fields and False for the Boolean ones. Agregar and
    ''' Guardar write these values as they are, so a record built after NuevoRegistro stores
    ''' MinValue dates unless the caller sets them.
    ''' </summary>
    Private Sub LimpiaDatos()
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
        lcl_FEEMDO = Nothing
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
        lcl_FE01VEDO = Nothing
        lcl_FEULVEDO = Nothing
        lcl_NUVEDO = 0
        lcl_VAABDO = 0
        lcl_MARCA = ""
        lcl_FEER = Nothing
        lcl_NUTRANSMI = ""
        lcl_NUCOCO = ""
        lcl_KOTU = ""
        lcl_LIBRO = ""
        lcl_LCLV = Nothing
        lcl_ESFADO = ""
        lcl_KOTRPCVH = ""
        lcl_NULICO = ""
        lcl_PERIODO = ""
        lcl_NUDONODEFI = Nothing
        lcl_TRANSMASI = ""
        lcl_POIVARET = 0
        lcl_VAIVARET = 0
        lcl_RESUMEN = ""
        lcl_LAHORA = Nothing
        lcl_KOFUAUDO = ""
        lcl_KOOPDO = ""
        lcl_ESPRODDO = ""
        lcl_DESPACHO = 0
        lcl_HORAGRAB = 0
        lcl_RUTCONTACT = ""
        lcl_SUBTIDO = ""
        lcl_TIDOELEC = Nothing
        lcl_ESDOIMP = ""
        lcl_CUOGASDIF = 0
        lcl_BODESTI = ""
        lcl_PROYECTO = ""
        lcl_FECHATRIB = Nothing
        lcl_NUMOPERVEN = 0
        lcl_BLOQUEAPAG = ""
        lcl_VALORRET = 0
        lcl_FLIQUIFCV = Nothing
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
    ''' Record key. Guardar and Eliminar match the database row by it, and Guardar, Eliminar and the
    ''' one-argument Buscar find the Datos row by it. Agregar inserts whatever value has been set
    ''' here.
    ''' </summary>
    Private lcl_IDMAEEDO As Integer
    Public Property IDMAEEDO() As Integer
        Get
            IDMAEEDO = lcl_IDMAEEDO
        End Get
        Set(ByVal Value As Integer)
            lcl_IDMAEEDO = Value
        End Set
    End Property

    ''' <summary>
    ''' String properties like this one are written into the Agregar and Guardar SQL between single
    ''' quotes, exactly as stored.
    ''' </summary>
    Private lcl_EMPRESA As String
    Public Property EMPRESA() As String
        Get
            EMPRESA = lcl_EMPRESA
        End Get
        Set(ByVal Value As String)
            lcl_EMPRESA = Value
        End Set
    End Property

    Private lcl_TIDO As String
    Public Property TIDO() As String
        Get
            TIDO = lcl_TIDO
        End Get
        Set(ByVal Value As String)
            lcl_TIDO = Value
        End Set
    End Property

    Private lcl_NUDO As String
    Public Property NUDO() As String
        Get
            NUDO = lcl_NUDO
        End Get
        Set(ByVal Value As String)
            lcl_NUDO = Value
        End Set
    End Property

    Private lcl_ENDO As String
    Public Property ENDO() As String
        Get
            ENDO = lcl_ENDO
        End Get
        Set(ByVal Value As String)
            lcl_ENDO = Value
        End Set
    End Property

    Private lcl_SUENDO As String
    Public Property SUENDO() As String
        Get
            SUENDO = lcl_SUENDO
        End Get
        Set(ByVal Value As String)
            lcl_SUENDO = Value
        End Set
    End Property

    Private lcl_ENDOFI As String
    Public Property ENDOFI() As String
        Get
            ENDOFI = lcl_ENDOFI
        End Get
        Set(ByVal Value As String)
            lcl_ENDOFI = Value
        End Set
    End Property

    Private lcl_TIGEDO As String
    Public Property TIGEDO() As String
        Get
            TIGEDO = lcl_TIGEDO
        End Get
        Set(ByVal Value As String)
            lcl_TIGEDO = Value
        End Set
    End Property

    Private lcl_SUDO As String
    Public Property SUDO() As String
        Get
            SUDO = lcl_SUDO
        End Get
        Set(ByVal Value As String)
            lcl_SUDO = Value
        End Set
    End Property

    Private lcl_LUVTDO As String
    Public Property LUVTDO() As String
        Get
            LUVTDO = lcl_LUVTDO
        End Get
        Set(ByVal Value As String)
            lcl_LUVTDO = Value
        End Set
    End Property

    ''' <summary>
    ''' DateTime properties are sent to SQL as text in the pattern yyyyMMdd HH:mm:ss under the
    ''' invariant culture, so the literal does not depend on the machine's regional date settings.
    ''' </summary>
    Private lcl_FEEMDO As DateTime
    Public Property FEEMDO() As DateTime
        Get
            FEEMDO = lcl_FEEMDO
        End Get
        Set(ByVal Value As DateTime)
            lcl_FEEMDO = Value
        End Set
    End Property

    Private lcl_KOFUDO As String
    Public Property KOFUDO() As String
        Get
            KOFUDO = lcl_KOFUDO
        End Get
        Set(ByVal Value As String)
            lcl_KOFUDO = Value
        End Set
    End Property

    Private lcl_ESDO As String
    Public Property ESDO() As String
        Get
            ESDO = lcl_ESDO
        End Get
        Set(ByVal Value As String)
            lcl_ESDO = Value
        End Set
    End Property

    Private lcl_ESPGDO As String
    Public Property ESPGDO() As String
        Get
            ESPGDO = lcl_ESPGDO
        End Get
        Set(ByVal Value As String)
            lcl_ESPGDO = Value
        End Set
    End Property

    ''' <summary>
    ''' Double properties pass through CorrigeDecimal before going into SQL. Under a culture with a
    ''' comma decimal separator, 12,5 is written as 12.5.
    ''' </summary>
    Private lcl_CAPRCO As Double
    Public Property CAPRCO() As Double
        Get
            CAPRCO = lcl_CAPRCO
        End Get
        Set(ByVal Value As Double)
            lcl_CAPRCO = Value
        End Set
    End Property

    Private lcl_CAPRAD As Double
    Public Property CAPRAD() As Double
        Get
            CAPRAD = lcl_CAPRAD
        End Get
        Set(ByVal Value As Double)
            lcl_CAPRAD = Value
        End Set
    End Property

    Private lcl_CAPREX As Double
    Public Property CAPREX() As Double
        Get
            CAPREX = lcl_CAPREX
        End Get
        Set(ByVal Value As Double)
            lcl_CAPREX = Value
        End Set
    End Property

    Private lcl_CAPRNC As Double
    Public Property CAPRNC() As Double
        Get
            CAPRNC = lcl_CAPRNC
        End Get
        Set(ByVal Value As Double)
            lcl_CAPRNC = Value
        End Set
    End Property

    Private lcl_MEARDO As String
    Public Property MEARDO() As String
        Get
            MEARDO = lcl_MEARDO
        End Get
        Set(ByVal Value As String)
            lcl_MEARDO = Value
        End Set
    End Property

    Private lcl_MODO As String
    Public Property MODO() As String
        Get
            MODO = lcl_MODO
        End Get
        Set(ByVal Value As String)
            lcl_MODO = Value
        End Set
    End Property

    Private lcl_TIMODO As String
    Public Property TIMODO() As String
        Get
            TIMODO = lcl_TIMODO
        End Get
        Set(ByVal Value As String)
            lcl_TIMODO = Value
        End Set
    End Property

    Private lcl_TAMODO As Double
    Public Property TAMODO() As Double
        Get
            TAMODO = lcl_TAMODO
        End Get
        Set(ByVal Value As Double)
            lcl_TAMODO = Value
        End Set
    End Property

    Private lcl_NUCTAP As Double
    Public Property NUCTAP() As Double
        Get
            NUCTAP = lcl_NUCTAP
        End Get
        Set(ByVal Value As Double)
            lcl_NUCTAP = Value
        End Set
    End Property

    Private lcl_VACTDTNEDO As Double
    Public Property VACTDTNEDO() As Double
        Get
            VACTDTNEDO = lcl_VACTDTNEDO
        End Get
        Set(ByVal Value As Double)
            lcl_VACTDTNEDO = Value
        End Set
    End Property

    Private lcl_VACTDTBRDO As Double
    Public Property VACTDTBRDO() As Double
        Get
            VACTDTBRDO = lcl_VACTDTBRDO
        End Get
        Set(ByVal Value As Double)
            lcl_VACTDTBRDO = Value
        End Set
    End Property

    Private lcl_NUIVDO As Double
    Public Property NUIVDO() As Double
        Get
            NUIVDO = lcl_NUIVDO
        End Get
        Set(ByVal Value As Double)
            lcl_NUIVDO = Value
        End Set
    End Property

    Private lcl_POIVDO As Double
    Public Property POIVDO() As Double
        Get
            POIVDO = lcl_POIVDO
        End Get
        Set(ByVal Value As Double)
            lcl_POIVDO = Value
        End Set
    End Property

    Private lcl_VAIVDO As Double
    Public Property VAIVDO() As Double
        Get
            VAIVDO = lcl_VAIVDO
        End Get
        Set(ByVal Value As Double)
            lcl_VAIVDO = Value
        End Set
    End Property

    Private lcl_NUIMDO As Double
    Public Property NUIMDO() As Double
        Get
            NUIMDO = lcl_NUIMDO
        End Get
        Set(ByVal Value As Double)
            lcl_NUIMDO = Value
        End Set
    End Property

    Private lcl_VAIMDO As Double
    Public Property VAIMDO() As Double
        Get
            VAIMDO = lcl_VAIMDO
        End Get
        Set(ByVal Value As Double)
            lcl_VAIMDO = Value
        End Set
    End Property

    Private lcl_VANEDO As Double
    Public Property VANEDO() As Double
        Get
            VANEDO = lcl_VANEDO
        End Get
        Set(ByVal Value As Double)
            lcl_VANEDO = Value
        End Set
    End Property

    Private lcl_VABRDO As Double
    Public Property VABRDO() As Double
        Get
            VABRDO = lcl_VABRDO
        End Get
        Set(ByVal Value As Double)
            lcl_VABRDO = Value
        End Set
    End Property

    Private lcl_POPIDO As Double
    Public Property POPIDO() As Double
        Get
            POPIDO = lcl_POPIDO
        End Get
        Set(ByVal Value As Double)
            lcl_POPIDO = Value
        End Set
    End Property

    Private lcl_VAPIDO As Double
    Public Property VAPIDO() As Double
        Get
            VAPIDO = lcl_VAPIDO
        End Get
        Set(ByVal Value As Double)
            lcl_VAPIDO = Value
        End Set
    End Property

    Private lcl_FE01VEDO As DateTime
    Public Property FE01VEDO() As DateTime
        Get
            FE01VEDO = lcl_FE01VEDO
        End Get
        Set(ByVal Value As DateTime)
            lcl_FE01VEDO = Value
        End Set
    End Property

    Private lcl_FEULVEDO As DateTime
    Public Property FEULVEDO() As DateTime
        Get
            FEULVEDO = lcl_FEULVEDO
        End Get
        Set(ByVal Value As DateTime)
            lcl_FEULVEDO = Value
        End Set
    End Property

    Private lcl_NUVEDO As Double
    Public Property NUVEDO() As Double
        Get
            NUVEDO = lcl_NUVEDO
        End Get
        Set(ByVal Value As Double)
            lcl_NUVEDO = Value
        End Set
    End Property

    Private lcl_VAABDO As Double
    Public Property VAABDO() As Double
        Get
            VAABDO = lcl_VAABDO
        End Get
        Set(ByVal Value As Double)
            lcl_VAABDO = Value
        End Set
    End Property

    Private lcl_MARCA As String
    Public Property MARCA() As String
        Get
            MARCA = lcl_MARCA
        End Get
        Set(ByVal Value As String)
            lcl_MARCA = Value
        End Set
    End Property

    Private lcl_FEER As DateTime
    Public Property FEER() As DateTime
        Get
            FEER = lcl_FEER
        End Get
        Set(ByVal Value As DateTime)
            lcl_FEER = Value
        End Set
    End Property

    Private lcl_NUTRANSMI As String
    Public Property NUTRANSMI() As String
        Get
            NUTRANSMI = lcl_NUTRANSMI
        End Get
        Set(ByVal Value As String)
            lcl_NUTRANSMI = Value
        End Set
    End Property

    Private lcl_NUCOCO As String
    Public Property NUCOCO() As String
        Get
            NUCOCO = lcl_NUCOCO
        End Get
        Set(ByVal Value As String)
            lcl_NUCOCO = Value
        End Set
    End Property

    Private lcl_KOTU As String
    Public Property KOTU() As String
        Get
            KOTU = lcl_KOTU
        End Get
        Set(ByVal Value As String)
            lcl_KOTU = Value
        End Set
    End Property

    Private lcl_LIBRO As String
    Public Property LIBRO() As String
        Get
            LIBRO = lcl_LIBRO
        End Get
        Set(ByVal Value As String)
            lcl_LIBRO = Value
        End Set
    End Property

    Private lcl_LCLV As DateTime
    Public Property LCLV() As DateTime
        Get
            LCLV = lcl_LCLV
        End Get
        Set(ByVal Value As DateTime)
            lcl_LCLV = Value
        End Set
    End Property

    Private lcl_ESFADO As String
    Public Property ESFADO() As String
        Get
            ESFADO = lcl_ESFADO
        End Get
        Set(ByVal Value As String)
            lcl_ESFADO = Value
        End Set
    End Property

    Private lcl_KOTRPCVH As String
    Public Property KOTRPCVH() As String
        Get
            KOTRPCVH = lcl_KOTRPCVH
        End Get
        Set(ByVal Value As String)
            lcl_KOTRPCVH = Value
        End Set
    End Property

    Private lcl_NULICO As String
    Public Property NULICO() As String
        Get
            NULICO = lcl_NULICO
        End Get
        Set(ByVal Value As String)
            lcl_NULICO = Value
        End Set
    End Property

    Private lcl_PERIODO As String
    Public Property PERIODO() As String
        Get
            PERIODO = lcl_PERIODO
        End Get
        Set(ByVal Value As String)
            lcl_PERIODO = Value
        End Set
    End Property

    ''' <summary>
    ''' Boolean properties are written as CInt(value), which in Visual Basic is -1 for True and 0
    ''' for False.
    ''' </summary>
    Private lcl_NUDONODEFI As Boolean
    Public Property NUDONODEFI() As Boolean
        Get
            NUDONODEFI = lcl_NUDONODEFI
        End Get
        Set(ByVal Value As Boolean)
            lcl_NUDONODEFI = Value
        End Set
    End Property

    Private lcl_TRANSMASI As String
    Public Property TRANSMASI() As String
        Get
            TRANSMASI = lcl_TRANSMASI
        End Get
        Set(ByVal Value As String)
            lcl_TRANSMASI = Value
        End Set
    End Property

    Private lcl_POIVARET As Double
    Public Property POIVARET() As Double
        Get
            POIVARET = lcl_POIVARET
        End Get
        Set(ByVal Value As Double)
            lcl_POIVARET = Value
        End Set
    End Property

    Private lcl_VAIVARET As Double
    Public Property VAIVARET() As Double
        Get
            VAIVARET = lcl_VAIVARET
        End Get
        Set(ByVal Value As Double)
            lcl_VAIVARET = Value
        End Set
    End Property

    Private lcl_RESUMEN As String
    Public Property RESUMEN() As String
        Get
            RESUMEN = lcl_RESUMEN
        End Get
        Set(ByVal Value As String)
            lcl_RESUMEN = Value
        End Set
    End Property

    Private lcl_LAHORA As DateTime
    Public Property LAHORA() As DateTime
        Get
            LAHORA = lcl_LAHORA
        End Get
        Set(ByVal Value As DateTime)
            lcl_LAHORA = Value
        End Set
    End Property

    Private lcl_KOFUAUDO As String
    Public Property KOFUAUDO() As String
        Get
            KOFUAUDO = lcl_KOFUAUDO
        End Get
        Set(ByVal Value As String)
            lcl_KOFUAUDO = Value
        End Set
    End Property

    Private lcl_KOOPDO As String
    Public Property KOOPDO() As String
        Get
            KOOPDO = lcl_KOOPDO
        End Get
        Set(ByVal Value As String)
            lcl_KOOPDO = Value
        End Set
    End Property

    Private lcl_ESPRODDO As String
    Public Property ESPRODDO() As String
        Get
            ESPRODDO = lcl_ESPRODDO
        End Get
        Set(ByVal Value As String)
            lcl_ESPRODDO = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer properties are concatenated into SQL directly, without CorrigeDecimal, because their
    ''' text carries no decimal separator.
    ''' </summary>
    Private lcl_DESPACHO As Integer
    Public Property DESPACHO() As Integer
        Get
            DESPACHO = lcl_DESPACHO
        End Get
        Set(ByVal Value As Integer)
            lcl_DESPACHO = Value
        End Set
    End Property

    Private lcl_HORAGRAB As Integer
    Public Property HORAGRAB() As Integer
        Get
            HORAGRAB = lcl_HORAGRAB
        End Get
        Set(ByVal Value As Integer)
            lcl_HORAGRAB = Value
        End Set
    End Property

    Private lcl_RUTCONTACT As String
    Public Property RUTCONTACT() As String
        Get
            RUTCONTACT = lcl_RUTCONTACT
        End Get
        Set(ByVal Value As String)
            lcl_RUTCONTACT = Value
        End Set
    End Property

    Private lcl_SUBTIDO As String
    Public Property SUBTIDO() As String
        Get
            SUBTIDO = lcl_SUBTIDO
        End Get
        Set(ByVal Value As String)
            lcl_SUBTIDO = Value
        End Set
    End Property

    Private lcl_TIDOELEC As Boolean
    Public Property TIDOELEC() As Boolean
        Get
            TIDOELEC = lcl_TIDOELEC
        End Get
        Set(ByVal Value As Boolean)
            lcl_TIDOELEC = Value
        End Set
    End Property

    Private lcl_ESDOIMP As String
    Public Property ESDOIMP() As String
        Get
            ESDOIMP = lcl_ESDOIMP
        End Get
        Set(ByVal Value As String)
            lcl_ESDOIMP = Value
        End Set
    End Property

    Private lcl_CUOGASDIF As Integer
    Public Property CUOGASDIF() As Integer
        Get
            CUOGASDIF = lcl_CUOGASDIF
        End Get
        Set(ByVal Value As Integer)
            lcl_CUOGASDIF = Value
        End Set
    End Property

    Private lcl_BODESTI As String
    Public Property BODESTI() As String
        Get
            BODESTI = lcl_BODESTI
        End Get
        Set(ByVal Value As String)
            lcl_BODESTI = Value
        End Set
    End Property

    Private lcl_PROYECTO As String
    Public Property PROYECTO() As String
        Get
            PROYECTO = lcl_PROYECTO
        End Get
        Set(ByVal Value As String)
            lcl_PROYECTO = Value
        End Set
    End Property

    Private lcl_FECHATRIB As DateTime
    Public Property FECHATRIB() As DateTime
        Get
            FECHATRIB = lcl_FECHATRIB
        End Get
        Set(ByVal Value As DateTime)
            lcl_FECHATRIB = Value
        End Set
    End Property

    Private lcl_NUMOPERVEN As Integer
    Public Property NUMOPERVEN() As Integer
        Get
            NUMOPERVEN = lcl_NUMOPERVEN
        End Get
        Set(ByVal Value As Integer)
            lcl_NUMOPERVEN = Value
        End Set
    End Property

    Private lcl_BLOQUEAPAG As String
    Public Property BLOQUEAPAG() As String
        Get
            BLOQUEAPAG = lcl_BLOQUEAPAG
        End Get
        Set(ByVal Value As String)
            lcl_BLOQUEAPAG = Value
        End Set
    End Property

    Private lcl_VALORRET As Double
    Public Property VALORRET() As Double
        Get
            VALORRET = lcl_VALORRET
        End Get
        Set(ByVal Value As Double)
            lcl_VALORRET = Value
        End Set
    End Property

    Private lcl_FLIQUIFCV As DateTime
    Public Property FLIQUIFCV() As DateTime
        Get
            FLIQUIFCV = lcl_FLIQUIFCV
        End Get
        Set(ByVal Value As DateTime)
            lcl_FLIQUIFCV = Value
        End Set
    End Property

    Private lcl_VADEIVDO As Double
    Public Property VADEIVDO() As Double
        Get
            VADEIVDO = lcl_VADEIVDO
        End Get
        Set(ByVal Value As Double)
            lcl_VADEIVDO = Value
        End Set
    End Property

    Private lcl_KOCANAL As String
    Public Property KOCANAL() As String
        Get
            KOCANAL = lcl_KOCANAL
        End Get
        Set(ByVal Value As String)
            lcl_KOCANAL = Value
        End Set
    End Property

    Private lcl_KOCRYPT As String
    Public Property KOCRYPT() As String
        Get
            KOCRYPT = lcl_KOCRYPT
        End Get
        Set(ByVal Value As String)
            lcl_KOCRYPT = Value
        End Set
    End Property

    Private lcl_LEYZONA As String
    Public Property LEYZONA() As String
        Get
            LEYZONA = lcl_LEYZONA
        End Get
        Set(ByVal Value As String)
            lcl_LEYZONA = Value
        End Set
    End Property

    Private lcl_KOSIFIC As String
    Public Property KOSIFIC() As String
        Get
            KOSIFIC = lcl_KOSIFIC
        End Get
        Set(ByVal Value As String)
            lcl_KOSIFIC = Value
        End Set
    End Property

    Private lcl_LISACTIVA As String
    Public Property LISACTIVA() As String
        Get
            LISACTIVA = lcl_LISACTIVA
        End Get
        Set(ByVal Value As String)
            lcl_LISACTIVA = Value
        End Set
    End Property

    Private lcl_KOFUAUTO As String
    Public Property KOFUAUTO() As String
        Get
            KOFUAUTO = lcl_KOFUAUTO
        End Get
        Set(ByVal Value As String)
            lcl_KOFUAUTO = Value
        End Set
    End Property

    Private lcl_SUENDOFI As String
    Public Property SUENDOFI() As String
        Get
            SUENDOFI = lcl_SUENDOFI
        End Get
        Set(ByVal Value As String)
            lcl_SUENDOFI = Value
        End Set
    End Property

    Private lcl_VAIVDOZF As Double
    Public Property VAIVDOZF() As Double
        Get
            VAIVDOZF = lcl_VAIVDOZF
        End Get
        Set(ByVal Value As Double)
            lcl_VAIVDOZF = Value
        End Set
    End Property

    Private lcl_ENDOMANDA As String
    Public Property ENDOMANDA() As String
        Get
            ENDOMANDA = lcl_ENDOMANDA
        End Get
        Set(ByVal Value As String)
            lcl_ENDOMANDA = Value
        End Set
    End Property

    Private lcl_FLUVTCALZA As String
    Public Property FLUVTCALZA() As String
        Get
            FLUVTCALZA = lcl_FLUVTCALZA
        End Get
        Set(ByVal Value As String)
            lcl_FLUVTCALZA = Value
        End Set
    End Property

    Private lcl_ARCHIXML As String
    Public Property ARCHIXML() As String
        Get
            ARCHIXML = lcl_ARCHIXML
        End Get
        Set(ByVal Value As String)
            lcl_ARCHIXML = Value
        End Set
    End Property

    Private lcl_IDXML As Integer
    Public Property IDXML() As Integer
        Get
            IDXML = lcl_IDXML
        End Get
        Set(ByVal Value As Integer)
            lcl_IDXML = Value
        End Set
    End Property

    Private lcl_SERIENUDO As String
    Public Property SERIENUDO() As String
        Get
            SERIENUDO = lcl_SERIENUDO
        End Get
        Set(ByVal Value As String)
            lcl_SERIENUDO = Value
        End Set
    End Property

    Private lcl_VALORAJU As Integer
    Public Property VALORAJU() As Integer
        Get
            VALORAJU = lcl_VALORAJU
        End Get
        Set(ByVal Value As Integer)
            lcl_VALORAJU = Value
        End Set
    End Property

    Private lcl_PODETRAC As Double
    Public Property PODETRAC() As Double
        Get
            PODETRAC = lcl_PODETRAC
        End Get
        Set(ByVal Value As Double)
            lcl_PODETRAC = Value
        End Set
    End Property

    Private lcl_DETRACCION As Double
    Public Property DETRACCION() As Double
        Get
            DETRACCION = lcl_DETRACCION
        End Get
        Set(ByVal Value As Double)
            lcl_DETRACCION = Value
        End Set
    End Property

    Private lcl_TIPOOPCOM As String
    Public Property TIPOOPCOM() As String
        Get
            TIPOOPCOM = lcl_TIPOOPCOM
        End Get
        Set(ByVal Value As String)
            lcl_TIPOOPCOM = Value
        End Set
    End Property

    Private lcl_CREFIYAF As String
    Public Property CREFIYAF() As String
        Get
            CREFIYAF = lcl_CREFIYAF
        End Get
        Set(ByVal Value As String)
            lcl_CREFIYAF = Value
        End Set
    End Property

    Private lcl_NRODETRAC As String
    Public Property NRODETRAC() As String
        Get
            NRODETRAC = lcl_NRODETRAC
        End Get
        Set(ByVal Value As String)
            lcl_NRODETRAC = Value
        End Set
    End Property

    Private lcl_IDPDAENCA As Integer
    Public Property IDPDAENCA() As Integer
        Get
            IDPDAENCA = lcl_IDPDAENCA
        End Get
        Set(ByVal Value As Integer)
            lcl_IDPDAENCA = Value
        End Set
    End Property


    ''' <summary>
    ''' Snapshot of the row count: the Fill result in RecargaDatosTabla, or Datos.Rows.Count in
    ''' CuentaRegistros.
    ''' </summary>
    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    ''' <summary>
    ''' Takes a full connection string. It is stored and applied to oCon, and parsed only to pick
    ''' out Provider and Data Source, so the ProveedorDeDatos and DireccionDatos setters can later
    ''' rebuild a string from them.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal Value As String)
            lcl_ConnectionString = Value

            ' OleDbConnectionStringBuilder throws on malformed text. That happens after
            ' lcl_ConnectionString has already been replaced but before oCon receives the value.
            Dim auxConnectionString As New OleDbConnectionStringBuilder(Value)
            lcl_ProveedorDeDatos = auxConnectionString.Provider
            lcl_DireccionDatos = auxConnectionString.DataSource
            oCon.ConnectionString = Value
        End Set

    End Property

    ''' <summary>
    ''' Reports lcl_Tabla, which no query in this class reads.
    ''' </summary>
    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the whole connection string from the stored Data Source and this provider. With
    ''' DireccionDatos srv, the result is Data Source=srv whatever provider is given. Other keys
    ''' from an earlier ConnectionString assignment are dropped.
    ''' </summary>
    Public Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal Value As String)
            lcl_ProveedorDeDatos = Value
            Dim auxConnectionString As New OleDbConnectionStringBuilder
            auxConnectionString.DataSource = lcl_DireccionDatos
            auxConnectionString.Provider = lcl_ProveedorDeDatos
            ' Provider is set and then removed, so the builder's output never carries it; the
            ' provider survives only in lcl_ProveedorDeDatos and in what ProveedorDeDatos returns.
            auxConnectionString.Remove("Provider")
            lcl_ConnectionString = auxConnectionString.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Same rebuild as ProveedorDeDatos. Setting srv2 yields Data Source=srv2 and replaces any
    ''' other keys the connection string held.
    ''' </summary>
    Public Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal Value As String)
            lcl_DireccionDatos = Value
            Dim auxConnectionString As New OleDbConnectionStringBuilder
            auxConnectionString.DataSource = lcl_DireccionDatos
            auxConnectionString.Provider = lcl_ProveedorDeDatos
            auxConnectionString.Remove("Provider")
            lcl_ConnectionString = auxConnectionString.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    ''' <summary>
    ''' Only stores the text; the next EjecutaQry or RecargaDatosTabla applies it. Setting it twice
    ''' before either call keeps just the second value, since the first is overwritten rather than
    ''' appended.
    ''' </summary>
    Public Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(ByVal Value As String)
            lcl_ParametrosConexion = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns how many Datos rows have this IDMAEEDO and loads the first of them into the fields.
    ''' lcl_Indice does not change, so a later MoveNext or Cancelar works from the previous
    ''' position, not the found row. With zero matches the fields stay as they were.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String) As Integer
        Dim vDatos() As DataRow = Datos.Select("IDMAEEDO = '" & sValorClave & "'")
        Buscar = vDatos.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(vDatos(0)))
        End If
    End Function

    ''' <summary>
    ''' Searches any column. The name is wrapped in brackets so that names needing quoting still
    ''' parse in the filter. Single quotes in the value are doubled so it compares as a literal:
    ''' it's becomes 'it''s'.
    ''' </summary>
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        Dim vDatos() As DataRow = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Buscar = vDatos.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(vDatos(0)))
        End If
    End Function

    ''' <summary>
    ''' Numeric values go into the filter without quotes. Integer and Long text has no decimal
    ''' separator, so no culture correction is applied here or in the Long overload.
    ''' </summary>
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        Dim vDatos() As DataRow = Datos.Select("[" & sCampo & "] = " & iValorClave)
        Buscar = vDatos.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(vDatos(0)))
        End If
    End Function

    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        Dim vDatos() As DataRow = Datos.Select("[" & sCampo & "] = " & lValorClave)
        Buscar = vDatos.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(vDatos(0)))
        End If
    End Function

    ''' <summary>
    ''' The Double passes through CorrigeDecimal because DataTable filter expressions expect a
    ''' point: 3,5 under a comma culture is written as 3.5.
    ''' </summary>
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim vDatos() As DataRow = Datos.Select("[" & sCampo & "] = " & CorrigeDecimal(dValorClave))
        Buscar = vDatos.Count
        If Buscar > 0 Then
            CargaDatos(Datos.Rows.IndexOf(vDatos(0)))
        End If
    End Function

    ''' <summary>
    ''' Next key candidate: column 0 of the last row in Datos plus 1, or 0 for an empty table. A
    ''' last row holding 41 gives 42. Only the last row in Datos order is examined.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        NuevoIndice = 0
        If Datos.Rows.Count = 0 Then
            NuevoIndice = 0
        Else
            NuevoIndice = Datos.Rows(Datos.Rows.Count - 1)(0) + 1
        End If
    End Function

    ''' <summary>
    ''' Inserts the current fields as a new MAEEDO row and returns the rows affected: 1 on success,
    ''' 0 when the command throws. oCon.Open sits outside the Try, so a failure to connect reaches
    ''' the caller as an exception rather than a message box.
    ''' </summary>
    Public Function Agregar() As Integer
        oCon.Open()
        ' The adapter only holds the command. Update is never called; ExecuteNonQuery runs the
        ' INSERT directly on the already open oCon.
        With New SqlDataAdapter("", oCon)
            ' The column list and the VALUES list must stay in the same order and length. Adding a
            ' field to one and not the other shifts every later value into the wrong column, or
            ' makes the counts differ so the command fails.
            .InsertCommand = New SqlCommand("INSERT INTO MAEEDO " & _
                                            "(IDMAEEDO,EMPRESA,TIDO,NUDO,ENDO,SUENDO,ENDOFI,TIGEDO,SUDO,LUVTDO,FEEMDO,KOFUDO,ESDO,ESPGDO,CAPRCO,CAPRAD,CAPREX,CAPRNC,MEARDO,MODO,TIMODO,TAMODO,NUCTAP,VACTDTNEDO,VACTDTBRDO,NUIVDO,POIVDO,VAIVDO,NUIMDO,VAIMDO,VANEDO,VABRDO,POPIDO,VAPIDO,FE01VEDO,FEULVEDO,NUVEDO,VAABDO,MARCA,FEER,NUTRANSMI,NUCOCO,KOTU,LIBRO,LCLV,ESFADO,KOTRPCVH,NULICO,PERIODO,NUDONODEFI,TRANSMASI,POIVARET,VAIVARET,RESUMEN,LAHORA,KOFUAUDO,KOOPDO,ESPRODDO,DESPACHO,HORAGRAB,RUTCONTACT,SUBTIDO,TIDOELEC,ESDOIMP,CUOGASDIF,BODESTI,PROYECTO,FECHATRIB,NUMOPERVEN,BLOQUEAPAG,VALORRET,FLIQUIFCV,VADEIVDO,KOCANAL,KOCRYPT,LEYZONA,KOSIFIC,LISACTIVA,KOFUAUTO,SUENDOFI,VAIVDOZF,ENDOMANDA,FLUVTCALZA,ARCHIXML,IDXML,SERIENUDO,VALORAJU,PODETRAC,DETRACCION,TIPOOPCOM,CREFIYAF,NRODETRAC,IDPDAENCA)" & _
                                            "VALUES(" & lcl_IDMAEEDO & ",'" & lcl_EMPRESA & "','" & lcl_TIDO & "','" & lcl_NUDO & "','" & lcl_ENDO & "','" & lcl_SUENDO & "','" & lcl_ENDOFI & "','" & lcl_TIGEDO & "','" & lcl_SUDO & "','" & lcl_LUVTDO & "','" & lcl_FEEMDO.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & lcl_KOFUDO & "','" & lcl_ESDO & "','" & lcl_ESPGDO & "'," & CorrigeDecimal(lcl_CAPRCO) & "," & CorrigeDecimal(lcl_CAPRAD) & "," & CorrigeDecimal(lcl_CAPREX) & "," & CorrigeDecimal(lcl_CAPRNC) & ",'" & lcl_MEARDO & "','" & lcl_MODO & "','" & lcl_TIMODO & "'," & CorrigeDecimal(lcl_TAMODO) & "," & CorrigeDecimal(lcl_NUCTAP) & "," & CorrigeDecimal(lcl_VACTDTNEDO) & "," & CorrigeDecimal(lcl_VACTDTBRDO) & "," & CorrigeDecimal(lcl_NUIVDO) & "," & CorrigeDecimal(lcl_POIVDO) & "," & CorrigeDecimal(lcl_VAIVDO) & "," & CorrigeDecimal(lcl_NUIMDO) & "," & CorrigeDecimal(lcl_VAIMDO) & "," & CorrigeDecimal(lcl_VANEDO) & "," & CorrigeDecimal(lcl_VABRDO) & "," & CorrigeDecimal(lcl_POPIDO) & "," & CorrigeDecimal(lcl_VAPIDO) & ",'" & lcl_FE01VEDO.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & lcl_FEULVEDO.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & CorrigeDecimal(lcl_NUVEDO) & "," & CorrigeDecimal(lcl_VAABDO) & ",'" & lcl_MARCA & "','" & lcl_FEER.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & lcl_NUTRANSMI & "','" & lcl_NUCOCO & "','" & lcl_KOTU & "','" & lcl_LIBRO & "','" & lcl_LCLV.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & lcl_ESFADO & "','" & lcl_KOTRPCVH & "','" & lcl_NULICO & "','" & lcl_PERIODO & "'," & CInt(lcl_NUDONODEFI).ToString & ",'" & lcl_TRANSMASI & "'," & CorrigeDecimal(lcl_POIVARET) & "," & CorrigeDecimal(lcl_VAIVARET) & ",'" & lcl_RESUMEN & "','" & lcl_LAHORA.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & lcl_KOFUAUDO & "','" & lcl_KOOPDO & "','" & lcl_ESPRODDO & "'," & lcl_DESPACHO & "," & lcl_HORAGRAB & ",'" & lcl_RUTCONTACT & "','" & lcl_SUBTIDO & "'," & CInt(lcl_TIDOELEC).ToString & ",'" & lcl_ESDOIMP & "'," & lcl_CUOGASDIF & ",'" & lcl_BODESTI & "','" & lcl_PROYECTO & "','" & lcl_FECHATRIB.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & lcl_NUMOPERVEN & ",'" & lcl_BLOQUEAPAG & "'," & CorrigeDecimal(lcl_VALORRET) & ",'" & lcl_FLIQUIFCV.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & CorrigeDecimal(lcl_VADEIVDO) & ",'" & lcl_KOCANAL & "','" & lcl_KOCRYPT & "','" & lcl_LEYZONA & "','" & lcl_KOSIFIC & "','" & lcl_LISACTIVA & "','" & lcl_KOFUAUTO & "','" & lcl_SUENDOFI & "'," & CorrigeDecimal(lcl_VAIVDOZF) & ",'" & lcl_ENDOMANDA & "','" & lcl_FLUVTCALZA & "','" & lcl_ARCHIXML & "'," & lcl_IDXML & ",'" & lcl_SERIENUDO & "'," & lcl_VALORAJU & "," & CorrigeDecimal(lcl_PODETRAC) & "," & CorrigeDecimal(lcl_DETRACCION) & ",'" & lcl_TIPOOPCOM & "','" & lcl_CREFIYAF & "','" & lcl_NRODETRAC & "'," & lcl_IDPDAENCA & ")", oCon)
            Try
                Agregar = .InsertCommand.ExecuteNonQuery()
            Catch ex As Exception
                ' The error is shown to the user and then swallowed; the caller sees only the 0
                ' return.
                MsgBox(ex.Message)
                Agregar = 0
            End Try
            .Dispose()
        End With
        oCon.Close()
        ' When Datos was empty, the whole table is reloaded and its first row loaded instead of
        ' appending, even if the insert failed. The fields are then replaced by that first row,
        ' which need not be the inserted record, and Nuevo stays True in this branch.
        If Datos.Rows.Count = 0 Then
            RecargaDatosTabla()
            MoveFirst()
        ElseIf Agregar > 0 Then
            ' On a successful insert into a non-empty Datos, a new row with the same values
            ' mirrors it, so Datos matches the database without a reload. lcl_Indice does not move
            ' to it and CantidadRegistros is not updated.
            Dim aFila As DataRow = Datos.NewRow
            With aFila
                ' BeginEdit and EndEdit group the column assignments into one edit. Every column
                ' named here must exist in Datos for the bang assignments to succeed.
                .BeginEdit()
                !IDMAEEDO = lcl_IDMAEEDO
                !EMPRESA = lcl_EMPRESA
                !TIDO = lcl_TIDO
                !NUDO = lcl_NUDO
                !ENDO = lcl_ENDO
                !SUENDO = lcl_SUENDO
                !ENDOFI = lcl_ENDOFI
                !TIGEDO = lcl_TIGEDO
                !SUDO = lcl_SUDO
                !LUVTDO = lcl_LUVTDO
                !FEEMDO = lcl_FEEMDO
                !KOFUDO = lcl_KOFUDO
                !ESDO = lcl_ESDO
                !ESPGDO = lcl_ESPGDO
                !CAPRCO = lcl_CAPRCO
                !CAPRAD = lcl_CAPRAD
                !CAPREX = lcl_CAPREX
                !CAPRNC = lcl_CAPRNC
                !MEARDO = lcl_MEARDO
                !MODO = lcl_MODO
                !TIMODO = lcl_TIMODO
                !TAMODO = lcl_TAMODO
                !NUCTAP = lcl_NUCTAP
                !VACTDTNEDO = lcl_VACTDTNEDO
                !VACTDTBRDO = lcl_VACTDTBRDO
                !NUIVDO = lcl_NUIVDO
                !POIVDO = lcl_POIVDO
                !VAIVDO = lcl_VAIVDO
                !NUIMDO = lcl_NUIMDO
                !VAIMDO = lcl_VAIMDO
                !VANEDO = lcl_VANEDO
                !VABRDO = lcl_VABRDO
                !POPIDO = lcl_POPIDO
                !VAPIDO = lcl_VAPIDO
                !FE01VEDO = lcl_FE01VEDO
                !FEULVEDO = lcl_FEULVEDO
                !NUVEDO = lcl_NUVEDO
                !VAABDO = lcl_VAABDO
                !MARCA = lcl_MARCA
                !FEER = lcl_FEER
                !NUTRANSMI = lcl_NUTRANSMI
                !NUCOCO = lcl_NUCOCO
                !KOTU = lcl_KOTU
                !LIBRO = lcl_LIBRO
                !LCLV = lcl_LCLV
                !ESFADO = lcl_ESFADO
                !KOTRPCVH = lcl_KOTRPCVH
                !NULICO = lcl_NULICO
                !PERIODO = lcl_PERIODO
                !NUDONODEFI = lcl_NUDONODEFI
                !TRANSMASI = lcl_TRANSMASI
                !POIVARET = lcl_POIVARET
                !VAIVARET = lcl_VAIVARET
                !RESUMEN = lcl_RESUMEN
                !LAHORA = lcl_LAHORA
                !KOFUAUDO = lcl_KOFUAUDO
                !KOOPDO = lcl_KOOPDO
                !ESPRODDO = lcl_ESPRODDO
                !DESPACHO = lcl_DESPACHO
                !HORAGRAB = lcl_HORAGRAB
                !RUTCONTACT = lcl_RUTCONTACT
                !SUBTIDO = lcl_SUBTIDO
                !TIDOELEC = lcl_TIDOELEC
                !ESDOIMP = lcl_ESDOIMP
                !CUOGASDIF = lcl_CUOGASDIF
                !BODESTI = lcl_BODESTI
                !PROYECTO = lcl_PROYECTO
                !FECHATRIB = lcl_FECHATRIB
                !NUMOPERVEN = lcl_NUMOPERVEN
                !BLOQUEAPAG = lcl_BLOQUEAPAG
                !VALORRET = lcl_VALORRET
                !FLIQUIFCV = lcl_FLIQUIFCV
                !VADEIVDO = lcl_VADEIVDO
                !KOCANAL = lcl_KOCANAL
                !KOCRYPT = lcl_KOCRYPT
                !LEYZONA = lcl_LEYZONA
                !KOSIFIC = lcl_KOSIFIC
                !LISACTIVA = lcl_LISACTIVA
                !KOFUAUTO = lcl_KOFUAUTO
                !SUENDOFI = lcl_SUENDOFI
                !VAIVDOZF = lcl_VAIVDOZF
                !ENDOMANDA = lcl_ENDOMANDA
                !FLUVTCALZA = lcl_FLUVTCALZA
                !ARCHIXML = lcl_ARCHIXML
                !IDXML = lcl_IDXML
                !SERIENUDO = lcl_SERIENUDO
                !VALORAJU = lcl_VALORAJU
                !PODETRAC = lcl_PODETRAC
                !DETRACCION = lcl_DETRACCION
                !TIPOOPCOM = lcl_TIPOOPCOM
                !CREFIYAF = lcl_CREFIYAF
                !NRODETRAC = lcl_NRODETRAC
                !IDPDAENCA = lcl_IDPDAENCA
                .EndEdit()
            End With
            ' Rows.Add marks the row Added; unlike Guardar, no AcceptChanges follows, so that row
            ' state remains.
            Datos.Rows.Add(aFila)
            lcl_Nuevo = False
        End If
    End Function

    ''' <summary>
    ''' Writes the current fields over the database row whose IDMAEEDO equals lcl_IDMAEEDO and
    ''' returns the rows affected. The WHERE uses the same value that SET writes into IDMAEEDO, so
    ''' the key itself cannot be changed this way. Changing IDMAEEDO in the fields simply targets a
    ''' different row, or none.
    ''' </summary>
    Public Function Guardar() As Integer
        Dim vDatos() As DataRow
        oCon.Open()
        With New SqlDataAdapter("", oCon)
            ' Every column is rewritten, not just the edited ones. Fields still at their cleared
            ' values because a narrower SELECT left them unloaded therefore overwrite what the
            ' database held.
            .UpdateCommand = New SqlCommand("UPDATE MAEEDO " & _
                            "SET MAEEDO.IDMAEEDO = " & lcl_IDMAEEDO & ", MAEEDO.EMPRESA = '" & lcl_EMPRESA & "', MAEEDO.TIDO = '" & lcl_TIDO & "', MAEEDO.NUDO = '" & lcl_NUDO & "', MAEEDO.ENDO = '" & lcl_ENDO & "', MAEEDO.SUENDO = '" & lcl_SUENDO & "', MAEEDO.ENDOFI = '" & lcl_ENDOFI & "', MAEEDO.TIGEDO = '" & lcl_TIGEDO & "', MAEEDO.SUDO = '" & lcl_SUDO & "', MAEEDO.LUVTDO = '" & lcl_LUVTDO & "', MAEEDO.FEEMDO = '" & lcl_FEEMDO.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEEDO.KOFUDO = '" & lcl_KOFUDO & "', MAEEDO.ESDO = '" & lcl_ESDO & "', MAEEDO.ESPGDO = '" & lcl_ESPGDO & "', MAEEDO.CAPRCO = " & CorrigeDecimal(lcl_CAPRCO) & ", MAEEDO.CAPRAD = " & CorrigeDecimal(lcl_CAPRAD) & ", MAEEDO.CAPREX = " & CorrigeDecimal(lcl_CAPREX) & ", MAEEDO.CAPRNC = " & CorrigeDecimal(lcl_CAPRNC) & ", MAEEDO.MEARDO = '" & lcl_MEARDO & "', MAEEDO.MODO = '" & lcl_MODO & "', MAEEDO.TIMODO = '" & lcl_TIMODO & "', MAEEDO.TAMODO = " & CorrigeDecimal(lcl_TAMODO) & ", MAEEDO.NUCTAP = " & CorrigeDecimal(lcl_NUCTAP) & ", MAEEDO.VACTDTNEDO = " & CorrigeDecimal(lcl_VACTDTNEDO) & ", MAEEDO.VACTDTBRDO = " & CorrigeDecimal(lcl_VACTDTBRDO) & ", MAEEDO.NUIVDO = " & CorrigeDecimal(lcl_NUIVDO) & ", MAEEDO.POIVDO = " & CorrigeDecimal(lcl_POIVDO) & ", MAEEDO.VAIVDO = " & CorrigeDecimal(lcl_VAIVDO) & ", MAEEDO.NUIMDO = " & CorrigeDecimal(lcl_NUIMDO) & ", MAEEDO.VAIMDO = " & CorrigeDecimal(lcl_VAIMDO) & ", MAEEDO.VANEDO = " & CorrigeDecimal(lcl_VANEDO) & ", MAEEDO.VABRDO = " & CorrigeDecimal(lcl_VABRDO) & ", MAEEDO.POPIDO = " & CorrigeDecimal(lcl_POPIDO) & ", MAEEDO.VAPIDO = " & CorrigeDecimal(lcl_VAPIDO) & ", MAEEDO.FE01VEDO = '" & lcl_FE01VEDO.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEEDO.FEULVEDO = '" & lcl_FEULVEDO.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEEDO.NUVEDO = " & CorrigeDecimal(lcl_NUVEDO) & ", MAEEDO.VAABDO = " & CorrigeDecimal(lcl_VAABDO) & ", MAEEDO.MARCA = '" & lcl_MARCA & "', MAEEDO.FEER = '" & lcl_FEER.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEEDO.NUTRANSMI = '" & lcl_NUTRANSMI & "', MAEEDO.NUCOCO = '" & lcl_NUCOCO & "', MAEEDO.KOTU = '" & lcl_KOTU & "', MAEEDO.LIBRO = '" & lcl_LIBRO & "', MAEEDO.LCLV = '" & lcl_LCLV.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEEDO.ESFADO = '" & lcl_ESFADO & "', MAEEDO.KOTRPCVH = '" & lcl_KOTRPCVH & "', MAEEDO.NULICO = '" & lcl_NULICO & "', MAEEDO.PERIODO = '" & lcl_PERIODO & "', MAEEDO.NUDONODEFI = " & CInt(lcl_NUDONODEFI).ToString & ", MAEEDO.TRANSMASI = '" & lcl_TRANSMASI & "', MAEEDO.POIVARET = " & CorrigeDecimal(lcl_POIVARET) & ", MAEEDO.VAIVARET = " & CorrigeDecimal(lcl_VAIVARET) & ", MAEEDO.RESUMEN = '" & lcl_RESUMEN & "', MAEEDO.LAHORA = '" & lcl_LAHORA.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEEDO.KOFUAUDO = '" & lcl_KOFUAUDO & "', MAEEDO.KOOPDO = '" & lcl_KOOPDO & "', MAEEDO.ESPRODDO = '" & lcl_ESPRODDO & "', MAEEDO.DESPACHO = " & lcl_DESPACHO & ", MAEEDO.HORAGRAB = " & lcl_HORAGRAB & ", MAEEDO.RUTCONTACT = '" & lcl_RUTCONTACT & "', MAEEDO.SUBTIDO = '" & lcl_SUBTIDO & "', MAEEDO.TIDOELEC = " & CInt(lcl_TIDOELEC).ToString & ", MAEEDO.ESDOIMP = '" & lcl_ESDOIMP & "', MAEEDO.CUOGASDIF = " & lcl_CUOGASDIF & ", MAEEDO.BODESTI = '" & lcl_BODESTI & "', MAEEDO.PROYECTO = '" & lcl_PROYECTO & "', MAEEDO.FECHATRIB = '" & lcl_FECHATRIB.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEEDO.NUMOPERVEN = " & lcl_NUMOPERVEN & ", MAEEDO.BLOQUEAPAG = '" & lcl_BLOQUEAPAG & "', MAEEDO.VALORRET = " & CorrigeDecimal(lcl_VALORRET) & ", MAEEDO.FLIQUIFCV = '" & lcl_FLIQUIFCV.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "', MAEEDO.VADEIVDO = " & CorrigeDecimal(lcl_VADEIVDO) & ", MAEEDO.KOCANAL = '" & lcl_KOCANAL & "', MAEEDO.KOCRYPT = '" & lcl_KOCRYPT & "', MAEEDO.LEYZONA = '" & lcl_LEYZONA & "', MAEEDO.KOSIFIC = '" & lcl_KOSIFIC & "', MAEEDO.LISACTIVA = '" & lcl_LISACTIVA & "', MAEEDO.KOFUAUTO = '" & lcl_KOFUAUTO & "', MAEEDO.SUENDOFI = '" & lcl_SUENDOFI & "', MAEEDO.VAIVDOZF = " & CorrigeDecimal(lcl_VAIVDOZF) & ", MAEEDO.ENDOMANDA = '" & lcl_ENDOMANDA & "', MAEEDO.FLUVTCALZA = '" & lcl_FLUVTCALZA & "', MAEEDO.ARCHIXML = '" & lcl_ARCHIXML & "', MAEEDO.IDXML = " & lcl_IDXML & ", MAEEDO.SERIENUDO = '" & lcl_SERIENUDO & "', MAEEDO.VALORAJU = " & lcl_VALORAJU & ", MAEEDO.PODETRAC = " & CorrigeDecimal(lcl_PODETRAC) & ", MAEEDO.DETRACCION = " & CorrigeDecimal(lcl_DETRACCION) & ", MAEEDO.TIPOOPCOM = '" & lcl_TIPOOPCOM & "', MAEEDO.CREFIYAF = '" & lcl_CREFIYAF & "', MAEEDO.NRODETRAC = '" & lcl_NRODETRAC & "', MAEEDO.IDPDAENCA = " & lcl_IDPDAENCA & " WHERE MAEEDO.IDMAEEDO = " & lcl_IDMAEEDO & "", oCon)
            Try
                ' Returns 0 both when the command throws and when no row has this key, so the
                ' caller cannot tell the two apart from the result.
                Guardar = .UpdateCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Guardar = 0
            End Try
            .Dispose()
        End With
        oCon.Close()
        ' A failed or zero-row update leaves Datos untouched, so it still matches the database.
        If Guardar = 0 Then Exit Function
        ' Finds the cached copy by key. If Datos no longer holds it, for example after a SELECT
        ' through EjecutaQry that excluded it, only the database has changed.
        vDatos = Datos.Select("IDMAEEDO = '" & lcl_IDMAEEDO & "'")
        If vDatos.Length = 0 Then Exit Function
        vDatos(0).BeginEdit()
        vDatos(0)("IDMAEEDO") = lcl_IDMAEEDO
        vDatos(0)("EMPRESA") = lcl_EMPRESA
        vDatos(0)("TIDO") = lcl_TIDO
        vDatos(0)("NUDO") = lcl_NUDO
        vDatos(0)("ENDO") = lcl_ENDO
        vDatos(0)("SUENDO") = lcl_SUENDO
        vDatos(0)("ENDOFI") = lcl_ENDOFI
        vDatos(0)("TIGEDO") = lcl_TIGEDO
        vDatos(0)("SUDO") = lcl_SUDO
        vDatos(0)("LUVTDO") = lcl_LUVTDO
        vDatos(0)("FEEMDO") = lcl_FEEMDO
        vDatos(0)("KOFUDO") = lcl_KOFUDO
        vDatos(0)("ESDO") = lcl_ESDO
        vDatos(0)("ESPGDO") = lcl_ESPGDO
        vDatos(0)("CAPRCO") = lcl_CAPRCO
        vDatos(0)("CAPRAD") = lcl_CAPRAD
        vDatos(0)("CAPREX") = lcl_CAPREX
        vDatos(0)("CAPRNC") = lcl_CAPRNC
        vDatos(0)("MEARDO") = lcl_MEARDO
        vDatos(0)("MODO") = lcl_MODO
        vDatos(0)("TIMODO") = lcl_TIMODO
        vDatos(0)("TAMODO") = lcl_TAMODO
        vDatos(0)("NUCTAP") = lcl_NUCTAP
        vDatos(0)("VACTDTNEDO") = lcl_VACTDTNEDO
        vDatos(0)("VACTDTBRDO") = lcl_VACTDTBRDO
        vDatos(0)("NUIVDO") = lcl_NUIVDO
        vDatos(0)("POIVDO") = lcl_POIVDO
        vDatos(0)("VAIVDO") = lcl_VAIVDO
        vDatos(0)("NUIMDO") = lcl_NUIMDO
        vDatos(0)("VAIMDO") = lcl_VAIMDO
        vDatos(0)("VANEDO") = lcl_VANEDO
        vDatos(0)("VABRDO") = lcl_VABRDO
        vDatos(0)("POPIDO") = lcl_POPIDO
        vDatos(0)("VAPIDO") = lcl_VAPIDO
        vDatos(0)("FE01VEDO") = lcl_FE01VEDO
        vDatos(0)("FEULVEDO") = lcl_FEULVEDO
        vDatos(0)("NUVEDO") = lcl_NUVEDO
        vDatos(0)("VAABDO") = lcl_VAABDO
        vDatos(0)("MARCA") = lcl_MARCA
        vDatos(0)("FEER") = lcl_FEER
        vDatos(0)("NUTRANSMI") = lcl_NUTRANSMI
        vDatos(0)("NUCOCO") = lcl_NUCOCO
        vDatos(0)("KOTU") = lcl_KOTU
        vDatos(0)("LIBRO") = lcl_LIBRO
        vDatos(0)("LCLV") = lcl_LCLV
        vDatos(0)("ESFADO") = lcl_ESFADO
        vDatos(0)("KOTRPCVH") = lcl_KOTRPCVH
        vDatos(0)("NULICO") = lcl_NULICO
        vDatos(0)("PERIODO") = lcl_PERIODO
        vDatos(0)("NUDONODEFI") = lcl_NUDONODEFI
        vDatos(0)("TRANSMASI") = lcl_TRANSMASI
        vDatos(0)("POIVARET") = lcl_POIVARET
        vDatos(0)("VAIVARET") = lcl_VAIVARET
        vDatos(0)("RESUMEN") = lcl_RESUMEN
        vDatos(0)("LAHORA") = lcl_LAHORA
        vDatos(0)("KOFUAUDO") = lcl_KOFUAUDO
        vDatos(0)("KOOPDO") = lcl_KOOPDO
        vDatos(0)("ESPRODDO") = lcl_ESPRODDO
        vDatos(0)("DESPACHO") = lcl_DESPACHO
        vDatos(0)("HORAGRAB") = lcl_HORAGRAB
        vDatos(0)("RUTCONTACT") = lcl_RUTCONTACT
        vDatos(0)("SUBTIDO") = lcl_SUBTIDO
        vDatos(0)("TIDOELEC") = lcl_TIDOELEC
        vDatos(0)("ESDOIMP") = lcl_ESDOIMP
        vDatos(0)("CUOGASDIF") = lcl_CUOGASDIF
        vDatos(0)("BODESTI") = lcl_BODESTI
        vDatos(0)("PROYECTO") = lcl_PROYECTO
        vDatos(0)("FECHATRIB") = lcl_FECHATRIB
        vDatos(0)("NUMOPERVEN") = lcl_NUMOPERVEN
        vDatos(0)("BLOQUEAPAG") = lcl_BLOQUEAPAG
        vDatos(0)("VALORRET") = lcl_VALORRET
        vDatos(0)("FLIQUIFCV") = lcl_FLIQUIFCV
        vDatos(0)("VADEIVDO") = lcl_VADEIVDO
        vDatos(0)("KOCANAL") = lcl_KOCANAL
        vDatos(0)("KOCRYPT") = lcl_KOCRYPT
        vDatos(0)("LEYZONA") = lcl_LEYZONA
        vDatos(0)("KOSIFIC") = lcl_KOSIFIC
        vDatos(0)("LISACTIVA") = lcl_LISACTIVA
        vDatos(0)("KOFUAUTO") = lcl_KOFUAUTO
        vDatos(0)("SUENDOFI") = lcl_SUENDOFI
        vDatos(0)("VAIVDOZF") = lcl_VAIVDOZF
        vDatos(0)("ENDOMANDA") = lcl_ENDOMANDA
        vDatos(0)("FLUVTCALZA") = lcl_FLUVTCALZA
        vDatos(0)("ARCHIXML") = lcl_ARCHIXML
        vDatos(0)("IDXML") = lcl_IDXML
        vDatos(0)("SERIENUDO") = lcl_SERIENUDO
        vDatos(0)("VALORAJU") = lcl_VALORAJU
        vDatos(0)("PODETRAC") = lcl_PODETRAC
        vDatos(0)("DETRACCION") = lcl_DETRACCION
        vDatos(0)("TIPOOPCOM") = lcl_TIPOOPCOM
        vDatos(0)("CREFIYAF") = lcl_CREFIYAF
        vDatos(0)("NRODETRAC") = lcl_NRODETRAC
        vDatos(0)("IDPDAENCA") = lcl_IDPDAENCA
        vDatos(0).EndEdit()
        ' AcceptChanges marks the row Unchanged, since the database already holds these values.
        vDatos(0).AcceptChanges()
    End Function

    ''' <summary>
    ''' Deletes the database row with the current IDMAEEDO and, when that affects a row, removes the
    ''' first Datos row with that key. lcl_Indice and the fields stay as they were, so the deleted
    ''' record's values remain loaded until the next move or CargaDatos call. lcl_Indice may then
    ''' point at the following row or past the end.
    ''' </summary>
    Public Function Eliminar() As Integer
        Dim vDatos() As DataRow
        oCon.Open()
        With New SqlDataAdapter("", oCon)
            ' The delete hits every database row with this key, and the return value counts them
            ' all, while Datos loses only its first match.
            .DeleteCommand = New SqlCommand("DELETE FROM MAEEDO WHERE IDMAEEDO = " & lcl_IDMAEEDO & "", oCon)
            Try
                Eliminar = .DeleteCommand.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.Message)
                Eliminar = 0
            End Try
            ' The Datos lookup runs even when the delete threw; the removal itself requires
            ' Eliminar > 0.
            vDatos = Datos.Select("IDMAEEDO = '" & lcl_IDMAEEDO & "'")
            If Eliminar > 0 AndAlso vDatos.Length > 0 Then Datos.Rows.Remove(vDatos(0))
            .Dispose()
        End With
        oCon.Close()

    End Function

    ''' <summary>
    ''' Runs caller-supplied SQL, choosing how by its first six characters, lowercased. Anything
    ''' else runs nothing and returns 0, including leading spaces or another keyword such as exec: '
    ''' select' yields '  sele', which matches no case.
    ''' </summary>
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        EjecutaQry = 0
        ' Pending ParametrosConexion text is applied before connecting, the same way
        ' RecargaDatosTabla does it.
        If lcl_ParametrosConexion <> "" Then
            ' Appended with no separator added, then cleared so the next call does not append it
            ' again.
            lcl_ConnectionString += lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        oCon.Open()
        With New SqlDataAdapter("", oCon)
            Select Case LCase(Left(StringQry, 6))
                Case "select"
                    ' An adapter built with empty text already has a SelectCommand on oCon, so
                    ' only its text needs setting. Fill returns the number of rows loaded.
                    ' lcl_Indice, CantidadRegistros and the fields are not updated here;
                    ' CuentaRegistros and a Move method bring them in line.
                    .SelectCommand.CommandText = StringQry
                    ' Rows.Clear keeps the existing columns. Fill adds any new columns, and
                    ' columns the query does not return are left null in the new rows, which
                    ' CargaDatos turns into cleared values.
                    Datos.Rows.Clear()
                    Try
                        EjecutaQry = .Fill(Datos)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                ' INSERT, UPDATE and DELETE run directly and return the rows affected. On an error
                ' the message is shown and the result stays 0. Datos is not changed by these
                ' branches, so it can differ from the database until reloaded.
                Case "insert"
                    .InsertCommand = New SqlCommand(StringQry, oCon)
                    Try
                        EjecutaQry = .InsertCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                Case "update"
                    .UpdateCommand = New SqlCommand(StringQry, oCon)
                    Try
                        EjecutaQry = .UpdateCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                Case "delete"
                    .DeleteCommand = New SqlCommand(StringQry, oCon)
                    Try
                        EjecutaQry = .DeleteCommand.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
            End Select
            .Dispose()
        End With
        ' Fill leaves a connection open if it was already open, so this Close is what releases it
        ' in every branch.
        oCon.Close()
    End Function


    ''' <summary>
    ''' Field initializers run before this body, so lcl_ConnectionString already holds sConexion
    ''' here. Only if that is empty is a string built from the DireccionDatos and ProveedorDeDatos
    ''' fields, which still hold their initial values. oCon receives whichever string results.
    ''' </summary>
    Public Sub New()
        Dim auxConnectionString As New OleDbConnectionStringBuilder
        auxConnectionString.DataSource = lcl_DireccionDatos
        auxConnectionString.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = auxConnectionString.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString
    End Sub

    ''' <summary>
    ''' Reloads the whole MAEEDO table into Datos and records the count. Fill opens oCon if it is
    ''' closed and closes it again afterwards, so the explicit Close matters only when the
    ''' connection was already open.
    ''' </summary>
    Public Sub RecargaDatosTabla()

        If lcl_ParametrosConexion <> "" Then
            lcl_ConnectionString += lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If
        With New SqlDataAdapter("SELECT * FROM MAEEDO", oCon)
            ' Clear removes the rows but keeps the columns, so Fill maps the new rows onto the
            ' existing schema and adds any columns it lacks.
            Datos.Clear()
            lcl_CantidadRegistros = .Fill(Datos)
            .Dispose()
        End With
        oCon.Close()
        ' Points lcl_Indice at row 0, or -1 when the table is empty, without loading it. The
        ' fields keep their earlier values until a Move or CargaDatos call, and BOF and EOF are
        ' not reset.
        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the snapshot after Datos changes outside RecargaDatosTabla, for example after
    ''' Agregar appends a row or a SELECT through EjecutaQry replaces the rows.
    ''' </summary>
    Public Sub CuentaRegistros()
        lcl_CantidadRegistros = Datos.Rows.Count
    End Sub


    ''' <summary>
    ''' Replaces every occurrence of the culture's decimal separator with a point. Replace starting
    ''' at position 1 with no count limit changes all matches, and text already using points passes
    ''' through unchanged.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        Dim vRetorno As String = ""
        ' My.Application.Culture is the culture that the implicit number-to-string conversion in
        ' the numeric overloads follows, so the separator looked for is the one that conversion
        ' produced.
        Dim DecimalActual As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If DecimalActual <> "." Then
            vRetorno = Replace(vOriginal, DecimalActual, ".", 1)
        Else
            vRetorno = vOriginal
        End If
        Return vRetorno
    End Function

    ''' <summary>
    ''' Same steps as the Double overload, applied to a Single value.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        Dim vRetorno As String = ""
        Dim DecimalActual As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If DecimalActual <> "." Then
            vRetorno = vOriginal
            vRetorno = Replace(vRetorno, DecimalActual, ".", 1)
        Else
            vRetorno = vOriginal
        End If
        Return vRetorno
    End Function

    ''' <summary>
    ''' Turns a Double into SQL-ready text: the implicit conversion formats it in the current
    ''' culture, then the separator is swapped. Under a comma culture 1234,56 becomes 1234.56 and
    ''' 1,5E+20 becomes 1.5E+20. This conversion emits no group separators, so the swap cannot hit
    ''' one.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        Dim vRetorno As String = ""
        Dim DecimalActual As String = My.Application.Culture.NumberFormat.NumberDecimalSeparator
        If DecimalActual <> "." Then
            ' This assignment is the implicit Double-to-String conversion that applies the
            ' culture's separator, which the Replace on the next line swaps for a point.
            vRetorno = vOriginal
            vRetorno = Replace(vRetorno, DecimalActual, ".", 1)
        Else
            vRetorno = vOriginal
        End If
        Return vRetorno
    End Function

End Class
