' Keeps the rows of the KASIDDO table in the DataTable Datos and shows one row at a time through a
' private field per column, each with a matching property. RecargaDatosTabla, or a SELECT run
' through EjecutaQry, fills Datos. MoveFirst, MoveNext, MovePrevious, MoveLast, the Indice setter
' and Buscar then copy one row into the fields through CargaDatos, which first clears them with
' LimpiaDatos. Agregar, Guardar and Eliminar build INSERT, UPDATE and DELETE text from the fields,
' run it on the shared connection oCon, and then repeat the change in Datos. Agregar, Guardar,
' Eliminar and EjecutaQry open oCon themselves and close it before they return, so oCon must be
' closed when one of them is called. The connection string must be settled beforehand through
' ConnectionString, ProveedorDeDatos, DireccionDatos or ParametrosConexion.
Imports System.Data.SqlClient

Public Class clsTablaKASIDDO


#Region "Declaraciones"
    ''' <summary>
    ''' Starts as the value of sConexion. ConnectionString, ProveedorDeDatos, DireccionDatos,
    ''' EjecutaQry and RecargaDatosTabla later replace or extend it, and each of them copies the
    ''' result into oCon as well, so this field and oCon.ConnectionString stay equal after each of
    ''' those calls.
    ''' </summary>
    Private lcl_ConnectionString As String = sConexion
    Private lcl_Tabla As String = "KASIDDO"
    ''' <summary>
    ''' Data Source taken from the last string given to ConnectionString, or set directly through
    ''' DireccionDatos. The ProveedorDeDatos and DireccionDatos setters rebuild the whole connection
    ''' string from this value and the provider.
    ''' </summary>
    Private lcl_DireccionDatos As String = ""
    ''' <summary>
    ''' Text that EjecutaQry or RecargaDatosTabla append once to the connection string, after which
    ''' they empty it. It starts as Nothing, and Visual Basic compares Nothing as equal to an empty
    ''' string, so nothing is appended until a caller sets it.
    ''' </summary>
    Private lcl_ParametrosConexion As String
    Private lcl_ProveedorDeDatos As String = ""
    ''' <summary>
    ''' Position in Datos of the row now loaded into the fields, with -1 meaning no row. The Move
    ''' methods keep it between 0 and Count - 1, but the Indice setter, Cancelar and
    ''' RecargaDatosTabla also set it, and Eliminar leaves it unchanged after removing a row, so it
    ''' is not guaranteed to be in range.
    ''' </summary>
    Private lcl_Indice As Integer = -1
    ''' <summary>
    ''' Row count as of the last RecargaDatosTabla or CuentaRegistros. EjecutaQry, Agregar and
    ''' Eliminar change Datos without updating it, so the bound that the Indice setter checks can
    ''' lag behind Count until CuentaRegistros is called.
    ''' </summary>
    Private lcl_CantidadRegistros As Integer
    ''' <summary>
    ''' BOF and EOF are set only by the four Move methods. BOF becomes True after MovePrevious at
    ''' the first row, and EOF after MoveNext at the last row. Both become True when MoveFirst or
    ''' MoveLast finds Datos empty. The Indice setter, Buscar, CargaDatos and RecargaDatosTabla
    ''' leave both flags as they were.
    ''' </summary>
    Private lcl_BOF As Boolean
    Private lcl_EOF As Boolean
    ''' <summary>
    ''' Collection whose items EjecutaQry attaches as SqlParameter objects to whatever statement it
    ''' runs. The collection is kept between calls, so the same parameters apply to every later
    ''' query until the caller replaces or empties it.
    ''' </summary>
    Private lcl_Parametros As New Collection
    ''' <summary>
    ''' Name of the key column. Buscar(String), Guardar and Eliminar write IDMAEDDO into their
    ''' filters and WHERE clauses directly.
    ''' </summary>
    Private lcl_CampoClave As String = "IDMAEDDO"

#End Region

#Region "Campos"
    ''' <summary>
    ''' One field per KASIDDO column, with the column's name after the prefix. LimpiaDatos,
    ''' CargaDatos, Agregar (both the SQL text and the local row), Guardar (both the SQL text and
    ''' the local row) and the Propiedades region each list the fields one by one, so a new column
    ''' needs a line in each of those places, in a matching form. Numbers with decimals are Double
    ''' except SEMILLA, which is Decimal, and whole numbers are Integer.
    ''' </summary>
    Private lcl_IDMAEDDO As Integer
    Private lcl_IDMAEEDO As Integer
    Private lcl_ARCHIRST As String
    Private lcl_IDRST As Integer
    Private lcl_EMPRESA As String
    Private lcl_TIDO As String
    Private lcl_NUDO As String
    Private lcl_ENDO As String
    Private lcl_SUENDO As String
    Private lcl_ENDOFI As String
    Private lcl_LILG As String
    Private lcl_NULIDO As String
    Private lcl_SULIDO As String
    Private lcl_LUVTLIDO As String
    Private lcl_BOSULIDO As String
    Private lcl_KOFULIDO As String
    Private lcl_NULILG As String
    Private lcl_PRCT As Boolean
    Private lcl_TICT As String
    Private lcl_TIPR As String
    Private lcl_NUSEPR As String
    Private lcl_KOPRCT As String
    Private lcl_UDTRPR As Double
    Private lcl_RLUDPR As Double
    Private lcl_CAPRCO1 As Double
    Private lcl_CAPRAD1 As Double
    Private lcl_CAPREX1 As Double
    Private lcl_CAPRNC1 As Double
    Private lcl_UD01PR As String
    Private lcl_CAPRCO2 As Double
    Private lcl_CAPRAD2 As Double
    Private lcl_CAPREX2 As Double
    Private lcl_CAPRNC2 As Double
    Private lcl_UD02PR As String
    Private lcl_KOLTPR As String
    Private lcl_MOPPPR As String
    Private lcl_TIMOPPPR As String
    Private lcl_TAMOPPPR As Double
    Private lcl_PPPRNELT As Double
    Private lcl_PPPRNE As Double
    Private lcl_PPPRBRLT As Double
    Private lcl_PPPRBR As Double
    Private lcl_NUDTLI As Double
    Private lcl_PODTGLLI As Double
    Private lcl_VADTNELI As Double
    Private lcl_VADTBRLI As Double
    Private lcl_POIVLI As Double
    Private lcl_VAIVLI As Double
    Private lcl_NUIMLI As Double
    Private lcl_POIMGLLI As Double
    Private lcl_VAIMLI As Double
    Private lcl_VANELI As Double
    Private lcl_VABRLI As Double
    Private lcl_TIGELI As String
    Private lcl_EMPREPA As String
    Private lcl_TIDOPA As String
    Private lcl_NUDOPA As String
    Private lcl_ENDOPA As String
    Private lcl_NULIDOPA As String
    Private lcl_LLEVADESP As Double
    ''' <summary>
    ''' The five Date fields (FEEMLI, FEERLI, FVENLOTE, FCRELOTE and FEERLIMODI) cannot hold a null.
    ''' After LimpiaDatos they hold DateTime.MinValue, and a record started with NuevoRegistro keeps
    ''' that value unless the caller sets the date.
    ''' </summary>
    Private lcl_FEEMLI As Date
    Private lcl_FEERLI As Date
    Private lcl_PPPRPM As Double
    Private lcl_OPERACION As String
    Private lcl_CODMAQ As String
    Private lcl_ESLIDO As String
    Private lcl_PPPRNERE1 As Double
    Private lcl_PPPRNERE2 As Double
    Private lcl_ESFALI As String
    Private lcl_CAFACO As Double
    Private lcl_CAFAAD As Double
    Private lcl_CAFAEX As Double
    Private lcl_CMLIDO As Double
    Private lcl_NULOTE As String
    Private lcl_FVENLOTE As Date
    Private lcl_ARPROD As String
    Private lcl_NULIPROD As String
    Private lcl_NUCOCO As String
    Private lcl_NULICO As String
    Private lcl_PERIODO As String
    Private lcl_FCRELOTE As Date
    Private lcl_SUBLOTE As String
    Private lcl_NOKOPR As String
    Private lcl_ALTERNAT As String
    Private lcl_PRENDIDO As Boolean
    Private lcl_OBSERVA As String
    Private lcl_KOFUAULIDO As String
    Private lcl_KOOPLIDO As String
    Private lcl_MGLTPR As Double
    Private lcl_PPOPPR As Double
    Private lcl_TIPOMG As Double
    Private lcl_ESPRODLI As String
    Private lcl_CAPRODCO As Double
    Private lcl_CAPRODAD As Double
    Private lcl_CAPRODEX As Double
    Private lcl_CAPRODRE As Double
    Private lcl_TASADORIG As Double
    Private lcl_CUOGASDIF As Integer
    ''' <summary>
    ''' The one Decimal field in the class. LimpiaDatos assigns Nothing, which for Decimal is 0, and
    ''' CargaDatos converts a DBNull to 0 the same way.
    ''' </summary>
    Private lcl_SEMILLA As Decimal
    Private lcl_PROYECTO As String
    Private lcl_POTENCIA As Double
    Private lcl_HUMEDAD As Double
    Private lcl_IDTABITPRE As Integer
    Private lcl_IDODDGDV As Integer
    Private lcl_LINCONDESP As Boolean
    Private lcl_PODEIVLI As Double
    Private lcl_VADEIVLI As Double
    Private lcl_PRIIDETIQ As Integer
    Private lcl_KOLORESCA As String
    Private lcl_KOENVASE As String
    Private lcl_PPPRPMSUC As Double
    Private lcl_PPPRPMIFRS As Double
    Private lcl_COSTOTRIB As Double
    Private lcl_COSTOIFRS As Double
    Private lcl_SUENDOFI As String
    Private lcl_COMISION As Double
    Private lcl_FLUVTCALZA As String
    Private lcl_FEERLIMODI As Date
#End Region

#Region "Metodos"
    ''' <summary>
    ''' Holds every row read from KASIDDO. Navigation, Buscar and the local copies made by Agregar,
    ''' Guardar and Eliminar all work on it. Its columns come from the first Fill and survive Clear
    ''' and Rows.Clear, so a later SELECT that returns other columns adds them next to the existing
    ''' ones.
    ''' </summary>
    Public Datos As New Data.DataTable                      'Defino el Datatable local
    ''' <summary>
    ''' The single connection used by every database method in the class. Calling Open on it while
    ''' it is already open throws InvalidOperationException, so calls to Agregar, Guardar, Eliminar
    ''' and EjecutaQry must not overlap.
    ''' </summary>
    Public oCon As New Data.SqlClient.SqlConnection      'Conexion local (limpia)

    ''' <summary>
    ''' Flag kept for callers. NuevoRegistro sets it. Cancelar clears it, and so does Agregar after
    ''' adding a row to a Datos that already had rows. No method in this class reads it to choose
    ''' between Agregar and Guardar.
    ''' </summary>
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
    ''' Replacing the collection changes what the next EjecutaQry attaches. Each item must be a
    ''' SqlParameter whose name matches a placeholder in the query text.
    ''' </summary>
    Public Property Parametros() As Collection
        Get
            Return lcl_Parametros
        End Get
        Set(value As Collection)
            lcl_Parametros = value
        End Set
    End Property

    ''' <summary>
    ''' Clears every field so that the properties can be filled for a new row. Datos, lcl_Indice and
    ''' the database are untouched until Agregar writes the values.
    ''' </summary>
    Public Sub NuevoRegistro()
        lcl_Nuevo = True
        LimpiaDatos()
    End Sub

    ''' <summary>
    ''' Discards unsaved property changes by reloading the row at lcl_Indice. When lcl_Indice is -1
    ''' or beyond the last row, CargaDatos finds nothing and the fields stay cleared. BOF and EOF
    ''' are left as they were.
    ''' </summary>
    Public Sub Cancelar()
        lcl_Nuevo = False
        LimpiaDatos()
        CargaDatos(lcl_Indice)
    End Sub

    ''' <summary>
    ''' Counts Datos.Rows on each read, so unlike CantidadRegistros it already includes rows added
    ''' by Agregar or EjecutaQry and excludes rows removed by Eliminar.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = Datos.Rows.Count
        End Get
    End Property


    Public ReadOnly Property BOF() As Boolean
        Get
            BOF = lcl_BOF
        End Get
    End Property

    ''' <summary>
    ''' Typical loop: MoveFirst, then process the fields and call MoveNext until EOF is True. With 3
    ''' rows the loop processes indexes 0, 1 and 2. The next MoveNext finds 2 &gt;= 2 and sets EOF
    ''' without reloading. With 0 rows, MoveFirst has already set EOF, so the loop body never runs.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = lcl_EOF
        End Get
    End Property

    Public Property Indice() As Integer
        Get
            Indice = lcl_Indice
        End Get
        Set(ByVal value As Integer)
            ' Moves to a row without touching BOF and EOF. The only check is against
            ' CantidadRegistros, so negative values and the value CantidadRegistros itself get
            ' through. For those, CargaDatos finds no row and clears the fields, while lcl_Indice
            ' keeps the value. Example: with 5 rows loaded, 5 clears the fields and 6 is ignored.
            If value > lcl_CantidadRegistros Then Exit Property
            lcl_Indice = value
            CargaDatos(value)
        End Set
    End Property

    ''' <summary>
    ''' Copies row vIndice of Datos into the fields, clearing them first. An index that is negative,
    ''' too large or used on an empty Datos therefore leaves every field at its LimpiaDatos value
    ''' instead of the previous row's. lcl_Indice is not changed here; callers set it themselves.
    ''' </summary>
    Public Sub CargaDatos(ByVal vIndice As Integer)

        LimpiaDatos()

        ' Any one of the three conditions returns early, with the fields already cleared by the
        ' call above.
        If Datos.Rows.Count = 0 Or vIndice >= Datos.Rows.Count Or vIndice < 0 Then Exit Sub

        ' Each column is read only when Datos has it. After EjecutaQry("SELECT IDMAEDDO, NUDO FROM
        ' KASIDDO") on an empty Datos, only these two fields are filled and the rest keep their
        ' cleared values. IIf evaluates both branches and returns Object, which is converted to
        ' the field's type on assignment. A DBNull becomes the fallback given, and a value that
        ' cannot convert throws InvalidCastException.
        If Datos.Columns.Contains("IDMAEDDO") Then lcl_IDMAEDDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDMAEDDO")), 0, Datos.Rows(vIndice).Item("IDMAEDDO"))
        If Datos.Columns.Contains("IDMAEEDO") Then lcl_IDMAEEDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDMAEEDO")), 0, Datos.Rows(vIndice).Item("IDMAEEDO"))
        If Datos.Columns.Contains("ARCHIRST") Then lcl_ARCHIRST = IIf(IsDBNull(Datos.Rows(vIndice).Item("ARCHIRST")), "", Datos.Rows(vIndice).Item("ARCHIRST"))
        If Datos.Columns.Contains("IDRST") Then lcl_IDRST = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDRST")), 0, Datos.Rows(vIndice).Item("IDRST"))
        If Datos.Columns.Contains("EMPRESA") Then lcl_EMPRESA = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMPRESA")), "", Datos.Rows(vIndice).Item("EMPRESA"))
        If Datos.Columns.Contains("TIDO") Then lcl_TIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIDO")), "", Datos.Rows(vIndice).Item("TIDO"))
        If Datos.Columns.Contains("NUDO") Then lcl_NUDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDO")), "", Datos.Rows(vIndice).Item("NUDO"))
        If Datos.Columns.Contains("ENDO") Then lcl_ENDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDO")), "", Datos.Rows(vIndice).Item("ENDO"))
        If Datos.Columns.Contains("SUENDO") Then lcl_SUENDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUENDO")), "", Datos.Rows(vIndice).Item("SUENDO"))
        If Datos.Columns.Contains("ENDOFI") Then lcl_ENDOFI = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDOFI")), "", Datos.Rows(vIndice).Item("ENDOFI"))
        If Datos.Columns.Contains("LILG") Then lcl_LILG = IIf(IsDBNull(Datos.Rows(vIndice).Item("LILG")), "", Datos.Rows(vIndice).Item("LILG"))
        If Datos.Columns.Contains("NULIDO") Then lcl_NULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULIDO")), "", Datos.Rows(vIndice).Item("NULIDO"))
        If Datos.Columns.Contains("SULIDO") Then lcl_SULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("SULIDO")), "", Datos.Rows(vIndice).Item("SULIDO"))
        If Datos.Columns.Contains("LUVTLIDO") Then lcl_LUVTLIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("LUVTLIDO")), "", Datos.Rows(vIndice).Item("LUVTLIDO"))
        If Datos.Columns.Contains("BOSULIDO") Then lcl_BOSULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("BOSULIDO")), "", Datos.Rows(vIndice).Item("BOSULIDO"))
        If Datos.Columns.Contains("KOFULIDO") Then lcl_KOFULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFULIDO")), "", Datos.Rows(vIndice).Item("KOFULIDO"))
        If Datos.Columns.Contains("NULILG") Then lcl_NULILG = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULILG")), "", Datos.Rows(vIndice).Item("NULILG"))
        ' Boolean columns fall back to False on DBNull. A numeric value would also convert, with
        ' any nonzero number giving True.
        If Datos.Columns.Contains("PRCT") Then lcl_PRCT = IIf(IsDBNull(Datos.Rows(vIndice).Item("PRCT")), False, Datos.Rows(vIndice).Item("PRCT"))
        If Datos.Columns.Contains("TICT") Then lcl_TICT = IIf(IsDBNull(Datos.Rows(vIndice).Item("TICT")), "", Datos.Rows(vIndice).Item("TICT"))
        If Datos.Columns.Contains("TIPR") Then lcl_TIPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPR")), "", Datos.Rows(vIndice).Item("TIPR"))
        If Datos.Columns.Contains("NUSEPR") Then lcl_NUSEPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUSEPR")), "", Datos.Rows(vIndice).Item("NUSEPR"))
        If Datos.Columns.Contains("KOPRCT") Then lcl_KOPRCT = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOPRCT")), "", Datos.Rows(vIndice).Item("KOPRCT"))
        If Datos.Columns.Contains("UDTRPR") Then lcl_UDTRPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("UDTRPR")), 0, Datos.Rows(vIndice).Item("UDTRPR"))
        If Datos.Columns.Contains("RLUDPR") Then lcl_RLUDPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("RLUDPR")), 0, Datos.Rows(vIndice).Item("RLUDPR"))
        If Datos.Columns.Contains("CAPRCO1") Then lcl_CAPRCO1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRCO1")), 0, Datos.Rows(vIndice).Item("CAPRCO1"))
        If Datos.Columns.Contains("CAPRAD1") Then lcl_CAPRAD1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRAD1")), 0, Datos.Rows(vIndice).Item("CAPRAD1"))
        If Datos.Columns.Contains("CAPREX1") Then lcl_CAPREX1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPREX1")), 0, Datos.Rows(vIndice).Item("CAPREX1"))
        If Datos.Columns.Contains("CAPRNC1") Then lcl_CAPRNC1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRNC1")), 0, Datos.Rows(vIndice).Item("CAPRNC1"))
        If Datos.Columns.Contains("UD01PR") Then lcl_UD01PR = IIf(IsDBNull(Datos.Rows(vIndice).Item("UD01PR")), "", Datos.Rows(vIndice).Item("UD01PR"))
        If Datos.Columns.Contains("CAPRCO2") Then lcl_CAPRCO2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRCO2")), 0, Datos.Rows(vIndice).Item("CAPRCO2"))
        If Datos.Columns.Contains("CAPRAD2") Then lcl_CAPRAD2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRAD2")), 0, Datos.Rows(vIndice).Item("CAPRAD2"))
        If Datos.Columns.Contains("CAPREX2") Then lcl_CAPREX2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPREX2")), 0, Datos.Rows(vIndice).Item("CAPREX2"))
        If Datos.Columns.Contains("CAPRNC2") Then lcl_CAPRNC2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRNC2")), 0, Datos.Rows(vIndice).Item("CAPRNC2"))
        If Datos.Columns.Contains("UD02PR") Then lcl_UD02PR = IIf(IsDBNull(Datos.Rows(vIndice).Item("UD02PR")), "", Datos.Rows(vIndice).Item("UD02PR"))
        If Datos.Columns.Contains("KOLTPR") Then lcl_KOLTPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOLTPR")), "", Datos.Rows(vIndice).Item("KOLTPR"))
        If Datos.Columns.Contains("MOPPPR") Then lcl_MOPPPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("MOPPPR")), "", Datos.Rows(vIndice).Item("MOPPPR"))
        If Datos.Columns.Contains("TIMOPPPR") Then lcl_TIMOPPPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIMOPPPR")), "", Datos.Rows(vIndice).Item("TIMOPPPR"))
        If Datos.Columns.Contains("TAMOPPPR") Then lcl_TAMOPPPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("TAMOPPPR")), 0, Datos.Rows(vIndice).Item("TAMOPPPR"))
        If Datos.Columns.Contains("PPPRNELT") Then lcl_PPPRNELT = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRNELT")), 0, Datos.Rows(vIndice).Item("PPPRNELT"))
        If Datos.Columns.Contains("PPPRNE") Then lcl_PPPRNE = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRNE")), 0, Datos.Rows(vIndice).Item("PPPRNE"))
        If Datos.Columns.Contains("PPPRBRLT") Then lcl_PPPRBRLT = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRBRLT")), 0, Datos.Rows(vIndice).Item("PPPRBRLT"))
        If Datos.Columns.Contains("PPPRBR") Then lcl_PPPRBR = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRBR")), 0, Datos.Rows(vIndice).Item("PPPRBR"))
        If Datos.Columns.Contains("NUDTLI") Then lcl_NUDTLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDTLI")), 0, Datos.Rows(vIndice).Item("NUDTLI"))
        If Datos.Columns.Contains("PODTGLLI") Then lcl_PODTGLLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("PODTGLLI")), 0, Datos.Rows(vIndice).Item("PODTGLLI"))
        If Datos.Columns.Contains("VADTNELI") Then lcl_VADTNELI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VADTNELI")), 0, Datos.Rows(vIndice).Item("VADTNELI"))
        If Datos.Columns.Contains("VADTBRLI") Then lcl_VADTBRLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VADTBRLI")), 0, Datos.Rows(vIndice).Item("VADTBRLI"))
        If Datos.Columns.Contains("POIVLI") Then lcl_POIVLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("POIVLI")), 0, Datos.Rows(vIndice).Item("POIVLI"))
        If Datos.Columns.Contains("VAIVLI") Then lcl_VAIVLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAIVLI")), 0, Datos.Rows(vIndice).Item("VAIVLI"))
        If Datos.Columns.Contains("NUIMLI") Then lcl_NUIMLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUIMLI")), 0, Datos.Rows(vIndice).Item("NUIMLI"))
        If Datos.Columns.Contains("POIMGLLI") Then lcl_POIMGLLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("POIMGLLI")), 0, Datos.Rows(vIndice).Item("POIMGLLI"))
        If Datos.Columns.Contains("VAIMLI") Then lcl_VAIMLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VAIMLI")), 0, Datos.Rows(vIndice).Item("VAIMLI"))
        If Datos.Columns.Contains("VANELI") Then lcl_VANELI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VANELI")), 0, Datos.Rows(vIndice).Item("VANELI"))
        If Datos.Columns.Contains("VABRLI") Then lcl_VABRLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VABRLI")), 0, Datos.Rows(vIndice).Item("VABRLI"))
        If Datos.Columns.Contains("TIGELI") Then lcl_TIGELI = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIGELI")), "", Datos.Rows(vIndice).Item("TIGELI"))
        If Datos.Columns.Contains("EMPREPA") Then lcl_EMPREPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("EMPREPA")), "", Datos.Rows(vIndice).Item("EMPREPA"))
        If Datos.Columns.Contains("TIDOPA") Then lcl_TIDOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIDOPA")), "", Datos.Rows(vIndice).Item("TIDOPA"))
        If Datos.Columns.Contains("NUDOPA") Then lcl_NUDOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUDOPA")), "", Datos.Rows(vIndice).Item("NUDOPA"))
        If Datos.Columns.Contains("ENDOPA") Then lcl_ENDOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("ENDOPA")), "", Datos.Rows(vIndice).Item("ENDOPA"))
        If Datos.Columns.Contains("NULIDOPA") Then lcl_NULIDOPA = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULIDOPA")), "", Datos.Rows(vIndice).Item("NULIDOPA"))
        If Datos.Columns.Contains("LLEVADESP") Then lcl_LLEVADESP = IIf(IsDBNull(Datos.Rows(vIndice).Item("LLEVADESP")), 0, Datos.Rows(vIndice).Item("LLEVADESP"))
        ' A DBNull date takes the literal fallback written here, converted from String to Date,
        ' whereas LimpiaDatos gives Date fields Nothing. A date column that is null in the
        ' database can therefore load a different value than the one a freshly cleared record
        ' holds.
        If Datos.Columns.Contains("FEEMLI") Then lcl_FEEMLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEEMLI")), "#12:00:00#", Datos.Rows(vIndice).Item("FEEMLI"))
        If Datos.Columns.Contains("FEERLI") Then lcl_FEERLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEERLI")), "#12:00:00#", Datos.Rows(vIndice).Item("FEERLI"))
        If Datos.Columns.Contains("PPPRPM") Then lcl_PPPRPM = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRPM")), 0, Datos.Rows(vIndice).Item("PPPRPM"))
        If Datos.Columns.Contains("OPERACION") Then lcl_OPERACION = IIf(IsDBNull(Datos.Rows(vIndice).Item("OPERACION")), "", Datos.Rows(vIndice).Item("OPERACION"))
        If Datos.Columns.Contains("CODMAQ") Then lcl_CODMAQ = IIf(IsDBNull(Datos.Rows(vIndice).Item("CODMAQ")), "", Datos.Rows(vIndice).Item("CODMAQ"))
        If Datos.Columns.Contains("ESLIDO") Then lcl_ESLIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESLIDO")), "", Datos.Rows(vIndice).Item("ESLIDO"))
        If Datos.Columns.Contains("PPPRNERE1") Then lcl_PPPRNERE1 = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRNERE1")), 0, Datos.Rows(vIndice).Item("PPPRNERE1"))
        If Datos.Columns.Contains("PPPRNERE2") Then lcl_PPPRNERE2 = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRNERE2")), 0, Datos.Rows(vIndice).Item("PPPRNERE2"))
        If Datos.Columns.Contains("ESFALI") Then lcl_ESFALI = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESFALI")), "", Datos.Rows(vIndice).Item("ESFALI"))
        If Datos.Columns.Contains("CAFACO") Then lcl_CAFACO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAFACO")), 0, Datos.Rows(vIndice).Item("CAFACO"))
        If Datos.Columns.Contains("CAFAAD") Then lcl_CAFAAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAFAAD")), 0, Datos.Rows(vIndice).Item("CAFAAD"))
        If Datos.Columns.Contains("CAFAEX") Then lcl_CAFAEX = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAFAEX")), 0, Datos.Rows(vIndice).Item("CAFAEX"))
        If Datos.Columns.Contains("CMLIDO") Then lcl_CMLIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CMLIDO")), 0, Datos.Rows(vIndice).Item("CMLIDO"))
        If Datos.Columns.Contains("NULOTE") Then lcl_NULOTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULOTE")), "", Datos.Rows(vIndice).Item("NULOTE"))
        If Datos.Columns.Contains("FVENLOTE") Then lcl_FVENLOTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("FVENLOTE")), "#12:00:00#", Datos.Rows(vIndice).Item("FVENLOTE"))
        If Datos.Columns.Contains("ARPROD") Then lcl_ARPROD = IIf(IsDBNull(Datos.Rows(vIndice).Item("ARPROD")), "", Datos.Rows(vIndice).Item("ARPROD"))
        If Datos.Columns.Contains("NULIPROD") Then lcl_NULIPROD = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULIPROD")), "", Datos.Rows(vIndice).Item("NULIPROD"))
        If Datos.Columns.Contains("NUCOCO") Then lcl_NUCOCO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NUCOCO")), "", Datos.Rows(vIndice).Item("NUCOCO"))
        If Datos.Columns.Contains("NULICO") Then lcl_NULICO = IIf(IsDBNull(Datos.Rows(vIndice).Item("NULICO")), "", Datos.Rows(vIndice).Item("NULICO"))
        If Datos.Columns.Contains("PERIODO") Then lcl_PERIODO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PERIODO")), "", Datos.Rows(vIndice).Item("PERIODO"))
        If Datos.Columns.Contains("FCRELOTE") Then lcl_FCRELOTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("FCRELOTE")), "#12:00:00#", Datos.Rows(vIndice).Item("FCRELOTE"))
        If Datos.Columns.Contains("SUBLOTE") Then lcl_SUBLOTE = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUBLOTE")), "", Datos.Rows(vIndice).Item("SUBLOTE"))
        If Datos.Columns.Contains("NOKOPR") Then lcl_NOKOPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("NOKOPR")), "", Datos.Rows(vIndice).Item("NOKOPR"))
        If Datos.Columns.Contains("ALTERNAT") Then lcl_ALTERNAT = IIf(IsDBNull(Datos.Rows(vIndice).Item("ALTERNAT")), "", Datos.Rows(vIndice).Item("ALTERNAT"))
        If Datos.Columns.Contains("PRENDIDO") Then lcl_PRENDIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PRENDIDO")), False, Datos.Rows(vIndice).Item("PRENDIDO"))
        If Datos.Columns.Contains("OBSERVA") Then lcl_OBSERVA = IIf(IsDBNull(Datos.Rows(vIndice).Item("OBSERVA")), "", Datos.Rows(vIndice).Item("OBSERVA"))
        If Datos.Columns.Contains("KOFUAULIDO") Then lcl_KOFUAULIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOFUAULIDO")), "", Datos.Rows(vIndice).Item("KOFUAULIDO"))
        If Datos.Columns.Contains("KOOPLIDO") Then lcl_KOOPLIDO = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOOPLIDO")), "", Datos.Rows(vIndice).Item("KOOPLIDO"))
        If Datos.Columns.Contains("MGLTPR") Then lcl_MGLTPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("MGLTPR")), 0, Datos.Rows(vIndice).Item("MGLTPR"))
        If Datos.Columns.Contains("PPOPPR") Then lcl_PPOPPR = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPOPPR")), 0, Datos.Rows(vIndice).Item("PPOPPR"))
        If Datos.Columns.Contains("TIPOMG") Then lcl_TIPOMG = IIf(IsDBNull(Datos.Rows(vIndice).Item("TIPOMG")), 0, Datos.Rows(vIndice).Item("TIPOMG"))
        If Datos.Columns.Contains("ESPRODLI") Then lcl_ESPRODLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("ESPRODLI")), "", Datos.Rows(vIndice).Item("ESPRODLI"))
        If Datos.Columns.Contains("CAPRODCO") Then lcl_CAPRODCO = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRODCO")), 0, Datos.Rows(vIndice).Item("CAPRODCO"))
        If Datos.Columns.Contains("CAPRODAD") Then lcl_CAPRODAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRODAD")), 0, Datos.Rows(vIndice).Item("CAPRODAD"))
        If Datos.Columns.Contains("CAPRODEX") Then lcl_CAPRODEX = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRODEX")), 0, Datos.Rows(vIndice).Item("CAPRODEX"))
        If Datos.Columns.Contains("CAPRODRE") Then lcl_CAPRODRE = IIf(IsDBNull(Datos.Rows(vIndice).Item("CAPRODRE")), 0, Datos.Rows(vIndice).Item("CAPRODRE"))
        If Datos.Columns.Contains("TASADORIG") Then lcl_TASADORIG = IIf(IsDBNull(Datos.Rows(vIndice).Item("TASADORIG")), 0, Datos.Rows(vIndice).Item("TASADORIG"))
        If Datos.Columns.Contains("CUOGASDIF") Then lcl_CUOGASDIF = IIf(IsDBNull(Datos.Rows(vIndice).Item("CUOGASDIF")), 0, Datos.Rows(vIndice).Item("CUOGASDIF"))
        If Datos.Columns.Contains("SEMILLA") Then lcl_SEMILLA = IIf(IsDBNull(Datos.Rows(vIndice).Item("SEMILLA")), 0, Datos.Rows(vIndice).Item("SEMILLA"))
        If Datos.Columns.Contains("PROYECTO") Then lcl_PROYECTO = IIf(IsDBNull(Datos.Rows(vIndice).Item("PROYECTO")), "", Datos.Rows(vIndice).Item("PROYECTO"))
        If Datos.Columns.Contains("POTENCIA") Then lcl_POTENCIA = IIf(IsDBNull(Datos.Rows(vIndice).Item("POTENCIA")), 0, Datos.Rows(vIndice).Item("POTENCIA"))
        If Datos.Columns.Contains("HUMEDAD") Then lcl_HUMEDAD = IIf(IsDBNull(Datos.Rows(vIndice).Item("HUMEDAD")), 0, Datos.Rows(vIndice).Item("HUMEDAD"))
        If Datos.Columns.Contains("IDTABITPRE") Then lcl_IDTABITPRE = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDTABITPRE")), 0, Datos.Rows(vIndice).Item("IDTABITPRE"))
        If Datos.Columns.Contains("IDODDGDV") Then lcl_IDODDGDV = IIf(IsDBNull(Datos.Rows(vIndice).Item("IDODDGDV")), 0, Datos.Rows(vIndice).Item("IDODDGDV"))
        If Datos.Columns.Contains("LINCONDESP") Then lcl_LINCONDESP = IIf(IsDBNull(Datos.Rows(vIndice).Item("LINCONDESP")), False, Datos.Rows(vIndice).Item("LINCONDESP"))
        If Datos.Columns.Contains("PODEIVLI") Then lcl_PODEIVLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("PODEIVLI")), 0, Datos.Rows(vIndice).Item("PODEIVLI"))
        If Datos.Columns.Contains("VADEIVLI") Then lcl_VADEIVLI = IIf(IsDBNull(Datos.Rows(vIndice).Item("VADEIVLI")), 0, Datos.Rows(vIndice).Item("VADEIVLI"))
        If Datos.Columns.Contains("PRIIDETIQ") Then lcl_PRIIDETIQ = IIf(IsDBNull(Datos.Rows(vIndice).Item("PRIIDETIQ")), 0, Datos.Rows(vIndice).Item("PRIIDETIQ"))
        If Datos.Columns.Contains("KOLORESCA") Then lcl_KOLORESCA = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOLORESCA")), "", Datos.Rows(vIndice).Item("KOLORESCA"))
        If Datos.Columns.Contains("KOENVASE") Then lcl_KOENVASE = IIf(IsDBNull(Datos.Rows(vIndice).Item("KOENVASE")), "", Datos.Rows(vIndice).Item("KOENVASE"))
        If Datos.Columns.Contains("PPPRPMSUC") Then lcl_PPPRPMSUC = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRPMSUC")), 0, Datos.Rows(vIndice).Item("PPPRPMSUC"))
        If Datos.Columns.Contains("PPPRPMIFRS") Then lcl_PPPRPMIFRS = IIf(IsDBNull(Datos.Rows(vIndice).Item("PPPRPMIFRS")), 0, Datos.Rows(vIndice).Item("PPPRPMIFRS"))
        If Datos.Columns.Contains("COSTOTRIB") Then lcl_COSTOTRIB = IIf(IsDBNull(Datos.Rows(vIndice).Item("COSTOTRIB")), 0, Datos.Rows(vIndice).Item("COSTOTRIB"))
        If Datos.Columns.Contains("COSTOIFRS") Then lcl_COSTOIFRS = IIf(IsDBNull(Datos.Rows(vIndice).Item("COSTOIFRS")), 0, Datos.Rows(vIndice).Item("COSTOIFRS"))
        If Datos.Columns.Contains("SUENDOFI") Then lcl_SUENDOFI = IIf(IsDBNull(Datos.Rows(vIndice).Item("SUENDOFI")), "", Datos.Rows(vIndice).Item("SUENDOFI"))
        If Datos.Columns.Contains("COMISION") Then lcl_COMISION = IIf(IsDBNull(Datos.Rows(vIndice).Item("COMISION")), 0, Datos.Rows(vIndice).Item("COMISION"))
        If Datos.Columns.Contains("FLUVTCALZA") Then lcl_FLUVTCALZA = IIf(IsDBNull(Datos.Rows(vIndice).Item("FLUVTCALZA")), "", Datos.Rows(vIndice).Item("FLUVTCALZA"))
        If Datos.Columns.Contains("FEERLIMODI") Then lcl_FEERLIMODI = IIf(IsDBNull(Datos.Rows(vIndice).Item("FEERLIMODI")), "#12:00:00#", Datos.Rows(vIndice).Item("FEERLIMODI"))
    End Sub

    ''' <summary>
    ''' Advances one row. When lcl_Indice &gt;= Count - 1, it only sets EOF and keeps the current
    ''' fields. Example: with 3 rows at index 1, it moves to 2 and loads it; at index 2 it sets EOF.
    ''' On an empty Datos, Count - 1 is -1, so any index sets EOF.
    ''' </summary>
    Public Sub MoveNext()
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

    ''' <summary>
    ''' Steps back one row. At index 0 or below it only sets BOF, so the first row stays loaded.
    ''' Example: at index 1 it loads row 0 and clears both flags, and the next call sets BOF without
    ''' reloading.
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

    ''' <summary>
    ''' Jumps to index Count - 1 and loads that row. On an empty Datos it sets both flags and leaves
    ''' lcl_Indice and the fields unchanged.
    ''' </summary>
    Public Sub MoveLast()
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

    ''' <summary>
    ''' Same as MoveLast but for index 0. Agregar's first-row branch calls it to load the row it has
    ''' just read back from the table.
    ''' </summary>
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
    ''' Resets every field to the default of its type: empty text, 0, False, or Nothing for the Date
    ''' and Decimal fields, which gives DateTime.MinValue and 0. CargaDatos, NuevoRegistro and
    ''' Cancelar call it so that values from an earlier row never remain in a column the next load
    ''' leaves untouched.
    ''' </summary>
    Private Sub LimpiaDatos()
        lcl_IDMAEDDO = 0
        lcl_IDMAEEDO = 0
        lcl_ARCHIRST = ""
        lcl_IDRST = 0
        lcl_EMPRESA = ""
        lcl_TIDO = ""
        lcl_NUDO = ""
        lcl_ENDO = ""
        lcl_SUENDO = ""
        lcl_ENDOFI = ""
        lcl_LILG = ""
        lcl_NULIDO = ""
        lcl_SULIDO = ""
        lcl_LUVTLIDO = ""
        lcl_BOSULIDO = ""
        lcl_KOFULIDO = ""
        lcl_NULILG = ""
        lcl_PRCT = False
        lcl_TICT = ""
        lcl_TIPR = ""
        lcl_NUSEPR = ""
        lcl_KOPRCT = ""
        lcl_UDTRPR = 0.0
        lcl_RLUDPR = 0.0
        lcl_CAPRCO1 = 0.0
        lcl_CAPRAD1 = 0.0
        lcl_CAPREX1 = 0.0
        lcl_CAPRNC1 = 0.0
        lcl_UD01PR = ""
        lcl_CAPRCO2 = 0.0
        lcl_CAPRAD2 = 0.0
        lcl_CAPREX2 = 0.0
        lcl_CAPRNC2 = 0.0
        lcl_UD02PR = ""
        lcl_KOLTPR = ""
        lcl_MOPPPR = ""
        lcl_TIMOPPPR = ""
        lcl_TAMOPPPR = 0.0
        lcl_PPPRNELT = 0.0
        lcl_PPPRNE = 0.0
        lcl_PPPRBRLT = 0.0
        lcl_PPPRBR = 0.0
        lcl_NUDTLI = 0.0
        lcl_PODTGLLI = 0.0
        lcl_VADTNELI = 0.0
        lcl_VADTBRLI = 0.0
        lcl_POIVLI = 0.0
        lcl_VAIVLI = 0.0
        lcl_NUIMLI = 0.0
        lcl_POIMGLLI = 0.0
        lcl_VAIMLI = 0.0
        lcl_VANELI = 0.0
        lcl_VABRLI = 0.0
        lcl_TIGELI = ""
        lcl_EMPREPA = ""
        lcl_TIDOPA = ""
        lcl_NUDOPA = ""
        lcl_ENDOPA = ""
        lcl_NULIDOPA = ""
        lcl_LLEVADESP = 0.0
        ' Nothing stores DateTime.MinValue in a Date. Agregar and Guardar write that value like
        ' any other date, so an unset FEEMLI goes out as '00010101 00:00:00'.
        lcl_FEEMLI = Nothing
        lcl_FEERLI = Nothing
        lcl_PPPRPM = 0.0
        lcl_OPERACION = ""
        lcl_CODMAQ = ""
        lcl_ESLIDO = ""
        lcl_PPPRNERE1 = 0.0
        lcl_PPPRNERE2 = 0.0
        lcl_ESFALI = ""
        lcl_CAFACO = 0.0
        lcl_CAFAAD = 0.0
        lcl_CAFAEX = 0.0
        lcl_CMLIDO = 0.0
        lcl_NULOTE = ""
        lcl_FVENLOTE = Nothing
        lcl_ARPROD = ""
        lcl_NULIPROD = ""
        lcl_NUCOCO = ""
        lcl_NULICO = ""
        lcl_PERIODO = ""
        lcl_FCRELOTE = Nothing
        lcl_SUBLOTE = ""
        lcl_NOKOPR = ""
        lcl_ALTERNAT = ""
        lcl_PRENDIDO = False
        lcl_OBSERVA = ""
        lcl_KOFUAULIDO = ""
        lcl_KOOPLIDO = ""
        lcl_MGLTPR = 0.0
        lcl_PPOPPR = 0.0
        lcl_TIPOMG = 0.0
        lcl_ESPRODLI = ""
        lcl_CAPRODCO = 0.0
        lcl_CAPRODAD = 0.0
        lcl_CAPRODEX = 0.0
        lcl_CAPRODRE = 0.0
        lcl_TASADORIG = 0.0
        lcl_CUOGASDIF = 0
        lcl_SEMILLA = Nothing
        lcl_PROYECTO = ""
        lcl_POTENCIA = 0.0
        lcl_HUMEDAD = 0.0
        lcl_IDTABITPRE = 0
        lcl_IDODDGDV = 0
        lcl_LINCONDESP = False
        lcl_PODEIVLI = 0.0
        lcl_VADEIVLI = 0.0
        lcl_PRIIDETIQ = 0
        lcl_KOLORESCA = ""
        lcl_KOENVASE = ""
        lcl_PPPRPMSUC = 0.0
        lcl_PPPRPMIFRS = 0.0
        lcl_COSTOTRIB = 0.0
        lcl_COSTOIFRS = 0.0
        lcl_SUENDOFI = ""
        lcl_COMISION = 0.0
        lcl_FLUVTCALZA = ""
        lcl_FEERLIMODI = Nothing
    End Sub

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' Each property below only reads or writes its field. Nothing reaches Datos or the database
    ''' until Agregar or Guardar runs, and any CargaDatos call, through a Move, Indice, Buscar or
    ''' Cancelar, overwrites pending changes. IDMAEDDO is also the key that Guardar and Eliminar use
    ''' both in their WHERE clauses and to find the row in Datos, so changing it makes them act on
    ''' another row.
    ''' </summary>
    Public Property IDMAEDDO() As Integer
        Get
            IDMAEDDO = lcl_IDMAEDDO
        End Get
        Set(ByVal value As Integer)
            lcl_IDMAEDDO = value
        End Set
    End Property
    ''' <summary>
    ''' Together with EMPRESA, TIDO and NULIDO, this value is what Agregar uses to read the inserted
    ''' row back when Datos starts empty, so those four should identify the new row.
    ''' </summary>
    Public Property IDMAEEDO() As Integer
        Get
            IDMAEEDO = lcl_IDMAEEDO
        End Get
        Set(ByVal value As Integer)
            lcl_IDMAEEDO = value
        End Set
    End Property
    Public Property ARCHIRST() As String
        Get
            ARCHIRST = lcl_ARCHIRST
        End Get
        Set(ByVal value As String)
            lcl_ARCHIRST = value
        End Set
    End Property
    Public Property IDRST() As Integer
        Get
            IDRST = lcl_IDRST
        End Get
        Set(ByVal value As Integer)
            lcl_IDRST = value
        End Set
    End Property
    Public Property EMPRESA() As String
        Get
            EMPRESA = lcl_EMPRESA
        End Get
        Set(ByVal value As String)
            lcl_EMPRESA = value
        End Set
    End Property
    Public Property TIDO() As String
        Get
            TIDO = lcl_TIDO
        End Get
        Set(ByVal value As String)
            lcl_TIDO = value
        End Set
    End Property
    Public Property NUDO() As String
        Get
            NUDO = lcl_NUDO
        End Get
        Set(ByVal value As String)
            lcl_NUDO = value
        End Set
    End Property
    Public Property ENDO() As String
        Get
            ENDO = lcl_ENDO
        End Get
        Set(ByVal value As String)
            lcl_ENDO = value
        End Set
    End Property
    Public Property SUENDO() As String
        Get
            SUENDO = lcl_SUENDO
        End Get
        Set(ByVal value As String)
            lcl_SUENDO = value
        End Set
    End Property
    Public Property ENDOFI() As String
        Get
            ENDOFI = lcl_ENDOFI
        End Get
        Set(ByVal value As String)
            lcl_ENDOFI = value
        End Set
    End Property
    Public Property LILG() As String
        Get
            LILG = lcl_LILG
        End Get
        Set(ByVal value As String)
            lcl_LILG = value
        End Set
    End Property
    Public Property NULIDO() As String
        Get
            NULIDO = lcl_NULIDO
        End Get
        Set(ByVal value As String)
            lcl_NULIDO = value
        End Set
    End Property
    Public Property SULIDO() As String
        Get
            SULIDO = lcl_SULIDO
        End Get
        Set(ByVal value As String)
            lcl_SULIDO = value
        End Set
    End Property
    Public Property LUVTLIDO() As String
        Get
            LUVTLIDO = lcl_LUVTLIDO
        End Get
        Set(ByVal value As String)
            lcl_LUVTLIDO = value
        End Set
    End Property
    Public Property BOSULIDO() As String
        Get
            BOSULIDO = lcl_BOSULIDO
        End Get
        Set(ByVal value As String)
            lcl_BOSULIDO = value
        End Set
    End Property
    Public Property KOFULIDO() As String
        Get
            KOFULIDO = lcl_KOFULIDO
        End Get
        Set(ByVal value As String)
            lcl_KOFULIDO = value
        End Set
    End Property
    Public Property NULILG() As String
        Get
            NULILG = lcl_NULILG
        End Get
        Set(ByVal value As String)
            lcl_NULILG = value
        End Set
    End Property
    Public Property PRCT() As Boolean
        Get
            PRCT = lcl_PRCT
        End Get
        Set(ByVal value As Boolean)
            lcl_PRCT = value
        End Set
    End Property
    Public Property TICT() As String
        Get
            TICT = lcl_TICT
        End Get
        Set(ByVal value As String)
            lcl_TICT = value
        End Set
    End Property
    Public Property TIPR() As String
        Get
            TIPR = lcl_TIPR
        End Get
        Set(ByVal value As String)
            lcl_TIPR = value
        End Set
    End Property
    Public Property NUSEPR() As String
        Get
            NUSEPR = lcl_NUSEPR
        End Get
        Set(ByVal value As String)
            lcl_NUSEPR = value
        End Set
    End Property
    Public Property KOPRCT() As String
        Get
            KOPRCT = lcl_KOPRCT
        End Get
        Set(ByVal value As String)
            lcl_KOPRCT = value
        End Set
    End Property
    Public Property UDTRPR() As Double
        Get
            UDTRPR = lcl_UDTRPR
        End Get
        Set(ByVal value As Double)
            lcl_UDTRPR = value
        End Set
    End Property
    Public Property RLUDPR() As Double
        Get
            RLUDPR = lcl_RLUDPR
        End Get
        Set(ByVal value As Double)
            lcl_RLUDPR = value
        End Set
    End Property
    Public Property CAPRCO1() As Double
        Get
            CAPRCO1 = lcl_CAPRCO1
        End Get
        Set(ByVal value As Double)
            lcl_CAPRCO1 = value
        End Set
    End Property
    Public Property CAPRAD1() As Double
        Get
            CAPRAD1 = lcl_CAPRAD1
        End Get
        Set(ByVal value As Double)
            lcl_CAPRAD1 = value
        End Set
    End Property
    Public Property CAPREX1() As Double
        Get
            CAPREX1 = lcl_CAPREX1
        End Get
        Set(ByVal value As Double)
            lcl_CAPREX1 = value
        End Set
    End Property
    Public Property CAPRNC1() As Double
        Get
            CAPRNC1 = lcl_CAPRNC1
        End Get
        Set(ByVal value As Double)
            lcl_CAPRNC1 = value
        End Set
    End Property
    Public Property UD01PR() As String
        Get
            UD01PR = lcl_UD01PR
        End Get
        Set(ByVal value As String)
            lcl_UD01PR = value
        End Set
    End Property
    Public Property CAPRCO2() As Double
        Get
            CAPRCO2 = lcl_CAPRCO2
        End Get
        Set(ByVal value As Double)
            lcl_CAPRCO2 = value
        End Set
    End Property
    Public Property CAPRAD2() As Double
        Get
            CAPRAD2 = lcl_CAPRAD2
        End Get
        Set(ByVal value As Double)
            lcl_CAPRAD2 = value
        End Set
    End Property
    Public Property CAPREX2() As Double
        Get
            CAPREX2 = lcl_CAPREX2
        End Get
        Set(ByVal value As Double)
            lcl_CAPREX2 = value
        End Set
    End Property
    Public Property CAPRNC2() As Double
        Get
            CAPRNC2 = lcl_CAPRNC2
        End Get
        Set(ByVal value As Double)
            lcl_CAPRNC2 = value
        End Set
    End Property
    Public Property UD02PR() As String
        Get
            UD02PR = lcl_UD02PR
        End Get
        Set(ByVal value As String)
            lcl_UD02PR = value
        End Set
    End Property
    Public Property KOLTPR() As String
        Get
            KOLTPR = lcl_KOLTPR
        End Get
        Set(ByVal value As String)
            lcl_KOLTPR = value
        End Set
    End Property
    Public Property MOPPPR() As String
        Get
            MOPPPR = lcl_MOPPPR
        End Get
        Set(ByVal value As String)
            lcl_MOPPPR = value
        End Set
    End Property
    Public Property TIMOPPPR() As String
        Get
            TIMOPPPR = lcl_TIMOPPPR
        End Get
        Set(ByVal value As String)
            lcl_TIMOPPPR = value
        End Set
    End Property
    Public Property TAMOPPPR() As Double
        Get
            TAMOPPPR = lcl_TAMOPPPR
        End Get
        Set(ByVal value As Double)
            lcl_TAMOPPPR = value
        End Set
    End Property
    Public Property PPPRNELT() As Double
        Get
            PPPRNELT = lcl_PPPRNELT
        End Get
        Set(ByVal value As Double)
            lcl_PPPRNELT = value
        End Set
    End Property
    Public Property PPPRNE() As Double
        Get
            PPPRNE = lcl_PPPRNE
        End Get
        Set(ByVal value As Double)
            lcl_PPPRNE = value
        End Set
    End Property
    Public Property PPPRBRLT() As Double
        Get
            PPPRBRLT = lcl_PPPRBRLT
        End Get
        Set(ByVal value As Double)
            lcl_PPPRBRLT = value
        End Set
    End Property
    Public Property PPPRBR() As Double
        Get
            PPPRBR = lcl_PPPRBR
        End Get
        Set(ByVal value As Double)
            lcl_PPPRBR = value
        End Set
    End Property
    Public Property NUDTLI() As Double
        Get
            NUDTLI = lcl_NUDTLI
        End Get
        Set(ByVal value As Double)
            lcl_NUDTLI = value
        End Set
    End Property
    Public Property PODTGLLI() As Double
        Get
            PODTGLLI = lcl_PODTGLLI
        End Get
        Set(ByVal value As Double)
            lcl_PODTGLLI = value
        End Set
    End Property
    Public Property VADTNELI() As Double
        Get
            VADTNELI = lcl_VADTNELI
        End Get
        Set(ByVal value As Double)
            lcl_VADTNELI = value
        End Set
    End Property
    Public Property VADTBRLI() As Double
        Get
            VADTBRLI = lcl_VADTBRLI
        End Get
        Set(ByVal value As Double)
            lcl_VADTBRLI = value
        End Set
    End Property
    Public Property POIVLI() As Double
        Get
            POIVLI = lcl_POIVLI
        End Get
        Set(ByVal value As Double)
            lcl_POIVLI = value
        End Set
    End Property
    Public Property VAIVLI() As Double
        Get
            VAIVLI = lcl_VAIVLI
        End Get
        Set(ByVal value As Double)
            lcl_VAIVLI = value
        End Set
    End Property
    Public Property NUIMLI() As Double
        Get
            NUIMLI = lcl_NUIMLI
        End Get
        Set(ByVal value As Double)
            lcl_NUIMLI = value
        End Set
    End Property
    Public Property POIMGLLI() As Double
        Get
            POIMGLLI = lcl_POIMGLLI
        End Get
        Set(ByVal value As Double)
            lcl_POIMGLLI = value
        End Set
    End Property
    Public Property VAIMLI() As Double
        Get
            VAIMLI = lcl_VAIMLI
        End Get
        Set(ByVal value As Double)
            lcl_VAIMLI = value
        End Set
    End Property
    Public Property VANELI() As Double
        Get
            VANELI = lcl_VANELI
        End Get
        Set(ByVal value As Double)
            lcl_VANELI = value
        End Set
    End Property
    Public Property VABRLI() As Double
        Get
            VABRLI = lcl_VABRLI
        End Get
        Set(ByVal value As Double)
            lcl_VABRLI = value
        End Set
    End Property
    Public Property TIGELI() As String
        Get
            TIGELI = lcl_TIGELI
        End Get
        Set(ByVal value As String)
            lcl_TIGELI = value
        End Set
    End Property
    Public Property EMPREPA() As String
        Get
            EMPREPA = lcl_EMPREPA
        End Get
        Set(ByVal value As String)
            lcl_EMPREPA = value
        End Set
    End Property
    Public Property TIDOPA() As String
        Get
            TIDOPA = lcl_TIDOPA
        End Get
        Set(ByVal value As String)
            lcl_TIDOPA = value
        End Set
    End Property
    Public Property NUDOPA() As String
        Get
            NUDOPA = lcl_NUDOPA
        End Get
        Set(ByVal value As String)
            lcl_NUDOPA = value
        End Set
    End Property
    Public Property ENDOPA() As String
        Get
            ENDOPA = lcl_ENDOPA
        End Get
        Set(ByVal value As String)
            lcl_ENDOPA = value
        End Set
    End Property
    Public Property NULIDOPA() As String
        Get
            NULIDOPA = lcl_NULIDOPA
        End Get
        Set(ByVal value As String)
            lcl_NULIDOPA = value
        End Set
    End Property
    Public Property LLEVADESP() As Double
        Get
            LLEVADESP = lcl_LLEVADESP
        End Get
        Set(ByVal value As Double)
            lcl_LLEVADESP = value
        End Set
    End Property
    ''' <summary>
    ''' After LimpiaDatos this returns DateTime.MinValue rather than an empty value, so callers that
    ''' test for an unset date must compare against that.
    ''' </summary>
    Public Property FEEMLI() As Date
        Get
            FEEMLI = lcl_FEEMLI
        End Get
        Set(ByVal value As Date)
            lcl_FEEMLI = value
        End Set
    End Property
    Public Property FEERLI() As Date
        Get
            FEERLI = lcl_FEERLI
        End Get
        Set(ByVal value As Date)
            lcl_FEERLI = value
        End Set
    End Property
    Public Property PPPRPM() As Double
        Get
            PPPRPM = lcl_PPPRPM
        End Get
        Set(ByVal value As Double)
            lcl_PPPRPM = value
        End Set
    End Property
    Public Property OPERACION() As String
        Get
            OPERACION = lcl_OPERACION
        End Get
        Set(ByVal value As String)
            lcl_OPERACION = value
        End Set
    End Property
    Public Property CODMAQ() As String
        Get
            CODMAQ = lcl_CODMAQ
        End Get
        Set(ByVal value As String)
            lcl_CODMAQ = value
        End Set
    End Property
    Public Property ESLIDO() As String
        Get
            ESLIDO = lcl_ESLIDO
        End Get
        Set(ByVal value As String)
            lcl_ESLIDO = value
        End Set
    End Property
    Public Property PPPRNERE1() As Double
        Get
            PPPRNERE1 = lcl_PPPRNERE1
        End Get
        Set(ByVal value As Double)
            lcl_PPPRNERE1 = value
        End Set
    End Property
    Public Property PPPRNERE2() As Double
        Get
            PPPRNERE2 = lcl_PPPRNERE2
        End Get
        Set(ByVal value As Double)
            lcl_PPPRNERE2 = value
        End Set
    End Property
    Public Property ESFALI() As String
        Get
            ESFALI = lcl_ESFALI
        End Get
        Set(ByVal value As String)
            lcl_ESFALI = value
        End Set
    End Property
    Public Property CAFACO() As Double
        Get
            CAFACO = lcl_CAFACO
        End Get
        Set(ByVal value As Double)
            lcl_CAFACO = value
        End Set
    End Property
    Public Property CAFAAD() As Double
        Get
            CAFAAD = lcl_CAFAAD
        End Get
        Set(ByVal value As Double)
            lcl_CAFAAD = value
        End Set
    End Property
    Public Property CAFAEX() As Double
        Get
            CAFAEX = lcl_CAFAEX
        End Get
        Set(ByVal value As Double)
            lcl_CAFAEX = value
        End Set
    End Property
    Public Property CMLIDO() As Double
        Get
            CMLIDO = lcl_CMLIDO
        End Get
        Set(ByVal value As Double)
            lcl_CMLIDO = value
        End Set
    End Property
    Public Property NULOTE() As String
        Get
            NULOTE = lcl_NULOTE
        End Get
        Set(ByVal value As String)
            lcl_NULOTE = value
        End Set
    End Property
    Public Property FVENLOTE() As Date
        Get
            FVENLOTE = lcl_FVENLOTE
        End Get
        Set(ByVal value As Date)
            lcl_FVENLOTE = value
        End Set
    End Property
    Public Property ARPROD() As String
        Get
            ARPROD = lcl_ARPROD
        End Get
        Set(ByVal value As String)
            lcl_ARPROD = value
        End Set
    End Property
    Public Property NULIPROD() As String
        Get
            NULIPROD = lcl_NULIPROD
        End Get
        Set(ByVal value As String)
            lcl_NULIPROD = value
        End Set
    End Property
    Public Property NUCOCO() As String
        Get
            NUCOCO = lcl_NUCOCO
        End Get
        Set(ByVal value As String)
            lcl_NUCOCO = value
        End Set
    End Property
    Public Property NULICO() As String
        Get
            NULICO = lcl_NULICO
        End Get
        Set(ByVal value As String)
            lcl_NULICO = value
        End Set
    End Property
    Public Property PERIODO() As String
        Get
            PERIODO = lcl_PERIODO
        End Get
        Set(ByVal value As String)
            lcl_PERIODO = value
        End Set
    End Property
    Public Property FCRELOTE() As Date
        Get
            FCRELOTE = lcl_FCRELOTE
        End Get
        Set(ByVal value As Date)
            lcl_FCRELOTE = value
        End Set
    End Property
    Public Property SUBLOTE() As String
        Get
            SUBLOTE = lcl_SUBLOTE
        End Get
        Set(ByVal value As String)
            lcl_SUBLOTE = value
        End Set
    End Property
    Public Property NOKOPR() As String
        Get
            NOKOPR = lcl_NOKOPR
        End Get
        Set(ByVal value As String)
            lcl_NOKOPR = value
        End Set
    End Property
    Public Property ALTERNAT() As String
        Get
            ALTERNAT = lcl_ALTERNAT
        End Get
        Set(ByVal value As String)
            lcl_ALTERNAT = value
        End Set
    End Property
    Public Property PRENDIDO() As Boolean
        Get
            PRENDIDO = lcl_PRENDIDO
        End Get
        Set(ByVal value As Boolean)
            lcl_PRENDIDO = value
        End Set
    End Property
    Public Property OBSERVA() As String
        Get
            OBSERVA = lcl_OBSERVA
        End Get
        Set(ByVal value As String)
            lcl_OBSERVA = value
        End Set
    End Property
    Public Property KOFUAULIDO() As String
        Get
            KOFUAULIDO = lcl_KOFUAULIDO
        End Get
        Set(ByVal value As String)
            lcl_KOFUAULIDO = value
        End Set
    End Property
    Public Property KOOPLIDO() As String
        Get
            KOOPLIDO = lcl_KOOPLIDO
        End Get
        Set(ByVal value As String)
            lcl_KOOPLIDO = value
        End Set
    End Property
    Public Property MGLTPR() As Double
        Get
            MGLTPR = lcl_MGLTPR
        End Get
        Set(ByVal value As Double)
            lcl_MGLTPR = value
        End Set
    End Property
    Public Property PPOPPR() As Double
        Get
            PPOPPR = lcl_PPOPPR
        End Get
        Set(ByVal value As Double)
            lcl_PPOPPR = value
        End Set
    End Property
    Public Property TIPOMG() As Double
        Get
            TIPOMG = lcl_TIPOMG
        End Get
        Set(ByVal value As Double)
            lcl_TIPOMG = value
        End Set
    End Property
    Public Property ESPRODLI() As String
        Get
            ESPRODLI = lcl_ESPRODLI
        End Get
        Set(ByVal value As String)
            lcl_ESPRODLI = value
        End Set
    End Property
    Public Property CAPRODCO() As Double
        Get
            CAPRODCO = lcl_CAPRODCO
        End Get
        Set(ByVal value As Double)
            lcl_CAPRODCO = value
        End Set
    End Property
    Public Property CAPRODAD() As Double
        Get
            CAPRODAD = lcl_CAPRODAD
        End Get
        Set(ByVal value As Double)
            lcl_CAPRODAD = value
        End Set
    End Property
    Public Property CAPRODEX() As Double
        Get
            CAPRODEX = lcl_CAPRODEX
        End Get
        Set(ByVal value As Double)
            lcl_CAPRODEX = value
        End Set
    End Property
    Public Property CAPRODRE() As Double
        Get
            CAPRODRE = lcl_CAPRODRE
        End Get
        Set(ByVal value As Double)
            lcl_CAPRODRE = value
        End Set
    End Property
    Public Property TASADORIG() As Double
        Get
            TASADORIG = lcl_TASADORIG
        End Get
        Set(ByVal value As Double)
            lcl_TASADORIG = value
        End Set
    End Property
    Public Property CUOGASDIF() As Integer
        Get
            CUOGASDIF = lcl_CUOGASDIF
        End Get
        Set(ByVal value As Integer)
            lcl_CUOGASDIF = value
        End Set
    End Property
    ''' <summary>
    ''' Decimal, unlike the other numeric properties. Agregar and Guardar still pass it through
    ''' CorrigeDecimal, like the Double fields.
    ''' </summary>
    Public Property SEMILLA() As Decimal
        Get
            SEMILLA = lcl_SEMILLA
        End Get
        Set(ByVal value As Decimal)
            lcl_SEMILLA = value
        End Set
    End Property
    Public Property PROYECTO() As String
        Get
            PROYECTO = lcl_PROYECTO
        End Get
        Set(ByVal value As String)
            lcl_PROYECTO = value
        End Set
    End Property
    Public Property POTENCIA() As Double
        Get
            POTENCIA = lcl_POTENCIA
        End Get
        Set(ByVal value As Double)
            lcl_POTENCIA = value
        End Set
    End Property
    Public Property HUMEDAD() As Double
        Get
            HUMEDAD = lcl_HUMEDAD
        End Get
        Set(ByVal value As Double)
            lcl_HUMEDAD = value
        End Set
    End Property
    Public Property IDTABITPRE() As Integer
        Get
            IDTABITPRE = lcl_IDTABITPRE
        End Get
        Set(ByVal value As Integer)
            lcl_IDTABITPRE = value
        End Set
    End Property
    Public Property IDODDGDV() As Integer
        Get
            IDODDGDV = lcl_IDODDGDV
        End Get
        Set(ByVal value As Integer)
            lcl_IDODDGDV = value
        End Set
    End Property
    Public Property LINCONDESP() As Boolean
        Get
            LINCONDESP = lcl_LINCONDESP
        End Get
        Set(ByVal value As Boolean)
            lcl_LINCONDESP = value
        End Set
    End Property
    Public Property PODEIVLI() As Double
        Get
            PODEIVLI = lcl_PODEIVLI
        End Get
        Set(ByVal value As Double)
            lcl_PODEIVLI = value
        End Set
    End Property
    Public Property VADEIVLI() As Double
        Get
            VADEIVLI = lcl_VADEIVLI
        End Get
        Set(ByVal value As Double)
            lcl_VADEIVLI = value
        End Set
    End Property
    Public Property PRIIDETIQ() As Integer
        Get
            PRIIDETIQ = lcl_PRIIDETIQ
        End Get
        Set(ByVal value As Integer)
            lcl_PRIIDETIQ = value
        End Set
    End Property
    Public Property KOLORESCA() As String
        Get
            KOLORESCA = lcl_KOLORESCA
        End Get
        Set(ByVal value As String)
            lcl_KOLORESCA = value
        End Set
    End Property
    Public Property KOENVASE() As String
        Get
            KOENVASE = lcl_KOENVASE
        End Get
        Set(ByVal value As String)
            lcl_KOENVASE = value
        End Set
    End Property
    Public Property PPPRPMSUC() As Double
        Get
            PPPRPMSUC = lcl_PPPRPMSUC
        End Get
        Set(ByVal value As Double)
            lcl_PPPRPMSUC = value
        End Set
    End Property
    Public Property PPPRPMIFRS() As Double
        Get
            PPPRPMIFRS = lcl_PPPRPMIFRS
        End Get
        Set(ByVal value As Double)
            lcl_PPPRPMIFRS = value
        End Set
    End Property
    Public Property COSTOTRIB() As Double
        Get
            COSTOTRIB = lcl_COSTOTRIB
        End Get
        Set(ByVal value As Double)
            lcl_COSTOTRIB = value
        End Set
    End Property
    Public Property COSTOIFRS() As Double
        Get
            COSTOIFRS = lcl_COSTOIFRS
        End Get
        Set(ByVal value As Double)
            lcl_COSTOIFRS = value
        End Set
    End Property
    Public Property SUENDOFI() As String
        Get
            SUENDOFI = lcl_SUENDOFI
        End Get
        Set(ByVal value As String)
            lcl_SUENDOFI = value
        End Set
    End Property
    Public Property COMISION() As Double
        Get
            COMISION = lcl_COMISION
        End Get
        Set(ByVal value As Double)
            lcl_COMISION = value
        End Set
    End Property
    Public Property FLUVTCALZA() As String
        Get
            FLUVTCALZA = lcl_FLUVTCALZA
        End Get
        Set(ByVal value As String)
            lcl_FLUVTCALZA = value
        End Set
    End Property
    Public Property FEERLIMODI() As Date
        Get
            FEERLIMODI = lcl_FEERLIMODI
        End Get
        Set(ByVal value As Date)
            lcl_FEERLIMODI = value
        End Set
    End Property

    ''' <summary>
    ''' Set only by RecargaDatosTabla and CuentaRegistros. Count gives the live number of rows.
    ''' </summary>
    Public ReadOnly Property CantidadRegistros() As Integer
        Get
            CantidadRegistros = lcl_CantidadRegistros
        End Get
    End Property

    Public Property ConnectionString() As String
        Get
            ConnectionString = lcl_ConnectionString
        End Get
        Set(ByVal value As String)
            lcl_ConnectionString = value
            ' The string is parsed as an OLE DB connection string only to pick out Provider and
            ' Data Source for the other two properties. If the builder cannot parse it, it throws
            ' ArgumentException after lcl_ConnectionString has already taken the new value but
            ' before oCon has.
            Dim acn As OleDb.OleDbConnectionStringBuilder = New OleDb.OleDbConnectionStringBuilder(value)
            lcl_ProveedorDeDatos = acn.Provider
            lcl_DireccionDatos = acn.DataSource
            ' oCon receives the full string with every keyword it contains, so the SqlConnection
            ' must accept each one; a Provider keyword, for instance, is rejected. Setting it
            ' while oCon is open throws InvalidOperationException.
            oCon.ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the table name. The SQL text in this class writes KASIDDO itself, so the queries do
    ''' not depend on this value.
    ''' </summary>
    Public ReadOnly Property Tabla() As String
        Get
            Tabla = lcl_Tabla
        End Get
    End Property

    Public Property ProveedorDeDatos() As String
        Get
            ProveedorDeDatos = lcl_ProveedorDeDatos
        End Get
        Set(ByVal value As String)
            ' Rebuilds the whole connection string from Data Source only. Every other
            ' keyword from a string set earlier through ConnectionString, such as a catalog or
            ' credentials, is dropped. Set ConnectionString after these two when both are needed.
            lcl_ProveedorDeDatos = value
            Dim acn As OleDb.OleDbConnectionStringBuilder = New OleDb.OleDbConnectionStringBuilder
            acn.DataSource = lcl_DireccionDatos
            acn.Provider = lcl_ProveedorDeDatos
            ' Provider is written and then removed, so the resulting string carries only Data
            ' Source, which a SqlConnection accepts. lcl_ProveedorDeDatos still keeps the value,
            ' so the getter returns it even though the string no longer contains it.
            acn.Remove("Provider")
            lcl_ConnectionString = acn.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property DireccionDatos() As String
        Get
            DireccionDatos = lcl_DireccionDatos
        End Get
        Set(ByVal value As String)
            ' Same rebuild as ProveedorDeDatos: only Data Source survives, and oCon
            ' gets the new string at once, so this must not run while oCon is open.
            lcl_DireccionDatos = value
            Dim acn As OleDb.OleDbConnectionStringBuilder = New OleDb.OleDbConnectionStringBuilder
            ' Example: setting a server name here gives a string holding only that Data Source,
            ' with no catalog or credentials, until ConnectionString or ParametrosConexion adds
            ' them.
            acn.DataSource = lcl_DireccionDatos
            acn.Provider = lcl_ProveedorDeDatos
            acn.Remove("Provider")
            lcl_ConnectionString = acn.ConnectionString
            oCon.ConnectionString = lcl_ConnectionString
        End Set
    End Property

    Public Property ParametrosConexion() As String
        Get
            ParametrosConexion = lcl_ParametrosConexion
        End Get
        Set(ByVal value As String)
            ' The text stays here until the next EjecutaQry or RecargaDatosTabla, which append it
            ' to the connection string as it is and then empty it. No separator is added, so after
            ' a string ending in 'Initial Catalog=X' the text must start with ';'. Each append is
            ' permanent, so setting the same text again before the next call appends it a second
            ' time.
            lcl_ParametrosConexion = value
        End Set
    End Property
#End Region

#Region "Funciones"
    ' Función Buscar(), busca un Valor en un campo clave
    Public Function Buscar(ByVal sValorClave As String) As Integer
        ' Filters Datos on IDMAEDDO and loads the first match into the fields. It returns the
        ' number of matching rows, and on 0 the fields keep their values. lcl_Indice is not moved
        ' to the found row, so MoveNext, MovePrevious and Cancelar still work from the old
        ' position.
        Dim itemfound As DataRow()
        itemfound = Datos.Select("IDMAEDDO = '" & sValorClave & "'")
        Buscar = itemfound.Count
        ' IndexOf gives the row's position in Datos.Rows, the same kind of index that CargaDatos
        ' and Indice use.
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(itemfound(0)))
    End Function
    ' Función Buscar(), busca un Valor en un campo dado
    Public Function Buscar(ByVal sValorClave As String, ByVal sCampo As String) As Integer
        ' Searches any column of Datos by text value. Naming a column that Datos lacks makes
        ' Select throw EvaluateException.
        Dim itemfound As DataRow()
        ' The field name goes between brackets and the value between apostrophes, with any
        ' apostrophe in the value doubled.
        itemfound = Datos.Select("[" & sCampo & "] = '" & Replace(sValorClave, "'", "''") & "'")
        Buscar = itemfound.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(itemfound(0)))
    End Function
    ' Función Buscar(), busca un Valor en un campo dado
    Public Function Buscar(ByVal iValorClave As Integer, ByVal sCampo As String) As Integer
        ' The number is written without quotes. Example: Buscar(42, "IDRST") filters with [IDRST]
        ' = 42 and loads the first matching row.
        Dim itemfound As DataRow()
        ' Ojo que como es un campo numérico no va entre apostrofes, la condición
        itemfound = Datos.Select("[" & sCampo & ("] = ") & iValorClave)
        Buscar = itemfound.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(itemfound(0)))
    End Function
    ' Función Buscar(), busca un Valor en un campo dado
    Public Function Buscar(ByVal lValorClave As Long, ByVal sCampo As String) As Integer
        ' Same as the Integer overload, for values outside the Integer range such as 3000000000.
        Dim itemfound As DataRow()
        ' Ojo que como es un campo numérico no va entre apostrofes, la condición
        itemfound = Datos.Select("[" & sCampo & ("] = ") & lValorClave)
        Buscar = itemfound.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(itemfound(0)))
    End Function
    ' Función Buscar(), busca un Valor en un campo dado
    Public Function Buscar(ByVal dValorClave As Double, ByVal sCampo As String) As Integer
        Dim itemfound As DataRow()
        ' The Double is turned into text with the current culture and then quoted. 2.5 becomes
        ' '2.5' where the decimal separator is a point and '2,5' where it is a comma.
        ' CorrigeDecimal is not applied to it.
        itemfound = Datos.Select("[" & sCampo & ("] = '") & dValorClave & "'")
        Buscar = itemfound.Count
        If Buscar > 0 Then CargaDatos(Datos.Rows.IndexOf(itemfound(0)))
    End Function
    ''' <summary>
    ''' Returns the first column of the last row in Datos plus one, or 0 when Datos is empty.
    ''' Example: if that column holds 41 in the last row, the result is 42. The result is one more
    ''' than the highest value only when the rows are ordered by that column.
    ''' </summary>
    Private Function NuevoIndice() As Integer
        Dim uid As Integer = 0
        If Datos.Rows.Count = 0 Then
            uid = 0
        Else
            ' Item(0) returns Object, and the addition converts it at run time, so a first column
            ' that does not hold a number throws there.
            uid = Datos.Rows(Datos.Rows.Count - 1).Item(0) + 1
        End If
        Return uid
    End Function

    ''' <summary>
    ''' Inserts the current fields as a new KASIDDO row and, on success, appends the same values to
    ''' Datos. It returns the number of rows the insert affected, or, when Datos started empty, the
    ''' number of rows read back. oCon must be closed on entry; otherwise Open throws and nothing is
    ''' inserted.
    ''' </summary>
    Public Function Agregar() As Integer
        oCon.Open()
        ' The adapter starts with an empty SelectCommand bound to oCon. Only the first-row branch
        ' below fills in its text.
        Dim DAdapter As New Data.SqlClient.SqlDataAdapter("", oCon)

        With DAdapter
            ' The column list and the VALUES list are matched by position only. Each value must
            ' stay at the same place as its column, so a new column has to go into both lists, in
            ' the same order and with the same quoting. Text goes between apostrophes through
            ' ComillasSql. Numbers with decimals go through CorrigeDecimal, and whole numbers are
            ' written as they are. FEEMLI, FEERLI and FEERLIMODI go in as 'yyyyMMdd HH:mm:ss'. The
            ' lot dates FVENLOTE and FCRELOTE are in neither list, so the table supplies their
            ' values, while the local row built below still carries the in-memory dates. Booleans
            ' are written as CInt(...), which in Visual Basic gives -1 for True and 0 for False.
            .InsertCommand = New SqlClient.SqlCommand("INSERT INTO KASIDDO (IDMAEDDO,IDMAEEDO,ARCHIRST,IDRST,EMPRESA,TIDO,NUDO,ENDO,SUENDO,ENDOFI,LILG,NULIDO,SULIDO,LUVTLIDO,BOSULIDO,KOFULIDO,NULILG,PRCT,TICT,TIPR,NUSEPR,KOPRCT,UDTRPR,RLUDPR,CAPRCO1,CAPRAD1,CAPREX1,CAPRNC1,UD01PR,CAPRCO2,CAPRAD2,CAPREX2,CAPRNC2,UD02PR,KOLTPR,MOPPPR,TIMOPPPR,TAMOPPPR,PPPRNELT,PPPRNE,PPPRBRLT,PPPRBR,NUDTLI,PODTGLLI,VADTNELI,VADTBRLI,POIVLI,VAIVLI,NUIMLI,POIMGLLI,VAIMLI,VANELI,VABRLI,TIGELI,EMPREPA,TIDOPA,NUDOPA,ENDOPA,NULIDOPA,LLEVADESP,FEEMLI,FEERLI,PPPRPM,OPERACION,CODMAQ,ESLIDO,PPPRNERE1,PPPRNERE2,ESFALI,CAFACO,CAFAAD,CAFAEX,CMLIDO,NULOTE,ARPROD,NULIPROD,NUCOCO,NULICO,PERIODO,SUBLOTE,NOKOPR,ALTERNAT,PRENDIDO,OBSERVA,KOFUAULIDO,KOOPLIDO,MGLTPR,PPOPPR,TIPOMG,ESPRODLI,CAPRODCO,CAPRODAD,CAPRODEX,CAPRODRE,TASADORIG,CUOGASDIF,SEMILLA,PROYECTO,POTENCIA,HUMEDAD,IDTABITPRE,IDODDGDV,LINCONDESP,PODEIVLI,VADEIVLI,PRIIDETIQ,KOLORESCA,KOENVASE,PPPRPMSUC,PPPRPMIFRS,COSTOTRIB,COSTOIFRS,SUENDOFI,COMISION,FLUVTCALZA,FEERLIMODI)" & _
                                                  "VALUES(" & lcl_IDMAEDDO & "," & _
                                                  lcl_IDMAEEDO & ",'" & _
                                                  ComillasSql(lcl_ARCHIRST) & "'," & _
                                                  lcl_IDRST & ",'" & _
                                                  ComillasSql(lcl_EMPRESA) & "','" & _
                                                  ComillasSql(lcl_TIDO) & "','" & _
                                                  ComillasSql(lcl_NUDO) & "','" & _
                                                  ComillasSql(lcl_ENDO) & "','" & _
                                                  ComillasSql(lcl_SUENDO) & "','" & _
                                                  ComillasSql(lcl_ENDOFI) & "','" & _
                                                  ComillasSql(lcl_LILG) & "','" & _
                                                  ComillasSql(lcl_NULIDO) & "','" & _
                                                  ComillasSql(lcl_SULIDO) & "','" & _
                                                  ComillasSql(lcl_LUVTLIDO) & "','" & _
                                                  ComillasSql(lcl_BOSULIDO) & "','" & _
                                                  ComillasSql(lcl_KOFULIDO) & "','" & _
                                                  ComillasSql(lcl_NULILG) & "'," & _
                                                  CInt(lcl_PRCT).ToString & ",'" & _
                                                  ComillasSql(lcl_TICT) & "','" & _
                                                  ComillasSql(lcl_TIPR) & "','" & _
                                                  ComillasSql(lcl_NUSEPR) & "','" & _
                                                  ComillasSql(lcl_KOPRCT) & "'," & _
                                                  CorrigeDecimal(lcl_UDTRPR) & "," & _
                                                  CorrigeDecimal(lcl_RLUDPR) & "," & _
                                                  CorrigeDecimal(lcl_CAPRCO1) & "," & _
                                                  CorrigeDecimal(lcl_CAPRAD1) & "," & _
                                                  CorrigeDecimal(lcl_CAPREX1) & "," & _
                                                  CorrigeDecimal(lcl_CAPRNC1) & ",'" & _
                                                  ComillasSql(lcl_UD01PR) & "'," & _
                                                  CorrigeDecimal(lcl_CAPRCO2) & "," & _
                                                  CorrigeDecimal(lcl_CAPRAD2) & "," & _
                                                  CorrigeDecimal(lcl_CAPREX2) & "," & _
                                                  CorrigeDecimal(lcl_CAPRNC2) & ",'" & _
                                                  ComillasSql(lcl_UD02PR) & "','" & _
                                                  ComillasSql(lcl_KOLTPR) & "','" & _
                                                  ComillasSql(lcl_MOPPPR) & "','" & _
                                                  ComillasSql(lcl_TIMOPPPR) & "'," & _
                                                  CorrigeDecimal(lcl_TAMOPPPR) & "," & _
                                                  CorrigeDecimal(lcl_PPPRNELT) & "," & _
                                                  CorrigeDecimal(lcl_PPPRNE) & "," & _
                                                  CorrigeDecimal(lcl_PPPRBRLT) & "," & _
                                                  CorrigeDecimal(lcl_PPPRBR) & "," & _
                                                  CorrigeDecimal(lcl_NUDTLI) & "," & _
                                                  CorrigeDecimal(lcl_PODTGLLI) & "," & _
                                                  CorrigeDecimal(lcl_VADTNELI) & "," & _
                                                  CorrigeDecimal(lcl_VADTBRLI) & "," & _
                                                  CorrigeDecimal(lcl_POIVLI) & "," & _
                                                  CorrigeDecimal(lcl_VAIVLI) & "," & _
                                                  CorrigeDecimal(lcl_NUIMLI) & "," & _
                                                  CorrigeDecimal(lcl_POIMGLLI) & "," & _
                                                  CorrigeDecimal(lcl_VAIMLI) & "," & _
                                                  CorrigeDecimal(lcl_VANELI) & "," & _
                                                  CorrigeDecimal(lcl_VABRLI) & ",'" & _
                                                  ComillasSql(lcl_TIGELI) & "','" & _
                                                  ComillasSql(lcl_EMPREPA) & "','" & _
                                                  ComillasSql(lcl_TIDOPA) & "','" & _
                                                  ComillasSql(lcl_NUDOPA) & "','" & _
                                                  ComillasSql(lcl_ENDOPA) & "','" & _
                                                  ComillasSql(lcl_NULIDOPA) & "'," & _
                                                  CorrigeDecimal(lcl_LLEVADESP) & ",'" & _
                                                  lcl_FEEMLI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','" & _
                                                  lcl_FEERLI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'," & _
                                                  CorrigeDecimal(lcl_PPPRPM) & ",'" & _
                                                  ComillasSql(lcl_OPERACION) & "','" & _
                                                  ComillasSql(lcl_CODMAQ) & "','" & _
                                                  ComillasSql(lcl_ESLIDO) & "'," & _
                                                  CorrigeDecimal(lcl_PPPRNERE1) & "," & _
                                                  CorrigeDecimal(lcl_PPPRNERE2) & ",'" & _
                                                  ComillasSql(lcl_ESFALI) & "'," & _
                                                  CorrigeDecimal(lcl_CAFACO) & "," & _
                                                  CorrigeDecimal(lcl_CAFAAD) & "," & _
                                                  CorrigeDecimal(lcl_CAFAEX) & "," & _
                                                  CorrigeDecimal(lcl_CMLIDO) & ",'" & _
                                                  ComillasSql(lcl_NULOTE) & "','" & _
                                                  ComillasSql(lcl_ARPROD) & "','" & _
                                                  ComillasSql(lcl_NULIPROD) & "','" & _
                                                  ComillasSql(lcl_NUCOCO) & "','" & _
                                                  ComillasSql(lcl_NULICO) & "','" & _
                                                  ComillasSql(lcl_PERIODO) & "','" & _
                                                  ComillasSql(lcl_SUBLOTE) & "','" & _
                                                  ComillasSql(lcl_NOKOPR) & "','" & _
                                                  ComillasSql(lcl_ALTERNAT) & "'," & _
                                                  CInt(lcl_PRENDIDO).ToString & ",'" & _
                                                  ComillasSql(lcl_OBSERVA) & "','" & _
                                                  ComillasSql(lcl_KOFUAULIDO) & "','" & _
                                                  ComillasSql(lcl_KOOPLIDO) & "'," & _
                                                  CorrigeDecimal(lcl_MGLTPR) & "," & _
                                                  CorrigeDecimal(lcl_PPOPPR) & "," & _
                                                  CorrigeDecimal(lcl_TIPOMG) & ",'" & _
                                                  ComillasSql(lcl_ESPRODLI) & "'," & _
                                                  CorrigeDecimal(lcl_CAPRODCO) & "," & _
                                                  CorrigeDecimal(lcl_CAPRODAD) & "," & _
                                                  CorrigeDecimal(lcl_CAPRODEX) & "," & _
                                                  CorrigeDecimal(lcl_CAPRODRE) & "," & _
                                                  CorrigeDecimal(lcl_TASADORIG) & "," & _
                                                  lcl_CUOGASDIF.ToString & "," & _
                                                  CorrigeDecimal(lcl_SEMILLA) & ",'" & _
                                                  ComillasSql(lcl_PROYECTO) & "'," & _
                                                  CorrigeDecimal(lcl_POTENCIA) & "," & _
                                                  CorrigeDecimal(lcl_HUMEDAD) & "," & _
                                                  lcl_IDTABITPRE & "," & _
                                                  lcl_IDODDGDV & "," & _
                                                  CInt(lcl_LINCONDESP).ToString & "," & _
                                                  CorrigeDecimal(lcl_PODEIVLI) & "," & _
                                                  CorrigeDecimal(lcl_VADEIVLI) & "," & _
                                                  lcl_PRIIDETIQ & ",'" & _
                                                  ComillasSql(lcl_KOLORESCA) & "','" & _
                                                  ComillasSql(lcl_KOENVASE) & "'," & _
                                                  CorrigeDecimal(lcl_PPPRPMSUC) & "," & _
                                                  CorrigeDecimal(lcl_PPPRPMIFRS) & "," & _
                                                  CorrigeDecimal(lcl_COSTOTRIB) & "," & _
                                                  CorrigeDecimal(lcl_COSTOIFRS) & ",'" & _
                                                  ComillasSql(lcl_SUENDOFI) & "'," & _
                                                  CorrigeDecimal(lcl_COMISION) & ",'" & _
                                                  ComillasSql(lcl_FLUVTCALZA) & "','" & _
                                                  lcl_FEERLIMODI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "')", oCon)
        End With

        Dim nCant As Integer
        ' A failed insert shows the message and leaves nCant at 0. The read-back below still
        ' runs, but no local row is added.
        Try
            nCant = DAdapter.InsertCommand.ExecuteNonQuery() 'Número de Filas afectadas
        Catch ex As Exception
            MsgBox(ex.Message)
            nCant = 0
        End Try

        ' A row from Datos.NewRow takes its columns from Datos, and the named assignments below
        ' need those columns to exist. An empty Datos may have none. In that case the inserted row
        ' is read back from the table instead, by EMPRESA, TIDO, IDMAEEDO and NULIDO, and Fill
        ' adds the table's columns to Datos. In this branch the returned count is
        ' the number of rows Fill read, not the number inserted.
        If Datos.Rows.Count = 0 Then
            DAdapter.SelectCommand.CommandText = "SELECT TOP 1 * FROM KASIDDO WHERE EMPRESA = '" & ComillasSql(lcl_EMPRESA) & "' AND TIDO = '" & ComillasSql(lcl_TIDO) & "' AND IDMAEEDO = " & lcl_IDMAEEDO.ToString & " AND NULIDO = '" & ComillasSql(lcl_NULIDO) & "'"
            ' Fill uses the connection that is already open and leaves it open, which is why the
            ' Close below is still needed.
            nCant = DAdapter.Fill(Datos)
            DAdapter.Dispose()
            oCon.Close()
            ' Loads the row that was read back into the fields and sets lcl_Indice to 0 with both
            ' flags False. If the read returned nothing, for example after a failed insert,
            ' MoveFirst sets both BOF and EOF instead.
            MoveFirst()
            Return nCant
        End If

        ' oCon is closed before Datos is touched, so an exception while building the local row
        ' below still leaves the connection closed.
        DAdapter.Dispose()
        oCon.Close()
        ' A failed insert, or one that affected no rows, stops here and leaves Datos and lcl_Nuevo
        ' unchanged.
        If nCant = 0 Then Return nCant

        ' NewRow uses the columns Datos already has. Assigning a named column that Datos lacks, as
        ' after a SELECT of only some columns, throws ArgumentException, and by then the database
        ' insert has already been done.
        Dim drNew As Data.DataRow = Datos.NewRow()

        With drNew
            .BeginEdit()
            drNew("IDMAEDDO") = lcl_IDMAEDDO
            drNew("IDMAEEDO") = lcl_IDMAEEDO
            drNew("ARCHIRST") = lcl_ARCHIRST
            drNew("IDRST") = lcl_IDRST
            drNew("EMPRESA") = lcl_EMPRESA
            drNew("TIDO") = lcl_TIDO
            drNew("NUDO") = lcl_NUDO
            drNew("ENDO") = lcl_ENDO
            drNew("SUENDO") = lcl_SUENDO
            drNew("ENDOFI") = lcl_ENDOFI
            drNew("LILG") = lcl_LILG
            drNew("NULIDO") = lcl_NULIDO
            drNew("SULIDO") = lcl_SULIDO
            drNew("LUVTLIDO") = lcl_LUVTLIDO
            drNew("BOSULIDO") = lcl_BOSULIDO
            drNew("KOFULIDO") = lcl_KOFULIDO
            drNew("NULILG") = lcl_NULILG
            drNew("PRCT") = lcl_PRCT
            drNew("TICT") = lcl_TICT
            drNew("TIPR") = lcl_TIPR
            drNew("NUSEPR") = lcl_NUSEPR
            drNew("KOPRCT") = lcl_KOPRCT
            drNew("UDTRPR") = lcl_UDTRPR
            drNew("RLUDPR") = lcl_RLUDPR
            drNew("CAPRCO1") = lcl_CAPRCO1
            drNew("CAPRAD1") = lcl_CAPRAD1
            drNew("CAPREX1") = lcl_CAPREX1
            drNew("CAPRNC1") = lcl_CAPRNC1
            drNew("UD01PR") = lcl_UD01PR
            drNew("CAPRCO2") = lcl_CAPRCO2
            drNew("CAPRAD2") = lcl_CAPRAD2
            drNew("CAPREX2") = lcl_CAPREX2
            drNew("CAPRNC2") = lcl_CAPRNC2
            drNew("UD02PR") = lcl_UD02PR
            drNew("KOLTPR") = lcl_KOLTPR
            drNew("MOPPPR") = lcl_MOPPPR
            drNew("TIMOPPPR") = lcl_TIMOPPPR
            drNew("TAMOPPPR") = lcl_TAMOPPPR
            drNew("PPPRNELT") = lcl_PPPRNELT
            drNew("PPPRNE") = lcl_PPPRNE
            drNew("PPPRBRLT") = lcl_PPPRBRLT
            drNew("PPPRBR") = lcl_PPPRBR
            drNew("NUDTLI") = lcl_NUDTLI
            drNew("PODTGLLI") = lcl_PODTGLLI
            drNew("VADTNELI") = lcl_VADTNELI
            drNew("VADTBRLI") = lcl_VADTBRLI
            drNew("POIVLI") = lcl_POIVLI
            drNew("VAIVLI") = lcl_VAIVLI
            drNew("NUIMLI") = lcl_NUIMLI
            drNew("POIMGLLI") = lcl_POIMGLLI
            drNew("VAIMLI") = lcl_VAIMLI
            drNew("VANELI") = lcl_VANELI
            drNew("VABRLI") = lcl_VABRLI
            drNew("TIGELI") = lcl_TIGELI
            drNew("EMPREPA") = lcl_EMPREPA
            drNew("TIDOPA") = lcl_TIDOPA
            drNew("NUDOPA") = lcl_NUDOPA
            drNew("ENDOPA") = lcl_ENDOPA
            drNew("NULIDOPA") = lcl_NULIDOPA
            drNew("LLEVADESP") = lcl_LLEVADESP
            drNew("FEEMLI") = lcl_FEEMLI
            drNew("FEERLI") = lcl_FEERLI
            drNew("PPPRPM") = lcl_PPPRPM
            drNew("OPERACION") = lcl_OPERACION
            drNew("CODMAQ") = lcl_CODMAQ
            drNew("ESLIDO") = lcl_ESLIDO
            drNew("PPPRNERE1") = lcl_PPPRNERE1
            drNew("PPPRNERE2") = lcl_PPPRNERE2
            drNew("ESFALI") = lcl_ESFALI
            drNew("CAFACO") = lcl_CAFACO
            drNew("CAFAAD") = lcl_CAFAAD
            drNew("CAFAEX") = lcl_CAFAEX
            drNew("CMLIDO") = lcl_CMLIDO
            drNew("NULOTE") = lcl_NULOTE
            drNew("FVENLOTE") = lcl_FVENLOTE
            drNew("ARPROD") = lcl_ARPROD
            drNew("NULIPROD") = lcl_NULIPROD
            drNew("NUCOCO") = lcl_NUCOCO
            drNew("NULICO") = lcl_NULICO
            drNew("PERIODO") = lcl_PERIODO
            drNew("FCRELOTE") = lcl_FCRELOTE
            drNew("SUBLOTE") = lcl_SUBLOTE
            drNew("NOKOPR") = lcl_NOKOPR
            drNew("ALTERNAT") = lcl_ALTERNAT
            drNew("PRENDIDO") = lcl_PRENDIDO
            drNew("OBSERVA") = lcl_OBSERVA
            drNew("KOFUAULIDO") = lcl_KOFUAULIDO
            drNew("KOOPLIDO") = lcl_KOOPLIDO
            drNew("MGLTPR") = lcl_MGLTPR
            drNew("PPOPPR") = lcl_PPOPPR
            drNew("TIPOMG") = lcl_TIPOMG
            drNew("ESPRODLI") = lcl_ESPRODLI
            drNew("CAPRODCO") = lcl_CAPRODCO
            drNew("CAPRODAD") = lcl_CAPRODAD
            drNew("CAPRODEX") = lcl_CAPRODEX
            drNew("CAPRODRE") = lcl_CAPRODRE
            drNew("TASADORIG") = lcl_TASADORIG
            drNew("CUOGASDIF") = lcl_CUOGASDIF
            drNew("SEMILLA") = lcl_SEMILLA
            drNew("PROYECTO") = lcl_PROYECTO
            drNew("POTENCIA") = lcl_POTENCIA
            drNew("HUMEDAD") = lcl_HUMEDAD
            drNew("IDTABITPRE") = lcl_IDTABITPRE
            drNew("IDODDGDV") = lcl_IDODDGDV
            drNew("LINCONDESP") = lcl_LINCONDESP
            drNew("PODEIVLI") = lcl_PODEIVLI
            drNew("VADEIVLI") = lcl_VADEIVLI
            drNew("PRIIDETIQ") = lcl_PRIIDETIQ
            drNew("KOLORESCA") = lcl_KOLORESCA
            drNew("KOENVASE") = lcl_KOENVASE
            drNew("PPPRPMSUC") = lcl_PPPRPMSUC
            drNew("PPPRPMIFRS") = lcl_PPPRPMIFRS
            drNew("COSTOTRIB") = lcl_COSTOTRIB
            drNew("COSTOIFRS") = lcl_COSTOIFRS
            drNew("SUENDOFI") = lcl_SUENDOFI
            drNew("COMISION") = lcl_COMISION
            drNew("FLUVTCALZA") = lcl_FLUVTCALZA
            drNew("FEERLIMODI") = lcl_FEERLIMODI
            .EndEdit()
            ' The row is appended at the end of Datos.Rows. lcl_Indice stays where it was and
            ' CantidadRegistros is not updated, so MoveLast is needed to make the new row current.
            Datos.Rows.Add(drNew)
        End With
        ' Only reached when Datos already had rows and the insert succeeded; the early returns
        ' above leave lcl_Nuevo as it was. The new row is not accepted, so its RowState stays
        ' Added.
        lcl_Nuevo = False
        Return nCant
    End Function
    ''''''''''''''''''''''''
    ' Guarda el elemento actual
    ' Utiliza un Data Adapter con la Conexión !!!
    ' Retorna 0 en caso de no poder guardar
    ' Retorna >0 si OK 
    ''''''''''''''''''''''''
    Public Function Guardar() As Integer
        ' Writes every field to the KASIDDO row whose IDMAEDDO equals lcl_IDMAEDDO, then copies
        ' the same values into the matching row of Datos. It returns the number of rows affected,
        ' or 0 when no row matched or the command failed. oCon must be closed on entry.
        oCon.Open()
        Dim DAdapter As New System.Data.SqlClient.SqlDataAdapter("", oCon)
        Dim nCant As Integer

        With DAdapter
            ' Unlike the INSERT, this SET list includes FVENLOTE and FCRELOTE, so Guardar writes
            ' whatever those fields hold, DateTime.MinValue included. IDMAEDDO is set to the same
            ' value the WHERE clause uses, so the key never changes through Guardar. After
            ' NuevoRegistro the key is 0, which matches only a row stored with key 0.
            .UpdateCommand = New SqlClient.SqlCommand("UPDATE KASIDDO SET KASIDDO.IDMAEDDO = " & lcl_IDMAEDDO & ", " & _
                                                      "KASIDDO.IDMAEEDO = " & lcl_IDMAEEDO & ", " & _
                                                      "KASIDDO.ARCHIRST = '" & ComillasSql(lcl_ARCHIRST) & "', " & _
                                                      "KASIDDO.IDRST = " & lcl_IDRST & ", " & _
                                                      "KASIDDO.EMPRESA = '" & ComillasSql(lcl_EMPRESA) & "', " & _
                                                      "KASIDDO.TIDO = '" & ComillasSql(lcl_TIDO) & "', " & _
                                                      "KASIDDO.NUDO = '" & ComillasSql(lcl_NUDO) & "', " & _
                                                      "KASIDDO.ENDO = '" & ComillasSql(lcl_ENDO) & "', " & _
                                                      "KASIDDO.SUENDO = '" & ComillasSql(lcl_SUENDO) & "', " & _
                                                      "KASIDDO.ENDOFI = '" & ComillasSql(lcl_ENDOFI) & "', " & _
                                                      "KASIDDO.LILG = '" & ComillasSql(lcl_LILG) & "', " & _
                                                      "KASIDDO.NULIDO = '" & ComillasSql(lcl_NULIDO) & "', " & _
                                                      "KASIDDO.SULIDO = '" & ComillasSql(lcl_SULIDO) & "', " & _
                                                      "KASIDDO.LUVTLIDO = '" & ComillasSql(lcl_LUVTLIDO) & "', " & _
                                                      "KASIDDO.BOSULIDO = '" & ComillasSql(lcl_BOSULIDO) & "', " & _
                                                      "KASIDDO.KOFULIDO = '" & ComillasSql(lcl_KOFULIDO) & "', " & _
                                                      "KASIDDO.NULILG = '" & ComillasSql(lcl_NULILG) & "', " & _
                                                      "KASIDDO.PRCT = " & CInt(lcl_PRCT).ToString & ", " & _
                                                      "KASIDDO.TICT = '" & ComillasSql(lcl_TICT) & "', " & _
                                                      "KASIDDO.TIPR = '" & ComillasSql(lcl_TIPR) & "', " & _
                                                      "KASIDDO.NUSEPR = '" & ComillasSql(lcl_NUSEPR) & "', " & _
                                                      "KASIDDO.KOPRCT = '" & ComillasSql(lcl_KOPRCT) & "', " & _
                                                      "KASIDDO.UDTRPR = " & CorrigeDecimal(lcl_UDTRPR) & ", " & _
                                                      "KASIDDO.RLUDPR = " & CorrigeDecimal(lcl_RLUDPR) & ", " & _
                                                      "KASIDDO.CAPRCO1 = " & CorrigeDecimal(lcl_CAPRCO1) & ", " & _
                                                      "KASIDDO.CAPRAD1 = " & CorrigeDecimal(lcl_CAPRAD1) & ", " & _
                                                      "KASIDDO.CAPREX1 = " & CorrigeDecimal(lcl_CAPREX1) & ", " & _
                                                      "KASIDDO.CAPRNC1 = " & CorrigeDecimal(lcl_CAPRNC1) & ", " & _
                                                      "KASIDDO.UD01PR = '" & ComillasSql(lcl_UD01PR) & "', " & _
                                                      "KASIDDO.CAPRCO2 = " & CorrigeDecimal(lcl_CAPRCO2) & ", " & _
                                                      "KASIDDO.CAPRAD2 = " & CorrigeDecimal(lcl_CAPRAD2) & ", " & _
                                                      "KASIDDO.CAPREX2 = " & CorrigeDecimal(lcl_CAPREX2) & ", " & _
                                                      "KASIDDO.CAPRNC2 = " & CorrigeDecimal(lcl_CAPRNC2) & ", " & _
                                                      "KASIDDO.UD02PR = '" & ComillasSql(lcl_UD02PR) & "', " & _
                                                      "KASIDDO.KOLTPR = '" & ComillasSql(lcl_KOLTPR) & "', " & _
                                                      "KASIDDO.MOPPPR = '" & ComillasSql(lcl_MOPPPR) & "', " & _
                                                      "KASIDDO.TIMOPPPR = '" & ComillasSql(lcl_TIMOPPPR) & "', " & _
                                                      "KASIDDO.TAMOPPPR = " & CorrigeDecimal(lcl_TAMOPPPR) & ", " & _
                                                      "KASIDDO.PPPRNELT = " & CorrigeDecimal(lcl_PPPRNELT) & ", " & _
                                                      "KASIDDO.PPPRNE = " & CorrigeDecimal(lcl_PPPRNE) & ", " & _
                                                      "KASIDDO.PPPRBRLT = " & CorrigeDecimal(lcl_PPPRBRLT) & ", " & _
                                                      "KASIDDO.PPPRBR = " & CorrigeDecimal(lcl_PPPRBR) & ", " & _
                                                      "KASIDDO.NUDTLI = " & CorrigeDecimal(lcl_NUDTLI) & ", " & _
                                                      "KASIDDO.PODTGLLI = " & CorrigeDecimal(lcl_PODTGLLI) & ", " & _
                                                      "KASIDDO.VADTNELI = " & CorrigeDecimal(lcl_VADTNELI) & ", " & _
                                                      "KASIDDO.VADTBRLI = " & CorrigeDecimal(lcl_VADTBRLI) & ", " & _
                                                      "KASIDDO.POIVLI = " & CorrigeDecimal(lcl_POIVLI) & ", " & _
                                                      "KASIDDO.VAIVLI = " & CorrigeDecimal(lcl_VAIVLI) & ", " & _
                                                      "KASIDDO.NUIMLI = " & CorrigeDecimal(lcl_NUIMLI) & ", " & _
                                                      "KASIDDO.POIMGLLI = " & CorrigeDecimal(lcl_POIMGLLI) & ", " & _
                                                      "KASIDDO.VAIMLI = " & CorrigeDecimal(lcl_VAIMLI) & ", " & _
                                                      "KASIDDO.VANELI = " & CorrigeDecimal(lcl_VANELI) & ", " & _
                                                      "KASIDDO.VABRLI = " & CorrigeDecimal(lcl_VABRLI) & ", " & _
                                                      "KASIDDO.TIGELI = '" & ComillasSql(lcl_TIGELI) & "', " & _
                                                      "KASIDDO.EMPREPA = '" & ComillasSql(lcl_EMPREPA) & "', " & _
                                                      "KASIDDO.TIDOPA = '" & ComillasSql(lcl_TIDOPA) & "', " & _
                                                      "KASIDDO.NUDOPA = '" & ComillasSql(lcl_NUDOPA) & "', " & _
                                                      "KASIDDO.ENDOPA = '" & ComillasSql(lcl_ENDOPA) & "', " & _
                                                      "KASIDDO.NULIDOPA = '" & ComillasSql(lcl_NULIDOPA) & "', " & _
                                                      "KASIDDO.LLEVADESP = " & CorrigeDecimal(lcl_LLEVADESP) & ", " & _
                                                      "KASIDDO.FEEMLI = '" & lcl_FEEMLI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" & ", " & _
                                                      "KASIDDO.FEERLI = '" & lcl_FEERLI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" & ", " & _
                                                      "KASIDDO.PPPRPM = " & CorrigeDecimal(lcl_PPPRPM) & ", " & _
                                                      "KASIDDO.OPERACION = '" & ComillasSql(lcl_OPERACION) & "', " & _
                                                      "KASIDDO.CODMAQ = '" & ComillasSql(lcl_CODMAQ) & "', " & _
                                                      "KASIDDO.ESLIDO = '" & ComillasSql(lcl_ESLIDO) & "', " & _
                                                      "KASIDDO.PPPRNERE1 = " & CorrigeDecimal(lcl_PPPRNERE1) & ", " & _
                                                      "KASIDDO.PPPRNERE2 = " & CorrigeDecimal(lcl_PPPRNERE2) & ", " & _
                                                      "KASIDDO.ESFALI = '" & ComillasSql(lcl_ESFALI) & "', " & _
                                                      "KASIDDO.CAFACO = " & CorrigeDecimal(lcl_CAFACO) & ", " & _
                                                      "KASIDDO.CAFAAD = " & CorrigeDecimal(lcl_CAFAAD) & ", " & _
                                                      "KASIDDO.CAFAEX = " & CorrigeDecimal(lcl_CAFAEX) & ", " & _
                                                      "KASIDDO.CMLIDO = " & CorrigeDecimal(lcl_CMLIDO) & ", " & _
                                                      "KASIDDO.NULOTE = '" & ComillasSql(lcl_NULOTE) & "', " & _
                                                      "KASIDDO.FVENLOTE = '" & lcl_FVENLOTE.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" & ", " & _
                                                      "KASIDDO.ARPROD = '" & ComillasSql(lcl_ARPROD) & "', " & _
                                                      "KASIDDO.NULIPROD = '" & ComillasSql(lcl_NULIPROD) & "', " & _
                                                      "KASIDDO.NUCOCO = '" & ComillasSql(lcl_NUCOCO) & "', " & _
                                                      "KASIDDO.NULICO = '" & ComillasSql(lcl_NULICO) & "', " & _
                                                      "KASIDDO.PERIODO = '" & ComillasSql(lcl_PERIODO) & "', " & _
                                                      "KASIDDO.FCRELOTE = '" & lcl_FCRELOTE.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" & ", " & _
                                                      "KASIDDO.SUBLOTE = '" & ComillasSql(lcl_SUBLOTE) & "', " & _
                                                      "KASIDDO.NOKOPR = '" & ComillasSql(lcl_NOKOPR) & "', " & _
                                                      "KASIDDO.ALTERNAT = '" & ComillasSql(lcl_ALTERNAT) & "', " & _
                                                      "KASIDDO.PRENDIDO = " & CInt(lcl_PRENDIDO).ToString & ", " & _
                                                      "KASIDDO.OBSERVA = '" & ComillasSql(lcl_OBSERVA) & "', " & _
                                                      "KASIDDO.KOFUAULIDO = '" & ComillasSql(lcl_KOFUAULIDO) & "', " & _
                                                      "KASIDDO.KOOPLIDO = '" & ComillasSql(lcl_KOOPLIDO) & "', " & _
                                                      "KASIDDO.MGLTPR = " & CorrigeDecimal(lcl_MGLTPR) & ", " & _
                                                      "KASIDDO.PPOPPR = " & CorrigeDecimal(lcl_PPOPPR) & ", " & _
                                                      "KASIDDO.TIPOMG = " & CorrigeDecimal(lcl_TIPOMG) & ", " & _
                                                      "KASIDDO.ESPRODLI = '" & ComillasSql(lcl_ESPRODLI) & "', " & _
                                                      "KASIDDO.CAPRODCO = " & CorrigeDecimal(lcl_CAPRODCO) & ", " & _
                                                      "KASIDDO.CAPRODAD = " & CorrigeDecimal(lcl_CAPRODAD) & ", " & _
                                                      "KASIDDO.CAPRODEX = " & CorrigeDecimal(lcl_CAPRODEX) & ", " & _
                                                      "KASIDDO.CAPRODRE = " & CorrigeDecimal(lcl_CAPRODRE) & ", " & _
                                                      "KASIDDO.TASADORIG = " & CorrigeDecimal(lcl_TASADORIG) & ", " & _
                                                      "KASIDDO.CUOGASDIF = " & CStr(lcl_CUOGASDIF) & ", " & _
                                                      "KASIDDO.SEMILLA = " & CorrigeDecimal(lcl_SEMILLA) & ", " & _
                                                      "KASIDDO.PROYECTO = '" & ComillasSql(lcl_PROYECTO) & "', " & _
                                                      "KASIDDO.POTENCIA = " & CorrigeDecimal(lcl_POTENCIA) & ", " & _
                                                      "KASIDDO.HUMEDAD = " & CorrigeDecimal(lcl_HUMEDAD) & ", " & _
                                                      "KASIDDO.IDTABITPRE = " & lcl_IDTABITPRE & ", " & _
                                                      "KASIDDO.IDODDGDV = " & lcl_IDODDGDV & ", " & _
                                                      "KASIDDO.LINCONDESP = " & CInt(lcl_LINCONDESP).ToString & ", " & _
                                                      "KASIDDO.PODEIVLI = " & CorrigeDecimal(lcl_PODEIVLI) & ", " & _
                                                      "KASIDDO.VADEIVLI = " & CorrigeDecimal(lcl_VADEIVLI) & ", " & _
                                                      "KASIDDO.PRIIDETIQ = " & lcl_PRIIDETIQ & ", " & _
                                                      "KASIDDO.KOLORESCA = '" & ComillasSql(lcl_KOLORESCA) & "', " & _
                                                      "KASIDDO.KOENVASE = '" & ComillasSql(lcl_KOENVASE) & "', " & _
                                                      "KASIDDO.PPPRPMSUC = " & CorrigeDecimal(lcl_PPPRPMSUC) & ", " & _
                                                      "KASIDDO.PPPRPMIFRS = " & CorrigeDecimal(lcl_PPPRPMIFRS) & ", " & _
                                                      "KASIDDO.COSTOTRIB = " & CorrigeDecimal(lcl_COSTOTRIB) & ", " & _
                                                      "KASIDDO.COSTOIFRS = " & CorrigeDecimal(lcl_COSTOIFRS) & ", " & _
                                                      "KASIDDO.SUENDOFI = '" & ComillasSql(lcl_SUENDOFI) & "', " & _
                                                      "KASIDDO.COMISION = " & CorrigeDecimal(lcl_COMISION) & ", " & _
                                                      "KASIDDO.FLUVTCALZA = '" & ComillasSql(lcl_FLUVTCALZA) & "', " & _
                                                      "KASIDDO.FEERLIMODI = '" & lcl_FEERLIMODI.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'" & _
                                                      " WHERE KASIDDO.IDMAEDDO = " & lcl_IDMAEDDO & _
                                                      "", oCon)
        End With

        ' A failed update shows the message and returns 0, and the local row below is then left
        ' as it was.
        Try
            nCant = DAdapter.UpdateCommand.ExecuteNonQuery() 'Número de Filas afectadas
        Catch ex As Exception
            MsgBox(ex.Message)
            nCant = 0
        End Try

        DAdapter.Dispose()
        oCon.Close()
        ' With 0 rows affected Datos is not touched, so Datos keeps the values from before the
        ' edit while the fields keep the edit.
        If nCant = 0 Then Return nCant

        ' Actualizamos la fila correspondiente en Datos.
        Dim dr As DataRow() = Datos.Select("IDMAEDDO = '" & lcl_IDMAEDDO & "'")
        ' When Datos holds no row with the current IDMAEDDO, as after a SELECT that did not bring
        ' this row, only the database is updated.
        If dr.Length = 0 Then Return nCant
        ' The key is written in quotes, and the expression engine converts the text to the
        ' column's numeric type before comparing, so '15' matches 15.
        With dr(0)
            .BeginEdit()
            ' Every field is written back by column name. A column missing from Datos, as after a
            ' SELECT of only some columns, throws ArgumentException, and by then the database has
            ' already been updated.
            dr(0).Item("IDMAEDDO") = lcl_IDMAEDDO
            dr(0).Item("IDMAEEDO") = lcl_IDMAEEDO
            dr(0).Item("ARCHIRST") = lcl_ARCHIRST
            dr(0).Item("IDRST") = lcl_IDRST
            dr(0).Item("EMPRESA") = lcl_EMPRESA
            dr(0).Item("TIDO") = lcl_TIDO
            dr(0).Item("NUDO") = lcl_NUDO
            dr(0).Item("ENDO") = lcl_ENDO
            dr(0).Item("SUENDO") = lcl_SUENDO
            dr(0).Item("ENDOFI") = lcl_ENDOFI
            dr(0).Item("LILG") = lcl_LILG
            dr(0).Item("NULIDO") = lcl_NULIDO
            dr(0).Item("SULIDO") = lcl_SULIDO
            dr(0).Item("LUVTLIDO") = lcl_LUVTLIDO
            dr(0).Item("BOSULIDO") = lcl_BOSULIDO
            dr(0).Item("KOFULIDO") = lcl_KOFULIDO
            dr(0).Item("NULILG") = lcl_NULILG
            dr(0).Item("PRCT") = lcl_PRCT
            dr(0).Item("TICT") = lcl_TICT
            dr(0).Item("TIPR") = lcl_TIPR
            dr(0).Item("NUSEPR") = lcl_NUSEPR
            dr(0).Item("KOPRCT") = lcl_KOPRCT
            dr(0).Item("UDTRPR") = lcl_UDTRPR
            dr(0).Item("RLUDPR") = lcl_RLUDPR
            dr(0).Item("CAPRCO1") = lcl_CAPRCO1
            dr(0).Item("CAPRAD1") = lcl_CAPRAD1
            dr(0).Item("CAPREX1") = lcl_CAPREX1
            dr(0).Item("CAPRNC1") = lcl_CAPRNC1
            dr(0).Item("UD01PR") = lcl_UD01PR
            dr(0).Item("CAPRCO2") = lcl_CAPRCO2
            dr(0).Item("CAPRAD2") = lcl_CAPRAD2
            dr(0).Item("CAPREX2") = lcl_CAPREX2
            dr(0).Item("CAPRNC2") = lcl_CAPRNC2
            dr(0).Item("UD02PR") = lcl_UD02PR
            dr(0).Item("KOLTPR") = lcl_KOLTPR
            dr(0).Item("MOPPPR") = lcl_MOPPPR
            dr(0).Item("TIMOPPPR") = lcl_TIMOPPPR
            dr(0).Item("TAMOPPPR") = lcl_TAMOPPPR
            dr(0).Item("PPPRNELT") = lcl_PPPRNELT
            dr(0).Item("PPPRNE") = lcl_PPPRNE
            dr(0).Item("PPPRBRLT") = lcl_PPPRBRLT
            dr(0).Item("PPPRBR") = lcl_PPPRBR
            dr(0).Item("NUDTLI") = lcl_NUDTLI
            dr(0).Item("PODTGLLI") = lcl_PODTGLLI
            dr(0).Item("VADTNELI") = lcl_VADTNELI
            dr(0).Item("VADTBRLI") = lcl_VADTBRLI
            dr(0).Item("POIVLI") = lcl_POIVLI
            dr(0).Item("VAIVLI") = lcl_VAIVLI
            dr(0).Item("NUIMLI") = lcl_NUIMLI
            dr(0).Item("POIMGLLI") = lcl_POIMGLLI
            dr(0).Item("VAIMLI") = lcl_VAIMLI
            dr(0).Item("VANELI") = lcl_VANELI
            dr(0).Item("VABRLI") = lcl_VABRLI
            dr(0).Item("TIGELI") = lcl_TIGELI
            dr(0).Item("EMPREPA") = lcl_EMPREPA
            dr(0).Item("TIDOPA") = lcl_TIDOPA
            dr(0).Item("NUDOPA") = lcl_NUDOPA
            dr(0).Item("ENDOPA") = lcl_ENDOPA
            dr(0).Item("NULIDOPA") = lcl_NULIDOPA
            dr(0).Item("LLEVADESP") = lcl_LLEVADESP
            dr(0).Item("FEEMLI") = lcl_FEEMLI
            dr(0).Item("FEERLI") = lcl_FEERLI
            dr(0).Item("PPPRPM") = lcl_PPPRPM
            dr(0).Item("OPERACION") = lcl_OPERACION
            dr(0).Item("CODMAQ") = lcl_CODMAQ
            dr(0).Item("ESLIDO") = lcl_ESLIDO
            dr(0).Item("PPPRNERE1") = lcl_PPPRNERE1
            dr(0).Item("PPPRNERE2") = lcl_PPPRNERE2
            dr(0).Item("ESFALI") = lcl_ESFALI
            dr(0).Item("CAFACO") = lcl_CAFACO
            dr(0).Item("CAFAAD") = lcl_CAFAAD
            dr(0).Item("CAFAEX") = lcl_CAFAEX
            dr(0).Item("CMLIDO") = lcl_CMLIDO
            dr(0).Item("NULOTE") = lcl_NULOTE
            dr(0).Item("FVENLOTE") = lcl_FVENLOTE
            dr(0).Item("ARPROD") = lcl_ARPROD
            dr(0).Item("NULIPROD") = lcl_NULIPROD
            dr(0).Item("NUCOCO") = lcl_NUCOCO
            dr(0).Item("NULICO") = lcl_NULICO
            dr(0).Item("PERIODO") = lcl_PERIODO
            dr(0).Item("FCRELOTE") = lcl_FCRELOTE
            dr(0).Item("SUBLOTE") = lcl_SUBLOTE
            dr(0).Item("NOKOPR") = lcl_NOKOPR
            dr(0).Item("ALTERNAT") = lcl_ALTERNAT
            dr(0).Item("PRENDIDO") = lcl_PRENDIDO
            dr(0).Item("OBSERVA") = lcl_OBSERVA
            dr(0).Item("KOFUAULIDO") = lcl_KOFUAULIDO
            dr(0).Item("KOOPLIDO") = lcl_KOOPLIDO
            dr(0).Item("MGLTPR") = lcl_MGLTPR
            dr(0).Item("PPOPPR") = lcl_PPOPPR
            dr(0).Item("TIPOMG") = lcl_TIPOMG
            dr(0).Item("ESPRODLI") = lcl_ESPRODLI
            dr(0).Item("CAPRODCO") = lcl_CAPRODCO
            dr(0).Item("CAPRODAD") = lcl_CAPRODAD
            dr(0).Item("CAPRODEX") = lcl_CAPRODEX
            dr(0).Item("CAPRODRE") = lcl_CAPRODRE
            dr(0).Item("TASADORIG") = lcl_TASADORIG
            dr(0).Item("CUOGASDIF") = lcl_CUOGASDIF
            dr(0).Item("SEMILLA") = lcl_SEMILLA
            dr(0).Item("PROYECTO") = lcl_PROYECTO
            dr(0).Item("POTENCIA") = lcl_POTENCIA
            dr(0).Item("HUMEDAD") = lcl_HUMEDAD
            dr(0).Item("IDTABITPRE") = lcl_IDTABITPRE
            dr(0).Item("IDODDGDV") = lcl_IDODDGDV
            dr(0).Item("LINCONDESP") = lcl_LINCONDESP
            dr(0).Item("PODEIVLI") = lcl_PODEIVLI
            dr(0).Item("VADEIVLI") = lcl_VADEIVLI
            dr(0).Item("PRIIDETIQ") = lcl_PRIIDETIQ
            dr(0).Item("KOLORESCA") = lcl_KOLORESCA
            dr(0).Item("KOENVASE") = lcl_KOENVASE
            dr(0).Item("PPPRPMSUC") = lcl_PPPRPMSUC
            dr(0).Item("PPPRPMIFRS") = lcl_PPPRPMIFRS
            dr(0).Item("COSTOTRIB") = lcl_COSTOTRIB
            dr(0).Item("COSTOIFRS") = lcl_COSTOIFRS
            dr(0).Item("SUENDOFI") = lcl_SUENDOFI
            dr(0).Item("COMISION") = lcl_COMISION
            dr(0).Item("FLUVTCALZA") = lcl_FLUVTCALZA
            dr(0).Item("FEERLIMODI") = lcl_FEERLIMODI
            .EndEdit()
            ' AcceptChanges marks the row Unchanged, so Datos treats the edit as already stored
            ' and a later DataAdapter Update on Datos would not send it again.
            .AcceptChanges()
        End With

        Return nCant

    End Function
    ''''''''''''''''''''''''
    ' Eliminar el elemento actual
    ' Utiliza un Data Adapter con la Conexión !!!
    ' Retorna la cantidad de registros afectados
    ''''''''''''''''''''''''
    Public Function Eliminar() As Integer
        ' Deletes the KASIDDO row keyed by the current IDMAEDDO and removes it from Datos. It
        ' returns the number of rows affected, or 0 on failure. oCon must be closed on entry.
        oCon.Open()
        Dim DAdapter As New SqlClient.SqlDataAdapter("", oCon)
        Dim nCant As Integer

        With DAdapter
            ' The key goes in as a bare number, so after LimpiaDatos or NuevoRegistro the command
            ' targets key 0.
            .DeleteCommand = New SqlClient.SqlCommand("DELETE FROM KASIDDO WHERE IDMAEDDO = " & lcl_IDMAEDDO & "", oCon)
        End With

        Try
            nCant = DAdapter.DeleteCommand.ExecuteNonQuery() 'Número de Filas afectadas
        Catch ex As Exception
            MsgBox(ex.Message)
            nCant = 0
        End Try

        ' Quitamos la fila correspondiente de Datos.
        Dim dr As DataRow() = Datos.Select("IDMAEDDO = '" & lcl_IDMAEDDO & "'")
        ' The row is removed only when the delete affected rows and Datos holds a row with this
        ' key. Afterwards the fields still
        ' hold the deleted row's values and lcl_Indice is not adjusted, so it may point past the
        ' last row; CargaDatos treats that as no row and clears the fields on the next load.
        If nCant > 0 AndAlso dr.Length > 0 Then Datos.Rows.Remove(dr(0))

        DAdapter.Dispose()
        oCon.Close()

        Return nCant

    End Function

    ''''''''''''''''''''''''
    ' Ejecuta QUALQUIER Query (Select, Update, Insert, Delete)
    ' Devuelve la cantidad de registros afectados
    ' Muestra un mensaje SI HUBO ALGUN ERROR
    ''''''''''''''''''''''''
    Public Function EjecutaQry(ByVal StringQry As String) As Integer
        ' Runs the SQL text on oCon with the SqlParameter items of Parametros, and picks the
        ' branch from the first six letters of the text. A select fills Datos; insert, update and
        ' delete return the rows affected. Text that starts any other way, including with spaces,
        ' runs nothing and returns 0. For example, '  SELECT ...' yields '  sele', which matches
        ' no case.
        Dim DAdapter As System.Data.SqlClient.SqlDataAdapter
        Dim nCant As Integer = 0

        'Por si han cambiado la cadena de conexión
        If lcl_ParametrosConexion <> "" Then
            ' Example: 'Data Source=X' plus ';Connect Timeout=30' gives 'Data Source=X;Connect
            ' Timeout=30', which becomes the new permanent connection string.
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        ' ExecuteNonQuery needs an open connection, so the connection is opened here. Fill on its
        ' own would open and close it.
        oCon.Open()
        DAdapter = New System.Data.SqlClient.SqlDataAdapter("", oCon)

        'Cargo los parámetros
        Dim oPara As SqlClient.SqlParameter
        ' Every item in Parametros must be a SqlParameter, or the loop throws an
        ' InvalidCastException while oCon is already open. The parameters go onto the
        ' SelectCommand, which the insert, update and delete branches reuse, and are taken off it
        ' again at the end. The collection is not emptied here and is reused by every later call.
        For Each oPara In lcl_Parametros
            ' A SqlParameter can belong to only one parameter collection at a time. That is why
            ' the Clear at the end must run before the same objects can be added again on the next
            ' call.
            DAdapter.SelectCommand.Parameters.Add(oPara)
        Next

        'Por si la Consulta es SELECT
        Select Case LCase(Left(StringQry, 6))
            ' The text is lowercased before the comparison, so SELECT, Select and select all match
            ' this case.
            Case "select"
                DAdapter.SelectCommand.CommandText = StringQry
                ' Rows.Clear keeps the columns, so the result is merged into the existing schema,
                ' and nCant is the number of rows Fill read. lcl_Indice, the fields and
                ' CantidadRegistros are not updated, so callers follow up with MoveFirst and
                ' CuentaRegistros.
                Datos.Rows.Clear()
                Try
                    nCant = DAdapter.Fill(Datos)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            ' Insert, update and delete run through the SelectCommand with Parametros and return
            ' the rows affected. A failure shows the message and returns 0.
            Case "insert"
                ' The SelectCommand is reused rather than a new SqlCommand created, so the
                ' parameters added above apply to this statement.
                DAdapter.InsertCommand = DAdapter.SelectCommand
                DAdapter.InsertCommand.CommandText = StringQry
                Try
                    nCant = DAdapter.InsertCommand.ExecuteNonQuery() 'Número de Filas afectadas
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case "update"
                ' As with insert and delete, Datos is not refreshed, so it keeps showing the old
                ' values until the next SELECT or RecargaDatosTabla.
                DAdapter.UpdateCommand = DAdapter.SelectCommand
                DAdapter.UpdateCommand.CommandText = StringQry
                Try
                    nCant = DAdapter.UpdateCommand.ExecuteNonQuery() 'Número de Filas afectadas
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            ' Example: "DELETE FROM KASIDDO WHERE IDMAEEDO = @id" with a SqlParameter named @id in
            ' Parametros deletes the matching lines and returns their count. Datos still holds
            ' those rows afterwards.
            Case "delete"
                DAdapter.DeleteCommand = DAdapter.SelectCommand
                DAdapter.DeleteCommand.CommandText = StringQry
                Try
                    nCant = DAdapter.DeleteCommand.ExecuteNonQuery() 'Número de Filas afectadas
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
        End Select

        ' Detaches the parameters so that the SqlParameter objects in Parametros can be attached
        ' again on the next call.
        DAdapter.SelectCommand.Parameters.Clear()
        DAdapter.Dispose()
        oCon.Close()

        Return nCant

    End Function

    ''' <summary>
    ''' The field initializers have already run, so lcl_ConnectionString holds sConexion here and is
    ''' kept when it is not empty. Only an empty or Nothing value is replaced by the string the
    ''' builder makes from lcl_DireccionDatos and lcl_ProveedorDeDatos. oCon then receives the
    ''' result.
    ''' </summary>
    Public Sub New()
        Dim acn As OleDb.OleDbConnectionStringBuilder = New OleDb.OleDbConnectionStringBuilder
        acn.DataSource = lcl_DireccionDatos
        acn.Provider = lcl_ProveedorDeDatos
        If lcl_ConnectionString = "" Then
            lcl_ConnectionString = acn.ConnectionString
        End If
        oCon.ConnectionString = lcl_ConnectionString

    End Sub

    ''' <summary>
    ''' Reloads all of KASIDDO into Datos and sets CantidadRegistros from the Fill result. oCon is
    ''' not opened here: Fill opens a closed connection and closes it again. lcl_Indice becomes 0 or
    ''' -1, but CargaDatos is not called, so the fields still hold the previous row until a Move
    ''' method or Indice loads one.
    ''' </summary>
    Public Sub RecargaDatosTabla()

        If lcl_ParametrosConexion <> "" Then
            ' The same one-time append of ParametrosConexion as in EjecutaQry, so either method
            ' can be the one that applies it.
            lcl_ConnectionString = lcl_ConnectionString & lcl_ParametrosConexion
            lcl_ParametrosConexion = ""
            oCon.ConnectionString = lcl_ConnectionString
        End If

        Dim DAdapter As New Data.SqlClient.SqlDataAdapter("SELECT * FROM KASIDDO", oCon)
        ' Clear removes the rows only; columns from earlier fills remain.
        Datos.Clear()

        lcl_CantidadRegistros = DAdapter.Fill(Datos)
        DAdapter.Dispose()
        oCon.Close()

        If Datos.Rows.Count > 0 Then
            lcl_Indice = 0
        Else
            lcl_Indice = -1
        End If

    End Sub
    ''' <summary>
    ''' Refreshes CantidadRegistros from Datos. This is needed after EjecutaQry, Agregar or Eliminar
    ''' before the Indice setter's bound can be relied on.
    ''' </summary>
    Public Sub CuentaRegistros()

        lcl_CantidadRegistros = Datos.Rows.Count

    End Sub


#End Region

    ''' <summary>
    ''' Doubles every apostrophe so the text fits between the apostrophes of an SQL literal, and
    ''' turns Nothing into an empty string. Example: d'oro becomes d''oro, which SQL Server stores
    ''' as d'oro.
    ''' </summary>
    Private Function ComillasSql(ByVal vTexto As String) As String
        'Duplica los apóstrofes para que el texto no rompa la sentencia SQL
        Return If(vTexto, "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Text overload: replaces the culture's decimal separator in text that is already formatted.
    ''' Example: with ',' as the separator, '3,75' becomes '3.75'.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As String) As String
        'Corrige el separador decimal para su grabación correcta en el Motor
        Dim cNumberDecimalSeparator As String
        Dim vDevuelve As String = ""

        ' My.Application.Culture is the thread's current culture, the same one CType uses to
        ' format numbers, so the separator found here is the one present in the text.
        cNumberDecimalSeparator = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If cNumberDecimalSeparator <> "." Then
            vDevuelve = Replace(vOriginal, cNumberDecimalSeparator, ".")
        Else
            vDevuelve = vOriginal
        End If

        Return vDevuelve

    End Function
    ''' <summary>
    ''' Formats the Single with the current culture, then swaps the separator. Example: 1.5 gives
    ''' '1,5' in a comma culture and comes out as '1.5'.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Single) As String
        'Corrige el separador decimal para su grabación correcta en el Motor
        Dim cNumberDecimalSeparator As String
        Dim vDevuelve As String = ""

        cNumberDecimalSeparator = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If cNumberDecimalSeparator <> "." Then
            vDevuelve = CType(vOriginal, String)
            vDevuelve = Replace(vDevuelve, cNumberDecimalSeparator, ".")
        Else
            vDevuelve = CType(vOriginal, String)
        End If

        Return vDevuelve

    End Function
    ''' <summary>
    ''' Used for the Double fields in Agregar and Guardar. CType formats with the current culture
    ''' without group separators, so only the decimal mark differs from the SQL form. Example:
    ''' 1234.5 gives '1234,5' in a comma culture and '1234.5' after the Replace. Where the separator
    ''' is already '.', the formatted text is returned as it is.
    ''' </summary>
    Private Function CorrigeDecimal(ByVal vOriginal As Double) As String
        'Corrige el separador decimal para su grabación correcta en el Motor
        Dim cNumberDecimalSeparator As String
        Dim vDevuelve As String = ""

        cNumberDecimalSeparator = My.Application.Culture.NumberFormat.NumberDecimalSeparator

        If cNumberDecimalSeparator <> "." Then
            vDevuelve = CType(vOriginal, String)
            vDevuelve = Replace(vDevuelve, cNumberDecimalSeparator, ".")
        Else
            vDevuelve = CType(vOriginal, String)
        End If

        Return vDevuelve

    End Function

End Class
